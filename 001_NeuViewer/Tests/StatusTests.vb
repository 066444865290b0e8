''' <summary>
''' Starts on a page file and checks the status list, the address list, and the log lines written
''' for initialization, load completion, status and keys.
''' </summary>
Public Class StatusTests

    <Fact>
    Public Sub LoadsStatusAndKeysAreLogged()
        Dim address = Browser.PageFile("status.html", "Status Page", "s")
        Dim form = Browser.StartOn(address)
        Assert.Equal({address, "Status"}, form.ComboBoxStatus.Items.Cast(Of String))
        Assert.Contains(address, form.ComboBoxAddress.Items.Cast(Of String))

        Dim onPreviewKeyDown = GetType(Control).GetMethod("OnPreviewKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' A Q pressed on the browser is logged with its key value 81.
        onPreviewKeyDown.Invoke(form.WebBrowser1, {New PreviewKeyDownEventArgs(Keys.Q)})
        Dim log As String = File.ReadAllText(Path.Combine(Browser.DataFolder, "neuviewer_log.txt"))
        Assert.Contains("Location: Initialize, Value: " & address & ", Action: Completed", log)
        Assert.Contains("Location: Document Completed, Value: " & address, log)
        Assert.Contains("Location: Status, Value: " & address, log)
        Assert.Contains("Location: Browser, Code: Q, Data: Q, Value: 81", log)
        form.Close()
    End Sub

End Class
