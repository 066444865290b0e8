''' <summary>
''' Covers the form's modal boxes by answering them from an xdotool script. The script is started
''' with Browser.Answer or Browser.Answers before the click that opens the box. Each test then waits
''' for the script to end and pumps the form's loop before reading the page, the log or the logged
''' program starts.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub BrowseLoadsTheChosenFile()
        Dim form = Browser.StartOn("about:blank")
        Dim address = Browser.PageFile("browse.html", "Browse Page", "b")
        ' The local path is typed into the name box, and the trailing \n presses Return.
        Dim answer = Browser.Answers({"Open", "type " & New Uri(address).LocalPath & "\n"})
        form.ButtonBrowse.PerformClick()
        answer.WaitForExit()
        Assert.True(Browser.Pump(Function() form.Text.Contains("Browse Page")))
        Assert.Contains("Location: Browse Selection, Value: " & New Uri(address).LocalPath, File.ReadAllText(Path.Combine(Browser.DataFolder, "neuviewer_log.txt")))

        ' Cancel keeps the page and its address.
        Dim shownAddress = form.ComboBoxAddress.Text
        answer = Browser.Answers({"Open", "click Cancel"})
        form.ButtonBrowse.PerformClick()
        ' Pumped: the closed dialog leaves the screen, and the answer ends, only once the form's
        ' thread talks to the display again.
        Assert.True(Browser.Pump(Function() answer.HasExited))
        Browser.Pump(Function() False, 1)
        Assert.Equal(shownAddress, form.ComboBoxAddress.Text)
        Assert.Contains("Browse Page", form.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub SavePrnAsksForTheShortcutAndItsName()
        Dim address = Browser.PageFile("save.html", "Save Page", "s")
        Dim form = Browser.StartOn(address)
        ' Waits for the line logged while the form starts and deletes it, so the later Started(1)
        ' holds only the shortcut command.
        Browser.Started(1)
        Dim answer = Browser.Answers({"Save Shortcut", "key y", "NeuViewer Shortcut", "click OK",
                                      "Save Web Page", "key n", "Print Web Page", "key n"})
        Dim onMouseClick = GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' OnMouseClick is invoked by reflection with a left click. The script answers the
        ' shortcut, name, save and print boxes in that order.
        onMouseClick.Invoke(form.ButtonPrint, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        answer.WaitForExit()
        Assert.Equal("cmd /c neuviewer_shortcut.cmd " & address & " " & form.nWidthNew, Browser.Started(1).Single().TrimEnd())
        form.Close()
    End Sub

    <Fact>
    Public Sub ACertificateErrorTurnsScriptingOnAndLoadsAgainOnce()
        Dim address = Browser.PageFile("cert.html", "Certificate Error: Navigation Blocked", "There is a problem with this website's security certificate.")
        Dim form = Browser.StartOn("about:blank")
        Dim nLoads As Integer = 0
        AddHandler form.WebBrowser1.DocumentCompleted, Sub() nLoads += 1
        ' An empty title makes Answers find the box by its OK button.
        Dim answer = Browser.Answers({"", "key Return"})
        form.ComboBoxAddress.Text = address
        form.ButtonGo.PerformClick()
        ' Two loads are expected: the page titled as a certificate error, then one more after the
        ' box turns scripting on.
        Browser.Pump(Function() nLoads = 2)
        answer.WaitForExit()
        Browser.Pump(Function() False, 1)
        Assert.Equal(2, nLoads)
        Assert.True(form.CheckBoxShowErrors.Checked)
        Assert.True(form.isCheckedShowErrors)
        form.Close()
    End Sub

    <Fact>
    Public Sub AnErrorPageOffersASearchOfTheChosenKindOnce()
        Dim form = Browser.StartOn("about:blank")
        ' Clicked, not alt+i: the window closes on the i, so the Alt release would never arrive.
        Dim answer = Browser.Answers({"Google It \?", "click &Images"})
        Browser.Go(form, "127.0.0.1:9/lost")
        answer.WaitForExit()
        Assert.True(Browser.Pump(Function() form.WebBrowser1.Url.ToString().StartsWith("http://www.google.com/imghp?")))
        Assert.EndsWith("&q=127.0.0.1:9/lost", form.ComboBoxAddress.Text)
        Assert.Contains("This page can't be displayed", form.WebBrowser1.DocumentText)
        Browser.Pump(Function() False, 1)
        Assert.Empty(Application.OpenForms.OfType(Of NeuViewer.Form2))
        form.Close()
    End Sub

End Class
