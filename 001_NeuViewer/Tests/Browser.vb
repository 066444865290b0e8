<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the browser's form the way Begin.Main does, with its own application data folder and a
''' program folder whose taskkill.exe and neuviewer.exe only log how they were started, and runs
''' its message loop until a condition holds.
''' </summary>
Module Browser

    Public ReadOnly TestFolder As String = Path.Combine(Path.GetTempPath(), "neuviewer-tests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly DataFolder As String = Path.Combine(TestFolder, "NeuViewer")
    Public ReadOnly ProgramFolder As String = Path.Combine(TestFolder, "program")
    Public ReadOnly StartedLog As String = Path.Combine(TestFolder, "started.log")

    Public Function Start(ByVal ParamArray words As String()) As NeuViewer.Form1
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", TestFolder)
        Environment.SetEnvironmentVariable("WINDOWS_STUBS_LOG", StartedLog)
        Directory.CreateDirectory(ProgramFolder)
        For Each program As String In {"taskkill.exe", "neuviewer.exe"}
            File.WriteAllText(Path.Combine(ProgramFolder, program), "#!/bin/sh" & vbLf & "printf '%s\n' """ & program & " $*"" >> """ & StartedLog & """" & vbLf)
            Process.Start("chmod", "+x " & Path.Combine(ProgramFolder, program)).WaitForExit()
        Next
        Dim commandLine As New List(Of String)({"neuviewer.exe"})
        commandLine.AddRange(words)
        Dim form As NeuViewer.Form1 = NeuViewer.Begin.CreateForm(commandLine.ToArray())
        form.strApplicationFolder = ProgramFolder
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' The lines logged by the stand-ins that the browser started since the last call, once there
    ''' are at least nLines of them (they run on their own, a moment later).
    ''' </summary>
    Public Function Started(Optional ByVal nLines As Integer = 0) As String()
        Pump(Function() StartedLines().Length >= nLines, 5)
        Dim lines As String() = StartedLines()
        File.Delete(StartedLog)
        Return lines
    End Function

    ''' <summary>
    ''' Answers the next window of this title with these keys, from another process, so that a
    ''' modal box that the browser is about to show can be answered.
    ''' </summary>
    Public Function Answer(ByVal title As String, ByVal ParamArray keys As String()) As Process
        Return Answers({title, "key --delay 150 " & String.Join(" ", keys)})
    End Function

    ''' <summary>
    ''' Answers windows one after another: a title, then the xdotool words that answer it, where
    ''' "type" takes the rest of the words as text and a "\n" ending them presses Return, and
    ''' "click NAME" clicks its button of that name (the last window so named: a dialog may bear its
    ''' button's name, and before its button is shown the last may be the dialog itself) again
    ''' until no window so named is seen twice in a row, 2 seconds apart.
    ''' </summary>
    Public Function Answers(ByVal titlesAndWords As String()) As Process
        Dim script As String = Path.Combine(TestFolder, "answers.sh")
        Dim lines As New List(Of String)
        For i As Integer = 0 To titlesAndWords.Length - 1 Step 2
            ' A box with no title is found by its OK button.
            Dim search As String = "xdotool search --onlyvisible --name '^" & If(titlesAndWords(i) = "", "OK", titlesAndWords(i)) & "$' "
            Dim words As String = titlesAndWords(i + 1)
            Dim keys As String = words
            If words.StartsWith("click ") Then
                Dim button As String = "xdotool search --onlyvisible --name '^" & words.Substring(6) & "$'"
                lines.Add("timeout 30 " & button.Replace("search ", "search --sync ") & " sleep 1")
                lines.Add("while " & button & " > /dev/null || { sleep 2; " & button & " > /dev/null; }; do xdotool mousemove --window $(" & button & " | tail -1) 5 5 click 1; sleep 2; done")
                Continue For
            End If
            If words.StartsWith("type ") Then
                lines.Add("timeout 30 " & search.Replace("search ", "search --sync ") & "sleep 1 type --window %1 '" & words.Substring(5).Replace("\n", "") & "'")
                keys = "key Return"
            Else
                lines.Add("timeout 30 " & search.Replace("search ", "search --sync ") & "sleep 1")
            End If
            ' The keys are sent again while the window stays open, in case it was not ready for them.
            lines.Add("while " & search & "> /dev/null; do " & search & keys.Replace("key ", "key --window %1 ") & "; sleep 1; done")
        Next
        Directory.CreateDirectory(TestFolder)
        File.WriteAllText(script, String.Join(vbLf, lines) & vbLf)
        Return Process.Start("sh", script)
    End Function

    ''' <summary>
    ''' Serves pages from this machine: a path's page, or 404; a path under /private asks for a
    ''' login first. The last request's Authorization header is kept in Authorization.
    ''' </summary>
    Public ReadOnly Pages As New Dictionary(Of String, String)
    Public Authorization As String
    Private listener As Net.HttpListener
    Private nPort As Integer

    Public Function Served(ByVal pathAndQuery As String) As String
        If listener Is Nothing Then
            Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            probe.Start()
            nPort = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
            probe.Stop()
            listener = New Net.HttpListener()
            listener.Prefixes.Add("http://127.0.0.1:" & nPort & "/")
            listener.Start()
            Dim serve As New Threading.Thread(
                Sub()
                    Do
                        Dim context = listener.GetContext()
                        Authorization = context.Request.Headers("Authorization")
                        Dim page As String = Nothing
                        If Not Pages.TryGetValue(context.Request.Url.PathAndQuery, page) Then context.Response.StatusCode = 404
                        If context.Request.Url.AbsolutePath.StartsWith("/private") And Authorization Is Nothing Then
                            context.Response.StatusCode = 401
                            context.Response.AddHeader("WWW-Authenticate", "Basic realm=""private""")
                        End If
                        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(If(page, "not found"))
                        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                        context.Response.Close()
                    Loop
                End Sub)
            serve.IsBackground = True
            serve.Start()
        End If
        Return "127.0.0.1:" & nPort & pathAndQuery
    End Function

    ''' <summary>
    ''' A page file of its own with this title and body.
    ''' </summary>
    Public Function PageFile(ByVal name As String, ByVal title As String, ByVal body As String) As String
        Directory.CreateDirectory(TestFolder)
        Dim file As String = Path.Combine(TestFolder, name)
        IO.File.WriteAllText(file, "<html><head><title>" & title & "</title></head><body>" & body & "</body></html>")
        Return "file://" & file
    End Function

    ''' <summary>
    ''' Types an address into the address bar, clicks Go and waits for the page.
    ''' </summary>
    Public Sub Go(ByVal form As NeuViewer.Form1, ByVal address As String)
        Dim nLoads As Integer = 0
        Dim counter As WebBrowserDocumentCompletedEventHandler = Sub() nLoads += 1
        AddHandler form.WebBrowser1.DocumentCompleted, counter
        form.ComboBoxAddress.Text = address
        form.ButtonGo.PerformClick()
        Pump(Function() nLoads > 0)
        RemoveHandler form.WebBrowser1.DocumentCompleted, counter
    End Sub

    ''' <summary>
    ''' Starts on a page and waits until it is loaded.
    ''' </summary>
    Public Function StartOn(ByVal address As String, ByVal ParamArray words As String()) As NeuViewer.Form1
        Dim form = Start(New String() {address}.Concat(words).ToArray())
        Pump(Function() form.isFirstNavigate)
        Return form
    End Function

    ''' <summary>
    ''' Clicks a control that has no PerformClick, such as a check box.
    ''' </summary>
    Public Sub Click(ByVal control As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    Private Function StartedLines() As String()
        Return If(File.Exists(StartedLog), File.ReadAllLines(StartedLog), {})
    End Function

    Public Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do Until condition() OrElse Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return condition()
    End Function

End Module
