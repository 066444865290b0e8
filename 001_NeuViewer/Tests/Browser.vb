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
        ' Away from the pointer, which rests in the middle of the screen: resting on the form
        ' starts an import.
        form.StartPosition = FormStartPosition.Manual
        form.Location = New Drawing.Point(700, 550)
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' The lines logged since the last call by the stand-ins that the browser started.
    ''' </summary>
    Public Function Started() As String()
        If Not File.Exists(StartedLog) Then Return {}
        Dim lines As String() = File.ReadAllLines(StartedLog)
        File.Delete(StartedLog)
        Return lines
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
