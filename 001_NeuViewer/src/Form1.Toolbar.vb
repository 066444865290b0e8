' Runs Form1's toolbar, browser navigation events, firewall indicator, log-file address import and
' source-view centering. Load and the Go button set navigation flags, then call ConvertAddress,
' Go_Proc and PagePush in that order. Go_Proc navigates according to its loc code, and its Finally
' block refreshes status, page history and back/forward state. The Navigating handler uses
' strURLHold, isFirstNavigate and isCheckedShowErrors, set by Go_Proc and the buttons, to hand off
' non-page links and to spot pages that did not load. FirewallProc runs a status script, then
' FirewallOpReadFile recolours the firewall buttons from the text file it reads, while
' worker_ImportFile walks a log backward from a saved offset that ButtonImport_Click can interrupt
' through bKillSearch.
Option Strict Off

Imports System.IO
Imports System.Threading
Imports System.Drawing.Color
Imports System.Collections
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel.BackgroundWorker
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clearing isFirstNavigate keeps the Navigating handler from handing the start page to
    ''' Go_Proc. Under isLock, the address box and browse button are disabled and strURL is saved to
    ''' strURLLock, which Go_Proc copies back into the address box before every navigation.
    ''' </summary>
    Public Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        isFirstNavigate = False
        If isLock Then
            ComboBoxAddress.Enabled = False
            strURLLock = strURL
            ButtonBrowse.Enabled = False
        End If
        ' The hide and firewall-indicator buttons follow Begin.Form's isDisable, and the ConnLove
        ' and Notes panels open at start only when Begin.Form's flags ask for them.
        If (Begin.Form.isDisable = True) Then
            Begin.Form.ButtonHide.Hide()
            Begin.Form.ButtonFirewallIndicator.Hide()
        Else
            Begin.Form.ButtonHide.Show()
            Begin.Form.ButtonFirewallIndicator.Show()
        End If
        If (Begin.Form.isConnLove = True) Then
            Begin.Form.ConnLoveProc()
        End If
        If (Begin.Form.isNotes = True) Then
            Begin.Form.NotesProc()
        End If
        ' Each path is a fixed subfolder appended to strProgramFilesFolder; nothing here checks
        ' that the folder exists.
        strOperaFolder = strProgramFilesFolder & "\NeuViewer\Opera"
        strFireFoxFolder = strProgramFilesFolder & "\Mozilla Firefox"
        strGoogleChromeFolder = strProgramFilesFolder & "\Google\Chrome\Application"
        strIEFolder = strProgramFilesFolder & "\Internet Explorer"
        ComboBoxAddress.Text = strURL
        bGoogleSearch = False
        ' ConvertAddress with mode 3 runs before Go_Proc, which takes the address box text as its
        ' target; loc 1 is one of the codes for which Go_Proc calls Navigate.
        ConvertAddress(Me, 3)
        Go_Proc(Me, 1)
        PagePush(Me, True, 12)
        bFallBackLeave = False
        ' Process.Start returns without waiting, so taskkill forcibly ends iexplore.exe and its
        ' child processes (/f, /t) while loading continues.
        Process.Start(strApplicationFolder & "\taskkill.exe", "/f /im iexplore.exe /t")

        UpdateTitle(Me)
        UpdateTextStatus(Me)
    End Sub

    ''' <summary>
    ''' Setting isFirstNavigate arms the one-time check in WebBrowser1_Navigating that hands a link
    ''' to a non-page file over to Go_Proc with loc 6; loc 3 here makes Go_Proc call Navigate.
    ''' </summary>
    Public Sub ButtonGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGo.Click
        isFirstNavigate = True
        bGoogleSearch = False
        ConvertAddress(Me, 3)
        Go_Proc(Me, 3)
        PagePush(Me, True, 12)
        bFallBackLeave = False
    End Sub

    ''' <summary>
    ''' Calls no browser history method itself: it converts the address with mode 5, sets
    ''' bGoogleSearch, and passes True to ForwardAllow and False to BackAllow, the mirror image of
    ''' the Back handler.
    ''' </summary>
    Public Sub ButtonForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonForward.Click, ButtonForwardMini.Click
        isFirstNavigate = False
        ConvertAddress(Me, 5)
        bGoogleSearch = True
        ForwardAllow(Me, True)
        BackAllow(Me, False)
    End Sub

    Public Sub ButtonBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBack.Click, ButtonBackMini.Click
        isFirstNavigate = False
        ConvertAddress(Me, 4)
        bGoogleSearch = True
        BackAllow(Me, True)
        ForwardAllow(Me, False)
    End Sub

    ''' <summary>
    ''' Navigation is blocked and any load stopped before the refresh. Show-errors is cleared in
    ''' both the checkbox and isCheckedShowErrors so the auto-error check in WebBrowser1_Navigating
    ''' can fire again; setting Checked from code does not raise the Click event, so
    ''' ScriptErrorsSuppressed keeps its value.
    ''' </summary>
    Public Sub ButtonRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRefresh.Click, ButtonRefreshMini.Click
        isFirstNavigate = False

        ConvertAddress(Me)

        bGoogleSearch = True
        WebBrowser1.AllowNavigation = False
        WebBrowser1.Stop()
        CheckBoxShowErrors.Checked = False
        isCheckedShowErrors = False
        WebBrowser1.AllowNavigation = True

        WebBrowser1.Refresh()

        ConvertAddress(Me, 1)
    End Sub

    ''' <summary>
    ''' Cycles ButtonHide.Tag through three states. "&amp;H" becomes "&amp;M" and "&amp;V" becomes
    ''' "&amp;H", and both hide and disable the mini controls. Any other tag, "&amp;M" included,
    ''' becomes "&amp;V" and shows and enables them. When isDisable is set, only Begin.Form's mini
    ''' controls are hidden and the tag is left as it was.
    ''' </summary>
    Public Sub ButtonHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHide.Click
        WebBrowser1.AllowNavigation = False
        WebBrowser1.Stop()
        If isDisable = True Then

            Begin.Form.ButtonBackMini.Hide()
            Begin.Form.ButtonForwardMini.Hide()
            Begin.Form.ButtonRefreshMini.Hide()
            Begin.Form.TrackBarZoomVerticalMini.Hide()

            WebBrowser1.AllowNavigation = True

        ElseIf (ButtonHide.Tag.ToString() = "&H") Then

            isHide = True
            ButtonHide.Tag = "&M" 'V = Visible; H = Invisible; M = Minimized

            ButtonBackMini.Enabled = False
            ButtonForwardMini.Enabled = False
            ButtonRefreshMini.Enabled = False
            TrackBarZoomVerticalMini.Enabled = False

            ButtonBackMini.Hide()
            ButtonForwardMini.Hide()
            ButtonRefreshMini.Hide()
            TrackBarZoomVerticalMini.Hide()

            WebBrowser1.AllowNavigation = True

        ElseIf (ButtonHide.Tag.ToString() = "&V") Then
            isHide = False
            ButtonHide.Tag = "&H" 'V = Visible; H = Invisible; M = Minimized

            ButtonBackMini.Enabled = False
            ButtonForwardMini.Enabled = False
            ButtonRefreshMini.Enabled = False
            TrackBarZoomVerticalMini.Enabled = False

            ButtonBackMini.Hide()
            ButtonForwardMini.Hide()
            ButtonRefreshMini.Hide()
            TrackBarZoomVerticalMini.Hide()

            WebBrowser1.AllowNavigation = True
        Else
            isHide = True
            ButtonHide.Tag = "&V" 'V = Visible; H = Invisible; M = Minimized
            ButtonBackMini.Enabled = True
            ButtonForwardMini.Enabled = True
            ButtonRefreshMini.Enabled = True
            TrackBarZoomVerticalMini.Enabled = True

            ButtonBackMini.Show()
            ButtonForwardMini.Show()
            ButtonRefreshMini.Show()

            ' The mini buttons take short captions only while the full buttons still show their
            ' default captions.
            If ButtonBack.Text = "&Back" Then
                ButtonBackMini.Text = "&B"
            End If

            If ButtonForward.Text = "&Forward" Then
                ButtonForwardMini.Text = "&F"
            End If

            ' The mini zoom bar is shown only when the address is neither blank nor about:blank.
            If (Begin.Form.ComboBoxAddress.Text.Trim() <> "" And Begin.Form.ComboBoxAddress.Text.Trim() <> "about:blank") Then
                If Begin.Form.WebBrowser1.DocumentText IsNot Nothing Then
                    If Begin.Form.WebBrowser1.DocumentText.Trim.Length > 14 Then
                    End If
                End If
                TrackBarZoomVerticalMini.Show()
            End If
        End If

        ' With tag "&V" the mini bar copies the main bar's value; otherwise the main bar takes the
        ' mini bar's value. Either way, switching views keeps a single zoom level.
        If ButtonHide.Tag.ToString() = "&V" Then
            TrackBarZoomVerticalMini.Value = TrackBarZoomVertical.Value
        Else
            TrackBarZoomVertical.Value = TrackBarZoomVerticalMini.Value
        End If
        ' bZoomChangeVertical is True only for the duration of the Zoom_Proc call, and the call is
        ' skipped while bZoomChange is set.
        If Not bZoomChange Then
            bZoomChangeVertical = True
            Zoom_Proc(Me, False, False, bZoomCoarse, bZoomWindowAdjust)
            bZoomChangeVertical = False
        End If
        ConvertAddress(Me)

    End Sub

    ''' <summary>
    ''' After each completed navigation, the address is converted with mode 1, then status, page
    ''' history and back/forward state are updated on Begin.Form.
    ''' </summary>
    Public Sub WebBrowser1_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated
        ConvertAddress(Me, 1)
        bSourceCodeChanged = False
        UpdateTitle(Me)
        UpdateTextStatus(Me, 1)
        ' isZoomFirst lets Zoom_Init run on the first navigation only.
        If isZoomFirst Then
            Zoom_Init(Begin.Form) ' Always pass in Begin.Form to set to 0 since this is our brand new working windows which in fact has never been zoomed before
            isZoomFirst = False
        End If
        WriteStatus(Begin.Form, Begin.Form.ComboBoxAddress.Text.Trim(), 12, True, False)
        PagePush(Begin.Form, True, 12)
        BackAllow(Begin.Form)
        ForwardAllow(Begin.Form)
        ' From here any error jumps to cleanup. If reading DocumentText fails, the source box and
        ' strSourceCode keep their previous text, but the status still updates.
        On Error GoTo cleanup
        If WebBrowser1.DocumentText IsNot Nothing Then
            RichTextBoxSource.Text = WebBrowser1.DocumentText.Trim()
        End If
        strSourceCode = RichTextBoxSource.Text.Trim()
