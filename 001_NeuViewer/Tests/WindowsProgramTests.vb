''' <summary>
''' Checks the commands the form runs for outside programs by reading the lines logged in
''' started.log. Each test first takes the line logged at start with Started(1), so later reads hold
''' only its own commands. Firewall state comes from firestat.txt in the data folder, and
''' firestat.cmd is looked for in the program folder.
''' </summary>
Public Class WindowsProgramTests

    <Fact>
    Public Sub NotesAndConnectGetTheAddressHost()
        Dim form = Browser.StartOn("about:blank")
        Browser.Started(1)
        ' A path with a query, and a query holding a slash, must both reduce to the bare host. The
        ' host names the notes file and is ConnLove.cmd's argument.
        For Each pair In {({"http://example.com/path/page.html?x=1", "example.com"}), ({"https://example.org?q=a/b", "example.org"})}
            form.ComboBoxAddress.Text = pair(0)
            form.ButtonNotes.PerformClick()
            form.ButtonConnLove.PerformClick()
            ' Each pass logs two lines: one for notepad, one for ConnLove.
            Dim lines = Browser.Started(2)
            Assert.Contains("notepad.exe " & form.strApplicationDataNotesFolder & "\" & pair(1) & "_Notes.txt", lines)
            Assert.Contains("cmd /c " & Browser.ProgramFolder & "\ConnLove.cmd " & pair(1), lines)
        Next
        form.Close()
    End Sub

    <Fact>
    Public Sub OptionsNetworkAndFirewallOpenTheirPanels()
        Dim form = Browser.StartOn("about:blank")
        Browser.Started(1)
        form.ButtonOptions.PerformClick()
        form.ButtonNetwork.PerformClick()
        ' With firestat.cmd the button is painted again after the wait, on the form's thread.
        Dim firestat As String = Browser.ProgramFolder & "\firestat.cmd"
        ' firestat.cmd exists only while ButtonFirewall is clicked, and its /show command is
        ' expected in the log.
        File.WriteAllText(firestat, "")
        form.ButtonFirewall.Text = "Old"
        Dim painted As New List(Of Integer)
        AddHandler form.ButtonFirewall.TextChanged, Sub() painted.Add(Threading.Thread.CurrentThread.ManagedThreadId)
        form.ButtonFirewall.PerformClick()
        File.Delete(firestat)
        Dim windir As String = Environment.GetEnvironmentVariable("windir")
        Dim lines = Browser.Started(4)
        For Each panel In {"inetcpl.cpl", "ncpa.cpl", "Firewall.cpl"}
            Assert.Contains("cmd /c " & windir & "\System32\" & panel, lines)
        Next
        Assert.Contains("cmd /c " & firestat & " /show", lines)
        Assert.True(Browser.Pump(Function() painted.Count > 0))
        ' The text change must arrive once, on the test's own thread, which owns the form, even
        ' though it follows a wait.
        Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, painted)
        Assert.Equal("Firewall", form.ButtonFirewall.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub TheFirewallColoursFollowFirestat()
        Dim form = Browser.StartOn("about:blank")
        Dim firestat As String = Path.Combine(Browser.DataFolder, "firestat.txt")
        File.WriteAllText(firestat, "Operational mode                  = Enable" & vbCrLf & "Exception mode                    = Enable" & vbCrLf)
        ' Each Go reloads about:blank, after which the button is expected to reflect firestat.txt
        ' again.
        Browser.Go(form, "about:blank")
        Assert.Equal("Fire On", form.ButtonFirewall.Text)
        Assert.Equal(Drawing.Color.DarkRed, form.ButtonFirewallIndicator.BackColor)

        File.WriteAllText(firestat, "Operational mode                  = Disable" & vbCrLf & "Exception mode                    = Disable" & vbCrLf)
        Browser.Go(form, "about:blank")
        Assert.Equal("Fire Off", form.ButtonFirewall.Text)
        Assert.Equal(Drawing.Color.Orange, form.ButtonFirewallIndicator.BackColor)

        ' Text with neither mode line leaves the button at Fire Off.
        File.WriteAllText(firestat, "No firewall here")
        Browser.Go(form, "about:blank")
        Assert.Equal("Fire Off", form.ButtonFirewall.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub ANewWindowStartsTheProgramWithTheSwitchesAndTheAddress()
        Dim form = Browser.StartOn("about:blank", "/access", "/user", "bob", "/disable")
        Browser.Started(1)
        ' A quote in the link's address stays inside the address's own argument.
        Dim address = Browser.PageFile("new.html", "New Window", "n") & "?q=""new window"""
        form.WebBrowser1.Navigate(address)
        Dim onNewWindow = GetType(WebBrowser).GetMethod("OnNewWindow", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' OnNewWindow is invoked by reflection. The form is expected to start neuviewer.exe with
        ' its switches and the address, with quotes escaped as %22, and to end iexplore.exe.
        onNewWindow.Invoke(form.WebBrowser1, {New ComponentModel.CancelEventArgs()})
        Dim lines = Browser.Started(2)
        Assert.Contains("neuviewer.exe /access /user bob /disable " & address.Replace("""", "%22"), lines)
        Assert.Contains("taskkill.exe /f /im iexplore.exe /t", lines)
        form.Close()
    End Sub

End Class
