Public Class ImportTests

    <Fact>
    Public Sub AShallowSearchFiltersTheNewestAndADeepOneCollectsMatches()
        Dim log As New Text.StringBuilder()
        For Each address In Enumerable.Range(0, 10).Select(Function(n) "http://old.example/" & n).Concat(Enumerable.Range(0, 45).Select(Function(n) "http://new.example/" & n))
            log.Append("12/01/2026 10:00:00" & vbTab & "Location: Document Completed, Value: " & address & ", Action: Completed, New Window: No" & vbCrLf)
        Next
        Dim form = Browser.StartOn("about:blank")
        File.AppendAllText(Path.Combine(Browser.DataFolder, "neuviewer_log.txt"), log.ToString())

        Dim import = Function(filter As String, depth As String) As String()
                         ' The dialog's Return was sometimes lost, a click is not.
                         Dim answers As New List(Of String)({"Open", "click Open", "Import Filter", If(filter = "", "key Return", "type " & filter & "\n")})
                         If filter <> "" Then answers.AddRange({"Search Depth", depth})
                         Dim answer = Browser.Answers(answers.ToArray())
                         form.ButtonImport.PerformClick()
                         answer.WaitForExit()
                         Browser.Pump(Function() Not form.th_ImportFile.IsAlive)
                         Return form.ComboBoxAddress.Items.Cast(Of String).ToArray()
                     End Function

        ' A shallow search takes the newest 39 and filters them; a full list keeps its place in
        ' the log, so the deep search goes on below it and collects what matches.
        Assert.Empty(import("old", "key y"))
        Assert.Equal(10, import("old", "key n").Length)
        Dim newest = import("", Nothing)
        Assert.Equal(39, newest.Length)
        Assert.Contains("http://new.example/44", newest)
        Assert.DoesNotContain("http://new.example/5", newest)
        form.Close()
    End Sub

End Class
