<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblUsed = New System.Windows.Forms.Label()
        Me.lblFree = New System.Windows.Forms.Label()
        Me.lblReady = New System.Windows.Forms.Label()
        Me.cmdFilter = New System.Windows.Forms.Button()
        Me.cmdUpFile = New System.Windows.Forms.Button()
        Me.cmdDnFile = New System.Windows.Forms.Button()
        Me.cmdDnFold = New System.Windows.Forms.Button()
        Me.cmdUpFold = New System.Windows.Forms.Button()
        Me.bntUpFoldRnd = New System.Windows.Forms.Button()
        Me.btnUpFileRnd = New System.Windows.Forms.Button()
        Me.lblMax = New System.Windows.Forms.Label()
        Me.frePercent = New System.Windows.Forms.GroupBox()
        Me.freGraf = New System.Windows.Forms.GroupBox()
        Me.pLine = New System.Windows.Forms.Label()
        Me.ShapeFree = New System.Windows.Forms.Label()
        Me.ShapeReady = New System.Windows.Forms.Label()
        Me.ShapeUsed = New System.Windows.Forms.Label()
        Me.lblMin = New System.Windows.Forms.Label()
        Me.freRD = New System.Windows.Forms.GroupBox()
        Me.freRF = New System.Windows.Forms.GroupBox()
        Me.lvwRD = New System.Windows.Forms.ListView()
        Me.chdFile = New System.Windows.Forms.ColumnHeader()
        Me.chdSize = New System.Windows.Forms.ColumnHeader()
        Me.cmsRfiles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miRDDelFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRDRenameFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRDSelAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRDCopyFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRDPlayFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgTree = New System.Windows.Forms.ImageList(Me.components)
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnuSysTray = New System.Windows.Forms.ContextMenu()
        Me.miShow = New System.Windows.Forms.MenuItem()
        Me.miClose = New System.Windows.Forms.MenuItem()
        Me.timZJS = New System.Windows.Forms.Timer(Me.components)
        Me.gbxReading = New System.Windows.Forms.GroupBox()
        Me.lblReading = New System.Windows.Forms.Label()
        Me.tvwRD = New System.Windows.Forms.TreeView()
        Me.freLD = New System.Windows.Forms.GroupBox()
        Me.freLF = New System.Windows.Forms.GroupBox()
        Me.rPan = New System.Windows.Forms.Panel()
        Me.tsLocalDisk = New System.Windows.Forms.ToolStrip()
        Me.btnPlay = New System.Windows.Forms.ToolStripButton()
        Me.btnSetting = New System.Windows.Forms.ToolStripButton()
        Me.dcbLocal = New DriveComboBox()
        Me.muPan = New System.Windows.Forms.Panel()
        Me.mdPan = New System.Windows.Forms.Panel()
        Me.cmsLfolders = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miLDAddFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLDAddFolderRnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLDNewFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLDDelFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLDPlayFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsLfiles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miLDAddFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLDAddRandom = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLDSelAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLDDelFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLDPlayFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsRfolders = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miRDNewFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRDDelFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRDRenameFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRDCopyFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRDPlayFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsRemovableDisk = New System.Windows.Forms.ToolStrip()
        Me.ddmOffline = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miRefreshOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLoadOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSaveOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.miNewOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRCF = New System.Windows.Forms.ToolStripButton()
        Me.btnRDF = New System.Windows.Forms.ToolStripButton()
        Me.btnTransfer = New System.Windows.Forms.ToolStripButton()
        Me.dcbRemovable = New DriveComboBox()
        Me.flvLocal = New MP3loaderSpace.FileListView()
        Me.ftvLocal = New MP3loaderSpace.FolderTreeView()
        Me.frePercent.SuspendLayout()
        Me.freGraf.SuspendLayout()
        Me.cmsRfiles.SuspendLayout()
        Me.gbxReading.SuspendLayout()
        Me.rPan.SuspendLayout()
        Me.tsLocalDisk.SuspendLayout()
        Me.muPan.SuspendLayout()
        Me.mdPan.SuspendLayout()
        Me.cmsLfolders.SuspendLayout()
        Me.cmsLfiles.SuspendLayout()
        Me.cmsRfolders.SuspendLayout()
        Me.tsRemovableDisk.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblUsed
        '
        Me.lblUsed.BackColor = System.Drawing.SystemColors.Control
        Me.lblUsed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUsed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblUsed.Location = New System.Drawing.Point(40, 30)
        Me.lblUsed.Name = "lblUsed"
        Me.lblUsed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUsed.Size = New System.Drawing.Size(89, 16)
        Me.lblUsed.TabIndex = 13
        Me.lblUsed.Text = "888 888 kB"
        Me.ToolTip.SetToolTip(Me.lblUsed, "Used space of disk")
        '
        'lblFree
        '
        Me.lblFree.BackColor = System.Drawing.SystemColors.Control
        Me.lblFree.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFree.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFree.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblFree.Location = New System.Drawing.Point(384, 30)
        Me.lblFree.Name = "lblFree"
        Me.lblFree.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFree.Size = New System.Drawing.Size(81, 16)
        Me.lblFree.TabIndex = 12
        Me.lblFree.Text = "888 888 kB"
        Me.lblFree.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip.SetToolTip(Me.lblFree, "Free space of disk")
        '
        'lblReady
        '
        Me.lblReady.BackColor = System.Drawing.SystemColors.Control
        Me.lblReady.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReady.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReady.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblReady.Location = New System.Drawing.Point(224, 30)
        Me.lblReady.Name = "lblReady"
        Me.lblReady.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReady.Size = New System.Drawing.Size(89, 16)
        Me.lblReady.TabIndex = 11
        Me.lblReady.Text = "888 888 kB"
        Me.lblReady.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip.SetToolTip(Me.lblReady, "Ready files for transfer")
        '
        'cmdFilter
        '
        Me.cmdFilter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFilter.Image = My.Resources.Resources._22filesearch
        Me.cmdFilter.Location = New System.Drawing.Point(4, 128)
        Me.cmdFilter.Name = "cmdFilter"
        Me.cmdFilter.Size = New System.Drawing.Size(25, 25)
        Me.cmdFilter.TabIndex = 49
        Me.ToolTip.SetToolTip(Me.cmdFilter, "Quick file filter")
        '
        'cmdUpFile
        '
        Me.cmdUpFile.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUpFile.Image = My.Resources.Resources._22filegreen
        Me.cmdUpFile.Location = New System.Drawing.Point(4, 24)
        Me.cmdUpFile.Name = "cmdUpFile"
        Me.cmdUpFile.Size = New System.Drawing.Size(25, 25)
        Me.cmdUpFile.TabIndex = 48
        Me.ToolTip.SetToolTip(Me.cmdUpFile, "Add files to removable disk")
        '
        'cmdDnFile
        '
        Me.cmdDnFile.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDnFile.Image = My.Resources.Resources._22fileblue
        Me.cmdDnFile.Location = New System.Drawing.Point(4, 86)
        Me.cmdDnFile.Name = "cmdDnFile"
        Me.cmdDnFile.Size = New System.Drawing.Size(25, 25)
        Me.cmdDnFile.TabIndex = 47
        Me.ToolTip.SetToolTip(Me.cmdDnFile, "Copy files to local disk")
        '
        'cmdDnFold
        '
        Me.cmdDnFold.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDnFold.Image = My.Resources.Resources._22folderblue
        Me.cmdDnFold.Location = New System.Drawing.Point(4, 78)
        Me.cmdDnFold.Name = "cmdDnFold"
        Me.cmdDnFold.Size = New System.Drawing.Size(25, 25)
        Me.cmdDnFold.TabIndex = 47
        Me.ToolTip.SetToolTip(Me.cmdDnFold, "Copy folder to local disk")
        '
        'cmdUpFold
        '
        Me.cmdUpFold.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUpFold.Image = My.Resources.Resources._22foldergreen
        Me.cmdUpFold.Location = New System.Drawing.Point(4, 16)
        Me.cmdUpFold.Name = "cmdUpFold"
        Me.cmdUpFold.Size = New System.Drawing.Size(25, 25)
        Me.cmdUpFold.TabIndex = 46
        Me.ToolTip.SetToolTip(Me.cmdUpFold, "Add folder to removable disk")
        '
        'bntUpFoldRnd
        '
        Me.bntUpFoldRnd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bntUpFoldRnd.Image = My.Resources.Resources._22foldergreenRnd
        Me.bntUpFoldRnd.Location = New System.Drawing.Point(4, 47)
        Me.bntUpFoldRnd.Name = "bntUpFoldRnd"
        Me.bntUpFoldRnd.Size = New System.Drawing.Size(25, 25)
        Me.bntUpFoldRnd.TabIndex = 48
        Me.ToolTip.SetToolTip(Me.bntUpFoldRnd, "Add folder to removable disk")
        '
        'btnUpFileRnd
        '
        Me.btnUpFileRnd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUpFileRnd.Image = My.Resources.Resources._22filegreenRnd2
        Me.btnUpFileRnd.Location = New System.Drawing.Point(4, 55)
        Me.btnUpFileRnd.Name = "btnUpFileRnd"
        Me.btnUpFileRnd.Size = New System.Drawing.Size(25, 25)
        Me.btnUpFileRnd.TabIndex = 50
        Me.ToolTip.SetToolTip(Me.btnUpFileRnd, "Add files to removable disk")
        '
        'lblMax
        '
        Me.lblMax.BackColor = System.Drawing.SystemColors.Control
        Me.lblMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMax.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMax.Location = New System.Drawing.Point(472, 8)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMax.Size = New System.Drawing.Size(48, 17)
        Me.lblMax.TabIndex = 14
        Me.lblMax.Text = "500 MB"
        Me.lblMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frePercent
        '
        Me.frePercent.BackColor = System.Drawing.SystemColors.Control
        Me.frePercent.Controls.Add(Me.freGraf)
        Me.frePercent.Controls.Add(Me.lblMax)
        Me.frePercent.Controls.Add(Me.lblMin)
        Me.frePercent.Controls.Add(Me.lblUsed)
        Me.frePercent.Controls.Add(Me.lblFree)
        Me.frePercent.Controls.Add(Me.lblReady)
        Me.frePercent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frePercent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frePercent.Location = New System.Drawing.Point(8, 360)
        Me.frePercent.Name = "frePercent"
        Me.frePercent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frePercent.Size = New System.Drawing.Size(528, 48)
        Me.frePercent.TabIndex = 9
        Me.frePercent.TabStop = False
        '
        'freGraf
        '
        Me.freGraf.BackColor = System.Drawing.SystemColors.Control
        Me.freGraf.Controls.Add(Me.pLine)
        Me.freGraf.Controls.Add(Me.ShapeFree)
        Me.freGraf.Controls.Add(Me.ShapeReady)
        Me.freGraf.Controls.Add(Me.ShapeUsed)
        Me.freGraf.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.freGraf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.freGraf.Location = New System.Drawing.Point(40, 0)
        Me.freGraf.Name = "freGraf"
        Me.freGraf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.freGraf.Size = New System.Drawing.Size(424, 28)
        Me.freGraf.TabIndex = 10
        Me.freGraf.TabStop = False
        '
        'pLine
        '
        Me.pLine.BackColor = System.Drawing.SystemColors.WindowText
        Me.pLine.Location = New System.Drawing.Point(224, 6)
        Me.pLine.Name = "pLine"
        Me.pLine.Size = New System.Drawing.Size(1, 20)
        Me.pLine.TabIndex = 0
        '
        'ShapeFree
        '
        Me.ShapeFree.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ShapeFree.Location = New System.Drawing.Point(352, 7)
        Me.ShapeFree.Name = "ShapeFree"
        Me.ShapeFree.Size = New System.Drawing.Size(65, 20)
        Me.ShapeFree.TabIndex = 1
        '
        'ShapeReady
        '
        Me.ShapeReady.BackColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.ShapeReady.Location = New System.Drawing.Point(128, 7)
        Me.ShapeReady.Name = "ShapeReady"
        Me.ShapeReady.Size = New System.Drawing.Size(65, 20)
        Me.ShapeReady.TabIndex = 2
        '
        'ShapeUsed
        '
        Me.ShapeUsed.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ShapeUsed.Location = New System.Drawing.Point(0, 7)
        Me.ShapeUsed.Name = "ShapeUsed"
        Me.ShapeUsed.Size = New System.Drawing.Size(65, 20)
        Me.ShapeUsed.TabIndex = 3
        '
        'lblMin
        '
        Me.lblMin.BackColor = System.Drawing.SystemColors.Control
        Me.lblMin.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMin.Location = New System.Drawing.Point(8, 8)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMin.Size = New System.Drawing.Size(32, 17)
        Me.lblMin.TabIndex = 15
        Me.lblMin.Text = "0 MB"
        Me.lblMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'freRD
        '
        Me.freRD.BackColor = System.Drawing.SystemColors.Control
        Me.freRD.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.freRD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.freRD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.freRD.Location = New System.Drawing.Point(8, 0)
        Me.freRD.Name = "freRD"
        Me.freRD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.freRD.Size = New System.Drawing.Size(120, 34)
        Me.freRD.TabIndex = 8
        Me.freRD.TabStop = False
        Me.freRD.Text = "Removable disk"
        '
        'freRF
        '
        Me.freRF.BackColor = System.Drawing.SystemColors.Control
        Me.freRF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.freRF.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.freRF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.freRF.Location = New System.Drawing.Point(8, 40)
        Me.freRF.Name = "freRF"
        Me.freRF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.freRF.Size = New System.Drawing.Size(248, 29)
        Me.freRF.TabIndex = 1
        Me.freRF.TabStop = False
        Me.freRF.Text = "Folders"
        '
        'lvwRD
        '
        Me.lvwRD.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdFile, Me.chdSize})
        Me.lvwRD.FullRowSelect = True
        Me.lvwRD.HideSelection = False
        Me.lvwRD.LabelEdit = True
        Me.lvwRD.LabelWrap = False
        Me.lvwRD.Location = New System.Drawing.Point(8, 200)
        Me.lvwRD.Name = "lvwRD"
        Me.lvwRD.Size = New System.Drawing.Size(248, 160)
        Me.lvwRD.TabIndex = 29
        Me.lvwRD.UseCompatibleStateImageBehavior = False
        Me.lvwRD.View = System.Windows.Forms.View.Details
        '
        'chdFile
        '
        Me.chdFile.Tag = "string"
        Me.chdFile.Text = "Files"
        Me.chdFile.Width = 160
        '
        'chdSize
        '
        Me.chdSize.Tag = "integer"
        Me.chdSize.Text = "Size kB"
        Me.chdSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmsRfiles
        '
        Me.cmsRfiles.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miRDDelFile, Me.miRDRenameFile, Me.miRDSelAll, Me.miRDCopyFile, Me.miRDPlayFile})
        Me.cmsRfiles.Name = "cmsRfiles"
        Me.cmsRfiles.Size = New System.Drawing.Size(219, 114)
        '
        'miRDDelFile
        '
        Me.miRDDelFile.Image = My.Resources.Resources._16folderdelete
        Me.miRDDelFile.Name = "miRDDelFile"
        Me.miRDDelFile.Size = New System.Drawing.Size(218, 22)
        Me.miRDDelFile.Text = "Delete selected files"
        '
        'miRDRenameFile
        '
        Me.miRDRenameFile.Image = My.Resources.Resources._16rename
        Me.miRDRenameFile.Name = "miRDRenameFile"
        Me.miRDRenameFile.Size = New System.Drawing.Size(218, 22)
        Me.miRDRenameFile.Text = "Rename ready file"
        '
        'miRDSelAll
        '
        Me.miRDSelAll.Image = My.Resources.Resources._16select
        Me.miRDSelAll.Name = "miRDSelAll"
        Me.miRDSelAll.Size = New System.Drawing.Size(218, 22)
        Me.miRDSelAll.Text = "Select all files"
        '
        'miRDCopyFile
        '
        Me.miRDCopyFile.Image = My.Resources.Resources._22fileblue
        Me.miRDCopyFile.Name = "miRDCopyFile"
        Me.miRDCopyFile.Size = New System.Drawing.Size(218, 22)
        Me.miRDCopyFile.Text = "Copy selection to local disk"
        '
        'miRDPlayFile
        '
        Me.miRDPlayFile.Image = My.Resources.Resources._16play
        Me.miRDPlayFile.Name = "miRDPlayFile"
        Me.miRDPlayFile.Size = New System.Drawing.Size(218, 22)
        Me.miRDPlayFile.Text = "Send selection to player"
        '
        'imgTree
        '
        Me.imgTree.ImageStream = CType(resources.GetObject("imgTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTree.TransparentColor = System.Drawing.Color.Transparent
        Me.imgTree.Images.SetKeyName(0, "")
        Me.imgTree.Images.SetKeyName(1, "")
        Me.imgTree.Images.SetKeyName(2, "")
        Me.imgTree.Images.SetKeyName(3, "")
        Me.imgTree.Images.SetKeyName(4, "")
        Me.imgTree.Images.SetKeyName(5, "")
        Me.imgTree.Images.SetKeyName(6, "")
        Me.imgTree.Images.SetKeyName(7, "")
        Me.imgTree.Images.SetKeyName(8, "")
        '
        'NotifyIcon
        '
        Me.NotifyIcon.ContextMenu = Me.mnuSysTray
        Me.NotifyIcon.Icon = CType(resources.GetObject("NotifyIcon.Icon"), System.Drawing.Icon)
        Me.NotifyIcon.Text = "MP3 Loader"
        '
        'mnuSysTray
        '
        Me.mnuSysTray.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miShow, Me.miClose})
        '
        'miShow
        '
        Me.miShow.Index = 0
        Me.miShow.Text = "Open"
        '
        'miClose
        '
        Me.miClose.Index = 1
        Me.miClose.Text = "Close"
        '
        'timZJS
        '
        Me.timZJS.Interval = 1000
        '
        'gbxReading
        '
        Me.gbxReading.Controls.Add(Me.lblReading)
        Me.gbxReading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbxReading.Location = New System.Drawing.Point(16, 304)
        Me.gbxReading.Name = "gbxReading"
        Me.gbxReading.Size = New System.Drawing.Size(232, 48)
        Me.gbxReading.TabIndex = 36
        Me.gbxReading.TabStop = False
        Me.gbxReading.Text = "011001110011010111000110101101101010"
        Me.gbxReading.Visible = False
        '
        'lblReading
        '
        Me.lblReading.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblReading.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblReading.ForeColor = System.Drawing.Color.Navy
        Me.lblReading.Location = New System.Drawing.Point(8, 16)
        Me.lblReading.Name = "lblReading"
        Me.lblReading.Size = New System.Drawing.Size(216, 24)
        Me.lblReading.TabIndex = 0
        Me.lblReading.Text = "reading from removable disk"
        Me.lblReading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tvwRD
        '
        Me.tvwRD.BackColor = System.Drawing.Color.White
        Me.tvwRD.Cursor = System.Windows.Forms.Cursors.Default
        Me.tvwRD.HideSelection = False
        Me.tvwRD.ImageIndex = 0
        Me.tvwRD.ImageList = Me.imgTree
        Me.tvwRD.Indent = 19
        Me.tvwRD.ItemHeight = 16
        Me.tvwRD.LabelEdit = True
        Me.tvwRD.Location = New System.Drawing.Point(8, 56)
        Me.tvwRD.Name = "tvwRD"
        Me.tvwRD.SelectedImageIndex = 1
        Me.tvwRD.Size = New System.Drawing.Size(248, 144)
        Me.tvwRD.Sorted = True
        Me.tvwRD.TabIndex = 37
        '
        'freLD
        '
        Me.freLD.BackColor = System.Drawing.SystemColors.Control
        Me.freLD.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.freLD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.freLD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.freLD.Location = New System.Drawing.Point(0, 0)
        Me.freLD.Name = "freLD"
        Me.freLD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.freLD.Size = New System.Drawing.Size(177, 34)
        Me.freLD.TabIndex = 38
        Me.freLD.TabStop = False
        Me.freLD.Text = "Local disk"
        '
        'freLF
        '
        Me.freLF.BackColor = System.Drawing.SystemColors.Control
        Me.freLF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.freLF.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.freLF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.freLF.Location = New System.Drawing.Point(288, 40)
        Me.freLF.Name = "freLF"
        Me.freLF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.freLF.Size = New System.Drawing.Size(248, 29)
        Me.freLF.TabIndex = 39
        Me.freLF.TabStop = False
        Me.freLF.Text = "Folders"
        '
        'rPan
        '
        Me.rPan.Controls.Add(Me.tsLocalDisk)
        Me.rPan.Controls.Add(Me.dcbLocal)
        Me.rPan.Controls.Add(Me.freLD)
        Me.rPan.Location = New System.Drawing.Point(288, 0)
        Me.rPan.Name = "rPan"
        Me.rPan.Size = New System.Drawing.Size(248, 40)
        Me.rPan.TabIndex = 41
        '
        'tsLocalDisk
        '
        Me.tsLocalDisk.AutoSize = False
        Me.tsLocalDisk.Dock = System.Windows.Forms.DockStyle.None
        Me.tsLocalDisk.ImageScalingSize = New System.Drawing.Size(22, 22)
        Me.tsLocalDisk.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPlay, Me.btnSetting})
        Me.tsLocalDisk.Location = New System.Drawing.Point(180, 12)
        Me.tsLocalDisk.Name = "tsLocalDisk"
        Me.tsLocalDisk.Size = New System.Drawing.Size(65, 25)
        Me.tsLocalDisk.TabIndex = 51
        Me.tsLocalDisk.Text = "Local disk menu"
        '
        'btnPlay
        '
        Me.btnPlay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPlay.Image = My.Resources.Resources._22play
        Me.btnPlay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(26, 22)
        Me.btnPlay.Text = "Play"
        '
        'btnSetting
        '
        Me.btnSetting.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnSetting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSetting.Image = My.Resources.Resources._22setting
        Me.btnSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Size = New System.Drawing.Size(26, 22)
        Me.btnSetting.Text = "Setting"
        '
        'dcbLocal
        '
        Me.dcbLocal.D_cdrom = True
        Me.dcbLocal.D_fixed = True
        Me.dcbLocal.D_floppy = False
        Me.dcbLocal.D_remote = True
        Me.dcbLocal.D_removable = False
        Me.dcbLocal.Location = New System.Drawing.Point(0, 16)
        Me.dcbLocal.Name = "dcbLocal"
        Me.dcbLocal.ReloadInterval = 2000
        Me.dcbLocal.ShowDrives = True
        Me.dcbLocal.ShowIcons = True
        Me.dcbLocal.Size = New System.Drawing.Size(177, 21)
        Me.dcbLocal.TabIndex = 50
        Me.dcbLocal.UserDisk = Nothing
        '
        'muPan
        '
        Me.muPan.Controls.Add(Me.bntUpFoldRnd)
        Me.muPan.Controls.Add(Me.cmdDnFold)
        Me.muPan.Controls.Add(Me.cmdUpFold)
        Me.muPan.Location = New System.Drawing.Point(256, 48)
        Me.muPan.Name = "muPan"
        Me.muPan.Size = New System.Drawing.Size(32, 152)
        Me.muPan.TabIndex = 42
        '
        'mdPan
        '
        Me.mdPan.Controls.Add(Me.btnUpFileRnd)
        Me.mdPan.Controls.Add(Me.cmdFilter)
        Me.mdPan.Controls.Add(Me.cmdUpFile)
        Me.mdPan.Controls.Add(Me.cmdDnFile)
        Me.mdPan.Location = New System.Drawing.Point(256, 200)
        Me.mdPan.Name = "mdPan"
        Me.mdPan.Size = New System.Drawing.Size(32, 160)
        Me.mdPan.TabIndex = 43
        '
        'cmsLfolders
        '
        Me.cmsLfolders.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miLDAddFolder, Me.miLDAddFolderRnd, Me.miLDNewFolder, Me.miLDDelFolder, Me.miLDPlayFolder})
        Me.cmsLfolders.Name = "cmsLF"
        Me.cmsLfolders.Size = New System.Drawing.Size(228, 114)
        '
        'miLDAddFolder
        '
        Me.miLDAddFolder.Image = CType(resources.GetObject("miLDAddFolder.Image"), System.Drawing.Image)
        Me.miLDAddFolder.Name = "miLDAddFolder"
        Me.miLDAddFolder.Size = New System.Drawing.Size(227, 22)
        Me.miLDAddFolder.Text = "Add folder to removable disk"
        '
        'miLDAddFolderRnd
        '
        Me.miLDAddFolderRnd.Image = My.Resources.Resources._22foldergreenRnd2
        Me.miLDAddFolderRnd.Name = "miLDAddFolderRnd"
        Me.miLDAddFolderRnd.Size = New System.Drawing.Size(227, 22)
        Me.miLDAddFolderRnd.Text = "Add folders randomly"
        '
        'miLDNewFolder
        '
        Me.miLDNewFolder.Image = CType(resources.GetObject("miLDNewFolder.Image"), System.Drawing.Image)
        Me.miLDNewFolder.Name = "miLDNewFolder"
        Me.miLDNewFolder.Size = New System.Drawing.Size(227, 22)
        Me.miLDNewFolder.Text = "Create new folder"
        '
        'miLDDelFolder
        '
        Me.miLDDelFolder.Image = CType(resources.GetObject("miLDDelFolder.Image"), System.Drawing.Image)
        Me.miLDDelFolder.Name = "miLDDelFolder"
        Me.miLDDelFolder.Size = New System.Drawing.Size(227, 22)
        Me.miLDDelFolder.Text = "Delete selected folder"
        '
        'miLDPlayFolder
        '
        Me.miLDPlayFolder.Image = CType(resources.GetObject("miLDPlayFolder.Image"), System.Drawing.Image)
        Me.miLDPlayFolder.Name = "miLDPlayFolder"
        Me.miLDPlayFolder.Size = New System.Drawing.Size(227, 22)
        Me.miLDPlayFolder.Text = "Send folder to player"
        '
        'cmsLfiles
        '
        Me.cmsLfiles.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miLDAddFile, Me.miLDAddRandom, Me.miLDSelAll, Me.miLDDelFile, Me.miLDPlayFile})
        Me.cmsLfiles.Name = "cmsLfiles"
        Me.cmsLfiles.Size = New System.Drawing.Size(218, 114)
        '
        'miLDAddFile
        '
        Me.miLDAddFile.Image = My.Resources.Resources._22filegreen
        Me.miLDAddFile.Name = "miLDAddFile"
        Me.miLDAddFile.Size = New System.Drawing.Size(217, 22)
        Me.miLDAddFile.Text = "Add files to removable disk"
        '
        'miLDAddRandom
        '
        Me.miLDAddRandom.Image = My.Resources.Resources._22filegreenRnd
        Me.miLDAddRandom.Name = "miLDAddRandom"
        Me.miLDAddRandom.Size = New System.Drawing.Size(217, 22)
        Me.miLDAddRandom.Text = "Add files to RD randomly"
        '
        'miLDSelAll
        '
        Me.miLDSelAll.Image = My.Resources.Resources._16select
        Me.miLDSelAll.Name = "miLDSelAll"
        Me.miLDSelAll.Size = New System.Drawing.Size(217, 22)
        Me.miLDSelAll.Text = "Select all files"
        '
        'miLDDelFile
        '
        Me.miLDDelFile.Image = My.Resources.Resources._22folderdelete
        Me.miLDDelFile.Name = "miLDDelFile"
        Me.miLDDelFile.Size = New System.Drawing.Size(217, 22)
        Me.miLDDelFile.Text = "Delete selected files"
        '
        'miLDPlayFile
        '
        Me.miLDPlayFile.Image = My.Resources.Resources._16play
        Me.miLDPlayFile.Name = "miLDPlayFile"
        Me.miLDPlayFile.Size = New System.Drawing.Size(217, 22)
        Me.miLDPlayFile.Text = "Send selection to player"
        '
        'cmsRfolders
        '
        Me.cmsRfolders.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miRDNewFolder, Me.miRDDelFolder, Me.miRDRenameFolder, Me.miRDCopyFolder, Me.miRDPlayFolder})
        Me.cmsRfolders.Name = "ContextMenuStrip2"
        Me.cmsRfolders.Size = New System.Drawing.Size(219, 114)
        '
        'miRDNewFolder
        '
        Me.miRDNewFolder.Image = My.Resources.Resources._22foldercreate
        Me.miRDNewFolder.Name = "miRDNewFolder"
        Me.miRDNewFolder.Size = New System.Drawing.Size(218, 22)
        Me.miRDNewFolder.Text = "Add new folder"
        '
        'miRDDelFolder
        '
        Me.miRDDelFolder.Image = My.Resources.Resources._16folderdelete
        Me.miRDDelFolder.Name = "miRDDelFolder"
        Me.miRDDelFolder.Size = New System.Drawing.Size(218, 22)
        Me.miRDDelFolder.Text = "Delete selected folder"
        '
        'miRDRenameFolder
        '
        Me.miRDRenameFolder.Image = My.Resources.Resources._16rename
        Me.miRDRenameFolder.Name = "miRDRenameFolder"
        Me.miRDRenameFolder.Size = New System.Drawing.Size(218, 22)
        Me.miRDRenameFolder.Text = "Rename ready folder"
        '
        'miRDCopyFolder
        '
        Me.miRDCopyFolder.Image = My.Resources.Resources._22folderblue
        Me.miRDCopyFolder.Name = "miRDCopyFolder"
        Me.miRDCopyFolder.Size = New System.Drawing.Size(218, 22)
        Me.miRDCopyFolder.Text = "Copy selection to local disk"
        '
        'miRDPlayFolder
        '
        Me.miRDPlayFolder.Image = My.Resources.Resources._16play
        Me.miRDPlayFolder.Name = "miRDPlayFolder"
        Me.miRDPlayFolder.Size = New System.Drawing.Size(218, 22)
        Me.miRDPlayFolder.Text = "Send folder to player"
        '
        'tsRemovableDisk
        '
        Me.tsRemovableDisk.AutoSize = False
        Me.tsRemovableDisk.Dock = System.Windows.Forms.DockStyle.None
        Me.tsRemovableDisk.ImageScalingSize = New System.Drawing.Size(22, 22)
        Me.tsRemovableDisk.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ddmOffline, Me.btnRCF, Me.btnRDF, Me.btnTransfer})
        Me.tsRemovableDisk.Location = New System.Drawing.Point(131, 12)
        Me.tsRemovableDisk.Name = "tsRemovableDisk"
        Me.tsRemovableDisk.Size = New System.Drawing.Size(125, 29)
        Me.tsRemovableDisk.TabIndex = 51
        Me.tsRemovableDisk.Text = "OfflineMenu"
        '
        'ddmOffline
        '
        Me.ddmOffline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ddmOffline.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miRefreshOff, Me.miLoadOff, Me.miSaveOff, Me.miNewOff})
        Me.ddmOffline.Image = My.Resources.Resources._22drivereload
        Me.ddmOffline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ddmOffline.Name = "ddmOffline"
        Me.ddmOffline.Size = New System.Drawing.Size(35, 26)
        Me.ddmOffline.Text = "OfflineDisk"
        '
        'miRefreshOff
        '
        Me.miRefreshOff.Name = "miRefreshOff"
        Me.miRefreshOff.Size = New System.Drawing.Size(113, 22)
        Me.miRefreshOff.Text = "Refresh"
        '
        'miLoadOff
        '
        Me.miLoadOff.Name = "miLoadOff"
        Me.miLoadOff.Size = New System.Drawing.Size(113, 22)
        Me.miLoadOff.Text = "Load"
        '
        'miSaveOff
        '
        Me.miSaveOff.Name = "miSaveOff"
        Me.miSaveOff.Size = New System.Drawing.Size(113, 22)
        Me.miSaveOff.Text = "Save"
        '
        'miNewOff
        '
        Me.miNewOff.Name = "miNewOff"
        Me.miNewOff.Size = New System.Drawing.Size(113, 22)
        Me.miNewOff.Text = "New"
        '
        'btnRCF
        '
        Me.btnRCF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRCF.Image = My.Resources.Resources._22foldercreate
        Me.btnRCF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRCF.Name = "btnRCF"
        Me.btnRCF.Size = New System.Drawing.Size(26, 26)
        Me.btnRCF.Text = "ToolStripButton1"
        '
        'btnRDF
        '
        Me.btnRDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRDF.Image = My.Resources.Resources._22folderdelete
        Me.btnRDF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRDF.Name = "btnRDF"
        Me.btnRDF.Size = New System.Drawing.Size(26, 26)
        Me.btnRDF.Text = "ToolStripButton1"
        '
        'btnTransfer
        '
        Me.btnTransfer.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnTransfer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTransfer.Image = My.Resources.Resources._22synchronise
        Me.btnTransfer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTransfer.Name = "btnTransfer"
        Me.btnTransfer.Size = New System.Drawing.Size(26, 26)
        Me.btnTransfer.Text = "btn"
        '
        'dcbRemovable
        '
        Me.dcbRemovable.D_cdrom = False
        Me.dcbRemovable.D_fixed = False
        Me.dcbRemovable.D_floppy = False
        Me.dcbRemovable.D_remote = False
        Me.dcbRemovable.D_removable = True
        Me.dcbRemovable.Location = New System.Drawing.Point(8, 16)
        Me.dcbRemovable.Name = "dcbRemovable"
        Me.dcbRemovable.ReloadInterval = 0
        Me.dcbRemovable.ShowDrives = False
        Me.dcbRemovable.ShowIcons = False
        Me.dcbRemovable.Size = New System.Drawing.Size(120, 21)
        Me.dcbRemovable.TabIndex = 50
        Me.dcbRemovable.UserDisk = "OffLine disk"
        '
        'flvLocal
        '
        Me.flvLocal.BackColor = System.Drawing.Color.White
        Me.flvLocal.ContextMenuStrip = Me.cmsLfiles
        Me.flvLocal.Directory = Nothing
        Me.flvLocal.Filter = "*.*"
        Me.flvLocal.Filters = ""
        Me.flvLocal.Location = New System.Drawing.Point(288, 200)
        Me.flvLocal.Name = "flvLocal"
        Me.flvLocal.Size = New System.Drawing.Size(248, 160)
        Me.flvLocal.SortOnStart = True
        Me.flvLocal.TabIndex = 49
        '
        'ftvLocal
        '
        Me.ftvLocal.ContextMenuStrip = Me.cmsLfolders
        Me.ftvLocal.Disk = Nothing
        Me.ftvLocal.Location = New System.Drawing.Point(288, 56)
        Me.ftvLocal.MusicFilters = ""
        Me.ftvLocal.Name = "ftvLocal"
        Me.ftvLocal.ShowErrors = True
        Me.ftvLocal.Size = New System.Drawing.Size(248, 144)
        Me.ftvLocal.TabIndex = 48
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(542, 416)
        Me.Controls.Add(Me.tvwRD)
        Me.Controls.Add(Me.dcbRemovable)
        Me.Controls.Add(Me.gbxReading)
        Me.Controls.Add(Me.flvLocal)
        Me.Controls.Add(Me.ftvLocal)
        Me.Controls.Add(Me.mdPan)
        Me.Controls.Add(Me.muPan)
        Me.Controls.Add(Me.lvwRD)
        Me.Controls.Add(Me.rPan)
        Me.Controls.Add(Me.freLF)
        Me.Controls.Add(Me.frePercent)
        Me.Controls.Add(Me.freRD)
        Me.Controls.Add(Me.freRF)
        Me.Controls.Add(Me.tsRemovableDisk)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MinimumSize = New System.Drawing.Size(550, 450)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MP3 Loader"
        Me.frePercent.ResumeLayout(False)
        Me.freGraf.ResumeLayout(False)
        Me.cmsRfiles.ResumeLayout(False)
        Me.gbxReading.ResumeLayout(False)
        Me.rPan.ResumeLayout(False)
        Me.tsLocalDisk.ResumeLayout(False)
        Me.tsLocalDisk.PerformLayout()
        Me.muPan.ResumeLayout(False)
        Me.mdPan.ResumeLayout(False)
        Me.cmsLfolders.ResumeLayout(False)
        Me.cmsLfiles.ResumeLayout(False)
        Me.cmsRfolders.ResumeLayout(False)
        Me.tsRemovableDisk.ResumeLayout(False)
        Me.tsRemovableDisk.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblUsed As System.Windows.Forms.Label
    Friend WithEvents lblFree As System.Windows.Forms.Label
    Friend WithEvents lblReady As System.Windows.Forms.Label
    Friend WithEvents lblMax As System.Windows.Forms.Label
    Friend WithEvents lblMin As System.Windows.Forms.Label
    Friend WithEvents cmdFilter As System.Windows.Forms.Button
    Friend WithEvents cmdUpFile As System.Windows.Forms.Button
    Friend WithEvents cmdDnFile As System.Windows.Forms.Button
    Friend WithEvents cmdDnFold As System.Windows.Forms.Button
    Friend WithEvents cmdUpFold As System.Windows.Forms.Button
    Friend WithEvents frePercent As System.Windows.Forms.GroupBox
    Friend WithEvents freGraf As System.Windows.Forms.GroupBox
    Friend WithEvents pLine As System.Windows.Forms.Label
    Friend WithEvents ShapeFree As System.Windows.Forms.Label
    Friend WithEvents ShapeReady As System.Windows.Forms.Label
    Friend WithEvents ShapeUsed As System.Windows.Forms.Label
    Friend WithEvents freRD As System.Windows.Forms.GroupBox
    Friend WithEvents freRF As System.Windows.Forms.GroupBox
    Friend WithEvents freLD As System.Windows.Forms.GroupBox
    Friend WithEvents freLF As System.Windows.Forms.GroupBox
    Friend WithEvents imgTree As System.Windows.Forms.ImageList
    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnuSysTray As System.Windows.Forms.ContextMenu
    Friend WithEvents miShow As System.Windows.Forms.MenuItem
    Friend WithEvents miClose As System.Windows.Forms.MenuItem
    Friend WithEvents timZJS As System.Windows.Forms.Timer
    Friend WithEvents gbxReading As System.Windows.Forms.GroupBox
    Friend WithEvents lblReading As System.Windows.Forms.Label
    Friend WithEvents rPan As System.Windows.Forms.Panel
    Friend WithEvents muPan As System.Windows.Forms.Panel
    Friend WithEvents mdPan As System.Windows.Forms.Panel
End Class
