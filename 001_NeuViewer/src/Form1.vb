' Declares the window's controls and the public state that all of its code shares: navigation
' flags and URLs, a page list with a current index, zoom sizes, folder paths and credentials.
' Every field is public, so any code holding the form can read or change it without locking,
' including code running on the worker threads. Those threads are built once per form instance as
' its fields initialize, before the constructor runs InitializeComponent, but none is started
' here. Dispose releases the component container before handing off to the base form.
Imports System.Net.NetworkInformation
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Diagnostics
Imports System.DateTime
Imports System.Drawing.Drawing2D
Imports System.Security.AccessControl
Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits Form

	''' <summary>
	''' Controls are declared WithEvents so that handlers using Handles clauses attach automatically
	''' whenever InitializeComponent assigns each field.
	''' </summary>
	Friend WithEvents ButtonSource As System.Windows.Forms.Button
	Friend WithEvents RichTextBoxSource As System.Windows.Forms.RichTextBox
	Friend WithEvents ButtonConnLove As System.Windows.Forms.Button
	Friend WithEvents CheckBoxShowErrors As System.Windows.Forms.CheckBox
	Friend WithEvents ButtonOptions As System.Windows.Forms.Button
	Friend WithEvents ButtonNetwork As System.Windows.Forms.Button
	Friend WithEvents ButtonFirewall As System.Windows.Forms.Button
	Friend WithEvents ButtonNotes As System.Windows.Forms.Button
	Friend WithEvents TextBoxUser As System.Windows.Forms.TextBox
	Friend WithEvents TextBoxPass As System.Windows.Forms.TextBox
	Friend WithEvents LabelPass As System.Windows.Forms.Label
	Friend WithEvents ButtonClear As System.Windows.Forms.Button
	Friend WithEvents ProgressBarPageLoad As System.Windows.Forms.ProgressBar
	Friend WithEvents CheckBoxAccess As System.Windows.Forms.CheckBox
	Friend WithEvents LabelUser As System.Windows.Forms.Label
	Friend WithEvents ButtonPrint As System.Windows.Forms.Button
	Friend WithEvents ButtonBrowse As System.Windows.Forms.Button

	Friend WithEvents ButtonDiminish As System.Windows.Forms.Button
	Friend WithEvents ButtonAugment As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As ImageList
    ''' <summary>
    ''' Container for non-control components such as ImageList1; Dispose releases everything it
    ''' holds.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
	Friend WithEvents ButtonForwardMini As System.Windows.Forms.Button
	Friend WithEvents ButtonRefreshMini As System.Windows.Forms.Button
	Friend WithEvents ButtonHide As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
	Friend WithEvents ButtonFirewallIndicator As System.Windows.Forms.Button

	''' <summary>
	''' Declarations Thread form1
	''' </summary>
	''' <remarks></remarks>
    Public Shared _timer As Threading.Timer
    Public strProgramFilesFolder, strApplicationFolder, strApplicationDataFolder, strApplicationDataNotesFolder As String
    Public isDisable As Boolean
    Public isHide As Boolean
    Public isMin As Boolean
    Public isMax As Boolean
    Public strURL As String
    Public strURLHold, strURLOld As String
    Public isLock As Boolean
    Public isSource As Boolean
    Public isConnLove As Boolean
    Public isNotes As Boolean
    Public isOptions As Boolean
    Public isNetwork As Boolean
    Public isFirewall As Boolean
    Public isCheckedShowErrors As Boolean
    Public isCheckedAccess As Boolean
    Public isAutoError As Boolean
    Public strUser, strPass As String
    Public isClear As Boolean
    Public isCacheClear As Boolean
    Public isPrint As Boolean
    Public isNotFirst As Boolean
    ''' <summary>
    ''' Holds another Form1 instance, letting one window keep a reference to a second window of the
    ''' same type.
    ''' </summary>
    Public FormNewObject As Form1
    Public isFirstNavigate As Boolean
    Public bView As Boolean
    ''' <summary>
    ''' Untyped ArrayList paired with nPageCurr as an index into it, so entries come back as Object
    ''' and need casting before use.
    ''' </summary>
    Public strPageArray As ArrayList
    Public nPageCurr As Integer
    Public bBackAllow, bForwardAllow As Boolean
    Public CmdLine As System.Array
    Public isFirstGo As Boolean
    Public nFallBack As Integer
    Public bHardDrive As Boolean
    Public nZoomHorizontal, nZoomVertical As Integer
    Public nZoomHorizontalHold, nZoomVerticalHold As Integer
    Public bZoomNoSync As Boolean
    Public nHeight, nHeightMax, nHeightMin As Double
    Public nWidth, nWidthMax, nWidthMin As Double
    Public bZoomChange As Boolean
    Public bZoomVerticalStyleIncrementUp As Boolean
    Public bZoomChangeHorizontal As Boolean
    Public bZoomChangeVertical As Boolean
    ''' <summary>
    ''' Declared As Object, so any members used on these are resolved late, at run time.
    ''' </summary>
    Public nZoomW, nZoomH, dZoomW, dZoomH As Object
    Public nZoomDecr As Integer
    Public dZoomDecr As Double
    Public ZoomOut, Res, WebObject As Object
    Public ExecLong, ExecOptLong As Long
    Public bZoomCoarse As Boolean
    Public bZoomWindowAdjust As Boolean
    Public nHeightNew, nWidthNew As Integer
    Public nHeightNewInit, nWidthNewInit As Integer
    Public isZoomHorizontal, isZoomVertical, isZoomFirst As Boolean
    Public isStatusFlag As Boolean
    Public strDocScanIncludeFilter As String
    Public ExistsFlaunt As Boolean
    Public nWidthHold, nHeightHold As Integer
    Public IsFirewallCheck As Boolean
    Public bFallBackLeave As Boolean
    Public nFallBackHold As Integer
    Public bStatusLeave As Boolean
    Public nProg As Integer
    Public strSourceCode As String
    Public bSourceCodeChanged As Boolean
    Public nImportAddrOffset As Integer
    Public bGoogleSearch As Boolean
    Public strGoogleSearchValue As String
    Public strOperaFolder As String
    Public strFireFoxFolder As String
    Public strGoogleChromeFolder As String
    Public strIEFolder As String
	Public bKillSearch As Boolean
    Public start_ImportURL As DateTime
    Public completed_ImportURL As Integer
    Public strArrayAddr As ArrayList
    ''' <summary>
    ''' Each Thread is created with its target delegate when the form is constructed. A .NET Thread
    ''' can be started only once, so running a worker a second time needs a fresh Thread object
    ''' assigned to the field.
    ''' </summary>
    Public th_GoProc1 As New Threading.Thread(AddressOf worker_GoProc1)
    Public th_GoProc3 As New Threading.Thread(AddressOf worker_GoProc3)
    Public th_Navigate As New Threading.Thread(AddressOf worker_Navigate)
    Public th_NewWindow As New Threading.Thread(AddressOf worker_NewWindow)
    ''' <summary>
    ''' Targets a member reached through Begin, not one of this form's own methods.
    ''' </summary>
    Public th_ShowDialog As New Threading.Thread(AddressOf Begin.worker_ShowDialog)
    Public th_ZoomActionProc As New Threading.Thread(AddressOf Zoom_Action_Proc)
    Public th_ImportFile As New Threading.Thread(AddressOf worker_ImportFile)

	Public start_GoProc As DateTime
	Public completed_GoProc, completed_Navigate, completed_ShowDialog, completed_NewWindow, completed_Zoom As Integer

	Public URL_Navigate, URL_NewWindow As String
	Public worker_ZoomIn, worker_ZoomOut, worker_MyWeb As Object

	Public worker_strImportFile, worker_strImportFilter As String
	Public worker_bSkip As DialogResult
	Public worker_strTitleHold As String
    Public strLogHold As String
	Public nButtonFallBackIEClicked As Integer
    Public drawRegion As Region
    Public strURLLock As String

    ''' <summary>
    ''' Field initializers, including the seven Thread objects, run before this body.
    ''' InitializeComponent then creates and lays out the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' Try/Finally makes MyBase.Dispose run even if disposing the components throws, so the
		' form's own resources are still released.
		Try
			' When disposing is False the call comes from finalization, where other managed
			' objects may already be finalized, so the container is left alone.
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
End Class
