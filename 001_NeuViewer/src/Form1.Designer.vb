Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.ButtonBack = New System.Windows.Forms.Button()
        Me.ButtonForward = New System.Windows.Forms.Button()
        Me.ButtonGo = New System.Windows.Forms.Button()
        Me.ButtonRefresh = New System.Windows.Forms.Button()
        Me.ButtonSource = New System.Windows.Forms.Button()
        Me.RichTextBoxSource = New System.Windows.Forms.RichTextBox()
        Me.ButtonConnLove = New System.Windows.Forms.Button()
        Me.CheckBoxShowErrors = New System.Windows.Forms.CheckBox()
        Me.ButtonOptions = New System.Windows.Forms.Button()
        Me.ButtonNetwork = New System.Windows.Forms.Button()
        Me.ButtonFirewall = New System.Windows.Forms.Button()
        Me.ButtonNotes = New System.Windows.Forms.Button()
        Me.ButtonImport = New System.Windows.Forms.Button()
        Me.TextBoxUser = New System.Windows.Forms.TextBox()
        Me.TextBoxPass = New System.Windows.Forms.TextBox()
        Me.LabelPass = New System.Windows.Forms.Label()
        Me.ButtonClear = New System.Windows.Forms.Button()
        Me.ProgressBarPageLoad = New System.Windows.Forms.ProgressBar()
        Me.CheckBoxAccess = New System.Windows.Forms.CheckBox()
        Me.LabelUser = New System.Windows.Forms.Label()
        Me.ButtonPrint = New System.Windows.Forms.Button()
        Me.ButtonBrowse = New System.Windows.Forms.Button()
        Me.TrackBarZoomVertical = New System.Windows.Forms.TrackBar()
        Me.TrackBarZoomHorizontal = New System.Windows.Forms.TrackBar()
        Me.TextBoxZoomHorizontal = New System.Windows.Forms.TextBox()
        Me.CheckBoxSync = New System.Windows.Forms.CheckBox()
        Me.TextBoxZoomVertical = New System.Windows.Forms.TextBox()
        Me.ComboBoxAddress = New System.Windows.Forms.ComboBox()
        Me.ComboBoxStatus = New System.Windows.Forms.ComboBox()
        Me.ButtonDiminish = New System.Windows.Forms.Button()
        Me.ButtonAugment = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonBackMini = New System.Windows.Forms.Button()
        Me.ButtonForwardMini = New System.Windows.Forms.Button()
        Me.ButtonRefreshMini = New System.Windows.Forms.Button()
        Me.ButtonHide = New System.Windows.Forms.ProgressBar()
        Me.TrackBarZoomVerticalMini = New System.Windows.Forms.TrackBar()
        Me.TextBoxOffsetHorizontal = New System.Windows.Forms.TextBox()
        Me.TextBoxOffsetVertical = New System.Windows.Forms.TextBox()
        Me.ButtonStop = New System.Windows.Forms.Button()
        Me.ButtonFirewallIndicator = New System.Windows.Forms.Button()
        CType(Me.TrackBarZoomVertical, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarZoomHorizontal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarZoomVerticalMini, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MaximumSize = New System.Drawing.Size(100000, 100000)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(781, 539)
        Me.WebBrowser1.TabIndex = 0
        Me.WebBrowser1.Url = New System.Uri("about:blank", System.UriKind.Absolute)
        '
        'ButtonBack
        '
        Me.ButtonBack.BackColor = System.Drawing.Color.Red
        Me.ButtonBack.ForeColor = System.Drawing.Color.White
        Me.ButtonBack.Location = New System.Drawing.Point(40, 12)
        Me.ButtonBack.Name = "ButtonBack"
        Me.ButtonBack.Size = New System.Drawing.Size(50, 23)
        Me.ButtonBack.TabIndex = 2
        Me.ButtonBack.Text = "&Back"
        Me.ButtonBack.UseVisualStyleBackColor = False
        '
        'ButtonForward
        '
        Me.ButtonForward.BackColor = System.Drawing.Color.Fuchsia
        Me.ButtonForward.ForeColor = System.Drawing.Color.Black
        Me.ButtonForward.Location = New System.Drawing.Point(96, 12)
        Me.ButtonForward.Name = "ButtonForward"
        Me.ButtonForward.Size = New System.Drawing.Size(53, 23)
        Me.ButtonForward.TabIndex = 3
        Me.ButtonForward.Text = "&Forward"
        Me.ButtonForward.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.ButtonForward.UseVisualStyleBackColor = False
        '
        'ButtonGo
        '
        Me.ButtonGo.BackColor = System.Drawing.Color.Lime
        Me.ButtonGo.ForeColor = System.Drawing.Color.Black
        Me.ButtonGo.Location = New System.Drawing.Point(510, 11)
        Me.ButtonGo.Name = "ButtonGo"
        Me.ButtonGo.Size = New System.Drawing.Size(59, 23)
        Me.ButtonGo.TabIndex = 5
        Me.ButtonGo.Text = "&Go"
        Me.ButtonGo.UseVisualStyleBackColor = False
        '
        'ButtonRefresh
        '
        Me.ButtonRefresh.BackColor = System.Drawing.Color.Aqua
        Me.ButtonRefresh.ForeColor = System.Drawing.Color.Black
        Me.ButtonRefresh.Location = New System.Drawing.Point(645, 11)
        Me.ButtonRefresh.Name = "ButtonRefresh"
        Me.ButtonRefresh.Size = New System.Drawing.Size(22, 23)
        Me.ButtonRefresh.TabIndex = 6
        Me.ButtonRefresh.Text = "&r"
        Me.ButtonRefresh.UseVisualStyleBackColor = False
        '
        'ButtonSource
        '
        Me.ButtonSource.BackColor = System.Drawing.Color.Silver
        Me.ButtonSource.ForeColor = System.Drawing.Color.Black
        Me.ButtonSource.Location = New System.Drawing.Point(645, 66)
        Me.ButtonSource.Name = "ButtonSource"
        Me.ButtonSource.Size = New System.Drawing.Size(63, 23)
        Me.ButtonSource.TabIndex = 7
        Me.ButtonSource.Text = "+ &Source"
        Me.ButtonSource.UseVisualStyleBackColor = False
        '
        'RichTextBoxSource
        '
        Me.RichTextBoxSource.AcceptsTab = True
        Me.RichTextBoxSource.AutoWordSelection = True
        Me.RichTextBoxSource.EnableAutoDragDrop = True
        Me.RichTextBoxSource.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.RichTextBoxSource.Location = New System.Drawing.Point(101, 163)
        Me.RichTextBoxSource.MaxLength = 10000000
        Me.RichTextBoxSource.Name = "RichTextBoxSource"
        Me.RichTextBoxSource.Size = New System.Drawing.Size(680, 351)
        Me.RichTextBoxSource.TabIndex = 8
        Me.RichTextBoxSource.Text = ""
        Me.RichTextBoxSource.WordWrap = False
        '
        'ButtonConnLove
        '
        Me.ButtonConnLove.BackColor = System.Drawing.Color.Silver
        Me.ButtonConnLove.ForeColor = System.Drawing.Color.Black
        Me.ButtonConnLove.Location = New System.Drawing.Point(714, 39)
        Me.ButtonConnLove.Name = "ButtonConnLove"
        Me.ButtonConnLove.Size = New System.Drawing.Size(67, 23)
        Me.ButtonConnLove.TabIndex = 8
        Me.ButtonConnLove.Text = "Connec&t"
        Me.ButtonConnLove.UseVisualStyleBackColor = False
        '
        'CheckBoxShowErrors
        '
        Me.CheckBoxShowErrors.AutoSize = True
        Me.CheckBoxShowErrors.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.CheckBoxShowErrors.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxShowErrors.Location = New System.Drawing.Point(714, 70)
        Me.CheckBoxShowErrors.Name = "CheckBoxShowErrors"
        Me.CheckBoxShowErrors.Size = New System.Drawing.Size(67, 17)
        Me.CheckBoxShowErrors.TabIndex = 14
        Me.CheckBoxShowErrors.Text = "Scripting"
        Me.CheckBoxShowErrors.UseMnemonic = False
        Me.CheckBoxShowErrors.UseVisualStyleBackColor = False
        '
        'ButtonOptions
        '
        Me.ButtonOptions.BackColor = System.Drawing.Color.Silver
        Me.ButtonOptions.ForeColor = System.Drawing.Color.Black
        Me.ButtonOptions.Location = New System.Drawing.Point(510, 40)
        Me.ButtonOptions.Name = "ButtonOptions"
        Me.ButtonOptions.Size = New System.Drawing.Size(59, 23)
        Me.ButtonOptions.TabIndex = 11
        Me.ButtonOptions.Text = "&Options"
        Me.ButtonOptions.UseVisualStyleBackColor = False
        '
        'ButtonNetwork
        '
        Me.ButtonNetwork.BackColor = System.Drawing.Color.Silver
        Me.ButtonNetwork.ForeColor = System.Drawing.Color.Black
        Me.ButtonNetwork.Location = New System.Drawing.Point(575, 40)
        Me.ButtonNetwork.Name = "ButtonNetwork"
        Me.ButtonNetwork.Size = New System.Drawing.Size(64, 23)
        Me.ButtonNetwork.TabIndex = 12
        Me.ButtonNetwork.Text = "Networ&k"
        Me.ButtonNetwork.UseVisualStyleBackColor = False
        '
        'ButtonFirewall
        '
        Me.ButtonFirewall.BackColor = System.Drawing.Color.Silver
        Me.ButtonFirewall.ForeColor = System.Drawing.Color.Black
        Me.ButtonFirewall.Location = New System.Drawing.Point(645, 40)
        Me.ButtonFirewall.Name = "ButtonFirewall"
        Me.ButtonFirewall.Size = New System.Drawing.Size(63, 23)
        Me.ButtonFirewall.TabIndex = 13
        Me.ButtonFirewall.Text = "Fire&wall"
        Me.ButtonFirewall.UseVisualStyleBackColor = False
        '
        'ButtonNotes
        '
        Me.ButtonNotes.BackColor = System.Drawing.Color.Gold
        Me.ButtonNotes.ForeColor = System.Drawing.Color.Black
        Me.ButtonNotes.Location = New System.Drawing.Point(40, 41)
        Me.ButtonNotes.Name = "ButtonNotes"
        Me.ButtonNotes.Size = New System.Drawing.Size(50, 23)
        Me.ButtonNotes.TabIndex = 9
        Me.ButtonNotes.Text = "&Notes"
        Me.ButtonNotes.UseVisualStyleBackColor = False
        '
        'ButtonImport
        '
        Me.ButtonImport.BackColor = System.Drawing.Color.Silver
        Me.ButtonImport.ForeColor = System.Drawing.Color.Black
        Me.ButtonImport.Location = New System.Drawing.Point(96, 41)
        Me.ButtonImport.Name = "ButtonImport"
        Me.ButtonImport.Size = New System.Drawing.Size(53, 23)
        Me.ButtonImport.TabIndex = 10
        Me.ButtonImport.Text = "&Import"
        Me.ButtonImport.UseVisualStyleBackColor = False
        '
        'TextBoxUser
        '
        Me.TextBoxUser.Location = New System.Drawing.Point(155, 69)
        Me.TextBoxUser.Name = "TextBoxUser"
        Me.TextBoxUser.Size = New System.Drawing.Size(138, 20)
        Me.TextBoxUser.TabIndex = 21
        '
        'TextBoxPass
        '
        Me.TextBoxPass.Location = New System.Drawing.Point(361, 68)
        Me.TextBoxPass.Name = "TextBoxPass"
        Me.TextBoxPass.Size = New System.Drawing.Size(144, 20)
        Me.TextBoxPass.TabIndex = 24
        Me.TextBoxPass.UseSystemPasswordChar = True
        '
        'LabelPass
        '
        Me.LabelPass.AutoSize = True
        Me.LabelPass.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelPass.ForeColor = System.Drawing.Color.Black
        Me.LabelPass.Location = New System.Drawing.Point(299, 72)
        Me.LabelPass.Name = "LabelPass"
        Me.LabelPass.Size = New System.Drawing.Size(56, 13)
        Me.LabelPass.TabIndex = 26
        Me.LabelPass.Text = "Password:"
        '
        'ButtonClear
        '
        Me.ButtonClear.BackColor = System.Drawing.Color.Silver
        Me.ButtonClear.ForeColor = System.Drawing.Color.Black
        Me.ButtonClear.Location = New System.Drawing.Point(510, 66)
        Me.ButtonClear.Name = "ButtonClear"
        Me.ButtonClear.Size = New System.Drawing.Size(59, 23)
        Me.ButtonClear.TabIndex = 27
        Me.ButtonClear.Text = "&Clear"
        Me.ButtonClear.UseVisualStyleBackColor = False
        '
        'ProgressBarPageLoad
        '
        Me.ProgressBarPageLoad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ProgressBarPageLoad.Location = New System.Drawing.Point(40, 95)
        Me.ProgressBarPageLoad.Maximum = 1000
        Me.ProgressBarPageLoad.Name = "ProgressBarPageLoad"
        Me.ProgressBarPageLoad.Size = New System.Drawing.Size(741, 13)
        Me.ProgressBarPageLoad.Step = 1000
        Me.ProgressBarPageLoad.TabIndex = 28
        '
        'CheckBoxAccess
        '
        Me.CheckBoxAccess.AutoSize = True
        Me.CheckBoxAccess.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CheckBoxAccess.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxAccess.Location = New System.Drawing.Point(40, 71)
        Me.CheckBoxAccess.Name = "CheckBoxAccess"
        Me.CheckBoxAccess.Size = New System.Drawing.Size(61, 17)
        Me.CheckBoxAccess.TabIndex = 29
        Me.CheckBoxAccess.Text = "&Access"
        Me.CheckBoxAccess.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxAccess.UseVisualStyleBackColor = False
        '
        'LabelUser
        '
        Me.LabelUser.AutoSize = True
        Me.LabelUser.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelUser.ForeColor = System.Drawing.Color.Black
        Me.LabelUser.Location = New System.Drawing.Point(117, 72)
        Me.LabelUser.Name = "LabelUser"
        Me.LabelUser.Size = New System.Drawing.Size(32, 13)
        Me.LabelUser.TabIndex = 30
        Me.LabelUser.Text = "User:"
        '
        'ButtonPrint
        '
        Me.ButtonPrint.BackColor = System.Drawing.Color.ForestGreen
        Me.ButtonPrint.ForeColor = System.Drawing.Color.Black
        Me.ButtonPrint.Location = New System.Drawing.Point(575, 66)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(64, 23)
        Me.ButtonPrint.TabIndex = 32
        Me.ButtonPrint.Text = "Save / &Prn"
        Me.ButtonPrint.UseVisualStyleBackColor = False
        '
        'ButtonBrowse
        '
        Me.ButtonBrowse.BackColor = System.Drawing.Color.Blue
        Me.ButtonBrowse.ForeColor = System.Drawing.Color.White
        Me.ButtonBrowse.Location = New System.Drawing.Point(714, 10)
        Me.ButtonBrowse.Name = "ButtonBrowse"
        Me.ButtonBrowse.Size = New System.Drawing.Size(67, 23)
        Me.ButtonBrowse.TabIndex = 35
        Me.ButtonBrowse.Text = "&Browse"
        Me.ButtonBrowse.UseVisualStyleBackColor = False
        '
        'TrackBarZoomVertical
        '
        Me.TrackBarZoomVertical.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TrackBarZoomVertical.Location = New System.Drawing.Point(45, 192)
        Me.TrackBarZoomVertical.Maximum = 100
        Me.TrackBarZoomVertical.Name = "TrackBarZoomVertical"
        Me.TrackBarZoomVertical.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBarZoomVertical.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TrackBarZoomVertical.Size = New System.Drawing.Size(45, 322)
        Me.TrackBarZoomVertical.TabIndex = 37
        Me.TrackBarZoomVertical.Tag = "Zoom"
        Me.TrackBarZoomVertical.Value = 50
        '
        'TrackBarZoomHorizontal
        '
        Me.TrackBarZoomHorizontal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TrackBarZoomHorizontal.Location = New System.Drawing.Point(101, 114)
        Me.TrackBarZoomHorizontal.Maximum = 100
        Me.TrackBarZoomHorizontal.Name = "TrackBarZoomHorizontal"
        Me.TrackBarZoomHorizontal.Size = New System.Drawing.Size(607, 45)
        Me.TrackBarZoomHorizontal.TabIndex = 39
        Me.TrackBarZoomHorizontal.Tag = "Horizontal Zoom"
        Me.TrackBarZoomHorizontal.Value = 50
        '
        'TextBoxZoomHorizontal
        '
        Me.TextBoxZoomHorizontal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxZoomHorizontal.CausesValidation = False
        Me.TextBoxZoomHorizontal.ForeColor = System.Drawing.Color.Black
        Me.TextBoxZoomHorizontal.Location = New System.Drawing.Point(40, 114)
        Me.TextBoxZoomHorizontal.MaxLength = 10000000
        Me.TextBoxZoomHorizontal.Name = "TextBoxZoomHorizontal"
        Me.TextBoxZoomHorizontal.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxZoomHorizontal.TabIndex = 40
        Me.TextBoxZoomHorizontal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CheckBoxSync
        '
        Me.CheckBoxSync.AutoSize = True
        Me.CheckBoxSync.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CheckBoxSync.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxSync.Location = New System.Drawing.Point(40, 140)
        Me.CheckBoxSync.Name = "CheckBoxSync"
        Me.CheckBoxSync.Size = New System.Drawing.Size(50, 17)
        Me.CheckBoxSync.TabIndex = 42
        Me.CheckBoxSync.Text = "Sync"
        Me.CheckBoxSync.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxSync.UseVisualStyleBackColor = False
        '
        'TextBoxZoomVertical
        '
        Me.TextBoxZoomVertical.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxZoomVertical.ForeColor = System.Drawing.Color.Black
        Me.TextBoxZoomVertical.Location = New System.Drawing.Point(40, 163)
        Me.TextBoxZoomVertical.MaxLength = 10000000
        Me.TextBoxZoomVertical.Name = "TextBoxZoomVertical"
        Me.TextBoxZoomVertical.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxZoomVertical.TabIndex = 43
        Me.TextBoxZoomVertical.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ComboBoxAddress
        '
        Me.ComboBoxAddress.AllowDrop = True
        Me.ComboBoxAddress.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboBoxAddress.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBoxAddress.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboBoxAddress.FormattingEnabled = True
        Me.ComboBoxAddress.Location = New System.Drawing.Point(155, 12)
        Me.ComboBoxAddress.Name = "ComboBoxAddress"
        Me.ComboBoxAddress.Size = New System.Drawing.Size(350, 21)
        Me.ComboBoxAddress.Sorted = True
        Me.ComboBoxAddress.TabIndex = 4
        '
        'ComboBoxStatus
        '
        Me.ComboBoxStatus.AllowDrop = True
        Me.ComboBoxStatus.FormattingEnabled = True
        Me.ComboBoxStatus.Location = New System.Drawing.Point(155, 42)
        Me.ComboBoxStatus.Name = "ComboBoxStatus"
        Me.ComboBoxStatus.Size = New System.Drawing.Size(350, 21)
        Me.ComboBoxStatus.TabIndex = 11
        Me.ComboBoxStatus.Text = "Status"
        '
        'ButtonDiminish
        '
        Me.ButtonDiminish.BackColor = System.Drawing.Color.Lime
        Me.ButtonDiminish.ForeColor = System.Drawing.Color.Black
        Me.ButtonDiminish.Location = New System.Drawing.Point(575, 11)
        Me.ButtonDiminish.Name = "ButtonDiminish"
        Me.ButtonDiminish.Size = New System.Drawing.Size(36, 23)
        Me.ButtonDiminish.TabIndex = 44
        Me.ButtonDiminish.Text = "&<"
        Me.ButtonDiminish.UseVisualStyleBackColor = False
        '
        'ButtonAugment
        '
        Me.ButtonAugment.BackColor = System.Drawing.Color.Aqua
        Me.ButtonAugment.ForeColor = System.Drawing.Color.Black
        Me.ButtonAugment.Location = New System.Drawing.Point(617, 11)
        Me.ButtonAugment.Name = "ButtonAugment"
        Me.ButtonAugment.Size = New System.Drawing.Size(22, 23)
        Me.ButtonAugment.TabIndex = 45
        Me.ButtonAugment.Text = "&>"
        Me.ButtonAugment.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ButtonBackMini
        '
        Me.ButtonBackMini.BackColor = System.Drawing.Color.Red
        Me.ButtonBackMini.Enabled = False
        Me.ButtonBackMini.Location = New System.Drawing.Point(0, 16)
        Me.ButtonBackMini.Name = "ButtonBackMini"
        Me.ButtonBackMini.Size = New System.Drawing.Size(29, 23)
        Me.ButtonBackMini.TabIndex = 46
        Me.ButtonBackMini.Text = "&B"
        Me.ButtonBackMini.UseVisualStyleBackColor = False
        Me.ButtonBackMini.Visible = False
        '
        'ButtonForwardMini
        '
        Me.ButtonForwardMini.BackColor = System.Drawing.Color.Magenta
        Me.ButtonForwardMini.Enabled = False
        Me.ButtonForwardMini.ForeColor = System.Drawing.Color.Black
        Me.ButtonForwardMini.Location = New System.Drawing.Point(0, 45)
        Me.ButtonForwardMini.Name = "ButtonForwardMini"
        Me.ButtonForwardMini.Size = New System.Drawing.Size(29, 23)
        Me.ButtonForwardMini.TabIndex = 47
        Me.ButtonForwardMini.Text = "&F"
        Me.ButtonForwardMini.UseVisualStyleBackColor = False
        Me.ButtonForwardMini.Visible = False
        '
        'ButtonRefreshMini
        '
        Me.ButtonRefreshMini.BackColor = System.Drawing.Color.Aqua
        Me.ButtonRefreshMini.Enabled = False
        Me.ButtonRefreshMini.ForeColor = System.Drawing.Color.Black
        Me.ButtonRefreshMini.Location = New System.Drawing.Point(0, 74)
        Me.ButtonRefreshMini.Name = "ButtonRefreshMini"
        Me.ButtonRefreshMini.Size = New System.Drawing.Size(29, 23)
        Me.ButtonRefreshMini.TabIndex = 48
        Me.ButtonRefreshMini.Text = "&r"
        Me.ButtonRefreshMini.UseVisualStyleBackColor = False
        Me.ButtonRefreshMini.Visible = False
        '
        'ButtonHide
        '
        Me.ButtonHide.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButtonHide.Location = New System.Drawing.Point(10, 0)
        Me.ButtonHide.Maximum = 1000
        Me.ButtonHide.Name = "ButtonHide"
        Me.ButtonHide.Size = New System.Drawing.Size(30, 10)
        Me.ButtonHide.Step = 1000
        Me.ButtonHide.TabIndex = 49
        Me.ButtonHide.Tag = "&H"
        '
        'TrackBarZoomVerticalMini
        '
        Me.TrackBarZoomVerticalMini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TrackBarZoomVerticalMini.Location = New System.Drawing.Point(0, 103)
        Me.TrackBarZoomVerticalMini.Maximum = 100
        Me.TrackBarZoomVerticalMini.Name = "TrackBarZoomVerticalMini"
        Me.TrackBarZoomVerticalMini.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBarZoomVerticalMini.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TrackBarZoomVerticalMini.Size = New System.Drawing.Size(45, 52)
        Me.TrackBarZoomVerticalMini.TabIndex = 50
        Me.TrackBarZoomVerticalMini.Tag = "Zoom"
        Me.TrackBarZoomVerticalMini.Value = 50
        '
        'TextBoxOffsetHorizontal
        '
        Me.TextBoxOffsetHorizontal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxOffsetHorizontal.CausesValidation = False
        Me.TextBoxOffsetHorizontal.Location = New System.Drawing.Point(714, 114)
        Me.TextBoxOffsetHorizontal.MaxLength = 400000000
        Me.TextBoxOffsetHorizontal.Name = "TextBoxOffsetHorizontal"
        Me.TextBoxOffsetHorizontal.Size = New System.Drawing.Size(67, 20)
        Me.TextBoxOffsetHorizontal.TabIndex = 51
        Me.TextBoxOffsetHorizontal.Visible = False
        '
        'TextBoxOffsetVertical
        '
        Me.TextBoxOffsetVertical.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxOffsetVertical.Location = New System.Drawing.Point(714, 137)
        Me.TextBoxOffsetVertical.Name = "TextBoxOffsetVertical"
        Me.TextBoxOffsetVertical.Size = New System.Drawing.Size(67, 20)
        Me.TextBoxOffsetVertical.TabIndex = 52
        Me.TextBoxOffsetVertical.Visible = False
        '
        'ButtonStop
        '
        Me.ButtonStop.BackColor = System.Drawing.Color.MidnightBlue
        Me.ButtonStop.ForeColor = System.Drawing.Color.White
        Me.ButtonStop.Location = New System.Drawing.Point(673, 10)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(35, 23)
        Me.ButtonStop.TabIndex = 53
        Me.ButtonStop.Text = "&Stop"
        Me.ButtonStop.UseVisualStyleBackColor = False
        '
        'ButtonFirewallIndicator
        '
        Me.ButtonFirewallIndicator.Location = New System.Drawing.Point(0, 0)
        Me.ButtonFirewallIndicator.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ButtonFirewallIndicator.Name = "ButtonFirewallIndicator"
        Me.ButtonFirewallIndicator.Size = New System.Drawing.Size(9, 10)
        Me.ButtonFirewallIndicator.TabIndex = 54
        Me.ButtonFirewallIndicator.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackgroundImage = My.Resources.Resources.neuviewer104
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(672, 556)
        Me.Controls.Add(Me.ButtonFirewallIndicator)
        Me.Controls.Add(Me.ButtonStop)
        Me.Controls.Add(Me.TextBoxOffsetVertical)
        Me.Controls.Add(Me.TextBoxOffsetHorizontal)
        Me.Controls.Add(Me.TrackBarZoomVerticalMini)
        Me.Controls.Add(Me.ButtonHide)
        Me.Controls.Add(Me.ButtonRefreshMini)
        Me.Controls.Add(Me.ButtonForwardMini)
        Me.Controls.Add(Me.ButtonBackMini)
        Me.Controls.Add(Me.ButtonAugment)
        Me.Controls.Add(Me.ButtonDiminish)
        Me.Controls.Add(Me.ComboBoxStatus)
        Me.Controls.Add(Me.ComboBoxAddress)
        Me.Controls.Add(Me.TextBoxZoomVertical)
        Me.Controls.Add(Me.CheckBoxSync)
        Me.Controls.Add(Me.TextBoxZoomHorizontal)
        Me.Controls.Add(Me.TrackBarZoomHorizontal)
        Me.Controls.Add(Me.TrackBarZoomVertical)
        Me.Controls.Add(Me.ButtonBrowse)
        Me.Controls.Add(Me.ButtonPrint)
        Me.Controls.Add(Me.LabelUser)
        Me.Controls.Add(Me.CheckBoxAccess)
        Me.Controls.Add(Me.ProgressBarPageLoad)
        Me.Controls.Add(Me.ButtonClear)
        Me.Controls.Add(Me.LabelPass)
        Me.Controls.Add(Me.TextBoxPass)
        Me.Controls.Add(Me.TextBoxUser)
        Me.Controls.Add(Me.ButtonImport)
        Me.Controls.Add(Me.ButtonNotes)
        Me.Controls.Add(Me.ButtonFirewall)
        Me.Controls.Add(Me.ButtonNetwork)
        Me.Controls.Add(Me.ButtonOptions)
        Me.Controls.Add(Me.CheckBoxShowErrors)
        Me.Controls.Add(Me.ButtonConnLove)
        Me.Controls.Add(Me.RichTextBoxSource)
        Me.Controls.Add(Me.ButtonSource)
        Me.Controls.Add(Me.ButtonRefresh)
        Me.Controls.Add(Me.ButtonGo)
        Me.Controls.Add(Me.ButtonForward)
        Me.Controls.Add(Me.ButtonBack)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(99998, 99995)
        Me.MinimumSize = New System.Drawing.Size(18, 44)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "NeuViewer"
        CType(Me.TrackBarZoomVertical, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarZoomHorizontal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarZoomVerticalMini, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
