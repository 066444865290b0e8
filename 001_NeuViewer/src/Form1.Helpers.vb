' Helper routines for the main browser form that start outside tools and background work based on
' the current address or on user choices. Several routines cut the address box text down to a bare
' host by removing the scheme prefixes and everything from the first slash or question mark. That
' host is then passed to a command script or used to name a notes file. File import collects a log
' path, a filter and a search depth through dialogs, stores them in shared worker_ fields, and
' starts worker_ImportFile on its own thread. Page-load progress from the web browser drives two
' indicators on a 0 to 1000 scale, which drop back to zero when loading completes.
Option Explicit On
Imports System
Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports System.Security
Imports System.Security.Authentication
Imports System.Security.Permissions
Imports System.Text.RegularExpressions
Imports System.Security.Policy
Imports System.Diagnostics.PerformanceData
Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub ImportURLAddrProc(ByRef Form As Form1, strArrayAddr As ArrayList)
        bKillSearch = False
        ' Yes means a shallow search. It stays Yes when the filter is blank, because the depth
        ' question is only asked for a non-empty filter.
        Dim drShallowSearch As Object = DialogResult.Yes
        Dim ofd As New OpenFileDialog
        Dim dr As DialogResult
        Dim strImportFile As String = strApplicationDataFolder & "\neuviewer_log.txt"
        Dim strImportFilter As String = String.Empty
        ' Nothing happens unless ButtonImport reads "Wait". The file dialog opens in the
        ' application data folder with neuviewer_log.txt preselected.
        If ButtonImport.Text.Trim = "Wait" Then
            Try
                worker_strTitleHold = Form.Text.Trim
            Finally
            End Try
            Try
                Form.Text = "Importing URL Addresses... Initializing - Select the Log File to Import then Toggle Alt-Esc to find Filter Pop Up"
            Finally
            End Try
            ofd.InitialDirectory = strApplicationDataFolder
            ofd.FileName = strImportFile
            dr = ofd.ShowDialog
            strImportFile = ofd.FileName
            ' InputBox returns an empty string on Cancel, so cancelling here means no filtering.
            ' The filter and depth prompts run even after the file dialog is cancelled, but their
            ' answers are used only after OK.
            strImportFilter = InputBox("Enter Import Filter - Leave Blank For No Filtering", "Import Filter")
            If strImportFilter.Length > 0 Then
                drShallowSearch = MessageBox.Show("Is a Shallow Search Good Enough ?  Otherwise, Click No for Deep Search", "Search Depth", MessageBoxButtons.YesNo)
            End If
            ' The import runs when the dialog was closed with Open on a file that exists.
            If dr = DialogResult.OK AndAlso FileIO.FileSystem.FileExists(strImportFile) Then
                ' The choices are stored in the shared worker_ fields, where the thread method
                ' worker_ImportFile can read them.
                worker_strImportFile = strImportFile
                worker_strImportFilter = strImportFilter
                worker_bSkip = drShallowSearch
                ' A new thread starts only when the previous import thread is no longer alive, and
                ' th_ImportFile must already hold a Thread object for IsAlive to be read. The
                ' thread uses the STA apartment that Windows Forms dialogs and COM components
                ' require.
                If th_ImportFile.IsAlive = False Then
                    th_ImportFile = New System.Threading.Thread(AddressOf worker_ImportFile)
                    th_ImportFile.SetApartmentState(Threading.ApartmentState.STA)
                    th_ImportFile.Start()
                End If
            End If
        End If
    End Sub
    Public Sub ConnLoveProc()
        ConvertAddress(Begin.Form)
        Dim strAddr As String = ComboBoxAddress.Text.Trim
        strAddr = strAddr.Replace("https://", "")
        strAddr = strAddr.Replace("http://", "")
        strAddr = strAddr.Replace("ftp://", "")
        ' The host ends at whichever delimiter comes first. For "example.com/a?b" the slash at 11
        ' comes before the mark at 13, giving "example.com". For "example.com?q=/x" the mark at 11
        ' wins. A delimiter at position 0 is ignored.
        Dim intSlash As Integer = strAddr.IndexOf("/")
        Dim intQuestionMark As Integer = strAddr.IndexOf("?")
        Dim useQuestionMark As Boolean = True
        If intSlash > 0 Then
            If intQuestionMark > 0 Then
                If intSlash > intQuestionMark Then
                    useQuestionMark = False
                End If
            End If
        Else
            useQuestionMark = False
        End If
        If intSlash > 0 Or intQuestionMark > 0 Then
            If useQuestionMark Then
                strAddr = strAddr.Substring(0, intSlash)
            Else
                strAddr = strAddr.Substring(0, intQuestionMark)
            End If
        End If
        ' The host is passed to ConnLove.cmd only if it contains a dot and consists solely of
        ' letters, digits, dots, colons, brackets and hyphens. Otherwise, including about:blank,
        ' the script runs with no argument.
        If strAddr.Length = 0 Or strAddr.ToLower = "about:blank" Or strAddr.Trim.IndexOf(".") < 0 Or Not Regex.IsMatch(strAddr, "^[A-Za-z0-9.:\[\]-]+$") Then
            Process.Start(Environment.GetEnvironmentVariable("ComSpec"), "/c """ & strApplicationFolder & "\ConnLove.cmd""")
        Else
            Process.Start(Environment.GetEnvironmentVariable("ComSpec"), "/c """ & strApplicationFolder & "\ConnLove.cmd"" " & strAddr)
        End If
    End Sub
    Public Sub NotesProc()
        Try
            ' This uses the same host extraction as ConnLoveProc but without the character check,
            ' and the host becomes the prefix of the notes file name.
            Dim strAddr As String = ComboBoxAddress.Text.Trim
            strAddr = strAddr.Replace("https://", "")
            strAddr = strAddr.Replace("http://", "")
            strAddr = strAddr.Replace("ftp://", "")
            Dim intSlash As Integer = strAddr.IndexOf("/")
            Dim intQuestionMark As Integer = strAddr.IndexOf("?")
            Dim useQuestionMark As Boolean = True
            If intSlash > 0 Then
                If intQuestionMark > 0 Then
                    If intSlash > intQuestionMark Then
                        useQuestionMark = False
                    End If
                End If
            Else
                useQuestionMark = False
            End If
            If intSlash > 0 Or intQuestionMark > 0 Then
                If useQuestionMark Then
                    strAddr = strAddr.Substring(0, intSlash)
                Else
                    strAddr = strAddr.Substring(0, intQuestionMark)
                End If
            End If
            Dim strFileName As String
            ' An empty address or about:blank uses the shared file "_Notes.txt", while
            ' "example.com/page" maps to "example.com_Notes.txt" in the notes folder.
            If strAddr.Length = 0 Or strAddr.ToLower = "about:blank" Then
                strFileName = "_Notes.txt"
            Else
                strFileName = strAddr & "_Notes.txt"
            End If
            Dim strFullyQualifiedFileName As String = strApplicationDataNotesFolder & "\" & strFileName
            ' Any quotes are removed before the whole path is wrapped in quotes, so notepad
            ' receives it as a single argument even when it contains spaces.
            Dim strTest As String = """" & strFullyQualifiedFileName.Replace("""", "") & """"
            Process.Start("notepad.exe", strTest)
        Catch ex As Exception
            MessageBox.Show("Unable to Spawn Notes.")
        End Try
    End Sub
    Public Sub SourceToEditorProc()
        Dim strFullyQualifiedFileName As String = strApplicationDataFolder & "\" & "neuviewer_webpage_source.txt"
        ' Any failure from Process.Start jumps to EH and shows a message. The editor is started
        ' through the command interpreter, so it has to be found on its search path.
        On Error GoTo EH
        Dim strTest As String = "/c notepad++.exe """ & strFullyQualifiedFileName & """"
        Process.Start(Environment.GetEnvironmentVariable("ComSpec"), strTest)
        Exit Sub
EH:
        MessageBox.Show("Unable to Spawn Notes.")
    End Sub
    Sub ControlPanelProc(strControlPanelName As String)
        Dim strSysFolder As String = Environment.GetEnvironmentVariable("windir")
        ' Runs the named file from the System32 folder through the command interpreter, quoted
        ' together with its path so that spaces survive.
        Dim strTest As String = "/c """ & strSysFolder & "\System32\" & strControlPanelName & """"
        Process.Start(Environment.GetEnvironmentVariable("ComSpec"), strTest)
    End Sub
    Public Sub ButtonClear_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClear.Click
        ' Both indicators are reset to 0 before ClearProc runs.
        ProgressBarPageLoad.Value = 0
        ButtonHide.Value = 0
        ClearProc(Me)
    End Sub
    Public Sub WebBrowser1_ProgressChanged(sender As Object, e As WebBrowserProgressChangedEventArgs) Handles WebBrowser1.ProgressChanged
        Dim fTotal As Double
        ' A MaximumProgress of zero or less gives 0 instead of a division.
        If e.MaximumProgress > 0 Then
            fTotal = (e.CurrentProgress / e.MaximumProgress)
        Else
            fTotal = 0
        End If
        Dim dTotal As Double = fTotal * 1000
        ' The ratio is scaled to 0..1000 and rounded by Convert.ToInt16, so 512 of 1024 gives 500.
        Dim nTotal As Integer = Convert.ToInt16(dTotal)
        If (ProgressBarPageLoad.Value <> nTotal) Then
            If (nTotal > 1000) Then
                nTotal = 1000
            End If
        End If
        ProgressBarPageLoad.Value = nTotal
        ButtonHide.Value = nTotal
        ' A completed load first sets 1000 and then drops both indicators back to 0, so they sit
        ' empty until the next load. UpdateTextStatus then runs on every progress event.
        If (nTotal = 1000) Then
            nTotal = 0
        End If
        ProgressBarPageLoad.Value = nTotal
        ButtonHide.Value = nTotal
        UpdateTextStatus(Me)
    End Sub
    Public Sub WebBrowser1_NewWindow(sender As System.Windows.Forms.WebBrowser, e As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
        ' A popup opens a new window through StartNewWindow unless isLock is set. In either case
        ' the taskkill.exe in the application folder force-ends every iexplore.exe process and its
        ' child processes.
        If isLock = False Then
            StartNewWindow(Begin.Form, 0, False, True)
        End If
        Process.Start(strApplicationFolder & "\" & "taskkill.exe", "/f /im iexplore.exe /t")
    End Sub
    Public Sub CheckBoxAccess_Click(sender As System.Object, e As System.EventArgs) Handles CheckBoxAccess.Click
        ConvertAddress(Me)
    End Sub
    Public Sub ConvertAddress(ByRef Form As Form1)
        ' This overload forwards to the two-argument ConvertAddress with 0 as the second argument.
        ConvertAddress(Form, 0)
    End Sub
End Class