cleanup:
        UpdateTextStatus(Me, 1)
    End Sub

    ''' <summary>
    ''' The hand-off part of this handler runs at most once per Go click, because it clears
    ''' isFirstNavigate.
    ''' </summary>
    Public Sub WebBrowser1_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating

        ' This should handle auto conversion to Opera browser and also auto forward to video player/site
        If isFirstNavigate And WebBrowser1.StatusText.Trim().Length > 0 And WebBrowser1.StatusText.Trim().Length > 5 Then
            If WebBrowser1.StatusText.Trim().Substring(WebBrowser1.StatusText.Trim().Length - 4, 1) = "." And
            WebBrowser1.StatusText.Trim().Substring(WebBrowser1.StatusText.Trim().Length - 4, 4) <> ".htm" And
            WebBrowser1.StatusText.Trim().Substring(WebBrowser1.StatusText.Trim().Length - 5, 5) <> ".html" And
            WebBrowser1.StatusText.Trim().Substring(WebBrowser1.StatusText.Trim().Length - 4, 4) <> ".php" And
            WebBrowser1.StatusText.Trim().Substring(WebBrowser1.StatusText.Trim().Length - 4, 4) <> ".asp" And
            WebBrowser1.StatusText.Trim().Substring(WebBrowser1.StatusText.Trim().Length - 5, 5) <> ".aspx" And
            WebBrowser1.StatusText.Trim().Substring(WebBrowser1.StatusText.Trim().Length - 4, 4) <> ".psp" And
            WebBrowser1.StatusText.Trim().Substring(WebBrowser1.StatusText.Trim().Length - 4, 4) <> ".cdr" And
            (WebBrowser1.StatusText.Trim().Substring(0, 5) = "http:" Or
             WebBrowser1.StatusText.Trim().Substring(0, 6) = "https:" Or
             WebBrowser1.StatusText.Trim().Substring(0, 4) = "ftp:" Or
             WebBrowser1.StatusText.Trim().Substring(0, 5) = "file:") Then

                UpdateTextStatus(Me, 2)
                ConvertAddress(Me, 2)
                UpdateTextStatus(Me, 2)
                WebBrowser1.Stop()
                UpdateTextStatus(Me, 2)
                Go_Proc(Me, 6)
                UpdateTextStatus(Me, 2)

                isFirstNavigate = False
            End If
        End If

        Dim addrTest As String

        ' Go_Proc stores the requested address in strURLHold. When a later Navigating event finds
        ' the same address in the box after RemoveTrailingForwardSlash, the page is taken as
        ' unreachable and script errors are switched on. Both the flag and the checkbox are set,
        ' so the check does not repeat until they are cleared.
        If isNotFirst = False Then
            addrTest = ComboBoxAddress.Text.Trim()
            If addrTest.Length > 0 Then
                RemoveTrailingForwardSlash(addrTest)
                If isAutoError And (isCheckedShowErrors = False) And strURLHold.Trim().Length > 0 And strURLHold.Trim() <> "about:blank" And addrTest <> "about:blank" Then
                    If strURLHold.Trim() = addrTest Then
                        isCheckedShowErrors = True
                        CheckBoxShowErrors.Checked = True
                        MessageBox.Show("It appears that the new URL address could not be accessed.  Script Errors will be turned ON now in order to see if a pop-up is blocking your entry.  Please just click the link again, then take appropriate action.  To disable this triggering, add Command Line Parameter: /t")
                    End If
                End If
            End If
        End If
        ' As in Navigated, a failure reading DocumentText skips the copy and falls through to the
        ' status update.
        On Error GoTo cleanup
        If WebBrowser1.DocumentText IsNot Nothing Then
            RichTextBoxSource.Text = WebBrowser1.DocumentText.Trim()
        End If
