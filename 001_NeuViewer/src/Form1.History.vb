' Keeps the form's back/forward page history, an ordered list strPageArray with a current index
' nPageCurr, and keeps the Back and Forward button captions in step with it. PagePush records
' qualifying URLs after trimming them, removing one trailing slash and turning %20 into spaces.
' BackAllow and ForwardAllow clamp the index, set the allow flags and captions, and when asked to
' act they step the index, navigate through ConvertAddress and Go_Proc with code 5 or 4, then
' refresh both buttons. ClearProc asks the user, then either blanks only the address bar or
' empties the history through PageClear, resets controls and zoom, and can run a cache-clear
' script. All of these read and write the passed form's fields, so each change to the list or
' index is followed by a button refresh.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub ClearProc(ByRef Form As Form1, ByVal bClearControls As Boolean)
        ' Any page load is stopped before the prompt, so the page cannot change while the user
        ' decides; navigation is allowed again once the user has answered.
        WebBrowser1.AllowNavigation = False
        WebBrowser1.Stop()

        Dim dr As DialogResult = MessageBox.Show("Just Clear Address Bar ?  ( Click No for Advanced Clear )", "Clear", MessageBoxButtons.YesNo)
        WebBrowser1.AllowNavigation = True
        ' When bClearControls is False the answer is ignored and the history is cleared anyway;
        ' only a Yes with bClearControls True stops after blanking the address bar.
        If bClearControls = True Then
            If dr = DialogResult.Yes Then
                Form.ComboBoxAddress.Text = ""
                Exit Sub
            Else
                Form.nImportAddrOffset = 1
            End If
        End If

        PageClear(Form)
        Form.isFirstNavigate = True

        If bClearControls = True Then
            Form.CheckBoxShowErrors.Checked = False
            Form.isCheckedShowErrors = False
            Form.ComboBoxAddress.Text = ""
            Form.ComboBoxAddress.Items.Clear()
            Form.ComboBoxStatus.Text = ""
            Form.ComboBoxStatus.Items.Clear()
            Form.strPageArray.Clear()
            Form.BackAllow(Form)
            Form.ForwardAllow(Form)
            Form.TextBoxUser.Text = ""
            Form.TextBoxPass.Text = ""
            Form.WebBrowser1.Stop()
            Form.WebBrowser1.Navigate("about:blank")

            Form.strURL = ""
            Form.strUser = ""
            Form.strPass = ""
            ' Zoom is reset one axis at a time with sync turned off, so the horizontal and
            ' vertical values come from nWidth and nHeight separately. bZoomChange is cleared
            ' before each Zoom_Proc call, and sync is turned back on at the end. The checkbox
            ' always shows the inverse of bZoomNoSync.
            Form.bZoomNoSync = True
            Form.CheckBoxSync.Checked = Not Form.bZoomNoSync
            Form.TextBoxZoomHorizontal.Text = Form.nWidth.ToString
            Form.bZoomChange = False
            Form.Zoom_Proc(Form, True, True, Form.bZoomCoarse, Form.bZoomWindowAdjust)
            Form.TextBoxZoomVertical.Text = Form.nHeight.ToString
            Form.bZoomChange = False
            Form.Zoom_Proc(Form, False, True, Form.bZoomCoarse, Form.bZoomWindowAdjust)
            Form.bZoomNoSync = False
            Form.CheckBoxSync.Checked = Not Form.bZoomNoSync

        End If

        ' The script is started from the application folder through the command interpreter named
        ' by ComSpec, with /c and the path quoted so spaces survive. The call does not wait for
        ' the script, and a failure to start only shows a message.
        If Form.isCacheClear = True Then
            Try
                Dim strFile As String
                Dim args As String
                strFile = strApplicationFolder & "\" & "cacheclear.cmd"
                args = "/c """ + strFile + """"
                System.Diagnostics.Process.Start(System.Environment.GetEnvironmentVariable("ComSpec"), args)
            Catch ex As Exception
                MessageBox.Show("Unable to Spawn Cache Clear.")
            End Try
        End If

    End Sub

    Public Sub BackAllow(ByRef Form As Form1)
        BackAllow(Form, False)
    End Sub

    Public Sub BackAllow(ByRef Form As Form1, ByVal bAct As Boolean)

        ' Clamp the index into the list first. Example: with 3 entries and index 5 it becomes 2;
        ' with an empty list it becomes -1, then 0.
        If Form.nPageCurr >= Form.strPageArray.Count Then
            Form.nPageCurr = Form.strPageArray.Count - 1
        End If
        If Form.nPageCurr < 0 Then
            Form.nPageCurr = 0
        End If

        ' An empty caption is how unavailability is shown; the ampersand in "&Back" gives the
        ' Alt+B shortcut.
        If Form.strPageArray.Count < 1 Then
            Form.bBackAllow = False
            Form.ButtonBack.Text = ""
            Form.ButtonBackMini.Text = ""
            If bAct And Form.isCheckedShowErrors Then
                MessageBox.Show("You may not be able to go Back there.  The missing word ""Back"" in the Back Button is a hint.")
            End If
        Else
            If Form.nPageCurr > 0 Then
                Form.bBackAllow = True
                Form.ButtonBack.Text = "&Back"
                Form.ButtonBackMini.Text = "&B"
            Else
                Form.bBackAllow = False
                Form.ButtonBack.Text = ""
                Form.ButtonBackMini.Text = ""
                If bAct And Form.isCheckedShowErrors Then
                    MessageBox.Show("You may not be able to go Back there.  The missing word ""Back"" in the Back Button is a hint.")
                End If
            End If

            ' Acting steps back one entry, loads it with code 5, then refreshes both buttons with
            ' bAct False so nothing steps twice. Example: 3 entries at index 2 go to index 1; Back
            ' stays on, and Forward turns on because 1 < 2.
            If Form.bBackAllow And bAct Then
                Form.nPageCurr = Form.nPageCurr - 1
                If Form.nPageCurr < 0 Then
                    Form.nPageCurr = 0
                End If
                Form.strURL = Form.strPageArray(nPageCurr).ToString
                Form.strURL.Trim()

                ConvertAddress(Form, 5)

                Go_Proc(Form, 5)
                BackAllow(Form)
                ForwardAllow(Form)
            End If
        End If

    End Sub

    Public Sub ForwardAllow(ByRef Form As Form1)
        ForwardAllow(Form, False)
    End Sub

    Public Sub ForwardAllow(ByRef Form As Form1, ByVal bAct As Boolean)

        If Form.nPageCurr >= Form.strPageArray.Count Then
            Form.nPageCurr = Form.strPageArray.Count - 1
        End If
        If Form.nPageCurr < 0 Then
            Form.nPageCurr = 0
        End If

        If Form.strPageArray.Count < 1 Then
            Form.bForwardAllow = False
            Form.ButtonForward.Text = ""
            Form.ButtonForwardMini.Text = ""
            If bAct And Form.isCheckedShowErrors Then
                MessageBox.Show("You may not be able to go Forward from here.  The missing word ""Forward"" in the Forward Button is a hint.")
            End If
        Else
            ' Forward is allowed only below the last entry. Example: with 3 entries, index 1
            ' allows it and index 2 does not.
            If Form.nPageCurr < Form.strPageArray.Count - 1 Then
                Form.bForwardAllow = True
                Form.ButtonForward.Text = "&Forward"
                Form.ButtonForwardMini.Text = "&F"
            Else
                Form.bForwardAllow = False
                Form.ButtonForward.Text = ""
                Form.ButtonForwardMini.Text = ""
                If bAct And Form.isCheckedShowErrors Then
                    MessageBox.Show("You may not be able to go Forward from here.  The missing word ""Forward"" in the Forward Button is a hint.")
                End If
            End If

            ' Acting steps forward one entry and loads it with code 4, the other history-move
            ' code, then refreshes both buttons without acting.
            If Form.bForwardAllow And bAct Then
                Form.nPageCurr = Form.nPageCurr + 1
                If Form.nPageCurr >= Form.strPageArray.Count Then
                    Form.nPageCurr = Form.strPageArray.Count
                End If
                Form.strURL = Form.strPageArray(nPageCurr).ToString

                ConvertAddress(Form, 4)

                Go_Proc(Form, 4)
                BackAllow(Form)
                ForwardAllow(Form)
            End If
        End If

    End Sub

    Public Sub PagePush(ByRef Form As Form1)
        PagePush(Form, True)
    End Sub

    Public Sub PagePush(ByRef Form As Form1, ByVal bTail As Boolean)
        PagePush(Form, bTail, 1)
    End Sub

    Public Sub PagePush(ByRef Form As Form1, ByVal bTail As Boolean, ByVal loc As Integer)
        PagePush(Form, bTail, loc, Form.strURL)
    End Sub

    ''' <summary>
    ''' loc decides where the index stands before the duplicate check. 20 resets it to 0; 4 and 5,
    ''' the codes BackAllow and ForwardAllow navigate with, return at once so moving through history
    ''' records nothing; 12 keeps the index; any other value moves it to the last entry.
    ''' </summary>
    Public Sub PagePush(ByRef Form As Form1, ByVal bTail As Boolean, ByVal loc As Integer, ByRef strURLSpecial As String)
        Dim bSameFile As Boolean = False
        Dim strURLTemp As String
        Dim strURLLinkTextTemp As String
        Dim nSlash As Integer = 0

        If loc = 20 Then
            Try
                Form.nPageCurr = 0
            Finally
            End Try
        ElseIf (loc = 4 Or loc = 5) Then
            Exit Sub
        ElseIf Not (loc = 12) Then
            Try
                Form.nPageCurr = Form.strPageArray.Count - 1
            Finally
            End Try
        End If

        ' An index below the last entry means the user is inside the history, which only loc 20 or
        ' 12 can leave. In that case nothing is appended.
        Try
            If Form.nPageCurr < Form.strPageArray.Count - 1 Then
                bSameFile = True
            End If
        Finally
        End Try

        ' The normalized copy is what gets compared and stored, while the scheme test below looks
        ' at the trimmed argument.
        strURLTemp = strURLSpecial.Trim()
        RemoveTrailingForwardSlash(strURLTemp)

        If (strURLSpecial.Trim.Length > 0 And Not (strURLSpecial.Trim = "about:blank")) And _
             ((strURLSpecial.Trim.Length > 6 AndAlso strURLSpecial.Trim.Substring(0, 7) = "http://") Or _
             (strURLSpecial.Trim.Length > 7 AndAlso strURLSpecial.Trim.Substring(0, 8) = "https://") Or _
             (strURLSpecial.Trim.Length > 5 AndAlso strURLSpecial.Trim.Substring(0, 6) = "ftp://") Or _
             (strURLSpecial.Trim.Length > 7 AndAlso strURLSpecial.Trim.Substring(0, 8) = "file:///")) Then
            If Form.strPageArray.Count > 0 Then
                If Not bSameFile And strURLTemp = Form.strPageArray.Item(Form.strPageArray.Count - 1).ToString Then
                    bSameFile = True
                End If
            End If
            If Not bSameFile Then
                Try
                    Form.strPageArray.Capacity = Form.strPageArray.Count + 1
                Finally
                End Try
                If strURLTemp.IndexOf("%20") > -1 Then
                    strURLTemp = strURLTemp.Replace("%20", " ")
                End If
                Try
                    Form.strPageArray.Add(strURLTemp)
                Finally
                End Try
                ' With bTail the index follows the new last entry; otherwise it stays where it
                ' was.
                If bTail Then
                    Try
                        Form.nPageCurr = Form.strPageArray.Count - 1
                    Finally
                    End Try
                End If
            End If
            If Form.nPageCurr < 0 Then
                nPageCurr = 0
            End If
            Try
                strURLLinkTextTemp = Form.ComboBoxAddress.Text.Trim()
            Finally
            End Try

            If strURLLinkTextTemp.IndexOf("%20") > -1 Then
                strURLLinkTextTemp = strURLLinkTextTemp.Replace("%20", " ")
            End If
            If strURLTemp.IndexOf("%20") > -1 Then
                strURLTemp = strURLTemp.Replace("%20", " ")
            End If

            ' loc 77 adds the normalized URL to the address dropdown items. Every other loc
            ' rewrites the address text with its own trimmed, %20-decoded form.
            If loc = 77 Then
                If strURLTemp.IndexOf("%20") > -1 Then
                    strURLTemp = strURLTemp.Replace("%20", " ")
                End If
                Try
                    Form.ComboBoxAddress.Items.Add(strURLTemp)
                Finally
                End Try
            Else
                Try
                    Form.ComboBoxAddress.Text = strURLLinkTextTemp
                Finally
                End Try
            End If
        End If

        ' Buttons are recalculated even when the URL was rejected, so their captions always match
        ' the current list and index.
        BackAllow(Form, False)
        ForwardAllow(Form, False)

    End Sub

    Public Sub PageClear(ByRef Form As Form1) 'For new connections only

        ' Empties the history and the address dropdown items. The refresh that follows sees an
        ' empty list, sets the index to 0 and blanks both captions.
        While Form.strPageArray.Count > 0
            Try
                Form.strPageArray.RemoveAt(Form.strPageArray.Count - 1)
            Finally
            End Try
        End While
        Try
            Form.strPageArray.Clear()
        Finally
        End Try
        Try
            If Form.ComboBoxAddress.Items.Count > 0 Then
                Form.ComboBoxAddress.Items.Clear()
            End If
        Finally
        End Try

        BackAllow(Form)
        ForwardAllow(Form)

    End Sub

    Public Sub RemoveTrailingForwardSlash(ByRef strURLTemp As String)
        If strURLTemp.Length > 0 AndAlso strURLTemp.Substring(strURLTemp.Length - 1, 1) = "/" Then
            strURLTemp = strURLTemp.Substring(0, strURLTemp.Length - 1)
        End If
    End Sub

    Public Sub StartNewWindow(ByRef Form As Form1)
        ' The shorter overloads fill in browser 0, no fallback and a final False, and forward to
        ' the four-argument overload.
        StartNewWindow(Form, 0, False)
    End Sub

    Public Sub StartNewWindow(ByRef Form As Form1, ByVal nBrowser As Integer)
        StartNewWindow(Form, nBrowser, False)
    End Sub

    Public Sub StartNewWindow(ByRef Form As Form1, ByVal nBrowser As Integer, ByVal bStartWindowWithFallBack As Boolean)
        StartNewWindow(Form, nBrowser, bStartWindowWithFallBack, False)
    End Sub

End Class
