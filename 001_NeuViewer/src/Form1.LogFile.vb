' Writes timestamped lines to log files in the application data folder and holds several event
' handlers of the main form. WriteString, WriteStringToLogFile and WriteSourceToTempFile each
' build a file path and pass the text to WriteStringToFile. WriteStringToFile opens the file,
' writes one line and closes it again, so no stream stays open between calls. The shared field
' strLogHold holds the last message across all three target files and is used to skip repeated
' status lines. The remaining handlers shorten the address text, step back and forward in history,
' pass vertical zoom changes to Zoom_Proc, toggle the import button label and stop navigation.
Imports System.Xml.Serialization
Imports Microsoft.Win32

Imports System.IO
Imports System.Windows.Forms.WebBrowser

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub WriteStringToFile(ByRef strLog As String, strFile As String)
        If strLog.Length = 0 Then
            Return
        End If

        Dim bytesHold As Byte()

        Dim now = DateAndTime.Now

        Dim strPre As String
        ' "#00" pads each part to two digits, so month 3 and hour 9 become "03" and "09". The year
        ' is not padded, and a tab separates the stamp from the message.
        strPre = now.Month.ToString("#00") + "/" + now.Day.ToString("#00") + "/" + now.Year.ToString() + " " + now.Hour.ToString("#00") + ":" + now.Minute.ToString("#00") + ":" + now.Second.ToString("#00") + vbTab

        ' A message is skipped only when it contains "Location: Status" and equals the previous
        ' message. Any other message replaces strLogHold, so the same status line is written again
        ' after a different line comes in between.
        If strLogHold <> Nothing And strLog.Contains("Location: Status") = True Then
            If strLog = strLogHold Then
                Return
            End If
        End If
        ' strLogHold is updated before the file is opened, so a message is remembered even when
        ' the write below fails.
        strLogHold = strLog

        Dim strHold As String = strPre + strLog + vbNewLine

        If IO.File.Exists(strFile) = True Then
            Dim f As System.IO.FileStream
            Try
                ' ReadWrite sharing lets other readers and writers keep the log open while this
                ' line is appended. The buffer size is 1000 bytes.
                f = New FileStream(strFile, FileMode.Append, FileAccess.Write, FileShare.ReadWrite, 1000)
            Catch ex As Exception
                Try
                    ' If appending fails, FileMode.Create truncates the existing file and starts
                    ' it again. If that also fails, the line is silently dropped.
                    f = New FileStream(strFile, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite, 1000)
                Catch exx As Exception
                    Return
                End Try
            End Try

            ' The line is written as UTF-8, the encoding the import reads the log in.
            bytesHold = System.Text.Encoding.UTF8.GetBytes(strHold)
            f.Write(bytesHold, 0, bytesHold.Length)
            ' The stream is flushed and closed on every call, so each line is on disk before the
            ' method returns.
            f.Flush()
            f.Close()

        Else

            Dim f As System.IO.FileStream
            Try
                f = New FileStream(strFile, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite, 1000)
            Catch ex As Exception
                Return
            End Try


            bytesHold = System.Text.Encoding.UTF8.GetBytes(strHold)
            f.Write(bytesHold, 0, bytesHold.Length)
            f.Flush()
            f.Close()

        End If
    End Sub

    Public Sub WriteString(ByRef strLog As String)
        WriteStringToLogFile(strLog)
    End Sub

    Public Sub WriteStringToLogFile(ByRef strLog As String)
        ' Log lines and page source go to separate files, but both share the same strLogHold
        ' duplicate check.
        Dim strFile As String = strApplicationDataFolder + "\neuviewer_log.txt"
        WriteStringToFile(strLog, strFile)
    End Sub

    Public Sub WriteSourceToTempFile(ByRef strLog As String)
        Dim strFile As String = strApplicationDataFolder + "\neuviewer_webpage_source.txt"
        WriteStringToFile(strLog, strFile)
    End Sub


    Public Sub ComboBoxAddress_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxAddress.SelectedIndexChanged
    End Sub

    Public Sub ComboBoxStatus_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxStatus.SelectedIndexChanged
    End Sub


    ''' <summary>
    ''' The loop reads elements with ids "0", "1", "2" and so on, stopping at the first id that is
    ''' missing. A gap in the numbering therefore ends the walk. A filter that trims to empty
    ''' matches every element, because IndexOf of an empty string returns 0.
    ''' </summary>
    Sub LoadFolderProc(ByRef Form As Form1)
        Dim i As Int32 = 0
        Dim elem As HtmlElement = WebBrowser1.Document.GetElementById(i.ToString)

        While elem IsNot Nothing
            Try
                If elem.ToString.Trim.IndexOf(Form.strDocScanIncludeFilter.Trim) > -1 Then
                    PagePush(Form, True, 20, elem.ToString.Trim)
                End If
                i = i + 1
                elem = WebBrowser1.Document.GetElementById(i.ToString)
            Finally

            End Try
        End While
    End Sub


    Public Sub RichTextBoxSource_TextChanged(sender As System.Object, e As System.EventArgs) Handles RichTextBoxSource.TextChanged
        bSourceCodeChanged = True
    End Sub

    Public Sub LabelPass_Click(sender As System.Object, e As System.EventArgs) Handles LabelPass.Click

    End Sub

    Private Sub LabelUser_Click(sender As System.Object, e As System.EventArgs) Handles LabelUser.Click

    End Sub

    Private Sub TextBoxPass_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxPass.TextChanged

    End Sub


    Private Sub CheckBoxShowErrors_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxShowErrors.CheckedChanged

    End Sub

    Public Sub ButtonDiminish_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDiminish.Click
        Dim strAddress As String = ComboBoxAddress.Text.Trim()

        Dim iLast As Int32 = strAddress.LastIndexOf("/")
        Dim strHold As String
        If iLast > -1 Then
            strHold = strAddress.Substring(0, iLast)
        Else
            iLast = strAddress.LastIndexOf("\"c)
            If iLast > -1 Then
                strHold = strAddress.Substring(0, iLast)
            Else
                strHold = strAddress
            End If
        End If
        ComboBoxAddress.Text = strHold.Trim()
    End Sub


    Public Sub ButtonAugment_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAugment.Click
        'toggles back and forward page
        Dim strAddress As String = ComboBoxAddress.Text.Trim()

        ' After going back, ButtonForward_Click runs only if the address text no longer contains
        ' the earlier address. The toggle depends on the combo box text after ButtonBack_Click.
        ButtonBack_Click(sender, e)
        Dim strHold As String = ComboBoxAddress.Text.Trim()
        If strHold.Contains(strAddress) = False Then
            ButtonForward_Click(sender, e)
        End If
    End Sub


    Public Sub TrackBarZoomVerticalMini_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBarZoomVerticalMini.Scroll
        ' bZoomChange blocks this handler while a zoom change is already in progress.
        ' bZoomChangeVertical is set only for the duration of the Zoom_Proc call.
        If bZoomChange = False Then
            bZoomChangeVertical = True
            Zoom_Proc(Me, False, False, bZoomCoarse, bZoomWindowAdjust)
            bZoomChangeVertical = False
        End If
    End Sub

    Private Sub ButtonImport_MouseLeave(sender As Object, e As System.EventArgs) Handles ButtonImport.MouseLeave
        bStatusLeave = True
    End Sub

    Private Sub ButtonImport_MouseHover(sender As Object, e As System.EventArgs) Handles ButtonImport.MouseHover
        ' The label toggles at most once per hover, because bStatusLeave must be set again by
        ' MouseLeave before the next toggle.
        If bStatusLeave Then
            If ButtonSource.Text = "- &Source" And CheckBoxShowErrors.Checked Then
                If ButtonImport.Text = "&Center" Then
                    ButtonImport.Text = "Abs" 'toggle to absolute import operation
                Else
                    ButtonImport.Text = "&Center"
                End If

            End If
            bStatusLeave = False
        End If
    End Sub

    Private Sub TextBoxOffsetHorizontal_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxOffsetHorizontal.TextChanged
        Dim iValue As Int32
        ' iHold is copied before any parse, so it is always 0. Text that does not parse is
        ' therefore replaced with "0", which parses cleanly when TextChanged fires again.
        Dim iHold As Int32 = iValue
        Try
            iValue = Convert.ToInt32(TextBoxOffsetHorizontal.Text)
        Catch ex As Exception
            TextBoxOffsetHorizontal.Text = iHold.ToString
        End Try

    End Sub

    Public Sub ButtonStop_Click(sender As System.Object, e As System.EventArgs) Handles ButtonStop.Click
        Me.WebBrowser1.AllowNavigation = False
        Me.WebBrowser1.AllowNavigation = True
        Me.WebBrowser1.Stop()
        Me.WebBrowser1.AllowNavigation = False
        Me.WebBrowser1.AllowNavigation = True
    End Sub

    Public Sub ButtonFirewallIndicator_Click(sender As System.Object, e As System.EventArgs) Handles ButtonFirewallIndicator.Click
        ' The firewall indicator simply runs the hide button's handler.
        ButtonHide_Click(sender, e)
    End Sub

End Class
