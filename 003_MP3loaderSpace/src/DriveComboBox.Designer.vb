<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DriveComboBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DriveComboBox))
        Me.imgDisk = New System.Windows.Forms.ImageList(Me.components)
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.timCheck = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'imgDisk
        '
        Me.imgDisk.ImageStream = CType(resources.GetObject("imgDisk.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDisk.TransparentColor = System.Drawing.Color.Transparent
        Me.imgDisk.Images.SetKeyName(0, "")
        Me.imgDisk.Images.SetKeyName(1, "floppy16xp.gif")
        Me.imgDisk.Images.SetKeyName(2, "removable16.gif")
        Me.imgDisk.Images.SetKeyName(3, "")
        Me.imgDisk.Images.SetKeyName(4, "remote16.gif")
        Me.imgDisk.Images.SetKeyName(5, "")
        Me.imgDisk.Images.SetKeyName(6, "ramdisk16.gif")
        Me.imgDisk.Images.SetKeyName(7, "removable16off.gif")
        '
        'ComboBox1
        '
        Me.ComboBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ComboBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(211, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'timCheck
        '
        Me.timCheck.Interval = 2000
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 300
        Me.ToolTip1.AutoPopDelay = 3000
        Me.ToolTip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ToolTip1.ForeColor = System.Drawing.Color.Red
        Me.ToolTip1.InitialDelay = 30
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 300
        '
        'DriveComboBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBox1)
        Me.Name = "DriveComboBox"
        Me.Size = New System.Drawing.Size(211, 21)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents imgDisk As System.Windows.Forms.ImageList
    Private WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Private WithEvents timCheck As System.Windows.Forms.Timer
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
