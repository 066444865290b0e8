Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Builds an argument string from Form.CmdLine and starts a new neuviewer.exe with it, then
    ''' runs taskkill. A recognised switch is forwarded together with the value that follows it, and
    ''' the address is appended last in quotes. If CmdLine is empty the loop does nothing and only
    ''' the address is passed.
    ''' </summary>
    Public Sub StartNewWindow(ByRef Form As Form1, ByVal nBrowser As Integer, ByVal bStartWindowWithFallBack As Boolean, ByVal bNewWindow As Boolean)
        Dim strParams As String = ""
        Dim strProgram As String
        Dim strAddress As String
        Dim x As Integer = 0
        Dim k As Integer = Form.CmdLine.Length
        Dim strCmdLine As String = ""
        Dim strCmdLineLower As String
        Dim strPreviousCmdLine As String = ""

        For x = 0 To k - 1
            ' strPreviousCmdLine is set before the skip test below, so an entry that gets skipped
            ' still becomes the previous argument. A value that follows a skipped entry is
            ' therefore not paired with any switch.
            strPreviousCmdLine = strCmdLine
            strCmdLine = Form.CmdLine.GetValue(x).ToString()
            strCmdLineLower = strCmdLine.ToLower
            ' Any entry longer than six characters that contains "neuviewer" in any case is never
            ' forwarded, as a switch or as a value. An example is a path ending in neuviewer.exe.
            ' The same holds for an address that contains that word.
            If strCmdLine.Length > 6 Then
                If strCmdLineLower.Contains("neuviewer") Then
                    Continue For
                End If
            End If
            ' An entry is kept as a value only if it has no "/" and the entry before it is one of
            ' the listed switch spellings. String.Compare here is case-sensitive, so "/User"
            ' matches but "/uSer" does not. For "/user bob", "bob" is kept. A URL given after "/p"
            ' is dropped because it contains "/".
            If ((strCmdLine.IndexOf("/") < 0) And _
                (String.Compare(strPreviousCmdLine, "/access") = 0 Or String.Compare(strPreviousCmdLine, "/Access") = 0 Or String.Compare(strPreviousCmdLine, "/ACCESS") = 0 Or String.Compare(strPreviousCmdLine, "/acc") = 0 Or String.Compare(strPreviousCmdLine, "/Acc") = 0 Or String.Compare(strPreviousCmdLine, "/ACC") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/security") = 0 Or String.Compare(strPreviousCmdLine, "/Security") = 0 Or String.Compare(strPreviousCmdLine, "/SECURITY") = 0 Or String.Compare(strPreviousCmdLine, "/secure") = 0 Or String.Compare(strPreviousCmdLine, "/Secure") = 0 Or String.Compare(strPreviousCmdLine, "/SECURE") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/sec") = 0 Or String.Compare(strPreviousCmdLine, "/Sec") = 0 Or String.Compare(strPreviousCmdLine, "/SEC") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/password") = 0 Or String.Compare(strPreviousCmdLine, "/Password") = 0 Or String.Compare(strPreviousCmdLine, "/PASSWORD") = 0 Or String.Compare(strPreviousCmdLine, "/PassWord") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/passWord") = 0 Or String.Compare(strPreviousCmdLine, "/PASSWord") = 0 Or String.Compare(strPreviousCmdLine, "/PASSword") = 0 Or String.Compare(strPreviousCmdLine, "/PassWORD") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/pass") = 0 Or String.Compare(strPreviousCmdLine, "/Pass") = 0 Or String.Compare(strPreviousCmdLine, "/PASS") = 0 Or String.Compare(strPreviousCmdLine, "/P") = 0 Or String.Compare(strPreviousCmdLine, "/p") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/username") = 0 Or String.Compare(strPreviousCmdLine, "/Username") = 0 Or String.Compare(strPreviousCmdLine, "/USERNAME") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/userid") = 0 Or String.Compare(strPreviousCmdLine, "/Userid") = 0 Or String.Compare(strPreviousCmdLine, "/USERID") = 0 Or String.Compare(strPreviousCmdLine, "/userid") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/UserId") = 0 Or String.Compare(strPreviousCmdLine, "/UserID") = 0 Or String.Compare(strPreviousCmdLine, "/UserID") = 0 Or String.Compare(strPreviousCmdLine, "/userID") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/USERid") = 0 Or String.Compare(strPreviousCmdLine, "/USERId") = 0 Or String.Compare(strPreviousCmdLine, "/user") = 0 Or String.Compare(strPreviousCmdLine, "/User") = 0 Or String.Compare(strPreviousCmdLine, "/USER") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/id") = 0 Or String.Compare(strPreviousCmdLine, "/Id") = 0 Or String.Compare(strPreviousCmdLine, "/ID") = 0 Or String.Compare(strPreviousCmdLine, "/I") = 0 Or String.Compare(strPreviousCmdLine, "/i") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/zoom_coarse") = 0 Or String.Compare(strPreviousCmdLine, "/Zoom_Coarse") = 0 Or String.Compare(strPreviousCmdLine, "/ZOOM_COARSE") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/zoom_crse") = 0 Or String.Compare(strPreviousCmdLine, "/Zoom_Crse") = 0 Or String.Compare(strPreviousCmdLine, "/ZOOM_CRSE") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/zoom_c") = 0 Or String.Compare(strPreviousCmdLine, "/Zoom_C") = 0 Or String.Compare(strPreviousCmdLine, "/ZOOM_C") = 0 Or String.Compare(strPreviousCmdLine, "/zoomc") = 0 Or String.Compare(strPreviousCmdLine, "/ZoomC") = 0 Or String.Compare(strPreviousCmdLine, "/ZOOMC") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/flaunt") = 0 Or String.Compare(strPreviousCmdLine, "/Flaunt") = 0 Or String.Compare(strPreviousCmdLine, "/FLAUNT") = 0 Or String.Compare(strPreviousCmdLine, "/ft") = 0 Or String.Compare(strPreviousCmdLine, "/Ft") = 0 Or String.Compare(strPreviousCmdLine, "/FT") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/fl") = 0 Or String.Compare(strPreviousCmdLine, "/Fl") = 0 Or String.Compare(strPreviousCmdLine, "/FL") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/zoom_w") = 0 Or String.Compare(strPreviousCmdLine, "/zoom_W") = 0 Or String.Compare(strPreviousCmdLine, "/Zoom_W") = 0 Or String.Compare(strPreviousCmdLine, "/Zoom_w") = 0 Or String.Compare(strPreviousCmdLine, "/ZOOM_W") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/zoom_width") = 0 Or String.Compare(strPreviousCmdLine, "/zoom_Width") = 0 Or String.Compare(strPreviousCmdLine, "/Zoom_width") = 0 Or String.Compare(strPreviousCmdLine, "/Zoom_Width") = 0 Or String.Compare(strPreviousCmdLine, "/ZOOM_WIDTH") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/zoom_horizontal") = 0 Or String.Compare(strPreviousCmdLine, "/Zoom_horizontal") = 0 Or String.Compare(strPreviousCmdLine, "/Zoom_Horizontal") = 0 Or String.Compare(strPreviousCmdLine, "/zoom_Horizontal") = 0 Or String.Compare(strPreviousCmdLine, "/ZOOM_HORIZONTAL") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/zoom_horiz") = 0 Or String.Compare(strPreviousCmdLine, "/Zoom_horiz") = 0 Or String.Compare(strPreviousCmdLine, "/Zoom_Horiz") = 0 Or String.Compare(strPreviousCmdLine, "/zoom_Horiz") = 0 Or String.Compare(strPreviousCmdLine, "/ZOOM_HORIZ") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/disable") = 0 Or String.Compare(strPreviousCmdLine, "/Disable") = 0 Or String.Compare(strPreviousCmdLine, "/DISABLE") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/disables") = 0 Or String.Compare(strPreviousCmdLine, "/Disables") = 0 Or String.Compare(strPreviousCmdLine, "/DISABLES") = 0 Or _
                 String.Compare(strPreviousCmdLine, "/D") = 0 Or String.Compare(strPreviousCmdLine, "/d") = 0)) Then
                strParams = strParams & strCmdLine & " "
            End If
            ' A switch itself is kept when it matches the same list, so switches and values keep
            ' their command-line order. For "/zoomc 2 /d" the result is "/zoomc 2 /d ". A switch
            ' with no value after it is still forwarded. A switch that follows another switch is
            ' kept here, not by the value test, because it contains "/".
            If String.Compare(strCmdLine, "/access") = 0 Or String.Compare(strCmdLine, "/Access") = 0 Or String.Compare(strCmdLine, "/ACCESS") = 0 Or String.Compare(strCmdLine, "/acc") = 0 Or String.Compare(strCmdLine, "/Acc") = 0 Or String.Compare(strCmdLine, "/ACC") = 0 Or _
                String.Compare(strCmdLine, "/security") = 0 Or String.Compare(strCmdLine, "/Security") = 0 Or String.Compare(strCmdLine, "/SECURITY") = 0 Or String.Compare(strCmdLine, "/secure") = 0 Or String.Compare(strCmdLine, "/Secure") = 0 Or String.Compare(strCmdLine, "/SECURE") = 0 Or _
                String.Compare(strCmdLine, "/sec") = 0 Or String.Compare(strCmdLine, "/Sec") = 0 Or String.Compare(strCmdLine, "/SEC") = 0 Or _
                String.Compare(strCmdLine, "/password") = 0 Or String.Compare(strCmdLine, "/Password") = 0 Or String.Compare(strCmdLine, "/PASSWORD") = 0 Or String.Compare(strCmdLine, "/PassWord") = 0 Or _
                String.Compare(strCmdLine, "/passWord") = 0 Or String.Compare(strCmdLine, "/PASSWord") = 0 Or String.Compare(strCmdLine, "/PASSword") = 0 Or String.Compare(strCmdLine, "/PassWORD") = 0 Or _
                String.Compare(strCmdLine, "/pass") = 0 Or String.Compare(strCmdLine, "/Pass") = 0 Or String.Compare(strCmdLine, "/PASS") = 0 Or String.Compare(strCmdLine, "/P") = 0 Or String.Compare(strCmdLine, "/p") = 0 Or _
                String.Compare(strCmdLine, "/username") = 0 Or String.Compare(strCmdLine, "/Username") = 0 Or String.Compare(strCmdLine, "/USERNAME") = 0 Or _
                String.Compare(strCmdLine, "/userid") = 0 Or String.Compare(strCmdLine, "/Userid") = 0 Or String.Compare(strCmdLine, "/USERID") = 0 Or String.Compare(strCmdLine, "/userid") = 0 Or _
                String.Compare(strCmdLine, "/UserId") = 0 Or String.Compare(strCmdLine, "/UserID") = 0 Or String.Compare(strCmdLine, "/UserID") = 0 Or String.Compare(strCmdLine, "/userID") = 0 Or _
                String.Compare(strCmdLine, "/USERid") = 0 Or String.Compare(strCmdLine, "/USERId") = 0 Or String.Compare(strCmdLine, "/user") = 0 Or String.Compare(strCmdLine, "/User") = 0 Or String.Compare(strCmdLine, "/USER") = 0 Or _
                String.Compare(strCmdLine, "/id") = 0 Or String.Compare(strCmdLine, "/Id") = 0 Or String.Compare(strCmdLine, "/ID") = 0 Or String.Compare(strCmdLine, "/I") = 0 Or String.Compare(strCmdLine, "/i") = 0 Or _
                String.Compare(strCmdLine, "/zoom_coarse") = 0 Or String.Compare(strCmdLine, "/Zoom_Coarse") = 0 Or String.Compare(strCmdLine, "/ZOOM_COARSE") = 0 Or _
                String.Compare(strCmdLine, "/zoom_crse") = 0 Or String.Compare(strCmdLine, "/Zoom_Crse") = 0 Or String.Compare(strCmdLine, "/ZOOM_CRSE") = 0 Or _
                String.Compare(strCmdLine, "/zoom_c") = 0 Or String.Compare(strCmdLine, "/Zoom_C") = 0 Or String.Compare(strCmdLine, "/ZOOM_C") = 0 Or String.Compare(strCmdLine, "/zoomc") = 0 Or String.Compare(strCmdLine, "/ZoomC") = 0 Or String.Compare(strCmdLine, "/ZOOMC") = 0 Or _
                String.Compare(strCmdLine, "/flaunt") = 0 Or String.Compare(strCmdLine, "/Flaunt") = 0 Or String.Compare(strCmdLine, "/FLAUNT") = 0 Or String.Compare(strCmdLine, "/ft") = 0 Or String.Compare(strCmdLine, "/Ft") = 0 Or String.Compare(strCmdLine, "/FT") = 0 Or _
                String.Compare(strCmdLine, "/fl") = 0 Or String.Compare(strCmdLine, "/Fl") = 0 Or String.Compare(strCmdLine, "/FL") = 0 Or _
                String.Compare(strCmdLine, "/zoom_w") = 0 Or String.Compare(strCmdLine, "/zoom_W") = 0 Or String.Compare(strCmdLine, "/Zoom_W") = 0 Or String.Compare(strCmdLine, "/Zoom_w") = 0 Or String.Compare(strCmdLine, "/ZOOM_W") = 0 Or _
                String.Compare(strCmdLine, "/zoom_width") = 0 Or String.Compare(strCmdLine, "/zoom_Width") = 0 Or String.Compare(strCmdLine, "/Zoom_width") = 0 Or String.Compare(strCmdLine, "/Zoom_Width") = 0 Or String.Compare(strCmdLine, "/ZOOM_WIDTH") = 0 Or _
                String.Compare(strCmdLine, "/zoom_horizontal") = 0 Or String.Compare(strCmdLine, "/Zoom_horizontal") = 0 Or String.Compare(strCmdLine, "/Zoom_Horizontal") = 0 Or String.Compare(strCmdLine, "/zoom_Horizontal") = 0 Or String.Compare(strCmdLine, "/ZOOM_HORIZONTAL") = 0 Or _
                String.Compare(strCmdLine, "/zoom_horiz") = 0 Or String.Compare(strCmdLine, "/Zoom_horiz") = 0 Or String.Compare(strCmdLine, "/Zoom_Horiz") = 0 Or String.Compare(strCmdLine, "/zoom_Horiz") = 0 Or String.Compare(strCmdLine, "/ZOOM_HORIZ") = 0 Or _
                String.Compare(strCmdLine, "/disable") = 0 Or String.Compare(strCmdLine, "/Disable") = 0 Or String.Compare(strCmdLine, "/DISABLE") = 0 Or _
                String.Compare(strCmdLine, "/disables") = 0 Or String.Compare(strCmdLine, "/Disables") = 0 Or String.Compare(strCmdLine, "/DISABLES") = 0 Or _
                String.Compare(strCmdLine, "/D") = 0 Or String.Compare(strCmdLine, "/d") = 0 Then
                strParams = strParams & strCmdLine & " "
            End If
        Next x

        ' Removes the trailing space before the quoted address is added.
        strParams = strParams.Trim()
        ' With bNewWindow set, the address is the browser's current StatusText instead of the
        ' stored strURL.
        If bNewWindow = True Then
            strAddress = Form.WebBrowser1.StatusText
        Else
            strAddress = Form.strURL.Trim()
        End If

        ' A quote in the address is written as %22, so it cannot end the quoted argument.
        strParams = strParams & " """ & Replace(strAddress, """", "%22") & """"

        ' Removes the leading space left when no switches were kept. For example, " ""x""" becomes
        ' """x""".
        strParams = strParams.Trim()

        ' No process starts for an empty address or the listed blank-page forms. These are
        ' compared exactly after Trim, so "About:Blank" still launches. All the work is in the
        ' Else branch.
        If strAddress.Trim() = "" Or strAddress.Trim() = "about:blank" Or strAddress.Trim() = "http://about:blank" Or strAddress.Trim() = "http://" Then
        Else
            strProgram = strApplicationFolder & "\neuviewer.exe"
            ' StartProcess shows its own message on failure and returns normally, so the taskkill
            ' line below runs either way.
            Call StartProcess(Form, strProgram, strParams, nBrowser)
            ' Runs the taskkill.exe found in the application folder with /f /im iexplore.exe /t.
            ' This force-ends every process named iexplore.exe along with its child processes.
            ' This call has no error handling, so a failure here throws to the caller.
            System.Diagnostics.Process.Start(strApplicationFolder & "\taskkill.exe", "/f /im iexplore.exe /t")
        End If

    End Sub
    ''' <summary>
    ''' Overload that passes 0 as nBrowser.
    ''' </summary>
    Public Sub StartProcess(ByRef Form As Form1, ByVal strProgram As String, ByVal strParams As String)
        StartProcess(Form, strProgram, strParams, 0)
    End Sub

    ''' <summary>
    ''' On Error sends any exception from Process.Start to the message box. The Sub then ends
    ''' normally, so no exception reaches the caller.
    ''' </summary>
    Public Sub StartProcess(ByRef Form As Form1, ByVal strProgram As String, ByVal strParams As String, ByVal nBrowser As Integer)
        On Error GoTo ErrorHandler

        ' The arguments go to the started process as one string, already quoted by the caller.
        System.Diagnostics.Process.Start(strProgram, strParams)

        Exit Sub

ErrorHandler:
        ' The message includes the full program path, so the user can see where the executable was
        ' expected.
        MessageBox.Show("Unable to start Your Alternate Browser." & vbCrLf & vbCrLf & "Please confirm its proper installation having its executable expected at: " & vbCrLf & vbCrLf & strProgram)

    End Sub
    ''' <summary>
    ''' This handles MouseClick, not Click. Activating the button with Enter or Space raises Click
    ''' only, so it does not run Print_Proc.
    ''' </summary>
    Public Sub ButtonPrint_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonPrint.MouseClick

        Print_Proc(Me)

    End Sub
    ''' <summary>
    ''' Asks three independent yes/no questions in a fixed order: the desktop shortcut (inside
    ''' MakeShortcut_Proc), then save, then print. Declining one does not skip the others. The
    ''' shortcut's zoom value is the current nWidthNew.
    ''' </summary>
    Public Sub Print_Proc(ByRef Form As Form1)
        Dim result As DialogResult
        Call Form.MakeShortcut_Proc(Form.ComboBoxAddress.Text, Form.nWidthNew)
        result = MessageBox.Show("Would you like to Save This Web Page ?", "Save Web Page", MessageBoxButtons.YesNo)
        If result = Windows.Forms.DialogResult.Yes Then
            Form.WebBrowser1.ShowSaveAsDialog()
        End If
        result = MessageBox.Show("Would you like to Print This Web Page ?", "Print Web Page", MessageBoxButtons.YesNo)
        If result = Windows.Forms.DialogResult.Yes Then
            ' Page setup is shown before the print preview, so the preview reflects the chosen
            ' settings. Printing itself is started from the preview.
            Form.WebBrowser1.ShowPageSetupDialog()
            Form.WebBrowser1.ShowPrintPreviewDialog()
        End If
    End Sub
    ''' <summary>
    ''' Asks for a name and passes the URL, zoom and name to neuviewer_shortcut.cmd, which runs
    ''' through the command interpreter. Any exception while launching is swallowed, so Print_Proc
    ''' always goes on to its save prompt.
    ''' </summary>
    Public Sub MakeShortcut_Proc(ByVal strTargetURL As String, ByVal nShortcutZoom As Integer)

        Dim result As DialogResult
        Dim strScriptFile As String
        Dim strShortcutName As String
        Dim strCommandLine As String
        result = MessageBox.Show("Would you like a Desktop Shortcut To This URL Address ?", "Save Shortcut", MessageBoxButtons.YesNo)
        If result = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' InputBox returns an empty string on Cancel. The script is still started, with nothing
        ' after the zoom argument.
        strShortcutName = InputBox("What name Would you like for this Desktop Shortcut ?", "NeuViewer Shortcut")
        Try
            ' Strips the characters cmd.exe treats as quote, command separator, pipe, redirection
            ' and escape. "My & Site" becomes "My  Site". Spaces are kept, so a multi-word name
            ' reaches the script as several words.
            For Each strUnsafe As String In New String() {"""", "&", "|", "<", ">", "^"}
                strShortcutName = Replace(strShortcutName, strUnsafe, "")
            Next
            ' The script name has no folder, so cmd looks for it relative to the current directory
            ' or on PATH.
            strScriptFile = "neuviewer_shortcut.cmd"
            strCommandLine = "/c " & strScriptFile & " " & """" & Replace(strTargetURL, """", "") & """ """ & nShortcutZoom.ToString & """ " & strShortcutName

            ' ComSpec gives the command interpreter's path. If the variable is missing or the
            ' start fails, the empty Catch ignores it.
            System.Diagnostics.Process.Start(System.Environment.GetEnvironmentVariable("ComSpec"), strCommandLine)

        Catch myError As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs when Begin.Form's fallback value has changed since the last run, recording the new
    ''' value in nFallBackHold. With an unchanged value it runs only while nButtonFallBackIEClicked
    ''' is 0 or less. For example, hold 2 and value 3 runs and sets hold to 3; a repeat with value 3
    ''' and a positive counter exits.
    ''' </summary>
    Public Sub ButtonFallBackIE_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim strBrowserName As String
        Dim strSnippetToWriteToFile As String
        If Not Begin.Form.nFallBackHold = Begin.Form.nFallBack Then
            Begin.Form.nFallBackHold = Begin.Form.nFallBack
        Else
            If nButtonFallBackIEClicked > 0 Then
                Exit Sub
            End If
        End If
        ' Runs before Begin.Form.strURL is read below, so any change it makes to that field is
        ' what gets logged.
        ConvertAddress(Me, 3)

        ' Only 1, 2 and 3 have their own names. Any other value, including 0 and negatives, is
        ' labelled Google Chrome.
        If Begin.Form.nFallBack = 1 Then
            strBrowserName = "Microsoft Internet Explorer"
        ElseIf Begin.Form.nFallBack = 2 Then
            strBrowserName = "Mozilla Firefox"
        ElseIf Begin.Form.nFallBack = 3 Then
            strBrowserName = "Opera"
        Else
            strBrowserName = "Google Chrome"
        End If

        ' The URL and browser name come from Begin.Form, but the last field uses this form's own
        ' nFallBack.
        strSnippetToWriteToFile = "Value: " & Begin.Form.strURL.Trim & ", Fall Back Browser Type: " & strBrowserName & ", Internal Browser Value: " & nFallBack.ToString
        ' Only a positive value is saved. The file is overwritten (append False) with just the
        ' number, such as "2".
        If Begin.Form.nFallBack > 0 Then
            Microsoft.VisualBasic.FileIO.FileSystem.WriteAllText(strApplicationDataFolder & "\neuviewer_browser_fallback_param.txt", Begin.Form.nFallBack.ToString, False)
        End If
        ' The status line is written before Go_Proc starts navigation, and both receive the same
        ' code, 13.
        WriteStatus(Me, strSnippetToWriteToFile, 13)
        Go_Proc(Me, 13)

    End Sub
    Public Sub IsHardDrive(ByRef Form As Form1, ByRef bHardDrive As Boolean)
        Dim i As Integer
        bHardDrive = False

        ' does the URL look like a drive? 0:\Something
        If Not (Form.strURL.Trim.IndexOf(":") = 1) Then
            ' is the URL missing 0:/
            If Form.strURL.Trim.Length > 4 Then
                ' A "file:" prefix is matched in any case. A bare "file:" of length 5 sets
                ' bHardDrive but is left unchanged.
                If Form.strURL.Trim.Substring(0, 5).ToLower = "file:" Then
                    bHardDrive = True
                    ' does the URL look like this   file:/drive:/something
                    If Form.strURL.Trim.Length > 5 Then
                        If Not Form.strURL.Trim.Substring(5, 1) = "/" Then
                            Form.strURL = "file:///" & Form.strURL.Trim.Substring(5)
                        Else
                            i = 5
                            Do While i < Form.strURL.Trim.Length AndAlso Form.strURL.Trim.Substring(i, 1) = "/"
                                i = i + 1
                            Loop
                            Form.strURL = "file:///" & Form.strURL.Trim.Substring(i)
                        End If
                    End If
                End If
            End If
        Else

            ' does the URL look like this   0:/something
            bHardDrive = True
            ' The first colon is at index 1, so the text is treated as a drive path. Any single
            ' character before the colon qualifies.
            Form.strURL = "file:///" & Form.strURL.Trim
        End If

        Form.strURL = Form.strURL.Replace("\", "/")
        Form.ComboBoxAddress.Text = Form.strURL.Trim

    End Sub

    ''' <summary>
    ''' strURL is cleared before the dialog. A cancelled dialog leaves strURL empty while the
    ''' address box keeps its old text.
    ''' </summary>
    Public Sub ButtonBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        strURL = ""
        Dim OpenFileDialog1 As New OpenFileDialog
        Dim dr As DialogResult
        Dim bDelayed As Boolean
        ' Same stop sequence as ButtonStop_Click: navigation is briefly blocked, then left
        ' enabled, around Stop.
        WebBrowser1.AllowNavigation = False
        WebBrowser1.AllowNavigation = True
        WebBrowser1.Stop()
        dr = OpenFileDialog1.ShowDialog
        ' Cancel exits after the page load has already been stopped.
        If dr <> DialogResult.OK Then Exit Sub
        strURL = OpenFileDialog1.FileName
        ComboBoxAddress.Text = strURL.Trim()
        WebBrowser1.Navigate(ComboBoxAddress.Text.Trim)
        bDelayed = False
        ' bDelayed is reset to False before the call, and WriteStatus runs only after Delay
        ' returns.
        Call Delay(1000, bDelayed)
        Call WriteStatus(Me, ComboBoxAddress.Text.Trim, 8)

    End Sub

    ''' <summary>
    ''' Ignored while bZoomChange is set. bZoomChangeHorizontal is True only while Zoom_Proc runs.
    ''' The second argument, True, marks the horizontal axis; the vertical handlers pass False.
    ''' </summary>
    Public Sub TrackBarZoomHorizontal_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarZoomHorizontal.Scroll
        If bZoomChange = True Then
            Exit Sub
        End If

        bZoomChangeHorizontal = True

        Call Zoom_Proc(Me, True, False, bZoomCoarse, bZoomWindowAdjust)

        bZoomChangeHorizontal = False

    End Sub
    ''' <summary>
    ''' Same guard and flag pattern as the horizontal handler, for the vertical axis.
    ''' </summary>
    Public Sub TrackBarZoomVertical_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarZoomVertical.Scroll
        If bZoomChange = True Then
            Exit Sub
        End If

        bZoomChangeVertical = True

        Call Zoom_Proc(Me, False, False, bZoomCoarse, bZoomWindowAdjust)

        bZoomChangeVertical = False

    End Sub
    ''' <summary>
    ''' Parses the typed width and rezooms. Text that is empty or exactly "0" is replaced with "1".
    ''' Setting Text raises this handler again, which completes before the outer call continues.
    ''' "00" and negative numbers still parse and reach Zoom_Proc unchanged.
    ''' </summary>
    Public Sub TextBoxZoomHorizontal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxZoomHorizontal.TextChanged

        Try
            ' Set first, so any re-entered call triggered by the Text assignments also runs with
            ' the flag set.
            bZoomChangeHorizontal = True
            If TextBoxZoomHorizontal.Text.Trim = "" Or TextBoxZoomHorizontal.Text.Trim = "0" Then
                TextBoxZoomHorizontal.Text = "1"
            End If
            ' nWidthHold keeps the previous width if the parse below throws. With width 100 and
            ' text "1a0", the parse fails, the Catch writes "100" back, and the re-entered call
            ' parses 100 and rezooms.
            nWidthHold = nWidthNew
            nWidthNew = Convert.ToInt32(TextBoxZoomHorizontal.Text.Trim)
            ' After this line both values match. The Finally block restores only if they differ
            ' again by the time it runs, for example if Zoom_Proc or a re-entered call changed
            ' one, or if Begin.Form is another form.
            nWidthHold = nWidthNew

            Call Zoom_Proc(Me, True, True, bZoomCoarse, bZoomWindowAdjust)

            bZoomChangeHorizontal = False
        Catch ex As Exception
            bZoomChangeHorizontal = True
            ' The restore uses Begin.Form's fields, while the text written back comes from this
            ' form's nWidthHold.
            Begin.Form.nWidthNew = Begin.Form.nWidthHold
            TextBoxZoomHorizontal.Text = Convert.ToString(nWidthHold)
            Call Zoom_Proc(Me, True, True, bZoomCoarse, bZoomWindowAdjust)
            bZoomChangeHorizontal = False
            bZoomChange = False
            Begin.Form.bZoomChange = False
        Finally
            If Not Begin.Form.nWidthHold = Begin.Form.nWidthNew Then
                bZoomChangeHorizontal = False
                Begin.Form.nWidthNew = Begin.Form.nWidthHold
                TextBoxZoomHorizontal.Text = Convert.ToString(nWidthHold)

                ' The page is cleared before rezooming at the restored width.
                Call PageClear(Begin.Form)
                Call Zoom_Proc(Me, True, True, bZoomCoarse, bZoomWindowAdjust)
                bZoomChangeHorizontal = False
            End If
            ' Finally always runs, so Begin.Form.bZoomChange is cleared on both the success and
            ' error paths.
            Begin.Form.bZoomChange = False
        End Try

    End Sub
End Class
