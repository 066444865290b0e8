''' <summary>
''' Drives the form through navigation. Each test starts a form with Browser.StartOn and loads pages
''' with Browser.Go or the form's buttons. It pumps the message loop with Browser.Pump until the
''' expected title or page shows. It then reads the form's public fields, its controls and the log
''' file in the data folder. Pages come either from the module's loopback listener or from page
''' files in its temporary folder.
''' </summary>
Public Class BrowsingTests

    <Fact>
    Public Sub GoLoadsALocalPageIntoTitleHistorySourceAndLog()
        Dim form = Browser.StartOn("about:blank")
        Dim address = Browser.PageFile("go.html", "Go Page", "<p id=""0"">went</p>")
        Browser.Go(form, address)
        Assert.Contains("Go Page", form.Text)
        Assert.Contains(address, form.strPageArray.Cast(Of String))
        Assert.Contains(address, form.ComboBoxAddress.Items.Cast(Of String))
        Assert.Contains("<p id=""0"">went</p>", form.WebBrowser1.DocumentText)
        ' Start set XDG_CONFIG_HOME to TestFolder, so the log of each completed load lands in
        ' TestFolder's NeuViewer folder.
        Assert.Contains("Location: Document Completed, Value: " & address, File.ReadAllText(Path.Combine(Browser.DataFolder, "neuviewer_log.txt")))
        form.Close()
    End Sub

    <Fact>
    Public Sub GoCompletesATypedAddress()
        Browser.Pages("/typed.html") = "<html><head><title>Served Page</title></head><body>served</body></html>"
        Dim form = Browser.StartOn("about:blank")
        Browser.Go(form, Browser.Served("/typed.html"))
        Assert.Equal("http://" & Browser.Served("/typed.html"), form.WebBrowser1.Url.ToString())
        Assert.Contains("Served Page", form.Text)

        Browser.Go(form, "C:\pages\x.html")
        Assert.Equal("file:///C:/pages/x.html", form.strURLHold)

        Browser.Go(form, "   ")
        Assert.Equal("about:blank", form.ComboBoxAddress.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub AnAddressWithNoServerGivesTheErrorPage()
        Dim form = Browser.StartOn("about:blank")
        ' Nothing listens on port 9 of the loopback, so the load fails. The box that offers a
        ' search is answered with Escape. The backslash escapes the question mark in the regular
        ' expression that xdotool matches.
        Dim answer = Browser.Answer("Google It \?", "Escape")
        Browser.Go(form, "127.0.0.1:9/none")
        answer.WaitForExit()
        Assert.Contains("This page can't be displayed", form.WebBrowser1.DocumentText)
        form.Close()
    End Sub

    <Fact>
    Public Sub AccessPutsUserAndPasswordIntoTheAddress()
        Browser.Pages("/private.html") = "<html><head><title>Private</title></head><body>in</body></html>"
        ' The served path begins with /private, so the listener answers 401 until a request
        ' carries an Authorization header. /access with /user and /password is expected to supply
        ' one.
        Dim form = Browser.StartOn("about:blank", "/access", "/user", "bob", "/password", "pw")
        Browser.Go(form, Browser.Served("/private.html"))
        Assert.Equal("Basic " & Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("bob:pw")), Browser.Authorization)
        Assert.Equal("http://bob:pw@" & Browser.Served("/private.html"), form.strURLHold)
        Assert.Contains("Private", form.Text)

        For Each typed In {"https://host/a", "ftp://host/b", "ftp.host/c"}
            form.ComboBoxAddress.Text = typed
            form.ConvertAddress(form, 3)
            Assert.Equal(typed.Replace("ftp.host", "ftp://ftp.host").Replace("://", "://bob:pw@"), form.strURL)
        Next
        form.Close()
    End Sub

    <Fact>
    Public Sub BackForwardAndTheirShortcuts()
        Dim first = Browser.PageFile("first.html", "First", "1")
        Dim second = Browser.PageFile("second.html", "Second", "2")
        Dim form = Browser.StartOn(first)
        Browser.Go(form, second)
        Assert.Equal("&Back", form.ButtonBack.Text)
        Assert.Equal("", form.ButtonForward.Text)

        form.ButtonBack.PerformClick()
        Assert.True(Browser.Pump(Function() form.Text.Contains("First")))
        Assert.Equal("&Forward", form.ButtonForward.Text)
        ' Two calls move the small bar on from its starting state to one where ButtonForwardMini
        ' can be clicked. The third call below moves it on again.
        form.ButtonHide_Click(form.ButtonHide, EventArgs.Empty)
        form.ButtonHide_Click(form.ButtonHide, EventArgs.Empty)
        form.ButtonForwardMini.PerformClick()
        Assert.True(Browser.Pump(Function() form.Text.Contains("Second")))
        form.ButtonHide_Click(form.ButtonHide, EventArgs.Empty)

        ' > goes back, and forward again when the address it went back to does not hold this one.
        form.ButtonAugment.PerformClick()
        ' The condition never ends this pump early, so it simply gives the navigation one second
        ' to settle.
        Browser.Pump(Function() False, 1)
        Assert.Equal(second, form.WebBrowser1.Url.ToString())
        Assert.Equal(1, form.nPageCurr)

        form.ButtonDiminish.PerformClick()
        Assert.Equal(first.Substring(0, first.LastIndexOf("/")), form.ComboBoxAddress.Text)

        ' A page pushed without the tail flag is added, and the index stays on the entry before it.
        form.strURL = "http://example.com/kept"
        form.PagePush(form, False, 1)
        Assert.Equal("http://example.com/kept", form.strPageArray(form.strPageArray.Count - 1))
        Assert.Equal(form.strPageArray.Count - 2, form.nPageCurr)
        form.Close()
    End Sub

    <Fact>
    Public Sub RefreshLoadsAgainAndStopEndsALoad()
        Browser.Pages("/changing.html") = "<html><head><title>Before</title></head><body>1</body></html>"
        ' The page is served live, so changing Pages after the first load changes what Refresh
        ' fetches.
        Dim form = Browser.StartOn("http://" & Browser.Served("/changing.html"))
        Browser.Pages("/changing.html") = "<html><head><title>After</title></head><body>2</body></html>"
        form.ButtonRefresh.PerformClick()
        Assert.True(Browser.Pump(Function() form.Text.Contains("After")))

        Dim completed As Boolean = False
        AddHandler form.WebBrowser1.DocumentCompleted, Sub() completed = True
        form.WebBrowser1.Navigate(Browser.PageFile("stopped.html", "Stopped", "x"))
        ' Stop follows Navigate at once and must end the load before DocumentCompleted fires. The
        ' one-second pump gives a late completion time to appear.
        form.ButtonStop.PerformClick()
        Browser.Pump(Function() completed, 1)
        Assert.False(completed)
        Assert.Contains("After", form.WebBrowser1.DocumentText)
        form.Close()
    End Sub

End Class
