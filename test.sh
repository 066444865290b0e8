#!/usr/bin/env bash
# Builds both programs and the stand-ins, and runs both test suites under Xvfb.
set -eu
cd "$(dirname "$0")"
export MONO_IOMAP=all MONO_BROWSER_ENGINE=webkit MONO_PATH="$PWD/stubs/mono-webkit/bin" ComSpec="$PWD/stubs/windows/cmd" PATH="$PWD/stubs/windows:$PATH"
timeout 1800 xvfb-run -a -s "-screen 0 1280x1024x24" sh -c 'dotnet test 001_NeuViewer/Tests && dotnet test 002_MessageBox/Tests'
