<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents tabcon As System.Windows.Forms.TabControl
	Friend WithEvents tbpAbout As System.Windows.Forms.TabPage
	Friend WithEvents gbxAbout As System.Windows.Forms.GroupBox
	Friend WithEvents llbMail As System.Windows.Forms.LinkLabel
	Friend WithEvents llbVb As System.Windows.Forms.LinkLabel
	Friend WithEvents lblLic As System.Windows.Forms.Label
	Friend WithEvents lblFree As System.Windows.Forms.Label
	Friend WithEvents lblCop As System.Windows.Forms.Label
	Friend WithEvents lblApp As System.Windows.Forms.Label
	Friend WithEvents picLog As System.Windows.Forms.PictureBox
	Friend WithEvents chkStart As System.Windows.Forms.CheckBox
	Friend WithEvents cmdFolder As System.Windows.Forms.Button
	Friend WithEvents rbnThisFolder As System.Windows.Forms.RadioButton
	Friend WithEvents rbnLastFolder As System.Windows.Forms.RadioButton
	Friend WithEvents tbpStart As System.Windows.Forms.TabPage
	Friend WithEvents tbpFilter As System.Windows.Forms.TabPage
	Friend WithEvents gbxStart As System.Windows.Forms.GroupBox
	Friend WithEvents gbxFilter As System.Windows.Forms.GroupBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents tbpPlayer As System.Windows.Forms.TabPage
	Friend WithEvents gbxPlayer As System.Windows.Forms.GroupBox
	Friend WithEvents txtDiskFilters As System.Windows.Forms.TextBox
	Friend WithEvents txtMusicFilters As System.Windows.Forms.TextBox
	Friend WithEvents rbnWinamp As System.Windows.Forms.RadioButton
	Friend WithEvents rbnWMP As System.Windows.Forms.RadioButton
	Friend WithEvents rbnManually As System.Windows.Forms.RadioButton
	Friend WithEvents cmdSave As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
	Friend WithEvents txtPlayer As System.Windows.Forms.TextBox
	Friend WithEvents cmdPath As System.Windows.Forms.Button
	Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents tbpOffline As System.Windows.Forms.TabPage
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents txtFolder As System.Windows.Forms.TextBox
	Friend WithEvents gbxOffline As System.Windows.Forms.GroupBox
	Friend WithEvents lblRootfolder As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txtSize As System.Windows.Forms.TextBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtRoot As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer. 
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetting))
        Me.tabcon = New System.Windows.Forms.TabControl
        Me.tbpAbout = New System.Windows.Forms.TabPage
        Me.gbxAbout = New System.Windows.Forms.GroupBox
        Me.llbMail = New System.Windows.Forms.LinkLabel
        Me.llbVb = New System.Windows.Forms.LinkLabel
        Me.lblLic = New System.Windows.Forms.Label
        Me.lblFree = New System.Windows.Forms.Label
        Me.lblCop = New System.Windows.Forms.Label
        Me.lblApp = New System.Windows.Forms.Label
        Me.picLog = New System.Windows.Forms.PictureBox
        Me.tbpStart = New System.Windows.Forms.TabPage
        Me.gbxStart = New System.Windows.Forms.GroupBox
        Me.chkUpdate = New System.Windows.Forms.CheckBox
        Me.chkStart = New System.Windows.Forms.CheckBox
        Me.rbnLastFolder = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.rbnThisFolder = New System.Windows.Forms.RadioButton
        Me.cmdFolder = New System.Windows.Forms.Button
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.tbpOffline = New System.Windows.Forms.TabPage
        Me.gbxOffline = New System.Windows.Forms.GroupBox
        Me.btnSavePath = New System.Windows.Forms.Button
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.lblSavePath = New System.Windows.Forms.Label
        Me.lblSizeDisk = New System.Windows.Forms.Label
        Me.txtRoot = New System.Windows.Forms.TextBox
        Me.lblRootfolder = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSize = New System.Windows.Forms.TextBox
        Me.tbpFilter = New System.Windows.Forms.TabPage
        Me.gbxFilter = New System.Windows.Forms.GroupBox
        Me.txtDiskFilters = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMusicFilters = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbpPlayer = New System.Windows.Forms.TabPage
        Me.gbxPlayer = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmdPath = New System.Windows.Forms.Button
        Me.txtPlayer = New System.Windows.Forms.TextBox
        Me.rbnManually = New System.Windows.Forms.RadioButton
        Me.rbnWMP = New System.Windows.Forms.RadioButton
        Me.rbnWinamp = New System.Windows.Forms.RadioButton
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.tabcon.SuspendLayout()
        Me.tbpAbout.SuspendLayout()
        Me.gbxAbout.SuspendLayout()
        CType(Me.picLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpStart.SuspendLayout()
        Me.gbxStart.SuspendLayout()
        Me.tbpOffline.SuspendLayout()
        Me.gbxOffline.SuspendLayout()
        Me.tbpFilter.SuspendLayout()
        Me.gbxFilter.SuspendLayout()
        Me.tbpPlayer.SuspendLayout()
        Me.gbxPlayer.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabcon
        '
        Me.tabcon.Controls.Add(Me.tbpAbout)
        Me.tabcon.Controls.Add(Me.tbpStart)
        Me.tabcon.Controls.Add(Me.tbpOffline)
        Me.tabcon.Controls.Add(Me.tbpFilter)
        Me.tabcon.Controls.Add(Me.tbpPlayer)
        Me.tabcon.Location = New System.Drawing.Point(0, 0)
        Me.tabcon.Name = "tabcon"
        Me.tabcon.SelectedIndex = 0
        Me.tabcon.Size = New System.Drawing.Size(545, 222)
        Me.tabcon.TabIndex = 0
        '
        'tbpAbout
        '
        Me.tbpAbout.BackColor = System.Drawing.Color.GhostWhite
        Me.tbpAbout.Controls.Add(Me.gbxAbout)
        Me.tbpAbout.Location = New System.Drawing.Point(4, 25)
        Me.tbpAbout.Name = "tbpAbout"
        Me.tbpAbout.Size = New System.Drawing.Size(537, 193)
        Me.tbpAbout.TabIndex = 0
        Me.tbpAbout.Text = "      About       "
        '
        'gbxAbout
        '
        Me.gbxAbout.BackColor = System.Drawing.Color.GhostWhite
        Me.gbxAbout.Controls.Add(Me.llbMail)
        Me.gbxAbout.Controls.Add(Me.llbVb)
        Me.gbxAbout.Controls.Add(Me.lblLic)
        Me.gbxAbout.Controls.Add(Me.lblFree)
        Me.gbxAbout.Controls.Add(Me.lblCop)
        Me.gbxAbout.Controls.Add(Me.lblApp)
        Me.gbxAbout.Controls.Add(Me.picLog)
        Me.gbxAbout.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbxAbout.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.gbxAbout.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbxAbout.Location = New System.Drawing.Point(10, 10)
        Me.gbxAbout.Name = "gbxAbout"
        Me.gbxAbout.Size = New System.Drawing.Size(517, 167)
        Me.gbxAbout.TabIndex = 1
        Me.gbxAbout.TabStop = False
        Me.gbxAbout.Text = "About MP3 Loader"
        '
        'llbMail
        '
        Me.llbMail.ActiveLinkColor = System.Drawing.Color.MediumVioletRed
        Me.llbMail.AutoSize = True
        Me.llbMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.llbMail.LinkColor = System.Drawing.Color.MediumPurple
        Me.llbMail.Location = New System.Drawing.Point(125, 128)
        Me.llbMail.Name = "llbMail"
        Me.llbMail.Size = New System.Drawing.Size(171, 17)
        Me.llbMail.TabIndex = 8
        Me.llbMail.TabStop = True
        Me.llbMail.Text = "mailto:author@vendor.example"
        Me.llbMail.VisitedLinkColor = System.Drawing.Color.MediumSlateBlue
        '
        'llbVb
        '
        Me.llbVb.ActiveLinkColor = System.Drawing.Color.MediumVioletRed
        Me.llbVb.AutoSize = True
        Me.llbVb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.llbVb.LinkColor = System.Drawing.Color.MediumPurple
        Me.llbVb.Location = New System.Drawing.Point(331, 128)
        Me.llbVb.Name = "llbVb"
        Me.llbVb.Size = New System.Drawing.Size(125, 17)
        Me.llbVb.TabIndex = 7
        Me.llbVb.TabStop = True
        Me.llbVb.Text = "http://vb.vendor.example"
        Me.llbVb.VisitedLinkColor = System.Drawing.Color.MediumSlateBlue
        '
        'lblLic
        '
        Me.lblLic.AutoSize = True
        Me.lblLic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLic.ForeColor = System.Drawing.Color.MediumSlateBlue
        Me.lblLic.Location = New System.Drawing.Point(299, 89)
        Me.lblLic.Name = "lblLic"
        Me.lblLic.Size = New System.Drawing.Size(181, 17)
        Me.lblLic.TabIndex = 6
        Me.lblLic.Text = "read licence conditions."
        '
        'lblFree
        '
        Me.lblFree.AutoSize = True
        Me.lblFree.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblFree.ForeColor = System.Drawing.Color.MediumSlateBlue
        Me.lblFree.Location = New System.Drawing.Point(125, 89)
        Me.lblFree.Name = "lblFree"
        Me.lblFree.Size = New System.Drawing.Size(194, 17)
        Me.lblFree.TabIndex = 4
        Me.lblFree.Text = "This product is freeware, "
        '
        'lblCop
        '
        Me.lblCop.AutoSize = True
        Me.lblCop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCop.ForeColor = System.Drawing.Color.MediumSlateBlue
        Me.lblCop.Location = New System.Drawing.Point(125, 59)
        Me.lblCop.Name = "lblCop"
        Me.lblCop.Size = New System.Drawing.Size(320, 17)
        Me.lblCop.TabIndex = 2
        Me.lblCop.Text = "Copyright © 2003-2006 by Vendor Author. "
        '
        'lblApp
        '
        Me.lblApp.AutoSize = True
        Me.lblApp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblApp.ForeColor = System.Drawing.Color.MediumSlateBlue
        Me.lblApp.Location = New System.Drawing.Point(125, 39)
        Me.lblApp.Name = "lblApp"
        Me.lblApp.Size = New System.Drawing.Size(301, 17)
        Me.lblApp.TabIndex = 0
        Me.lblApp.Text = "Vendorsoft   MP3 Loader   Version 3.0.1"
        '
        'picLog
        '
        Me.picLog.Image = CType(resources.GetObject("picLog.Image"), System.Drawing.Image)
        Me.picLog.Location = New System.Drawing.Point(20, 45)
        Me.picLog.Name = "picLog"
        Me.picLog.Size = New System.Drawing.Size(100, 100)
        Me.picLog.TabIndex = 5
        Me.picLog.TabStop = False
        '
        'tbpStart
        '
        Me.tbpStart.BackColor = System.Drawing.Color.GhostWhite
        Me.tbpStart.Controls.Add(Me.gbxStart)
        Me.tbpStart.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tbpStart.Location = New System.Drawing.Point(4, 25)
        Me.tbpStart.Name = "tbpStart"
        Me.tbpStart.Size = New System.Drawing.Size(578, 193)
        Me.tbpStart.TabIndex = 1
        Me.tbpStart.Text = "      Startup       "
        '
        'gbxStart
        '
        Me.gbxStart.Controls.Add(Me.txtFolder)
        Me.gbxStart.Controls.Add(Me.chkUpdate)
        Me.gbxStart.Controls.Add(Me.chkStart)
        Me.gbxStart.Controls.Add(Me.rbnLastFolder)
        Me.gbxStart.Controls.Add(Me.Label6)
        Me.gbxStart.Controls.Add(Me.rbnThisFolder)
        Me.gbxStart.Controls.Add(Me.cmdFolder)
        Me.gbxStart.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbxStart.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.gbxStart.Location = New System.Drawing.Point(10, 10)
        Me.gbxStart.Name = "gbxStart"
        Me.gbxStart.Size = New System.Drawing.Size(517, 167)
        Me.gbxStart.TabIndex = 0
        Me.gbxStart.TabStop = False
        Me.gbxStart.Text = "StartUp"
        '
        'chkUpdate
        '
        Me.chkUpdate.AutoSize = True
        Me.chkUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUpdate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.chkUpdate.Location = New System.Drawing.Point(19, 52)
        Me.chkUpdate.Name = "chkUpdate"
        Me.chkUpdate.Size = New System.Drawing.Size(304, 21)
        Me.chkUpdate.TabIndex = 6
        Me.chkUpdate.Text = "Aktualizovat program automaticky při startu"
        '
        'chkStart
        '
        Me.chkStart.AutoSize = True
        Me.chkStart.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkStart.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.chkStart.Location = New System.Drawing.Point(19, 26)
        Me.chkStart.Name = "chkStart"
        Me.chkStart.Size = New System.Drawing.Size(345, 21)
        Me.chkStart.TabIndex = 2
        Me.chkStart.Text = "Start MP3 Loader to systray when I start Windows"
        '
        'rbnLastFolder
        '
        Me.rbnLastFolder.AutoSize = True
        Me.rbnLastFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbnLastFolder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbnLastFolder.Location = New System.Drawing.Point(187, 89)
        Me.rbnLastFolder.Name = "rbnLastFolder"
        Me.rbnLastFolder.Size = New System.Drawing.Size(185, 21)
        Me.rbnLastFolder.TabIndex = 4
        Me.rbnLastFolder.Text = "set last used local folder"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label6.Location = New System.Drawing.Point(16, 89)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(165, 16)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "When MP3 Loader starts"
        '
        'rbnThisFolder
        '
        Me.rbnThisFolder.AutoSize = True
        Me.rbnThisFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbnThisFolder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbnThisFolder.Location = New System.Drawing.Point(187, 108)
        Me.rbnThisFolder.Name = "rbnThisFolder"
        Me.rbnThisFolder.Size = New System.Drawing.Size(167, 21)
        Me.rbnThisFolder.TabIndex = 3
        Me.rbnThisFolder.Text = "set always this folder:"
        '
        'cmdFolder
        '
        Me.cmdFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdFolder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmdFolder.Location = New System.Drawing.Point(463, 127)
        Me.cmdFolder.Name = "cmdFolder"
        Me.cmdFolder.Size = New System.Drawing.Size(39, 25)
        Me.cmdFolder.TabIndex = 1
        Me.cmdFolder.Text = ">>"
        '
        'txtFolder
        '
        Me.txtFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtFolder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtFolder.Location = New System.Drawing.Point(16, 128)
        Me.txtFolder.MaxLength = 255
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(448, 23)
        Me.txtFolder.TabIndex = 0
        '
        'tbpOffline
        '
        Me.tbpOffline.BackColor = System.Drawing.Color.GhostWhite
        Me.tbpOffline.Controls.Add(Me.gbxOffline)
        Me.tbpOffline.Location = New System.Drawing.Point(4, 25)
        Me.tbpOffline.Name = "tbpOffline"
        Me.tbpOffline.Size = New System.Drawing.Size(578, 193)
        Me.tbpOffline.TabIndex = 4
        Me.tbpOffline.Text = "      Offline       "
        '
        'gbxOffline
        '
        Me.gbxOffline.Controls.Add(Me.btnSavePath)
        Me.gbxOffline.Controls.Add(Me.txtPath)
        Me.gbxOffline.Controls.Add(Me.lblSavePath)
        Me.gbxOffline.Controls.Add(Me.lblSizeDisk)
        Me.gbxOffline.Controls.Add(Me.txtRoot)
        Me.gbxOffline.Controls.Add(Me.lblRootfolder)
        Me.gbxOffline.Controls.Add(Me.Label1)
        Me.gbxOffline.Controls.Add(Me.txtSize)
        Me.gbxOffline.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbxOffline.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.gbxOffline.Location = New System.Drawing.Point(10, 10)
        Me.gbxOffline.Name = "gbxOffline"
        Me.gbxOffline.Size = New System.Drawing.Size(517, 167)
        Me.gbxOffline.TabIndex = 16
        Me.gbxOffline.TabStop = False
        Me.gbxOffline.Text = "OffLine disk"
        '
        'btnSavePath
        '
        Me.btnSavePath.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSavePath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnSavePath.Location = New System.Drawing.Point(461, 54)
        Me.btnSavePath.Name = "btnSavePath"
        Me.btnSavePath.Size = New System.Drawing.Size(38, 25)
        Me.btnSavePath.TabIndex = 25
        Me.btnSavePath.Text = ">>"
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtPath.Location = New System.Drawing.Point(11, 55)
        Me.txtPath.MaxLength = 255
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(450, 23)
        Me.txtPath.TabIndex = 24
        '
        'lblSavePath
        '
        Me.lblSavePath.AutoSize = True
        Me.lblSavePath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSavePath.Location = New System.Drawing.Point(7, 33)
        Me.lblSavePath.Name = "lblSavePath"
        Me.lblSavePath.Size = New System.Drawing.Size(492, 16)
        Me.lblSavePath.TabIndex = 23
        Me.lblSavePath.Text = "Výchozí složka k ukládání připravených offline disků (hudby pro přehrávače):"
        '
        'lblSizeDisk
        '
        Me.lblSizeDisk.AutoSize = True
        Me.lblSizeDisk.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSizeDisk.Location = New System.Drawing.Point(7, 98)
        Me.lblSizeDisk.Name = "lblSizeDisk"
        Me.lblSizeDisk.Size = New System.Drawing.Size(191, 16)
        Me.lblSizeDisk.TabIndex = 22
        Me.lblSizeDisk.Text = "Výchozí velikost offline disku:"
        '
        'txtRoot
        '
        Me.txtRoot.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtRoot.Location = New System.Drawing.Point(384, 119)
        Me.txtRoot.MaxLength = 255
        Me.txtRoot.Name = "txtRoot"
        Me.txtRoot.Size = New System.Drawing.Size(115, 23)
        Me.txtRoot.TabIndex = 20
        '
        'lblRootfolder
        '
        Me.lblRootfolder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblRootfolder.Location = New System.Drawing.Point(209, 98)
        Me.lblRootfolder.Name = "lblRootfolder"
        Me.lblRootfolder.Size = New System.Drawing.Size(271, 43)
        Me.lblRootfolder.TabIndex = 21
        Me.lblRootfolder.Text = "Enter name of music root folder in offline disk or leave it empty:"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(85, 119)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 20)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "MB"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSize
        '
        Me.txtSize.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSize.Location = New System.Drawing.Point(11, 118)
        Me.txtSize.MaxLength = 6
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(67, 23)
        Me.txtSize.TabIndex = 18
        Me.txtSize.Text = "500000"
        Me.txtSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbpFilter
        '
        Me.tbpFilter.BackColor = System.Drawing.Color.GhostWhite
        Me.tbpFilter.Controls.Add(Me.gbxFilter)
        Me.tbpFilter.Location = New System.Drawing.Point(4, 25)
        Me.tbpFilter.Name = "tbpFilter"
        Me.tbpFilter.Size = New System.Drawing.Size(578, 193)
        Me.tbpFilter.TabIndex = 2
        Me.tbpFilter.Text = "      Filters       "
        '
        'gbxFilter
        '
        Me.gbxFilter.Controls.Add(Me.txtDiskFilters)
        Me.gbxFilter.Controls.Add(Me.Label5)
        Me.gbxFilter.Controls.Add(Me.txtMusicFilters)
        Me.gbxFilter.Controls.Add(Me.Label4)
        Me.gbxFilter.Controls.Add(Me.Label2)
        Me.gbxFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbxFilter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.gbxFilter.Location = New System.Drawing.Point(10, 10)
        Me.gbxFilter.Name = "gbxFilter"
        Me.gbxFilter.Size = New System.Drawing.Size(517, 167)
        Me.gbxFilter.TabIndex = 0
        Me.gbxFilter.TabStop = False
        Me.gbxFilter.Text = "File Filters"
        '
        'txtDiskFilters
        '
        Me.txtDiskFilters.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtDiskFilters.Location = New System.Drawing.Point(20, 50)
        Me.txtDiskFilters.Name = "txtDiskFilters"
        Me.txtDiskFilters.Size = New System.Drawing.Size(477, 23)
        Me.txtDiskFilters.TabIndex = 0
        Me.txtDiskFilters.Text = "*.*"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.Location = New System.Drawing.Point(20, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(301, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "These filters filtrate (music) files on local disks:"
        '
        'txtMusicFilters
        '
        Me.txtMusicFilters.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMusicFilters.Location = New System.Drawing.Point(20, 100)
        Me.txtMusicFilters.Name = "txtMusicFilters"
        Me.txtMusicFilters.Size = New System.Drawing.Size(477, 23)
        Me.txtMusicFilters.TabIndex = 3
        Me.txtMusicFilters.Text = "*.mp3;*.wma;*.ogg"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(20, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(450, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Filters mark folders with music icon on both local and removable disks:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(20, 129)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(379, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "For example=   *.mp3;*.ogg   =filters separate by semicolon"
        '
        'tbpPlayer
        '
        Me.tbpPlayer.BackColor = System.Drawing.Color.GhostWhite
        Me.tbpPlayer.Controls.Add(Me.gbxPlayer)
        Me.tbpPlayer.Location = New System.Drawing.Point(4, 25)
        Me.tbpPlayer.Name = "tbpPlayer"
        Me.tbpPlayer.Size = New System.Drawing.Size(578, 193)
        Me.tbpPlayer.TabIndex = 3
        Me.tbpPlayer.Text = "      Player       "
        '
        'gbxPlayer
        '
        Me.gbxPlayer.BackColor = System.Drawing.Color.GhostWhite
        Me.gbxPlayer.Controls.Add(Me.Label9)
        Me.gbxPlayer.Controls.Add(Me.cmdPath)
        Me.gbxPlayer.Controls.Add(Me.txtPlayer)
        Me.gbxPlayer.Controls.Add(Me.rbnManually)
        Me.gbxPlayer.Controls.Add(Me.rbnWMP)
        Me.gbxPlayer.Controls.Add(Me.rbnWinamp)
        Me.gbxPlayer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbxPlayer.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.gbxPlayer.Location = New System.Drawing.Point(10, 10)
        Me.gbxPlayer.Name = "gbxPlayer"
        Me.gbxPlayer.Size = New System.Drawing.Size(517, 167)
        Me.gbxPlayer.TabIndex = 0
        Me.gbxPlayer.TabStop = False
        Me.gbxPlayer.Text = "External Player"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label9.Location = New System.Drawing.Point(19, 39)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(198, 16)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Choose external music player:"
        '
        'cmdPath
        '
        Me.cmdPath.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmdPath.Location = New System.Drawing.Point(461, 117)
        Me.cmdPath.Name = "cmdPath"
        Me.cmdPath.Size = New System.Drawing.Size(38, 25)
        Me.cmdPath.TabIndex = 5
        Me.cmdPath.Text = ">>"
        '
        'txtPlayer
        '
        Me.txtPlayer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtPlayer.Location = New System.Drawing.Point(19, 118)
        Me.txtPlayer.MaxLength = 255
        Me.txtPlayer.Name = "txtPlayer"
        Me.txtPlayer.Size = New System.Drawing.Size(443, 23)
        Me.txtPlayer.TabIndex = 4
        '
        'rbnManually
        '
        Me.rbnManually.AutoSize = True
        Me.rbnManually.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbnManually.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbnManually.Location = New System.Drawing.Point(19, 98)
        Me.rbnManually.Name = "rbnManually"
        Me.rbnManually.Size = New System.Drawing.Size(256, 21)
        Me.rbnManually.TabIndex = 3
        Me.rbnManually.Text = " set the path to my player manually:"
        '
        'rbnWMP
        '
        Me.rbnWMP.AutoSize = True
        Me.rbnWMP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbnWMP.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbnWMP.Location = New System.Drawing.Point(19, 79)
        Me.rbnWMP.Name = "rbnWMP"
        Me.rbnWMP.Size = New System.Drawing.Size(178, 21)
        Me.rbnWMP.TabIndex = 2
        Me.rbnWMP.Text = " Windows Media Player"
        '
        'rbnWinamp
        '
        Me.rbnWinamp.AutoSize = True
        Me.rbnWinamp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbnWinamp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbnWinamp.Location = New System.Drawing.Point(19, 59)
        Me.rbnWinamp.Name = "rbnWinamp"
        Me.rbnWinamp.Size = New System.Drawing.Size(130, 21)
        Me.rbnWinamp.TabIndex = 1
        Me.rbnWinamp.Text = " Winamp player"
        '
        'cmdSave
        '
        Me.cmdSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSave.Location = New System.Drawing.Point(276, 228)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(96, 29)
        Me.cmdSave.TabIndex = 1
        Me.cmdSave.Text = "Apply"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(396, 228)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(97, 29)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'FBD
        '
        Me.FBD.ShowNewFolderButton = False
        '
        'OFD
        '
        '
        'frmSetting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(541, 266)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.tabcon)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Setting"
        Me.tabcon.ResumeLayout(False)
        Me.tbpAbout.ResumeLayout(False)
        Me.gbxAbout.ResumeLayout(False)
        Me.gbxAbout.PerformLayout()
        CType(Me.picLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpStart.ResumeLayout(False)
        Me.gbxStart.ResumeLayout(False)
        Me.gbxStart.PerformLayout()
        Me.tbpOffline.ResumeLayout(False)
        Me.gbxOffline.ResumeLayout(False)
        Me.gbxOffline.PerformLayout()
        Me.tbpFilter.ResumeLayout(False)
        Me.gbxFilter.ResumeLayout(False)
        Me.gbxFilter.PerformLayout()
        Me.tbpPlayer.ResumeLayout(False)
        Me.gbxPlayer.ResumeLayout(False)
        Me.gbxPlayer.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents lblSavePath As System.Windows.Forms.Label
	Friend WithEvents lblSizeDisk As System.Windows.Forms.Label
	Friend WithEvents txtPath As System.Windows.Forms.TextBox
	Friend WithEvents btnSavePath As System.Windows.Forms.Button
	Friend WithEvents chkUpdate As System.Windows.Forms.CheckBox
#End Region 
End Class
