Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub ConvertAddress(ByRef Form As Form1, ByVal nRetrieveType As Integer)
        Try

            Dim nAtMail As Integer
            Dim strURL2 As String
            Dim nIndex As Integer
            Dim nMaxDropDownItems As Integer



            ' Type 1 reads the browser's Url, 2 its status text and 3 the typed combo box text.
            ' Any other value keeps the current strURL. Comparing StatusText with Nothing is a
            ' string comparison, so an empty status text also skips type 2.
            If nRetrieveType = 1 And Not Form.WebBrowser1.Url Is Nothing Then
                ' OriginalString keeps the address as it was given to the Uri rather than its
                ' normalised form.
                Form.strURL = Form.WebBrowser1.Url.OriginalString.Trim
                Form.ComboBoxAddress.Text = ""
            ElseIf nRetrieveType = 2 And Form.WebBrowser1.StatusText <> Nothing Then
                Form.strURL = Form.WebBrowser1.StatusText.Trim
                Form.ComboBoxAddress.Text = ""
            ElseIf nRetrieveType = 3 Then
                Form.strURL = Form.ComboBoxAddress.Text.Trim

            End If

            'Before anything else, work around bug that sets status text to "http://"
            If Form.strURL.Trim = "http://" Or Form.strURL.Trim = "https://" Or Form.strURL.Trim = "ftp://" Or Form.strURL.Trim = "http://about:blank" Or Form.strURL.Trim = "https://about:blank" Or Form.strURL.Trim = "ftp://about:blank" Then
                ' Scheme-only values are turned into about:blank here so that the check below
                ' treats them as blank.
                Form.strURL = "about:blank"
            End If


            'Make initial adjustments to strURL var
            'Set strURL to combo box address if it does not match the web browser address 
            'and the combo box does not match a blank address
            'Fix failed attempt to retrieve data
            If nRetrieveType < 4 Or nRetrieveType > 5 Then
                If Form.strURL = Nothing Or Form.strURL.Trim.Length < 1 Or Form.strURL.Trim = "about:blank" Or (Form.strURL.Trim <> ComboBoxAddress.Text.Trim And ComboBoxAddress.Text.Trim.Length > 0) Then
                    Form.strURL = ComboBoxAddress.Text.Trim
                End If
            End If

            'If the web browser address is not set to a blank address then 
            'set the combo box address to web browser address:(location by navigated by url, or retrieved by clipboard or right-clicking)
            If Form.strURL <> Nothing And Form.strURL.Trim.Length > 0 And (Form.isLock Or Not Form.isNotFirst) Then
                ' The combo box is overwritten from strURL only while isLock is set or before the
                ' first-run block has completed.
                Form.ComboBoxAddress.Text = Form.strURL.Trim
            End If

            'Set combo box address to blank value equivalent to blank initial address
            If Form.ComboBoxAddress.Text.Trim = "" Then
                Form.ComboBoxAddress.Text = "about:blank"
            End If

            'Re-set strURL once the case where the user presses GO with the browser address blank 
            'is handled
            If Form.strURL.Trim = "about:blank" And Form.ComboBoxAddress.Text <> "" Then
                ' strURLHold receives the same value as strURL here.
                Form.strURL = Form.ComboBoxAddress.Text.Trim
                Form.strURLHold = Form.ComboBoxAddress.Text.Trim
            End If


            'Transcribe user name and password
            Form.strUser = Form.TextBoxUser.Text
            Form.strUser = Form.strUser.Trim
            Form.strPass = Form.TextBoxPass.Text
            Form.strPass = Form.strPass.Trim


            'Do following steps once at start
            If Not Form.isNotFirst Then
                'Max combo box drop items
                nMaxDropDownItems = 100
                Form.WebBrowser1.AllowWebBrowserDrop = True
                Form.WebBrowser1.IsWebBrowserContextMenuEnabled = True
                ' Both lists show at most 100 items before scrolling.
                Form.ComboBoxAddress.MaxDropDownItems = nMaxDropDownItems
                Form.ComboBoxStatus.MaxDropDownItems = nMaxDropDownItems
                Form.ComboBoxStatus.Show()
                'Set strPageArray
                strPageArray = New ArrayList(10000)


                ' ButtonHide.Tag records the toolbar mode. With "&V", the zoom checks later in
                ' this method show TrackBarZoomVerticalMini in place of the full zoom controls.
                ' With "&H", it stays hidden.
                If Form.isHide Then
                    Form.ButtonHide.Tag = "&V"
                Else
                    Form.ButtonHide.Tag = "&H"
                End If

                If Form.isOptions Then
                    ' inetcpl.cpl is the Windows Internet Options applet and ncpa.cpl the Network
                    ' Connections applet. Each opens on the first run only when its option is set.
                    Form.ControlPanelProc("inetcpl.cpl")
                End If

                If Form.isNetwork Then
                    Form.ControlPanelProc("ncpa.cpl")
                End If

                'isCheckedShowErrors: If user has checked the ShowErrors option during the previous session 
                'of Neuviewer then preserve that option during the current session
                If Form.isCheckedShowErrors Then
                    Form.CheckBoxShowErrors.Checked = True
                    ' bStatusLeave is reset to False whichever way the option is set.
                    Form.bStatusLeave = False
                Else
                    Form.CheckBoxShowErrors.Checked = False
                    Form.bStatusLeave = False
                End If


                'isCheckedAccess: If user has checked the Access button during the previous session of Neuviewer,
                'then preserve that option and show the combo box during the current session; otherwise
                'Don't show the combo box during the current session
                If Form.isCheckedAccess Then
                    ' The address combo box is shown only when CheckBoxAccess is visible and
                    ' ExistsFlaunt is True.
                    Form.CheckBoxAccess.Checked = True
                    If Form.CheckBoxAccess.Visible Then
                        If Form.ExistsFlaunt = True Then
                            Form.ComboBoxAddress.Show()
                        Else
                            Form.ComboBoxAddress.Hide()
                        End If
                    Else
                        Form.ComboBoxAddress.Hide()
                    End If
                Else
                    Form.CheckBoxAccess.Checked = False
                    If Form.CheckBoxAccess.Checked Then
                        Form.ComboBoxAddress.Show()
                    Else
                        Form.ComboBoxAddress.Hide()
                    End If
                End If


                'isSource: In case user has saved the source option through the settings, preserve the source
                'option during current session
                If Form.isSource Then
                    If Not Form.RichTextBoxSource.Visible Then
                        SwitchSourceButton(Form, True)
                    End If
                Else
                    If Form.RichTextBoxSource.Visible Then
                        SwitchSourceButton(Form, True)
                    End If

                End If

                'Sync the horizontal and vertical zoom sliders/textboxes unless zoom sync is turned off
                If bZoomNoSync Then
                    Form.CheckBoxSync.Checked = False
                Else
                    Form.CheckBoxSync.Checked = True
                End If
                ' The mini vertical zoom bar starts hidden. Later checks show it only when
                ' ButtonHide.Tag is "&V".
                Form.TrackBarZoomVerticalMini.Hide()


                'Set NotFirst True so do following steps only once at start
                Form.isNotFirst = True

            End If 'NOT FIRST

            'Re-transcribe address to cover case where address was changed before "navigation proc" call
            Form.ComboBoxAddress.Text = Form.strURL.Trim
            ' Writing to the combo box and reading it back leaves both holding the same trimmed
            ' address before the toolbar checks.
            Form.strURL = Form.ComboBoxAddress.Text.Trim


            'If isDisable or isHide, display only address bar text box and set other controls to hide
            'note isHide is set to false via the command line option without /hide
            'isDisable is set to true at very end to disable all relevant controls and give
            'the browser the appearance that it is completely disabled
            If Form.isDisable Or Form.isHide Then
                ' The visibility of ButtonGo serves as the flag for whether the full toolbar is
                ' showing. The hiding therefore runs only on the change from shown to hidden.
                If Form.ButtonGo.Visible Then
                    Form.ButtonGo.Hide()
                    Form.ButtonStop.Hide()
                    Form.ButtonRefresh.Hide()
                    Form.ButtonBack.Hide()
                    Form.ButtonForward.Hide()
                    Form.ButtonNotes.Hide()
                    Form.ButtonImport.Hide()
                    Form.ButtonSource.Hide()
                    Form.ButtonBrowse.Hide()
                    Form.ButtonConnLove.Hide()
                    Form.ButtonOptions.Hide()
                    Form.ButtonNetwork.Hide()
                    Form.ButtonFirewall.Hide()
                    Form.CheckBoxShowErrors.Hide()
                    Form.CheckBoxAccess.Hide()
                    Form.LabelUser.Hide()
                    Form.TextBoxUser.Hide()
                    Form.LabelPass.Hide()
                    Form.TextBoxPass.Hide()
                    Form.ButtonClear.Hide()
                    Form.ButtonPrint.Hide()
                    Form.ComboBoxAddress.Hide()
                    Form.ComboBoxStatus.Hide()
                    Form.ProgressBarPageLoad.Hide()
                    ' With isDisable, even ButtonHide is hidden, which leaves no control to bring
                    ' the toolbar back. isHide alone keeps ButtonHide.
                    If Form.isDisable Then
                        Form.ButtonHide.Hide()
                        Form.ButtonFirewallIndicator.Hide()
                    Else
                        Form.ButtonHide.Show()
                        Form.ButtonFirewallIndicator.Show()
                    End If

                    Form.ButtonAugment.Hide()
                    Form.ButtonDiminish.Hide()
                    Form.RichTextBoxSource.ReadOnly = True
                    If RichTextBoxSource.Visible Then
                        SwitchSourceButton(Form, True)
                    End If
                    ' The zoom sliders, zoom boxes and sync check box stay visible while the rest
                    ' of the toolbar is hidden.
                    Form.TrackBarZoomHorizontal.Show()
                    Form.TrackBarZoomVertical.Show()
                    Form.TextBoxZoomHorizontal.Show()
                    Form.TextBoxZoomVertical.Show()
                    Form.CheckBoxSync.Show()

                    Form.ButtonBackMini.Hide()
                    Form.ButtonForwardMini.Hide()
                    Form.ButtonRefreshMini.Hide()
                    Form.TrackBarZoomVerticalMini.Hide()

                End If
            Else
                'Otherwise show all controls and set them to the initial value if they are being viewed for
                'the first time.

                If Not Form.ButtonGo.Visible Then
                    If Not Form.isNotFirst Then
                        If Form.isClear Then
                            Form.ClearProc(Form, False)
                        End If ' ISClear
                    End If ' NOT FIRST
                    ' This block runs only on the change from the hidden toolbar back to the full
                    ' one, since ButtonGo is hidden only together with the rest.
                    BackAllow(Form)
                    ForwardAllow(Form)
                    Form.ButtonGo.Show()
                    Form.ButtonStop.Show()
                    Form.ButtonRefresh.Show()
                    Form.ButtonBack.Show()
                    Form.ButtonForward.Show()
                    Form.ButtonNotes.Show()
                    Form.ButtonImport.Show()
                    Form.ButtonSource.Show()
                    ' The Browse button stays hidden while isLock is set.
                    If Not Form.isLock Then
                        Form.ButtonBrowse.Show()
                    End If
                    Form.ButtonConnLove.Show()
                    Form.ButtonOptions.Show()
                    Form.ButtonNetwork.Show()
                    Form.ButtonFirewall.Show()
                    Form.CheckBoxShowErrors.Show()
                    Form.CheckBoxAccess.Show()
                    Form.LabelUser.Show()
                    Form.TextBoxUser.Show()
                    Form.LabelPass.Show()
                    Form.TextBoxPass.Show()
                    Form.ButtonClear.Show()
                    Form.ButtonPrint.Show()
                    Form.ComboBoxStatus.Show()
                    Form.ProgressBarPageLoad.Show()
                    Form.ButtonHide.Show()
                    ' Tag "&H" marks the full toolbar as showing. The "&V" checks below then keep
                    ' the mini vertical zoom bar hidden.
                    Form.ButtonHide.Tag = "&H"
                    Form.CheckBoxSync.Enabled = False

                    Form.ButtonAugment.Show()
                    Form.ButtonDiminish.Show()

                    If Form.nFallBack = 1 Then
                    ElseIf Form.nFallBack = 2 Then
                    ElseIf Form.nFallBack = 3 Then
                    ElseIf Form.nFallBack = 4 Then
                    End If ' FALLBACK CONDITIONAL


                    If Not Form.ComboBoxAddress.Text.Trim = "" And Not Form.ComboBoxAddress.Text.Trim = "about:blank" Then
                        If Not WebBrowser1.DocumentText Is Nothing Then
                            ' Zoom controls appear only when the trimmed page source is longer
                            ' than 14 characters and isHide is off. Otherwise they are hidden.
                            If Form.WebBrowser1.DocumentText.Trim.Length > 14 And Not (Form.isHide) Then
                                Form.TrackBarZoomHorizontal.Show()
                                Form.TrackBarZoomVertical.Show()
                                Form.TextBoxZoomHorizontal.Show()
                                Form.TextBoxZoomVertical.Show()
                                Form.CheckBoxSync.Show()
                            Else
                                Form.TrackBarZoomHorizontal.Hide()
                                Form.TrackBarZoomVertical.Hide()
                                If ButtonHide.Tag.ToString.Trim = "&V" Then
                                    Form.TrackBarZoomVerticalMini.Show()
                                Else
                                    Form.TrackBarZoomVerticalMini.Hide()
                                End If
                                Form.TextBoxZoomHorizontal.Hide()
                                Form.TextBoxZoomVertical.Hide()
                                Form.CheckBoxSync.Hide()
                            End If
                        Else
                            Form.TrackBarZoomHorizontal.Hide()
                            Form.TrackBarZoomVertical.Hide()
                            If ButtonHide.Tag.ToString.Trim = "&V" Then
                                Form.TrackBarZoomVerticalMini.Show()
                            Else
                                Form.TrackBarZoomVerticalMini.Hide()
                            End If
                            Form.TextBoxZoomHorizontal.Hide()
                            Form.TextBoxZoomVertical.Hide()
                            Form.CheckBoxSync.Hide()
                            Form.TrackBarZoomHorizontal.Hide()
                            Form.TrackBarZoomVertical.Hide()
                            If ButtonHide.Tag.ToString.Trim = "&V" Then
                                Form.TrackBarZoomVerticalMini.Show()
                            Else
                                Form.TrackBarZoomVerticalMini.Hide()
                            End If
                            Form.TextBoxZoomHorizontal.Hide()
                            Form.TextBoxZoomVertical.Hide()
                            Form.CheckBoxSync.Hide()
                        End If
                    Else
                        Form.TrackBarZoomHorizontal.Hide()
                        Form.TrackBarZoomVertical.Hide()
                        If ButtonHide.Tag.ToString.Trim = "&V" Then
                            Form.TrackBarZoomVerticalMini.Show()
                        Else
                            Form.TrackBarZoomVerticalMini.Hide()
                        End If
                        Form.TextBoxZoomHorizontal.Hide()
                        Form.TextBoxZoomVertical.Hide()
                        Form.CheckBoxSync.Hide()
                    End If
                End If

            End If


            'Switch the source view whenever the source box is not visible

            If Not RichTextBoxSource.Visible Then
                SwitchSourceButton(Form, True)
            End If

            Form.strURL = Form.strURL.Trim

            'Transcribe user and password
            Form.strUser = Form.TextBoxUser.Text.Trim
            Form.strPass = Form.TextBoxPass.Text.Trim

            'Assert Form.WebBrowser1.ScriptErrorsSuppressed = False whenever this object is set to display errors
            'and true whenever this object is set to suppress errors
            If Form.isCheckedShowErrors Then
                ' This is applied from isCheckedShowErrors on every call, not only on the first
                ' run.
                Form.WebBrowser1.ScriptErrorsSuppressed = False
            Else
                Form.WebBrowser1.ScriptErrorsSuppressed = True
            End If

            'isCheckedAccess: Update value of user Access option in case it was changed
            If Form.CheckBoxAccess.Checked Then
                Form.isCheckedAccess = True

                If Form.CheckBoxAccess.Visible Then
                    If Form.ExistsFlaunt = True Then
                        Form.ComboBoxAddress.Show()
                    Else
                        Form.ComboBoxAddress.Hide()
                    End If
                Else
                    Form.ComboBoxAddress.Hide()
                End If
            Else
                Form.isCheckedAccess = False

                ' When unchecked, the combo box simply follows the visibility of CheckBoxAccess.
                If Form.CheckBoxAccess.Visible Then
                    Form.ComboBoxAddress.Show()
                Else
                    Form.ComboBoxAddress.Hide()

                End If
            End If

            'Transcribe Access state in case access box became disabled or checked state of 
            'check box changed after "navigation proc"
            If Form.CheckBoxAccess.Checked Then
                Form.isCheckedAccess = True
            Else
                Form.isCheckedAccess = False
            End If

            IsHardDrive(Form, bHardDrive)

            'Load URL
            strURL2 = Form.strURL.Trim
            ' When bHardDrive is True after the call above, strURL is left as it is: no scheme is
            ' added and no login details are added or removed.
            If Not bHardDrive Then
                ' Empty addresses and about:blank never get a scheme or login details.
                If strURL2.Length > 0 And strURL2 <> "about:blank" Then
                    ' Login details are added only when Access is checked and the trimmed user
                    ' name is non-empty.
                    If Form.isCheckedAccess And Form.strUser.Trim.Length > 0 Then
                        If strURL2.IndexOf("@") < 0 Then
                            ' A scheme is recognised anywhere in the string, and only in the three
                            ' spellings listed. Replace removes every occurrence, not just the
                            ' leading one.
                            If strURL2.IndexOf("https://") >= 0 Or strURL2.IndexOf("Https://") >= 0 Or strURL2.IndexOf("HTTPS://") >= 0 Then
                                strURL2 = strURL2.Replace("https://", "")
                                strURL2 = strURL2.Replace("Https://", "")
                                strURL2 = strURL2.Replace("HTTPS://", "")
                                Form.strURL = "https://" & Form.strUser.Trim & ":" & Form.strPass.Trim & "@" & strURL2
                            ElseIf strURL2.IndexOf("ftp://") >= 0 Or strURL2.IndexOf("Ftp://") >= 0 Or strURL2.IndexOf("FTP://") >= 0 Then
                                strURL2 = strURL2.Replace("ftp://", "")
                                strURL2 = strURL2.Replace("Ftp://", "")
                                strURL2 = strURL2.Replace("FTP://", "")
                                Form.strURL = "ftp://" & Form.strUser.Trim & ":" & Form.strPass.Trim & "@" & strURL2
                            ElseIf strURL2.Length > 3 Then
                                ' A bare host beginning with "ftp." is given the ftp scheme rather
                                ' than http.
                                If strURL2.Substring(0, 4) = "ftp." Or strURL2.Substring(0, 4) = "Ftp." Or strURL2.Substring(0, 4) = "FTP." Then
                                    Form.strURL = "ftp://" & Form.strUser.Trim & ":" & Form.strPass.Trim & "@" & strURL2
                                Else
                                    strURL2 = strURL2.Replace("http://", "")
                                    strURL2 = strURL2.Replace("Http://", "")
                                    strURL2 = strURL2.Replace("HTTP://", "")

                                    Form.strURL = "http://" & Form.strUser & ":" & Form.strPass & "@" & strURL2
                                End If
                            Else
                                strURL2 = strURL2.Replace("http://", "")
                                strURL2 = strURL2.Replace("Http://", "")
                                strURL2 = strURL2.Replace("HTTP://", "")
                                Form.strURL = "http://" & Form.strUser & ":" & Form.strPass & "@" & strURL2
                            End If
                        Else
                            'If combo box address line has user and pass and imported address line has user and pass then use imported address line user
                            'and pass as most up-to-date and trustworthy.

                            nAtMail = strURL2.IndexOf("@")
                            If nAtMail > -1 Then
                                If strURL2.IndexOf("https://") >= 0 Or strURL2.IndexOf("Https://") >= 0 Or strURL2.IndexOf("HTTPS://") >= 0 Then
                                    strURL2 = strURL2.Replace("https://", "")
                                    strURL2 = strURL2.Replace("Https://", "")
                                    strURL2 = strURL2.Replace("HTTPS://", "")

                                    'Obtain remainder or rest of address after user and pass
                                    nIndex = strURL2.IndexOf("@")
                                    Form.strURL = "https://" & Form.strUser.Trim & ":" & Form.strPass.Trim & "@" & strURL2.Substring(nIndex + 1)
                                ElseIf strURL2.IndexOf("ftp://") >= 0 Or strURL2.IndexOf("Ftp://") >= 0 Or strURL2.IndexOf("FTP://") >= 0 Then
                                    strURL2 = strURL2.Replace("ftp://", "")
                                    strURL2 = strURL2.Replace("Ftp://", "")
                                    strURL2 = strURL2.Replace("FTP://", "")

                                    'Obtain remainder or rest of address after user and pass
                                    nIndex = strURL2.IndexOf("@")
                                    Form.strURL = "ftp://" & Form.strUser.Trim & ":" & Form.strPass.Trim & "@" & strURL2.Substring(nIndex + 1)

                                ElseIf strURL2.Length > 3 Then
                                    If strURL2.Substring(0, 4) = "ftp." Or strURL2.Substring(0, 4) = "Ftp." Or strURL2.Substring(0, 4) = "FTP." Then
                                        'Obtain remainder or rest of address after user and pass
                                        nIndex = strURL2.IndexOf("@")
                                        Form.strURL = "ftp://" & Form.strUser.Trim & ":" & Form.strPass.Trim & "@" & strURL2.Substring(nIndex + 1)
                                    Else


                                        strURL2 = strURL2.Replace("http://", "")
                                        strURL2 = strURL2.Replace("Http://", "")
                                        strURL2 = strURL2.Replace("HTTP://", "")

                                        'Obtain remainder or rest of address after user and pass
                                        nIndex = strURL2.IndexOf("@")
                                        Form.strURL = "http://" & Form.strUser.Trim & ":" & Form.strPass.Trim & "@" & strURL2.Substring(nIndex + 1)
                                    End If
                                Else

                                    strURL2 = strURL2.Replace("http://", "")
                                    strURL2 = strURL2.Replace("Http://", "")
                                    strURL2 = strURL2.Replace("HTTP://", "")

                                    'Obtain remainder or rest of address after user and pass
                                    nIndex = strURL2.IndexOf("@")
                                    Form.strURL = "http://" & Form.strUser.Trim & ":" & Form.strPass.Trim & "@" & strURL2.Substring(nIndex + 1)

                                End If
                            End If
                        End If
                    Else
                        nAtMail = strURL2.IndexOf("@")
                        If nAtMail > -1 Then
                            If strURL2.IndexOf("https://") >= 0 Or strURL2.IndexOf("Https://") >= 0 Or strURL2.IndexOf("HTTPS://") >= 0 Then
                                strURL2 = strURL2.Replace("https://", "")
                                strURL2 = strURL2.Replace("Https://", "")
                                strURL2 = strURL2.Replace("HTTPS://", "")

                                'Obtain remainder or rest of address after user and pass
                                nIndex = strURL2.IndexOf("@")
                                Form.strURL = "https://" & strURL2.Substring(nIndex + 1)
                            ElseIf strURL2.IndexOf("ftp://") >= 0 Or strURL2.IndexOf("Ftp://") >= 0 Or strURL2.IndexOf("FTP://") >= 0 Then
                                strURL2 = strURL2.Replace("ftp://", "")
                                strURL2 = strURL2.Replace("Ftp://", "")
                                strURL2 = strURL2.Replace("FTP://", "")

                                'Obtain remainder or rest of address after user and pass
                                nIndex = strURL2.IndexOf("@")
                                Form.strURL = "ftp://" & strURL2.Substring(nIndex + 1)

                            ElseIf strURL2.Length > 3 Then
                                If strURL2.Substring(0, 4) = "ftp." Or strURL2.Substring(0, 4) = "Ftp." Or strURL2.Substring(0, 4) = "FTP." Then
                                    'Obtain remainder or rest of address after user and pass
                                    nIndex = strURL2.IndexOf("@")
                                    Form.strURL = "ftp://" & strURL2.Substring(nIndex + 1)
                                Else


                                    strURL2 = strURL2.Replace("http://", "")
                                    strURL2 = strURL2.Replace("Http://", "")
                                    strURL2 = strURL2.Replace("HTTP://", "")

                                    'Obtain remainder or rest of address after user and pass
                                    nIndex = strURL2.IndexOf("@")
                                    Form.strURL = "http://" & strURL2.Substring(nIndex + 1)
                                End If
                            Else
                                strURL2 = strURL2.Replace("http://", "")
                                strURL2 = strURL2.Replace("Http://", "")
                                strURL2 = strURL2.Replace("HTTP://", "")

                                'Obtain remainder or rest of address after user and pass
                                nIndex = strURL2.IndexOf("@")
                                Form.strURL = "http://" & strURL2.Substring(nIndex + 1)

                            End If
                        Else
                            If strURL2.IndexOf("https://") >= 0 Or strURL2.IndexOf("Https://") >= 0 Or strURL2.IndexOf("HTTPS://") >= 0 Then
                                strURL2 = strURL2.Replace("https://", "")
                                strURL2 = strURL2.Replace("Https://", "")
                                strURL2 = strURL2.Replace("HTTPS://", "")
                                Form.strURL = "https://" & strURL2

                            ElseIf strURL2.IndexOf("ftp://") >= 0 Or strURL2.IndexOf("Ftp://") >= 0 Or strURL2.IndexOf("FTP://") >= 0 Then
                                strURL2 = strURL2.Replace("ftp://", "")
                                strURL2 = strURL2.Replace("Ftp://", "")
                                strURL2 = strURL2.Replace("FTP://", "")
                                Form.strURL = "ftp://" & strURL2

                            ElseIf strURL2.Length > 3 Then
                                If strURL2.Substring(0, 4) = "ftp." Or strURL2.Substring(0, 4) = "Ftp." Or strURL2.Substring(0, 4) = "FTP." Then
                                    Form.strURL = "ftp://" & strURL2
                                Else

                                    strURL2 = strURL2.Replace("http://", "")
                                    strURL2 = strURL2.Replace("Http://", "")
                                    strURL2 = strURL2.Replace("HTTP://", "")

                                    Form.strURL = "http://" & strURL2
                                End If
                            Else
                                strURL2 = strURL2.Replace("http://", "")
                                strURL2 = strURL2.Replace("Http://", "")
                                strURL2 = strURL2.Replace("HTTP://", "")
                                Form.strURL = "http://" & strURL2
                            End If
                        End If


                    End If
                End If


            End If

            If Form.strURL.Trim = "http://" Or Form.strURL.Trim = "https://" Or Form.strURL.Trim = "ftp://" Or Form.strURL.Trim = "file:///" Or Form.strURL.Trim = "http://about:blank" Or Form.strURL.Trim = "https://about:blank" Or Form.strURL.Trim = "ftp://about:blank" Or Form.strURL.Trim = "file:///about:blank" Then
                Form.strURL = "about:blank"
            End If

            'Set combo box address value
            Form.ComboBoxAddress.Text = Form.strURL.Trim

            If Form.strURL.Trim.Length < 1 Or Form.strURL.Trim <> Form.ComboBoxAddress.Text.Trim Then
                Form.strURL = Form.ComboBoxAddress.Text

            End If

            'Set combo box address to OriginalString value, Here it should be the same value as ComboBoxAddress value
            If Form.strURL <> Nothing And Form.strURL.Trim.Length > 0 And (Form.isLock Or Not Form.isNotFirst) Then
                Form.ComboBoxAddress.Text = Form.strURL.Trim
            End If

            If ComboBoxAddress.Text.Trim.Length < 1 Then
                Form.ComboBoxAddress.Text = "about:blank"
            End If

            'Set Combo Box Address and URL to OriginalString
            Form.ComboBoxAddress.Text = Form.strURL.Trim

            'Set combo box address text and URL to blank value if it matches strURL and browser address is blank
            'in order to avoid getting stuck on blank value
            If Form.ComboBoxAddress.Text.Trim = Form.strURL.Trim And (Form.ComboBoxAddress.Text.Trim = "" Or Form.ComboBoxAddress.Text.Trim = "about:blank") Then
                ' AutoCompleteSource is switched to all system sources only when the address has
                ' fallen back to blank.
                Form.ComboBoxAddress.Text = "about:blank"
                Form.strURL = "about:blank"
                Form.ComboBoxAddress.AutoCompleteSource = AutoCompleteSource.AllSystemSources
            End If


            ' Same rule as the earlier zoom block, except that here the mini vertical bar is also
            ' set from ButtonHide.Tag when the full controls show.
            If Not (Form.ComboBoxAddress.Text.Trim = "" Or Form.ComboBoxAddress.Text.Trim = "about:blank") Then
                If Not WebBrowser1.DocumentText Is Nothing Then
                    If Form.WebBrowser1.DocumentText.Trim.Length > 14 And Not (Form.isHide) Then
                        Form.TrackBarZoomHorizontal.Show()
                        Form.TrackBarZoomVertical.Show()
                        Form.TextBoxZoomHorizontal.Show()
                        Form.TextBoxZoomVertical.Show()
                        If ButtonHide.Tag.ToString.Trim = "&V" Then
                            Form.TrackBarZoomVerticalMini.Show()
                        Else
                            Form.TrackBarZoomVerticalMini.Hide()
                        End If
                        Form.CheckBoxSync.Show()
                    Else
                        Form.TrackBarZoomHorizontal.Hide()
                        Form.TrackBarZoomVertical.Hide()
                        Form.TextBoxZoomHorizontal.Hide()
                        Form.TextBoxZoomVertical.Hide()
                        Form.CheckBoxSync.Hide()
                    End If
                Else
                    Form.TrackBarZoomHorizontal.Hide()
                    Form.TrackBarZoomVertical.Hide()
                    Form.TextBoxZoomHorizontal.Hide()
                    Form.TextBoxZoomVertical.Hide()
                    Form.CheckBoxSync.Hide()
                End If
            Else
                Form.TrackBarZoomHorizontal.Hide()
                Form.TrackBarZoomVertical.Hide()
                Form.TextBoxZoomHorizontal.Hide()
                Form.TextBoxZoomVertical.Hide()
                Form.CheckBoxSync.Hide()
            End If

            ' The method ends with the combo box and strURL holding the same trimmed value.
            Form.ComboBoxAddress.Text = Form.strURL.Trim
            Form.strURL = Form.ComboBoxAddress.Text.Trim

            ' Returning here means the space encoding at the end of the method runs only after the
            ' Try block has thrown and the Catch has brought the address back into agreement.
            Exit Sub

        Catch ex As Exception
            ' The exception is discarded. The combo box and strURL are only brought back into
            ' agreement.
            Form.ComboBoxAddress.Text = Form.strURL.Trim
            Form.strURL = Form.ComboBoxAddress.Text.Trim
        End Try

        If Not Form.ComboBoxAddress.Text.IndexOf(" ") = -1 Then
            ' Only spaces are encoded: "a b/c d" becomes "a%20b/c%20d".
            Form.ComboBoxAddress.Text = Form.ComboBoxAddress.Text.Replace(" ", "%20")
            Form.strURL = Form.ComboBoxAddress.Text.Trim
            Form.ComboBoxAddress.Text = Form.strURL.Trim
        End If


    End Sub

    Public Sub ButtonEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Exit Sub

    End Sub

   
    'This "front-end" function is to preserve compatibility with previous program function
    Public Sub SwitchSourceButton(ByRef Form As Form1)
        SwitchSourceButton(Form, False)
    End Sub


    ''' <summary>
    ''' Whatever bSwitch holds, this overload calls the three-argument version with both flags
    ''' False, so every two-argument call in ConvertAddress gets the same no-sync switch.
    ''' </summary>
    Public Sub SwitchSourceButton(ByRef Form As Form1, ByVal bSwitch As Boolean)

        'Default to  "front-end" no-sync version of function
        SwitchSourceButton(Form, False, False)

    End Sub


End Class
