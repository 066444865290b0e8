' Keeps the source-code panel, the window caption and the handling of browser error pages in step
' with the embedded WebBrowser. SwitchSourceButton opens, closes or refreshes the panel from
' WebBrowser1.DocumentText, and when asked to save it can push edited markup back into the
' browser. UpdateTextStatus is the refresh entry point: it writes the status, copies the browser's
' status text, trims a trailing slash from the address, then calls UpdateTitle and GoogleSearch in
' that order. GoogleSearch reads the caption, so the caption must be updated first. Form fields
' such as bView, bStatusLeave, bSourceCodeChanged and bGoogleSearch carry state between these
' calls, and UpdateTitle keeps its own Static locals across calls on the same form instance.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' bSwitch flips the panel between shown and hidden, and bSave (used only together with
    ''' bSwitch) commits edits from RichTextBoxSource to the browser. The panel always ends with
    ''' ButtonSource labelled "- &amp;Source" when open or "+ &amp;Source" when closed. ButtonImport
    ''' reads "&amp;Center" only while the text is editable, and "&amp;Import" otherwise.
    ''' </summary>
    Public Sub SwitchSourceButton(ByRef Form As Form1, ByVal bSwitch As Boolean, ByVal bSave As Boolean)
        Dim strSource As String = Nothing
        Dim strSourceEdited As String = Nothing
        ' Any runtime error jumps straight to EndProc, so the controls keep whatever state had
        ' been reached by then and the method returns quietly.
        On Error GoTo EndProc
        If bSwitch = True Then
            ' Comparing bView with False and assigning the result inverts the flag. bStatusLeave
            ' is cleared until one of the branches below decides the final mode.
            Form.bView = (Form.bView = False)
            bStatusLeave = False
        End If
        ' True means the source panel should be visible after this call.
        If bView = True Then

            ' When the form is hidden or disabled, the panel is collapsed to read-only and hidden,
            ' and the method returns before any document text is read.
            If Form.isHide = True Or Form.isDisable Then
                Form.RichTextBoxSource.Hide()
                Form.ButtonSource.Enabled = False
                Form.ButtonImport.Text = "&Import"
                Form.RichTextBoxSource.ReadOnly = True
                Form.bStatusLeave = True
                Return
            Else
                ' A document with no text gets the same collapsed state, which also keeps the Trim
                ' calls below from running on Nothing.
                If Form.WebBrowser1.DocumentText Is Nothing Then
                    Form.RichTextBoxSource.Hide()
                    Form.ButtonSource.Enabled = False
                    Form.ButtonImport.Text = "&Import"
                    Form.RichTextBoxSource.ReadOnly = True
                    Form.bStatusLeave = True
                    Return
                End If

                ' A non-blank document is copied into the panel as read-only text, and
                ' bSourceCodeChanged is reset because the panel now matches the browser.
                If Form.WebBrowser1.DocumentText.Trim.Length > 0 Then
                    Form.RichTextBoxSource.Show()
                    Form.ButtonSource.Enabled = True
                    Form.ButtonSource.Text = "- &Source"
                    Form.ButtonImport.Text = "&Import"
                    strSource = Form.WebBrowser1.DocumentText
                    Form.RichTextBoxSource.Text = strSource
                    Form.RichTextBoxSource.Update()
                    Form.RichTextBoxSource.Show()
                    Form.bSourceCodeChanged = False
                    Form.RichTextBoxSource.ReadOnly = True
                    Form.bStatusLeave = True
                    ' Only documents longer than 14 trimmed characters can become editable. For
                    ' example, "<html></html>" is 13 characters, so it stays read-only even with
                    ' show-errors checked. Editable mode sets bSourceCodeChanged, which the save
                    ' path below requires before it will write anything back.
                    If Form.WebBrowser1.DocumentText.Trim.Length > 14 Then
                        If Form.isCheckedShowErrors Then
                            Form.RichTextBoxSource.ReadOnly = False
                            Form.ButtonImport.Text = "&Center"
                            Form.bStatusLeave = False
                            Form.bSourceCodeChanged = True
                        End If
                    End If
                End If

                ' The zoom trackbars, zoom boxes and sync checkbox appear only on a real toggle,
                ' with loaded source, on a visible form, and when the page is not about:blank or
                ' the source is longer than 14 characters.
                If bSwitch And Not strSource Is Nothing And (Form.ComboBoxAddress.Text.Trim <> "about:blank" Or strSource.Length > 14) And Form.isHide = False Then
                    Form.TrackBarZoomHorizontal.Show()
                    Form.TrackBarZoomVertical.Show()
                    ' ButtonHide's Tag value "&V" decides whether the small vertical zoom bar
                    ' joins the other zoom controls.
                    If ButtonHide.Tag.ToString.Trim = "&V" Then
                        Form.TrackBarZoomVerticalMini.Show()
                    Else
                        Form.TrackBarZoomVerticalMini.Hide()
                    End If
                    Form.TextBoxZoomHorizontal.Show()
                    Form.TextBoxZoomVertical.Show()
                    Form.CheckBoxSync.Show()
                End If

                ' The save path runs only on a toggle that asks to save. Otherwise the else branch
                ' below just reloads the panel read-only.
                If bSwitch And bSave Then
                    If CheckBoxShowErrors.Checked = True Then
                        ' The edited text is trimmed before it is compared with strSourceCode, so
                        ' changes to leading or trailing whitespace alone never count as an edit.
                        strSourceEdited = Form.RichTextBoxSource.Text.Trim()
                        If (Form.ComboBoxAddress.Text.Trim <> "about:blank" Or strSourceEdited.Length > 14) And Form.isHide = False Then
                            ' Edits are written back only when strSourceCode is non-empty, differs
                            ' from the edited text, and the panel was put in editable mode earlier
                            ' (bSourceCodeChanged).
                            If Not strSourceCode = Nothing And strSourceCode <> "" And Not strSourceCode.Equals(strSourceEdited) And bSourceCodeChanged Then
                                If Not Form.WebBrowser1.DocumentText Is Nothing Then
                                    ' Assigning DocumentText makes the browser render the edited
                                    ' markup in place of the current page.
                                    Form.WebBrowser1.DocumentText = strSourceEdited
                                End If
                                Form.ComboBoxAddress.Text = strURL.Trim
                                Form.TrackBarZoomHorizontal.Show()
                                Form.TrackBarZoomVertical.Show()
                                If ButtonHide.Tag.ToString.Trim = "&V" Then
                                    Form.TrackBarZoomVerticalMini.Show()
                                Else
                                    Form.TrackBarZoomVerticalMini.Hide()
                                End If
                                Form.TextBoxZoomHorizontal.Show()
                                Form.TextBoxZoomVertical.Show()
                                Form.CheckBoxSync.Show()
                            Else
                                If CheckBoxShowErrors.Checked Then
                                    Form.RichTextBoxSource.ReadOnly = False
                                    Form.ButtonImport.Text = "&Center"
                                    Form.bStatusLeave = False
                                    Form.ButtonSource.Text = "- &Source"
                                    If Not strSource Is Nothing Then
                                        Form.RichTextBoxSource.Text = strSource
                                        Form.RichTextBoxSource.Update()
                                        Form.RichTextBoxSource.Show()
                                        Form.ButtonSource.Enabled = True
                                    Else
                                        Form.ButtonSource.Enabled = False
                                    End If
                                Else
                                    Form.RichTextBoxSource.ReadOnly = True
                                    Form.ButtonImport.Text = "&Import"
                                    Form.bStatusLeave = True
                                    Form.ButtonSource.Text = "- &Source"
                                    bSourceCodeChanged = False
                                    If Not strSource Is Nothing Then
                                        Form.RichTextBoxSource.Text = strSource
                                        Form.RichTextBoxSource.Update()
                                        Form.RichTextBoxSource.Show()
                                        Form.ButtonSource.Enabled = True
                                    Else
                                        Form.ButtonSource.Enabled = False
                                    End If
                                End If
                            End If
                        Else
                            ' A blank page with short source, or a hidden form, cannot be
                            ' committed, so the panel simply returns to read-only with fresh
                            ' source.
                            Form.RichTextBoxSource.ReadOnly = True
                            Form.ButtonImport.Text = "&Import"
                            Form.bStatusLeave = True
                            Form.ButtonSource.Text = "- &Source"
                            If Not strSource Is Nothing Then
                                Form.RichTextBoxSource.Text = strSource
                                Form.RichTextBoxSource.Update()
                                Form.RichTextBoxSource.Show()
                                Form.ButtonSource.Enabled = True
                            Else
                                Form.ButtonSource.Enabled = False
                            End If
                        End If
                    Else
                        If CheckBoxShowErrors.Checked Then
                            Form.RichTextBoxSource.ReadOnly = False
                            Form.ButtonImport.Text = "&Center"
                            Form.bStatusLeave = False
                            Form.ButtonSource.Text = "- &Source"
                            If Not strSource Is Nothing Then
                                Form.RichTextBoxSource.Text = strSource
                                Form.RichTextBoxSource.Update()
                                Form.RichTextBoxSource.Show()
                                Form.ButtonSource.Enabled = True
                            Else
                                Form.ButtonSource.Enabled = False
                            End If
                        Else
                            ' When show-errors is unchecked, nothing can be saved. The panel goes
                            ' read-only and bSourceCodeChanged is cleared so a later save cannot
                            ' commit stale edits.
                            Form.RichTextBoxSource.ReadOnly = True
                            Form.ButtonImport.Text = "&Import"
                            Form.bStatusLeave = True
                            Form.ButtonSource.Text = "- &Source"
                            bSourceCodeChanged = False
                            If Not strSource Is Nothing Then
                                Form.RichTextBoxSource.Text = strSource
                                Form.RichTextBoxSource.Update()
                                Form.RichTextBoxSource.Show()
                                Form.ButtonSource.Enabled = True
                            Else
                                Form.ButtonSource.Enabled = False
                            End If
                        End If
                    End If
                Else
                    ' A refresh without save always leaves the panel read-only, showing the
                    ' document's current source.
                    Form.RichTextBoxSource.ReadOnly = True
                    Form.ButtonImport.Text = "&Import"
                    Form.bStatusLeave = True
                    Form.ButtonSource.Text = "- &Source"
                    If Not strSource Is Nothing Then
                        Form.RichTextBoxSource.Text = strSource
                        Form.RichTextBoxSource.Update()
                        Form.RichTextBoxSource.Show()
                        Form.ButtonSource.Enabled = True
                    Else
                        Form.ButtonSource.Enabled = False
                    End If
                End If
            End If

        Else 'View <> True

            ' Closing the panel with bSave still commits pending edits first, under the same
            ' conditions as the open path, so an edit is not lost just because the panel is being
            ' hidden.
            If bSwitch And bSave Then
                If CheckBoxShowErrors.Checked = True Then
                    strSourceEdited = Form.RichTextBoxSource.Text.Trim()
                    If (Form.ComboBoxAddress.Text.Trim <> "about:blank" Or strSourceEdited.Length > 14) And Form.isHide = False Then
                        If Not strSourceCode = Nothing And strSourceCode <> "" And Not strSourceCode.Equals(strSourceEdited) And bSourceCodeChanged Then
                            If Not Form.WebBrowser1.DocumentText Is Nothing Then
                                Form.WebBrowser1.DocumentText = strSourceEdited
                            End If
                        End If
                    End If
                End If
            End If
            ' Before hiding, the panel text is refreshed from the trimmed document. ButtonSource
            ' stays enabled only when that text is longer than 14 characters.
            If Not Form.WebBrowser1.DocumentText Is Nothing Then

                If Form.WebBrowser1.DocumentText.Trim.Length > 14 Then
                    strSource = Form.WebBrowser1.DocumentText.Trim
                    Form.RichTextBoxSource.Text = strSource
                    If Not strSource Is Nothing Then
                        Form.RichTextBoxSource.Text = strSource
                        Form.ButtonSource.Enabled = True
                    Else
                        Form.ButtonSource.Enabled = False
                    End If
                Else
                    Form.ButtonSource.Enabled = False
                End If

                Form.RichTextBoxSource.Hide()
            End If

            ' Closed state: ButtonImport goes back to "&Import", and the "+" prefix on
            ' ButtonSource signals that the panel can be opened again.
            Form.ButtonImport.Text = "&Import"
            Form.bStatusLeave = True
            Form.ButtonSource.Text = "+ &Source"

        End If
EndProc:
    End Sub

    ''' <summary>
    ''' Loc is only passed through to GoogleSearch. Each refresh both re-checks the caption and
    ''' re-tests the page for error text.
    ''' </summary>
    Public Sub UpdateTextStatus(ByRef Form As Form1, ByVal Loc As Integer)
        WriteStatus(Form, Form.ComboBoxStatus.Text, 7)
        ' ButtonHide ends up purple on black whichever branch runs, because the Finally block sets
        ' the same colours again.
        Try
            If Not Form.WebBrowser1 Is Nothing Then
                ButtonHide.ForeColor = Color.Purple()
                ButtonHide.BackColor = Color.Black
            Else
                ButtonHide.ForeColor = Color.Purple()
                ButtonHide.BackColor = Color.Black
            End If
        Finally
            ButtonHide.ForeColor = Color.Purple()
            ButtonHide.BackColor = Color.Black
        End Try
        ' A Try with only an empty Finally does not catch anything, so an exception in the block
        ' below still leaves this method.
        Try
            ComboBoxStatus.Text = WebBrowser1.StatusText.Trim()
        Finally
        End Try
        Try
            If ComboBoxAddress.Text.Length > "http://".Length And ComboBoxAddress.Text.EndsWith("/") Then
                ComboBoxAddress.Text = ComboBoxAddress.Text.Substring(0, ComboBoxAddress.Text.Length - 1)
            End If
        Finally
        End Try
        ' The title must be updated before GoogleSearch, because GoogleSearch looks for error
        ' phrases in Form.Text.
        UpdateTitle(Form)
        GoogleSearch(Form, Loc)
    End Sub


    ''' <summary>
    ''' Overload that supplies a fixed Loc value for callers that have none.
    ''' </summary>
    Public Sub UpdateTextStatus(ByRef Form As Form1)
        UpdateTextStatus(Form, 77777)
    End Sub

    ''' <summary>
    ''' Builds the caption as "product - page", where the product part changes with how many times
    ''' this method has run. The Static locals remember the last page title and product name so that
    ''' an unchanged caption is not written again.
    ''' </summary>
    Public Sub UpdateTitle(ByRef Form As Form1)
        Static strLastProductName As String
        Static strTitle As String
        Static intStarter As Integer
        Static strLastPageTitle As String
        Dim strProductText As String
        Dim strProductName As String
        ' The call counter stops at 96, so the rotation below settles on an empty prefix for good.
        ' Calls 1–23 show the credit text, 24–47 show ProductName with its version, 48–71 show
        ' "NeuViewer", and calls from 72 onward show nothing.
        If intStarter < 96 Then
            intStarter += 1
        End If
        ' A ProductName containing this marker turns the prefix off from the very first call.
        If Form.ProductName.IndexOf("777___777") > -1 Then
            strProductText = ""
        Else
            If intStarter < 24 Then
                strProductText = "NeuViewer by TelriRix.com"
            Else
                If intStarter < 48 Then
                    strProductText = Form.ProductName & " Version: " & Form.ProductVersion
                Else
                    If intStarter < 72 Then
                        strProductText = "NeuViewer"
                    Else
                        strProductText = ""
                    End If
                End If
            End If
        End If

        Dim strFileDirectory As String = ""
        Dim strFileName As String = ""
        Dim strSeparator As String = " - "
        ' strTitle is the caption as it is now, trimmed. The new caption is compared with it below
        ' so that Form.Text is only assigned when something differs.
        If Form.Text.IndexOf(" ") > -1 Then
            strTitle = Form.Text.Trim.Replace("%20", " ")
        Else
            strTitle = Form.Text.Trim
        End If

        Dim strCaptionPrefix As String = strProductText
        Dim strNewTitle As String
        Dim strPageTitle As String = ""

        Dim nIndex As Integer = -1
        Try
            ' Reading Document.Title can throw when no document is loaded, so an empty title is
            ' used in that case.
            strPageTitle = Form.WebBrowser1.Document.Title
        Catch ex As Exception
            strPageTitle = ""
        End Try

        Try
            If strPageTitle.Trim.Length = 0 And ComboBoxAddress.Text.Trim.Length > 0 And ComboBoxAddress.Text.Trim <> "about:blank" Then
                If ComboBoxAddress.Text.Trim.Substring(ComboBoxAddress.Text.Trim.Length - 1) = "/" Or ComboBoxAddress.Text.Trim.Substring(ComboBoxAddress.Text.Trim.Length - 1) = "\" Then
                    strFileDirectory = ComboBoxAddress.Text.Trim.Substring(0, ComboBoxAddress.Text.Trim.Length - 1)
                Else
                    strFileDirectory = ComboBoxAddress.Text.Trim
                End If
                ' The last backslash is looked for first, and a forward slash is used only when
                ' there is none. This lets local Windows paths and URLs both yield their final
                ' segment.
                nIndex = strFileDirectory.LastIndexOf("\"c)
                If nIndex < 0 Then
                    nIndex = strFileDirectory.LastIndexOf("/")
                End If
                If nIndex > -1 Then
                    strFileName = strFileDirectory.Substring(nIndex + 1, strFileDirectory.Length - (nIndex + 1)).Trim()
                    strFileDirectory = strFileName
                End If
                If strFileDirectory.IndexOf("%20") > -1 Then
                    strFileDirectory = strFileDirectory.Trim.Replace("%20", " ")
                Else
                    strFileDirectory = strFileDirectory.Trim
                End If
            End If
        Catch ex As Exception
            strFileDirectory = ""
        End Try

        ' A derived segment name replaces the page title. A segment can only be derived when the
        ' page title was empty.
        If strFileDirectory.Trim.Length > 0 Then
            strPageTitle = strFileDirectory
        End If
        nIndex = -1
        ' Unless ExistsFlaunt is set, everything up to and including the first "@" is dropped. For
        ' example, "user@Inbox" becomes "Inbox".
        nIndex = strPageTitle.IndexOf("@")

        If nIndex > -1 And Form.ExistsFlaunt = False Then
            strPageTitle = strPageTitle.Substring(nIndex + 1)
        End If
        ' On the first call, the "last" values are seeded with the current ones, so the comparison
        ' below has something to compare against.
        If strLastPageTitle Is Nothing Then
            strLastPageTitle = strPageTitle
        End If


        nIndex = -1
        ' The product name is the prefix text before " - ". When there is a page title, the
        ' separator is added back, so "NeuViewer" with the title "Home" gives "NeuViewer - Home".
        nIndex = strCaptionPrefix.IndexOf(strSeparator)
        If nIndex > -1 Then
            strProductName = strCaptionPrefix.Substring(0, nIndex).Trim
        Else
            strProductName = strCaptionPrefix
        End If
        If strPageTitle.Trim.Length > 0 Then
            If strProductName.Trim.Length > 0 Then
                strCaptionPrefix = strProductName & strSeparator
            Else
                strCaptionPrefix = ""
            End If
        End If

        If strLastProductName Is Nothing Then
            strLastProductName = strProductName
        End If
        ' Nothing is written when the page title and product name are unchanged and the caption
        ' already contains the title. This keeps frequent refreshes from resetting Form.Text.
        If strPageTitle.Trim() = strLastPageTitle.Trim() Then
            If strProductName.Trim = strLastProductName.Trim Then
                If Form.Text.Trim.IndexOf(strPageTitle) > -1 Then
                    strLastPageTitle = strPageTitle
                    Return
                End If
            End If

        End If

        ' The "last" values are updated before the caption is built, so a failure below does not
        ' make the next call skip its own update.
        strLastPageTitle = strPageTitle
        strLastProductName = strProductName
        ' With no page title, the caption is just the product prefix, which may be empty after the
        ' rotation ends.
        Try
            If strPageTitle.Trim.Length > 0 Then

                If strCaptionPrefix.Trim.Length > 0 Then
                    strNewTitle = strCaptionPrefix & strPageTitle
                Else
                    strNewTitle = strPageTitle
                End If
                If strNewTitle.Trim = strTitle.Trim Then
                    Return
                Else
                    Form.Text = strNewTitle
                End If
            Else
                strNewTitle = strCaptionPrefix
                If strNewTitle.Trim = strTitle.Trim Then
                    Return
                Else
                    Form.Text = strNewTitle
                End If
            End If
            If strNewTitle.Trim = strTitle.Trim Then
                Return
            Else
                Form.Text = strNewTitle
            End If

        Catch ex As Exception
            strNewTitle = strProductText
            If strNewTitle.Trim = strTitle.Trim Then
                Return
            Else
                Form.Text = strNewTitle
            End If
        End Try
        ' Encoded spaces that survived in the final caption are decoded here.
        If Form.Text.IndexOf("%20") > -1 Then Form.Text = Form.Text.Replace("%20", " ")
    End Sub

    ''' <summary>
    ''' Offers a web search when the caption or the page text shows a browser error phrase. It
    ''' switches scripting on when the page reports a certificate problem. Both checks read
    ''' Form.Text, so UpdateTitle must run first.
    ''' </summary>
    Public Sub GoogleSearch(ByRef Form As Form1, ByVal Loc As Integer)
        ' Pages already on the search site are never checked, so an error on the results page
        ' cannot trigger another prompt.
        If Form.ComboBoxAddress.Text.IndexOf("http://www.google.com") > -1 Then Exit Sub
        Dim frmSearchChoice As New Form2()
        Dim strChoiceFile As String = strApplicationDataFolder & "\GoogleSearchOk.txt"
        ' The user's choice is read from a copy of the choice file rather than from the file
        ' itself. The copy is deleted again afterwards.
        Dim strChoiceFileCopy As String = strApplicationDataFolder & "\GoogleSearchOkCopy.txt"
        ' Each phrase is matched with a straight apostrophe, with Chr(145) and Chr(146), and with
        ' the &rsquo; entity, so differently encoded error pages all match.
        If (Form.Text.Trim.IndexOf("Internet Explorer cannot") > -1 Or Form.Text.Trim.IndexOf("Internet Explorer can't") > -1 Or Form.Text.Trim.IndexOf("Internet Explorer can&rsquo;t") > -1 Or Form.Text.Trim.IndexOf("This Program cannot") > -1 Or Form.Text.Trim.IndexOf("This Program can't") > -1 Or Form.Text.Trim.IndexOf("This Program can" & Chr(145) & "t") > -1 Or Form.Text.Trim.IndexOf("This Program can" & Chr(146) & "t") > -1 Or Form.Text.Trim.IndexOf("This Program can&rsquo;t") > -1 Or Form.Text.Trim.IndexOf("This program cannot") > -1 Or Form.Text.Trim.IndexOf("This program can't") > -1 Or Form.Text.Trim.IndexOf("This program can" & Chr(145) & "t") > -1 Or Form.Text.Trim.IndexOf("This program can" & Chr(146) & "t") > -1 Or Form.Text.Trim.IndexOf("This program can&rsquo;t") > -1 Or Form.Text.Trim.IndexOf("This Page cannot") > -1 Or Form.Text.Trim.IndexOf("This Page can't") > -1 Or Form.Text.Trim.IndexOf("This Page can" & Chr(145) & "t") > -1 Or Form.Text.Trim.IndexOf("This Page can" & Chr(146) & "t") > -1 Or Form.Text.Trim.IndexOf("This Page can&rsquo;t") > -1 Or Form.Text.Trim.IndexOf("This page cannot") > -1 Or Form.Text.Trim.IndexOf("This page can't") > -1 Or Form.Text.Trim.IndexOf("This page can" & Chr(145) & "t") > -1 Or Form.Text.Trim.IndexOf("This page can" & Chr(146) & "t") > -1 Or Form.Text.Trim.IndexOf("This page can&rsquo;t") > -1) Or _
        (Form.WebBrowser1.DocumentText.Trim.IndexOf("Internet Explorer cannot") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("Internet Explorer can't") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("Internet Explorer can" & Chr(145) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("Internet Explorer can" & Chr(146) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("Internet Explorer can&rsquo;t") > -1 Or _
        Form.WebBrowser1.DocumentText.Trim.IndexOf("This Program cannot") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Program can't") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Program can" & Chr(145) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Program can" & Chr(146) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Program can&rsquo;t") > -1 Or _
        Form.WebBrowser1.DocumentText.Trim.IndexOf("This Program cannot") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Program can't") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Program can" & Chr(145) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Program can" & Chr(146) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Program can&rsquo;t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This program cannot") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This program can't") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This program can" & Chr(145) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This program can" & Chr(146) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This program can&rsquo;t") > -1 Or _
        Form.WebBrowser1.DocumentText.Trim.IndexOf("This Page cannot") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Page can't") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Page can" & Chr(145) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Page can" & Chr(146) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This Page can&rsquo;t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This page cannot") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This page can't") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This page can" & Chr(145) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This page can" & Chr(146) & "t") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("This page can&rsquo;t") > -1) Then
            If bGoogleSearch = False And Not ComboBoxAddress.Text.IndexOf("file:///") = 0 Then
                bGoogleSearch = True
                ' The caption and the page body are overwritten with a plain explanation while the
                ' choice dialog is open.
                Form.Text = "Would You Like To Google It ? - The Web page You requested is unavailable."
                WebBrowser1.Document.Title = Form.Text.Trim
                WebBrowser1.Document.Body.InnerText = "Your web page cannot be displayed." & vbCrLf & vbCrLf & "You may desire to confirm that you have entered a working URL address" & vbCrLf & "and that you have an internet connection."
                ' ShowDialog blocks until Form2 closes, and only then is the choice file examined.
                frmSearchChoice.ShowDialog()
                frmSearchChoice.Dispose()

                ' If there is no choice file, the address box is left unchanged, and the Navigate
                ' call below reloads that same address.
                If FileIO.FileSystem.FileExists(strChoiceFile) Then
                    Dim strLastContent As String = "Search Text"
                    ' A failed delete or copy falls through to the read. If the read also fails,
                    ' strLastContent keeps "Search Text", which contains "Text" and so leads to a
                    ' plain web search.
                    On Error GoTo A0
                    If FileIO.FileSystem.FileExists(strChoiceFileCopy) Then
                        FileIO.FileSystem.DeleteFile(strChoiceFileCopy)
                    End If
                    FileIO.FileSystem.CopyFile(strChoiceFile, strChoiceFileCopy)
A0:
                    On Error GoTo A1
                    strLastContent = FileIO.FileSystem.ReadAllText(strChoiceFileCopy)
A1:
                    ' The checks run in order, Images before Videos before Text, so file content
                    ' naming more than one picks the first match. strGoogleSearchValue is appended
                    ' as the query.
                    If strLastContent.Contains("Images") Then
                        Form.ComboBoxAddress.Text = "http://www.google.com/imghp?hl=en&site=imghp&tbm=isch&source=hp&biw=1600&bih=966&q=" & strGoogleSearchValue
                    Else
                        If strLastContent.Contains("Videos") Then
                            Form.ComboBoxAddress.Text = "http://www.google.com/search?tbm=vid&hl=en&source=hp&biw=&bih=&q=" & strGoogleSearchValue
                        Else
                            If strLastContent.Contains("Text") Then
                                Form.ComboBoxAddress.Text = "http://www.google.com?q=" & strGoogleSearchValue
                            Else
                                Form.ComboBoxAddress.Text = "http://www.google.com?q=" & strGoogleSearchValue
                            End If

                        End If
                    End If
                    ' Errors while deleting the copy are ignored, and the method carries on to
                    ' navigation.
                    On Error GoTo A2
                    If FileIO.FileSystem.FileExists(strChoiceFileCopy) Then
                        FileIO.FileSystem.DeleteFile(strChoiceFileCopy)
                    End If
A2:
                End If
                ' Navigation is re-allowed before navigating to whatever address box value was
                ' chosen above.
                Form.WebBrowser1.AllowNavigation = True
                Form.WebBrowser1.Navigate(Form.ComboBoxAddress.Text)
            End If
        ElseIf Form.Text.Trim.IndexOf("Certificate Error: Navigation Blocked") > -1 Or Form.Text.Trim.IndexOf("Certificate Error") > -1 Or Form.Text.Trim.IndexOf("Navigation Blocked") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("There is a problem with this website's security certificate.") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("There is a problem with this website's security certificate") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("We recommend that you close this webpage.") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("We recommend that you close this webpage") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("Click here to close this webpage.") > -1 Or Form.WebBrowser1.DocumentText.Trim.IndexOf("Click here to close this webpage") > -1 Then
            ' This runs only while show-errors is unchecked, and it checks that box itself, so the
            ' message appears once until the box is unchecked again. isCheckedShowErrors is
            ' updated with it so SwitchSourceButton sees the same state.
            If Form.CheckBoxShowErrors.Checked = False Then
                Form.CheckBoxShowErrors.Checked = True
                Form.isCheckedShowErrors = True
                MessageBox.Show("Due to a Security related message," & vbLf & vbCr & "Scripting has been automatically Turned On" & vbLf & vbCr & "in order to display any associated Pop-Up Windows.")
                Form.WebBrowser1.AllowNavigation = True
                Go_Proc(Form, 1)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Overload that always passes True to the two-argument ClearProc.
    ''' </summary>
    Public Sub ClearProc(ByRef Form As Form1)
        ClearProc(Form, True)
    End Sub


End Class
