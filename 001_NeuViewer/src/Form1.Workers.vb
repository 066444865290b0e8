' Runs browser and navigation work behind integer busy flags: each worker sub returns at once if
' its flag is 1, otherwise sets it, makes one call on this form, then clears it. worker_GoProc1
' and worker_GoProc3 share completed_GoProc, so while either runs neither can start. When a page
' finishes loading, the DocumentCompleted handler fills the load progress, pushes the page and
' writes the trimmed address to the status.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public WithEvents ButtonBack As System.Windows.Forms.Button
    Public WithEvents ButtonForward As System.Windows.Forms.Button
    Public WithEvents ButtonGo As System.Windows.Forms.Button
    Public WithEvents ButtonRefresh As System.Windows.Forms.Button
    Public WithEvents ButtonImport As System.Windows.Forms.Button
    Public WithEvents TextBoxZoomHorizontal As System.Windows.Forms.TextBox
    Public WithEvents CheckBoxSync As System.Windows.Forms.CheckBox
    Public WithEvents TextBoxZoomVertical As System.Windows.Forms.TextBox
    Public WithEvents ComboBoxStatus As System.Windows.Forms.ComboBox
    Public WithEvents ComboBoxAddress As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Declared WithEvents so the Handles clause on WebBrowser1_DocumentCompleted can attach to its
    ''' DocumentCompleted event.
    ''' </summary>
    Public WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Public WithEvents TrackBarZoomVertical As System.Windows.Forms.TrackBar
    Public WithEvents TrackBarZoomHorizontal As System.Windows.Forms.TrackBar
    Public WithEvents ButtonBackMini As System.Windows.Forms.Button
    Public WithEvents TrackBarZoomVerticalMini As System.Windows.Forms.TrackBar
    Public WithEvents TextBoxOffsetHorizontal As System.Windows.Forms.TextBox
    Public WithEvents TextBoxOffsetVertical As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Any error jumps to L0, which clears the busy flag and leaves the sub without running the
    ''' other lines after the failing call.
    ''' </summary>
    Public Sub worker_Navigate()
        On Error GoTo L0
        ' A second call while a navigation is in progress returns here without navigating again.
        If Me.completed_Navigate = 1 Then Exit Sub
        Me.completed_Navigate = 1
        Me.WebBrowser1.Navigate(Me.URL_Navigate)
        Me.WebBrowser1.Refresh()
L0:
        Me.completed_Navigate = 0
    End Sub

    Public Sub worker_NewWindow()
        If Me.completed_NewWindow = 1 Then Exit Sub
        Me.completed_NewWindow = 1
        Me.StartNewWindow(Me)
        Me.completed_NewWindow = 0
    End Sub

    Public Sub worker_GoProc1()
        If Me.completed_GoProc = 1 Then Exit Sub
        Me.completed_GoProc = 1
        ' Go_Proc receives 1 here and 3 in worker_GoProc3, and the shared flag keeps the two from
        ' overlapping.
        Me.Go_Proc(Me, 1)
        Me.completed_GoProc = 0
    End Sub

    Public Sub worker_GoProc3()
        If Me.completed_GoProc = 1 Then Exit Sub
        Me.completed_GoProc = 1
        Me.Go_Proc(Me, 3)
        Me.completed_GoProc = 0
    End Sub

    Public Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' Both values are pinned to ProgressBarPageLoad.Maximum, whatever progress was shown
        ' before.
        Me.ProgressBarPageLoad.Value = Me.ProgressBarPageLoad.Maximum
        Me.ButtonHide.Value = Me.ProgressBarPageLoad.Maximum
        Me.isFirstNavigate = True
        Me.UpdateTextStatus(Me, 12)
        Me.PagePush(Me, True, 12)
        Me.WriteStatus(Me, Me.ComboBoxAddress.Text.Trim, 12, True, False)
        ' The status is updated twice: with 12 before the page push and status write, then with 1
        ' after them.
        Me.UpdateTextStatus(Me, 1)
    End Sub

End Class
