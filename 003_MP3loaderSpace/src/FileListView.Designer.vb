<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileListView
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
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.chdFile = New System.Windows.Forms.ColumnHeader()
        Me.chdSize = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdFile, Me.chdSize})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(210, 176)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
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
        'FileListView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.ListView1)
        Me.Name = "FileListView"
        Me.Size = New System.Drawing.Size(210, 176)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chdFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdSize As System.Windows.Forms.ColumnHeader
    Private WithEvents ListView1 As System.Windows.Forms.ListView

End Class
