Imports System.IO

''' <summary>
''' The program's start: builds the browser window from the command line, keeps it in Form for
''' the rest of the program, and shows it.
''' </summary>
Public Module Begin

    Public Form As Form1

    ''' <summary>
    ''' The OLE command and option that ExecWB takes for the optical zoom.
    ''' </summary>
    Public Enum Exec
        OLECMDID_OPTICAL_ZOOM = 63
    End Enum
    Public Enum ExecOpt
        OLECMDEXECOPT_DONTPROMPTUSER = 2
    End Enum

    ' Every spelling of a switch that StartNewWindow forwards to a new window.
    Const SWITCH_ACCESS As String = "/access /Access /ACCESS /acc /Acc /ACC /security /Security /SECURITY /secure /Secure /SECURE /sec /Sec /SEC"
    Const SWITCH_PASSWORD As String = "/password /Password /PASSWORD /PassWord /passWord /PASSWord /PASSword /PassWORD /pass /Pass /PASS /P /p"
    Const SWITCH_USER As String = "/username /Username /USERNAME /userid /Userid /USERID /UserId /UserID /userID /USERid /USERId /user /User /USER /id /Id /ID /I /i"
    Const SWITCH_ZOOM_COARSE As String = "/zoom_coarse /Zoom_Coarse /ZOOM_COARSE /zoom_crse /Zoom_Crse /ZOOM_CRSE /zoom_c /Zoom_C /ZOOM_C /zoomc /ZoomC /ZOOMC"
    Const SWITCH_FLAUNT As String = "/flaunt /Flaunt /FLAUNT /ft /Ft /FT /fl /Fl /FL"
    Const SWITCH_ZOOM_W As String = "/zoom_w /zoom_W /Zoom_W /Zoom_w /ZOOM_W /zoom_width /zoom_Width /Zoom_width /Zoom_Width /ZOOM_WIDTH /zoom_horizontal /Zoom_horizontal /Zoom_Horizontal /zoom_Horizontal /ZOOM_HORIZONTAL /zoom_horiz /Zoom_horiz /Zoom_Horiz /zoom_Horiz /ZOOM_HORIZ"
    Const SWITCH_DISABLE As String = "/disable /Disable /DISABLE /disables /Disables /DISABLES /D /d"

    ''' <summary>
    ''' Shows the form on this thread. Under Mono a control's messages go to the thread that made
    ''' its handle, and the WebBrowser makes its handle when it is created, so showing the form
    ''' through th_ShowDialog would leave its typing and its page loads waiting on this thread.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Application.Run(CreateForm(Environment.GetCommandLineArgs()))
    End Sub

    ''' <summary>
    ''' The target of Form1's th_ShowDialog: shows Begin.Form modally; a second run while the form
    ''' is showing is ignored.
    ''' </summary>
    Public Sub worker_ShowDialog()
        If Form.completed_ShowDialog = 1 Then Exit Sub
        Form.completed_ShowDialog = 1
        Form.ShowDialog()
        Form.completed_ShowDialog = 0
    End Sub

    ''' <summary>
    ''' Creates Begin.Form and sets what the form reads before it loads: the command line, the
    ''' folders, the first values and the switches. CmdLine(0) is the program itself.
    ''' </summary>
    Public Function CreateForm(ByVal CmdLine As String()) As Form1
        Form = New Form1()
        Form.CmdLine = CmdLine
        Form.strApplicationFolder = Application.StartupPath
        Form.strProgramFilesFolder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        Form.strApplicationDataFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "NeuViewer")
        Form.strApplicationDataNotesFolder = Path.Combine(Form.strApplicationDataFolder, "Notes")
        Directory.CreateDirectory(Form.strApplicationDataNotesFolder)

        Form.strURL = "about:blank"
        Form.strDocScanIncludeFilter = ""
        Form.nImportAddrOffset = 1
        Form.isAutoError = True
        Form.isFirstGo = True
        Form.isZoomFirst = True
        Form.nWidth = Form.Width
        Form.nHeight = Form.Height
        Form.dZoomDecr = 10
        Form.nZoomHorizontalHold = 100
        Form.nZoomVerticalHold = 100

        Dim i As Integer = 1
        Do While i < CmdLine.Length
            Dim strWord As String = CmdLine(i)
            If IsSwitch(strWord, SWITCH_PASSWORD) Or IsSwitch(strWord, SWITCH_USER) Or IsSwitch(strWord, SWITCH_ZOOM_W) Then
                i = i + 1
                If i < CmdLine.Length Then
                    If IsSwitch(strWord, SWITCH_PASSWORD) Then Form.TextBoxPass.Text = CmdLine(i)
                    If IsSwitch(strWord, SWITCH_USER) Then Form.TextBoxUser.Text = CmdLine(i)
                    If IsSwitch(strWord, SWITCH_ZOOM_W) Then Form.isZoomHorizontal = Integer.TryParse(CmdLine(i), Form.nWidthNewInit)
                End If
            ElseIf IsSwitch(strWord, SWITCH_ACCESS) Then
                Form.isCheckedAccess = True
            ElseIf IsSwitch(strWord, SWITCH_ZOOM_COARSE) Then
                Form.bZoomCoarse = True
            ElseIf IsSwitch(strWord, SWITCH_FLAUNT) Then
                Form.ExistsFlaunt = True
            ElseIf IsSwitch(strWord, SWITCH_DISABLE) Then
                Form.isDisable = True
            ElseIf Not strWord.StartsWith("/") Then
                Form.strURL = strWord
            Else
                Select Case strWord
                    Case "/t" : Form.isAutoError = False
                    Case "/hide" : Form.isHide = True
                    Case "/lock" : Form.isLock = True
                    Case "/connlove" : Form.isConnLove = True
                    Case "/notes" : Form.isNotes = True
                    Case "/options" : Form.isOptions = True
                    Case "/network" : Form.isNetwork = True
                    Case "/clear" : Form.isClear = True
                    Case "/cacheclear" : Form.isCacheClear = True
                    Case "/print" : Form.isPrint = True
                    Case "/source" : Form.isSource = True
                    Case "/showerrors" : Form.isCheckedShowErrors = True
                End Select
            End If
            i = i + 1
        Loop
        Form.ComboBoxAddress.Text = Form.strURL
        Return Form
    End Function

    Private Function IsSwitch(ByVal strWord As String, ByVal strSpellings As String) As Boolean
        Return Array.IndexOf(strSpellings.Split(" "c), strWord) > -1
    End Function

End Module