cleanup:
        UpdateTextStatus(Me, 2)
    End Sub

    Public Sub ButtonSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSource.Click
        SwitchSourceButton(Me, True, True)
    End Sub

    Public Sub ButtonConnLove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConnLove.Click
        ConnLoveProc()
    End Sub

    ''' <summary>
    ''' The Import button's caption is how ButtonImport_Click picks its action. Checked gives
    ''' "&amp;Center" when the source button reads "- &amp;Source" and "&amp;Import" otherwise, and
    ''' it enables error dialogs and source editing. Unchecked restores suppression, a read-only
    ''' source box and "&amp;Import".
    ''' </summary>
    Public Sub CheckBoxShowErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowErrors.Click
        If CheckBoxShowErrors.Checked = True Then
            isCheckedShowErrors = True
            WebBrowser1.ScriptErrorsSuppressed = False
            RichTextBoxSource.ReadOnly = False
            If ButtonSource.Text = "- &Source" Then
                ButtonImport.Text = "&Center"
            Else
                ButtonImport.Text = "&Import"
            End If
        Else
            isCheckedShowErrors = False
            WebBrowser1.ScriptErrorsSuppressed = True
            RichTextBoxSource.ReadOnly = True
            ButtonImport.Text = "&Import"
        End If
        bStatusLeave = False
    End Sub

    ''' <summary>
    ''' Navigates according to loc: 1, 3, 4 and 5, or any loc under isLock, call Navigate; 13 opens
    ''' StartNewWindow with nFallBack; other codes only update the address, status and history. An
    ''' open source view is switched away first and switched back in the Finally block.
    ''' </summary>
    Public Sub Go_Proc(ByRef Form As Form1, Optional ByVal loc As Integer = 1)
        Dim isShow As Boolean
        Dim strWait As String
        If Form.isLock Then Form.ComboBoxAddress.Text = Form.strURLLock
        ' Reading the firewall status file before each navigation keeps the firewall button in
        ' step with whatever file exists now.
        FirewallOpReadFile(Form)
        Try
            ButtonImport.Text = "&Import"
        Catch
        End Try
        bSourceCodeChanged = False
        isShow = Form.RichTextBoxSource.Visible
        If isShow Then SwitchSourceButton(Form, True)

        strWait = Form.ComboBoxAddress.Text.Trim()
        ' An empty strURL or address text becomes about:blank, so Navigate has a target.
        If (Form.strURL = vbNullString Or Form.strURL = "") Then Form.strURL = "about:blank"
        If (strWait = vbNullString Or strWait = "") Then strWait = "about:blank"
        Try
            Form.ComboBoxAddress.AutoCompleteSource = AutoCompleteSource.AllSystemSources
        Catch
        End Try
        Try
            Form.ComboBoxAddress.Text = strWait
        Catch
        End Try

        ConvertAddress(Form, loc)
        Form.strURLHold = Form.strURL.Trim()
        Dim nPos As Integer = strURLHold.IndexOf("http://")
        If nPos = 0 And strURLHold.Length > "http://".Length Then
            strGoogleSearchValue = strURLHold.Substring("http://".Length())
        Else
            strGoogleSearchValue = strURLHold
        End If

        Try
            WriteStatus(Form, Form.ComboBoxAddress.Text.Trim(), loc, False, True)
            Form.WebBrowser1.AllowNavigation = True
            If Form.isLock Or loc = 1 Or loc = 3 Or loc = 4 Or loc = 5 Then
                Form.WebBrowser1.Navigate(Form.ComboBoxAddress.Text)
                ' Update repaints at once, so the new address and status show before the page
                ' finishes loading.
                Form.Update()
            Else
                If loc = 13 Then
                    StartNewWindow(Form, Form.nFallBack, True)
                End If
            End If
            WriteStatus(Form, Form.ComboBoxAddress.Text.Trim(), loc, True, True)
            ConvertAddress(Form, loc)
            PagePush(Form, True, loc)
            ' A non-empty strDocScanIncludeFilter also runs LoadFolderProc after each Go.
            If (Form.strDocScanIncludeFilter.Length > 0) Then
                LoadFolderProc(Form)
            End If
        Finally
            Form.strURLHold = Form.ComboBoxAddress.Text.Trim()
            If Form.isFirstGo = True Then
                If Form.isPrint = True Then Print_Proc(Form)
            End If
            Form.isFirstGo = False
            UpdateTextStatus(Form)
            PagePush(Form, True, 12)
            BackAllow(Form)
            ForwardAllow(Form)
            Form.RichTextBoxSource.Update()
            If isShow Then SwitchSourceButton(Form, True)
            UpdateTextStatus(Form, loc)
        End Try

    End Sub


    Public Sub ButtonOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOptions.Click
        ' inetcpl.cpl is the Internet Options applet.
        ControlPanelProc("inetcpl.cpl")
    End Sub

    Public Sub ButtonNetwork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNetwork.Click
        ' ncpa.cpl is the Network Connections applet.
        ControlPanelProc("ncpa.cpl")
    End Sub

    ''' <summary>
    ''' After opening the Windows Firewall applet, FirewallProc reruns the status script so the
    ''' button reflects the current state.
    ''' </summary>
    Public Sub ButtonFirewall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFirewall.Click
        ControlPanelProc("Firewall.cpl")
        FirewallProc(Me, True)
    End Sub

    ''' <summary>
    ''' Deletes the old firestat.txt before running firestat.cmd through ComSpec /c, adding "/show"
    ''' when bShow is set, so FirewallOpReadFile cannot display a previous result. DelayFirewall
    ''' then blocks the calling thread for 4000 ms. Nothing runs when firestat.cmd is missing, and
    ''' any error jumps to cleanup and ends silently.
    ''' </summary>
    Public Sub FirewallProc(ByVal Form As Form1, Optional ByVal bShow As Boolean = True)
        Dim Args As String
        Dim strShow As String = ""
        Dim firewallFile As String
        On Error GoTo cleanup

        If FileSystem.FileExists(Form.strApplicationDataFolder & "\firestat_run_stat.cmd") Then FileSystem.DeleteFile(Form.strApplicationDataFolder & "\firestat_run_stat.cmd")

        If bShow Then strShow = "/show"
        firewallFile = Form.strApplicationFolder & "\firestat.cmd"
        If FileSystem.FileExists(firewallFile) Then
            Args = "/c """ & firewallFile & """ " & strShow
            If FileSystem.FileExists(Form.strApplicationDataFolder & "\firestat.txt") Then FileSystem.DeleteFile(Form.strApplicationDataFolder & "\firestat.txt")
            Process.Start(Environment.GetEnvironmentVariable("ComSpec"), Args)
            Dim bWait As Boolean = False
            Form.DelayFirewall(4000, bWait)
        End If
cleanup:
    End Sub

    ' The timers call these on a pool thread; the buttons are painted on the form's own thread.
    Public Shared Sub DelayComplete()
        ' BeginInvoke queues FirewallOpReadFile on the form's thread and returns at once, so the
        ' timer thread does not wait on the UI.
        Begin.Form.BeginInvoke(New MethodInvoker(Sub() Begin.Form.FirewallOpReadFile(Begin.Form)))
    End Sub
    Public Shared Sub DelayFirewallComplete()
        Begin.Form.BeginInvoke(New MethodInvoker(Sub() Begin.Form.FirewallOpReadFile(Begin.Form)))
    End Sub

    ''' <summary>
    ''' Waits nMilliseconds and schedules FirewallOpReadFile through DelayFirewallComplete after
    ''' the same interval. bCompleted is never set to True here.
    ''' </summary>
    Public Function DelayFirewall(ByVal nMilliseconds As Integer, ByRef bCompleted As Boolean) As Boolean
        bCompleted = False
        Dim autoEvent As AutoResetEvent = New AutoResetEvent(False)
        Dim tcb As TimerCallback = AddressOf DelayFirewallComplete
        Dim tmr As Timer = New Timer(tcb, autoEvent, nMilliseconds, nMilliseconds)
        ' Nothing sets autoEvent, so WaitOne returns only after the full timeout. The timer is
        ' then disposed, which stops the callback from repeating at its period, equal to the due
        ' time.
        autoEvent.WaitOne(nMilliseconds, False)

        tmr.Dispose()
        Return bCompleted
    End Function
    ''' <summary>
    ''' Same as DelayFirewall, through DelayComplete, which also calls FirewallOpReadFile.
    ''' </summary>
    Public Function Delay(ByVal nMilliseconds As Integer, ByRef bCompleted As Boolean) As Boolean
        bCompleted = False
        Dim autoEvent As AutoResetEvent = New AutoResetEvent(False)
        Dim tcb As TimerCallback = AddressOf DelayComplete
        Dim tmr As Timer = New Timer(tcb, autoEvent, nMilliseconds, nMilliseconds)
        ' Same timing as DelayFirewall, with DelayComplete as the callback.
        autoEvent.WaitOne(nMilliseconds, False)

        tmr.Dispose()
        Return bCompleted
    End Function

    ''' <summary>
    ''' Thread.Sleep covers the whole interval in one call, after which the end-time check leaves
    ''' the loop. With 500 ms, the first pass sleeps 500 ms and the next comparison finds Date.Now
    ''' past eTimer. Zero or negative values exit without sleeping. Unlike Delay and DelayFirewall,
    ''' this returns True.
    ''' </summary>
    Public Function DelaySleep(ByVal nMilliseconds As Integer, ByRef bCompleted As Boolean) As Boolean
        bCompleted = False
        Dim sTimer As Date = Date.Now
        Dim eTimer As Date = Date.Now() + TimeSpan.FromMilliseconds(nMilliseconds)
        Do

            sTimer = Date.Now
            If sTimer < eTimer Then
                Thread.Sleep(nMilliseconds)
            Else
                Exit Do
            End If

        Loop While sTimer < eTimer
        bCompleted = True
        Return bCompleted
    End Function

    ''' <summary>
    ''' Maps firestat.txt to a code: "1" when the 50 characters from "Operational mode" contain
    ''' "Enable", "0" when they contain "Disable", and "2" otherwise, including when the file is
    ''' missing. Colours and captions go to this instance's buttons; Form only supplies the folder.
    ''' </summary>
    Public Sub FirewallOpReadFile(ByRef Form As Form1)
        On Error GoTo cleanup
        Dim nPos As Integer = -1
        Dim strFirewallStatus As String
        Dim firestatfile As String = Form.strApplicationDataFolder & "\firestat.txt"
        Dim firestatfileCopySource As String = Form.strApplicationDataFolder & "\firestat_copy.txt"
        strFirewallStatus = ""
        Dim readIsEnable As String = "2"
        ' The text is read from a fresh copy, which is deleted again after reading.
        If FileSystem.FileExists(firestatfileCopySource) Then FileSystem.DeleteFile(firestatfileCopySource)
        If FileSystem.FileExists(firestatfile) Then
            FileSystem.CopyFile(firestatfile, firestatfileCopySource)
            strFirewallStatus = FileSystem.ReadAllText(firestatfileCopySource)
            If FileSystem.FileExists(firestatfileCopySource) Then FileSystem.DeleteFile(firestatfileCopySource)
            nPos = strFirewallStatus.IndexOf("Operational mode")
            ' A file without "Operational mode" ends the method with the buttons unchanged.
            If nPos = -1 Then Exit Sub
            ' Substring throws when fewer than 50 characters follow the marker. On Error then
            ' jumps to cleanup with readIsEnable still "2", which gives the silver state.
            strFirewallStatus = strFirewallStatus.Substring(strFirewallStatus.IndexOf("Operational mode"), 50)
        End If
        If strFirewallStatus.Contains("Enable") Then
            readIsEnable = "1"
        Else
            If strFirewallStatus.Contains("Disable") Then
                readIsEnable = "0"
            Else
                readIsEnable = "2"
            End If
        End If
cleanup:
        ' "0" is orange "Fire Off", "1" is dark red "Fire On", and "2" is silver "Firewall" with
        ' purple text on ButtonHide.
        If readIsEnable.Contains("0") Then
            ButtonFirewallIndicator.BackColor = Drawing.Color.Orange
            ButtonFirewall.ForeColor = Drawing.Color.Black
            ButtonFirewall.BackColor = Drawing.Color.Orange
            ButtonFirewall.Text = "Fire Off"
        Else
            If readIsEnable.Contains("1") Then
                ButtonFirewallIndicator.BackColor = Drawing.Color.DarkRed
                ButtonFirewall.ForeColor = Drawing.Color.White
                ButtonFirewall.BackColor = Drawing.Color.DarkRed
                ButtonFirewall.Text = "Fire On"
            Else
                ButtonFirewallIndicator.BackColor = Drawing.Color.Silver
                ButtonHide.ForeColor = Drawing.Color.Purple
                ButtonFirewall.ForeColor = Drawing.Color.Black
                ButtonFirewall.BackColor = Drawing.Color.Silver
                ButtonFirewall.Text = "Firewall"
            End If
        End If
    End Sub

    Public Sub ButtonNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNotes.Click
        NotesProc()
    End Sub

    ''' <summary>
    ''' Collects up to 39 addresses from "Document Completed" entries in the log, newest first. An
    ''' offset of 1 scans from the end of the whole file because no truncation happens. When the
    ''' list fills, the position is saved so the next run continues further back; otherwise
    ''' nImportAddrOffset returns to 1.
    ''' </summary>
    Public Sub worker_ImportFile()
        Dim bSkip As DialogResult = worker_bSkip
        Dim strImportFile As String
        Dim nStrlen As Integer          ' String Length Analyzer
        Dim nImport As Integer            ' Max Number of URL Addresses to Import
        Dim nStart As Integer             ' Start Content Location
        Dim nPos As Integer               ' Current Position in the String
        Dim nPosFilter As Integer         ' Import Filter
        Dim nImportOffset As Integer      ' Current Logfile Position/Offset
        Dim AddressHold As String       ' Error Trapping
        Dim AddressImport As String       ' Error Trapping

        strArrayAddr = New ArrayList(101)
        strArrayAddr.Clear()
        AddressHold = ""

        strImportFile = FileSystem.ReadAllText(worker_strImportFile)
        nImportOffset = nImportAddrOffset ' Last Logfile Position/Offset From Here
        Do While nImportOffset > 0


            ' Each pass cuts the text at the entry just found, so LastIndexOf then finds the entry
            ' before it.
            If (nImportOffset > 1) Then
                strImportFile = strImportFile.Substring(0, nImportOffset) ' Keep Getting Shorter and Shorter Every Time
            End If
            nImportOffset = strImportFile.LastIndexOf("Location: Document Completed, Value: ") ' Find The Last Occuring Entry
            If nImportOffset > 0 Then ' There Was an Entry
                ' Each entry needs ", " after its address, or Substring(0, -1) throws out of this
                ' method.
                AddressImport = strImportFile.Substring(nImportOffset + "Location: Document Completed, Value: ".Length()) ' Extract the Address from LogFile Entry
                nStrlen = AddressImport.IndexOf(", ") 'Find the End of the Address from LogFile

                AddressImport = AddressImport.Substring(0, nStrlen)
                AddressHold = AddressImport.Substring(0, nStrlen) & "_different"
                If AddressImport.Trim().Length > 0 And AddressImport.Trim() <> "about:blank" Then
                    If AddressImport.Trim() <> AddressHold.Trim() Then
                        ' With worker_bSkip set to Yes, every entry is kept. With No, only entries
                        ' containing worker_strImportFilter are kept, or all of them when the
                        ' filter is empty.
                        If bSkip = DialogResult.No Then
                            nPosFilter = 0
                            If worker_strImportFilter.Length > 0 Then nPosFilter = AddressImport.IndexOf(worker_strImportFilter)
                        End If
                        If bSkip = DialogResult.Yes Or nPosFilter > -1 Then
                            strArrayAddr.Add(AddressImport)
                            AddressHold = AddressImport.Trim()
                            nImport = nImport + 1
                            ' The count is tested after adding, so the loop stops on the 39th
                            ' address and records its position.
                            If nImport > 38 Then ' Be in Import Address List Range?
                                nImportAddrOffset = nImportOffset
                                nImportOffset = 0
                                Exit Do
                            End If
                        End If
                    End If
                    Try
                        Begin.Form.Text = "Importing Up To 40 Relavant URL Addresses...  Current Position in LogFile is: " + nImportOffset.ToString + " Please Wait: Program May Not Be Responding"
                    Catch
                    End Try

                    If nImportOffset > 0 Then
                        Try
                            strImportFile = strImportFile.Substring(0, nImportOffset)
                        Catch
                        End Try
                    End If
                End If
            Else
                nImportOffset = 0
                nImportAddrOffset = 1
            End If
            ' bKillSearch, set by clicking Import while it reads "Wait", ends the loop on the
            ' current pass.
            If bKillSearch = True Then nImportOffset = -1
        Loop
        ' Keep the saved LogFile position when the list filled up
        If nImport <= 38 Then nImportAddrOffset = 1

        ' At most 40 addresses are pushed, though the loop above stops at 39.
        nStart = nImport
        If nStart > 40 Then
            nStart = 40
        End If
        Try
            strArrayAddr.TrimToSize()
        Catch
        End Try
        Try
            PageClear(Begin.Form)
        Catch
        End Try
        ' PageClear empties the list first, and each address is pushed with code 77. The filter is
        ' applied again here, whatever worker_bSkip was. Setting nPos to nStart inside the loop
        ' makes Next step past the end, so bKillSearch stops early.
        For nPos = 0 To nStart - 1
            Try
                Begin.Form.Text = "Importing URL Addresses...  Scanning Item Number: " + (nPos + 1).ToString() + " of " + strArrayAddr.Count.ToString() + " Please Wait: Program May Not Be Responding"
            Catch
            End Try
            nPosFilter = 0
            If worker_strImportFilter.Length > 0 Then nPosFilter = strArrayAddr(nPos).ToString().IndexOf(worker_strImportFilter)
            If nPosFilter > -1 Then
                Try
                    Begin.Form.Text = "Importing URL Addresses...  Loading Control with Item Number: " + (nPos + 1).ToString() + " of " + strArrayAddr.Count.ToString() + " Please Wait: Program May Not Be Responding"
                Catch
                End Try
                Try
                    PagePush(Begin.Form, True, 77, strArrayAddr(nPos).ToString())   ' 77 = Initialize Import URL List
                Catch
                End Try
            End If
            ' Could Be Rogue
            If nPos > strArrayAddr.Count - 1 Then nPos = nStart

            If bKillSearch = True Then nPos = nStart

        Next
        ' Title restore and address-box re-enabling each sit in their own Try, so one failure does
        ' not skip the rest.
        Try
            If Begin.Form.Text <> Nothing Then Begin.Form.Text = worker_strTitleHold
        Catch
        End Try
        Try
            ComboBoxAddress.Enabled = True
        Catch
        End Try
        Try
            ComboBoxAddress.Show()
        Catch
        End Try
        Try
            ComboBoxAddress.Visible = True
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' The action depends on the button's own caption. "&amp;Import" shows "Wait" while
    ''' ImportURLAddrProc runs with strArrayAddr, then restores "&amp;Import". "Wait" sets
    ''' bKillSearch instead. "&amp;Center" wraps the body of the shown source in a centred div.
    ''' </summary>
    Public Sub ButtonImport_Click(sender As System.Object, e As System.EventArgs) Handles ButtonImport.Click
        WebBrowser1.AllowNavigation = False
        Dim strSource As String
        '''' Start of Standard Import
        If ButtonImport.Text.Trim() = "&Import" Then
            Try
                Me.ButtonImport.Text = "Wait"
            Finally
                ImportURLAddrProc(Me, strArrayAddr)
                Try
                    Me.ButtonImport.Text = "&Import"
                Catch
                End Try
            End Try
        Else
            '''' Is It in Wait (Busy) Mode
            If ButtonImport.Text.Trim() = "Wait" Then
                bKillSearch = True
            End If
        End If
        '''' End of Standard Import

        If RichTextBoxSource.Created = False Then ' Error Trapping for Initiallizing
            Exit Sub
        End If
        strSource = RichTextBoxSource.Text.Trim()
        Dim nCenter As Integer
        Dim nLength As Integer
        Dim nStart As Integer
        Dim nCurrent As Integer
        Dim nCount As Integer
        If ButtonImport.Text.Trim() = "&Center" Then
            ' strSource is already trimmed, so its indices match those taken from
            ' strSource.Trim().
            nCenter = strSource.Trim().IndexOf("<body") ' Or <Body or <BODY
            If nCenter < 0 Then nCenter = strSource.Trim().IndexOf("<Body")
            If nCenter < 0 Then nCenter = strSource.Trim().IndexOf("<BODY")
            If nCenter < 0 Then nCenter = 0
            If nCenter > 0 Then
                nStart = nCenter + strSource.Substring(nCenter).IndexOf(">") + 1
            Else
                nStart = 0
            End If
            nLength = strSource.Trim().LastIndexOf("</body>") ' Or </Body or </BODY
            If nLength < 0 Then nLength = strSource.Trim().LastIndexOf("</Body>")
            If nLength < 0 Then nLength = strSource.Trim().LastIndexOf("</BODY>")
            If nLength < 0 Then
                If strSource.Trim().Length > 0 Then
                    nLength = strSource.Trim().Length - 1
                Else
                    nLength = 0
                End If
            End If
            ' nLength is at least 0 here and nCurrent is still 0, so the first branch runs and
            ' nCount is the length of the text between the end of the body tag and the closing
            ' tag.
            If nLength >= nCurrent Then
                nCurrent = nStart
                nCount = nLength - nCurrent
            Else
                nCurrent = nStart
                nCount = 0
            End If
        End If

        ' The import above restores the "&Import" caption, so the same click also reaches this
        ' branch. It updates the status and, with show-errors checked, writes the source to a temp
        ' file and opens it in the editor.
        If ButtonImport.Text.Trim() = "&Import" Then
            UpdateTextStatus(Me)
            If CheckBoxShowErrors.Checked = True Then
                WriteSourceToTempFile(strSource)
                SourceToEditorProc()
            End If
        ElseIf ButtonImport.Text.Trim() = "&Center" Then
            ' Example: "<html><body>Hi</body></html>" gives nCenter 6, nStart 12 and nLength 14.
            ' The result is "<html><body>", the div opening, "Hi", "</div>", then
            ' "</body></html>". A source with no body tag, or one at index 0, is left unchanged.
            If nCenter > 0 Then
                Dim strCenter As String
                strCenter = strSource.Trim().Substring(0, nCurrent)
                strCenter += "<div align=""center"">" & vbNewLine
                strCenter += strSource.Trim().Substring(nStart, nCount)  ' Only Viewing Source Not Actual Web Page Source Code
                strCenter += "</div>" & vbNewLine
                strCenter += strSource.Trim().Substring(nLength)
                RichTextBoxSource.Text = strCenter.Trim()
            End If
        Else
            MessageBox.Show("This Feature is On Its Way")
        End If
        WebBrowser1.AllowNavigation = True
    End Sub

End Class
