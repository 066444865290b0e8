<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the built program with its words, answers its box with keys sent to the display, and
''' reads its exit code, its window title and what it printed.
''' </summary>
Public Class MessageBoxTests

    ''' <summary>
    ''' The built program sits beside the test assembly and is started under mono.
    ''' </summary>
    Private Shared ReadOnly Program As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MessageBox.exe")

    ''' <summary>
    ''' Starts the program with its words joined by spaces, then has xdotool wait for a visible
    ''' window whose name starts with the given title, wait 0.7 seconds, print that name and send
    ''' the keys to it; returns the exit code, the printed window name and the program's output.
    ''' </summary>
    Private Shared Function Run(ByVal title As String, ByVal keys As String, ByVal ParamArray words As String()) As (Code As Integer, Title As String, Printed As String)
        Dim box As New ProcessStartInfo("mono", """" & Program & """ " & String.Join(" ", words)) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim started As Process = Process.Start(box)
        ' Output is read while the program runs, so its result is taken only after the program has
        ' exited.
        Dim printed = started.StandardOutput.ReadToEndAsync()
        Dim answer As New ProcessStartInfo("sh", "-c ""xdotool search --sync --onlyvisible --name '^" & title & "' sleep 0.7 getwindowname %1 key --window %1 " & keys & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim answered As Process = Process.Start(answer)
        ' xdotool prints the window name followed by a line feed, which is trimmed here.
        Dim shownTitle As String = answered.StandardOutput.ReadToEnd().TrimEnd(ControlChars.Lf)
        started.WaitForExit()
        Return (started.ExitCode, shownTitle, printed.Result)
    End Function

    <Fact>
    Public Sub EachButtonSetExitsWithThePressedButtonsCode()
        ' Each entry holds the button switch, the key sent and the expected exit code; the codes
        ' are the standard dialog results, such as 1 for OK, 2 for Cancel and 6 for Yes.
        For Each box In {({"/ok", "Return", "1"}), ({"/oc", "Escape", "2"}), ({"/abortretryignore", "a", "3"}), ({"/ari", "i", "5"}),
                         ({"/yesnocancel", "Escape", "2"}), ({"/yesno", "y", "6"}), ({"/yn", "n", "7"}), ({"/rc", "r", "4"})}
            Assert.Equal(CInt(box(2)), Run("Buttons", box(1), box(0), "/title", "Buttons").Code)
        Next
    End Sub

    <Fact>
    Public Sub TitleWordsAreJoinedWithTabsAndLineBreaksInPlace()
        ' Words after /title build the title and words after /message build the body, so only the
        ' first three words reach the title.
        Dim shown = Run("Two", "Return", "/title", "Two", "/tab", "Words", "/message", "First", "/crlf", "Second")
        Assert.Equal(1, shown.Code)
        ' Each word is followed by a space, but a tab is not, which gives "Two " then a tab then
        ' "Words ".
        Assert.Equal("Two " & vbTab & "Words ", shown.Title)
    End Sub

    <Fact>
    Public Sub TheInputBoxExitsWithTheNumberTypedAndFailsOnCancelOrAWord()
        Assert.Equal(3, Run("Number", "Return", "/input", "/title", "Number", "/default", "3").Code)
        ' BackSpace removes the default 3 before 7 is typed; the short forms of the switches work
        ' the same as the long ones.
        Assert.Equal(7, Run("Number", "BackSpace 7 Return", "/in", "/t", "Number", "/d", "3").Code)
        Dim cancelled = Run("Number", "Escape", "/i", "/title", "Number")
        Assert.Equal(255, cancelled.Code)
        Assert.Contains("Error occurred in Processing!", cancelled.Printed)
        Assert.Equal(255, Run("Number", "BackSpace x Return", "/input", "/title", "Number").Code)
    End Sub

    <Fact>
    Public Sub CodePagesByNumberWordOrIndexAndAnUnknownOne()
        Assert.Equal(1, Run("Greek", "Return", "/cp", "28597", "/title", "Greek").Code)
        Assert.Equal(1, Run("Japanese", "Return", "/Japanese", "/ok", "/title", "Japanese").Code)
        Assert.Equal(1, Run("Hebrew", "Return", "/10", "/title", "Hebrew").Code)
        ' No box appears for an unknown code page, so the program is run without xdotool, which
        ' would otherwise wait for a window forever.
        Dim unknown As New ProcessStartInfo("mono", """" & Program & """ /cp 99999 /title Unknown") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim started As Process = Process.Start(unknown)
        Dim printed As String = started.StandardOutput.ReadToEnd()
        started.WaitForExit()
        Assert.Equal(255, started.ExitCode)
        Assert.Contains("Error occurred in Processing!", printed)
    End Sub

    <Fact>
    Public Sub OneWordPrintsTheUsageAndShowsTheSampleBox()
        ' With a single word, the program prints its usage and shows a sample Yes/No box, and
        ' Return picks Yes.
        Dim shown = Run("This Is My Title", "Return", "/yesno")
        Assert.Equal(6, shown.Code)
        Assert.StartsWith("Usage:", shown.Printed)
        Assert.Contains("/yesno            OR /yn", shown.Printed)
    End Sub

    <Fact>
    Public Sub WordsAreJoinedBySpacesExceptAfterABreakAndCutAtTheLimit()
        ' The array has 17 bytes but a limit of 16, so its last byte stays zero.
        Dim buffer(16) As Byte
        For Each word In {"ab", vbCrLf, "cd", vbTab, "e"}
            MessageBox.Module1.CvtStr2Byte(word, buffer, 16)
        Next
        Assert.Equal("ab " & vbCrLf & "cd " & vbTab & "e ", Text.Encoding.ASCII.GetString(buffer).TrimEnd(ChrW(0)))

        Dim full(8) As Byte
        MessageBox.Module1.CvtStr2Byte("abc", full, 8)
        MessageBox.Module1.CvtStr2Byte("defghijk", full, 8)
        ' "abc " uses 4 bytes, and "defghijk" is cut to "def " to fill the limit of 8.
        Assert.Equal("abc def " & ChrW(0), Text.Encoding.ASCII.GetString(full))

        ' Under a double-byte code page a character takes its two bytes.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Under this culture the code page is 932, so "T", the two-byte character, "a" and a space
        ' fill 5 bytes.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
        Try
            Dim japanese(8) As Byte
            MessageBox.Module1.CvtStr2Byte("T" & ChrW(&H3042) & "a", japanese, 8)
            Assert.Equal("T" & ChrW(&H3042) & "a ", Text.Encoding.GetEncoding(932).GetString(japanese).TrimEnd(ChrW(0)))
        Finally
            ' The culture is restored so that later tests on this thread keep the original one.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

End Class
