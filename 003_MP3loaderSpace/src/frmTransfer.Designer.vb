<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransfer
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

    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents lblDo As System.Windows.Forms.Label
    Public WithEvents lblFrom As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.lblDo = New System.Windows.Forms.Label()
        Me.bgw = New System.ComponentModel.BackgroundWorker()
        Me.cpbPercent = New MP3loaderSpace.CoolProgressBar()
        Me.panMe = New System.Windows.Forms.Panel()
        Me.panMe.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.Color.SeaShell
        Me.cmdCancel.Location = New System.Drawing.Point(315, 7)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(95, 21)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "STOP"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lblFrom
        '
        Me.lblFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFrom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblFrom.ForeColor = System.Drawing.Color.SeaShell
        Me.lblFrom.Location = New System.Drawing.Point(10, 60)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFrom.Size = New System.Drawing.Size(400, 17)
        Me.lblFrom.TabIndex = 1
        Me.lblFrom.Text = "From:"
        '
        'lblDo
        '
        Me.lblDo.BackColor = System.Drawing.Color.Transparent
        Me.lblDo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblDo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblDo.ForeColor = System.Drawing.Color.SeaShell
        Me.lblDo.Location = New System.Drawing.Point(10, 10)
        Me.lblDo.Name = "lblDo"
        Me.lblDo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDo.Size = New System.Drawing.Size(300, 15)
        Me.lblDo.TabIndex = 0
        Me.lblDo.Text = "Copying to Local disk"
        '
        'bgw
        '
        Me.bgw.WorkerReportsProgress = True
        '
        'cpbPercent
        '
        Me.cpbPercent.AfterText = ""
        Me.cpbPercent.BackFill = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.cpbPercent.BeforeText = ""
        Me.cpbPercent.Border = System.Drawing.Color.Blue
        Me.cpbPercent.Borderwidth = 1
        Me.cpbPercent.Fill = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.cpbPercent.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cpbPercent.Gradient_BackFill_1 = System.Drawing.Color.Lavender
        Me.cpbPercent.Gradient_BackFill_2 = System.Drawing.Color.RoyalBlue
        Me.cpbPercent.Gradient_Fill_1 = System.Drawing.Color.White
        Me.cpbPercent.Gradient_Fill_2 = System.Drawing.Color.MediumBlue
        Me.cpbPercent.Location = New System.Drawing.Point(10, 35)
        Me.cpbPercent.Maximum = 100
        Me.cpbPercent.Name = "cpbPercent"
        Me.cpbPercent.ShadowColor = System.Drawing.Color.DarkBlue
        Me.cpbPercent.Showborder = False
        Me.cpbPercent.ShowPercent = False
        Me.cpbPercent.Size = New System.Drawing.Size(400, 20)
        Me.cpbPercent.TabIndex = 12
        Me.cpbPercent.TextColor = System.Drawing.Color.SeaShell
        Me.cpbPercent.Value = 50
        '
        'panMe
        '
        Me.panMe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panMe.Controls.Add(Me.lblDo)
        Me.panMe.Controls.Add(Me.cpbPercent)
        Me.panMe.Controls.Add(Me.lblFrom)
        Me.panMe.Controls.Add(Me.cmdCancel)
        Me.panMe.Location = New System.Drawing.Point(1, 1)
        Me.panMe.Name = "panMe"
        Me.panMe.Size = New System.Drawing.Size(421, 85)
        Me.panMe.TabIndex = 13
        '
        'frmTransfer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.RoyalBlue
        Me.ClientSize = New System.Drawing.Size(423, 87)
        Me.Controls.Add(Me.panMe)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTransfer"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MP3 Loader"
        Me.panMe.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bgw As System.ComponentModel.BackgroundWorker
    Friend WithEvents cpbPercent As CoolProgressBar
    Friend WithEvents panMe As System.Windows.Forms.Panel
End Class
