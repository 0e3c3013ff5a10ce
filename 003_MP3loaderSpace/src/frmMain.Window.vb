' Handles the main form's window life cycle: startup setup, first display, resizing and closing.
' Load builds the title from the executable's file version and reduces the OS name to a short
' WinName code. It also creates the per-user settings folder, sets the settings and disk XML
' paths, loads settings and may take a disk file from the command line. Resize reads WinName to
' choose between two sets of layout offsets. waitCursor shows the centred reading box and locks
' the form while long work runs.
Imports System.IO
Imports MP3loaderSpace.FileSupport
Imports MP3loaderSpace.Setting
Imports Microsoft.VisualBasic.Devices
Imports System.Reflection

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

	Friend WithEvents cmsLfolders As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents miLDAddFolder As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miLDDelFolder As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miLDPlayFolder As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miLDNewFolder As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents flvLocal As FileListView
	Friend WithEvents cmsLfiles As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents miLDAddFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miLDSelAll As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miLDDelFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miLDPlayFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmsRfiles As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents cmsRfolders As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents miRDDelFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miRDRenameFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miRDCopyFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miRDPlayFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miRDNewFolder As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miRDDelFolder As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miRDRenameFolder As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miRDCopyFolder As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miRDPlayFolder As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents dcbLocal As DriveComboBox
	Friend WithEvents dcbRemovable As DriveComboBox
	Friend WithEvents miLDAddRandom As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miRDSelAll As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miLDAddFolderRnd As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents bntUpFoldRnd As System.Windows.Forms.Button
    Friend WithEvents btnUpFileRnd As System.Windows.Forms.Button
    Friend WithEvents tsRemovableDisk As System.Windows.Forms.ToolStrip
    Friend WithEvents ddmOffline As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents miRefreshOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLoadOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miSaveOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRCF As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTransfer As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents miNewOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsLocalDisk As System.Windows.Forms.ToolStrip
    Friend WithEvents btnPlay As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSetting As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Runs after the form first appears. The removable drive list is reloaded before its reload
    ''' interval is set, and the update check runs only when drSet.AutoUpdate is on.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        dcbRemovable.ReloadDrives()
        dcbRemovable.ReloadInterval = 2000
        If drSet.AutoUpdate Then
            Dim CheckUpgrade As New UpgradeApp
            CheckUpgrade.CheckNewVersion(True, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Wait = True shows gbxReading centred on the whole form and disables the form; False hides it
    ''' and re-enables the form. Left and Top come from a Double that is rounded on assignment, so a
    ''' form 800 wide with a 200-wide box gives Left = 300. An omitted Cause clears the label.
    ''' </summary>
    Sub waitCursor(ByVal Wait As Boolean, Optional Cause As String = "")
        With gbxReading
            lblReading.Text = Cause
            .Left = Me.Width / 2 - .Width / 2
            .Top = Me.Height / 2 - .Height / 2
            .Visible = Wait
            Me.Enabled = Not Wait
        End With
        ' Lets the box and label paint before the caller goes on with blocking work.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Settings are written on Closed, after the form has gone, so they are saved once per run.
    ''' </summary>
    Private Sub frmMain_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        ' settings
        SaveSettings()
    End Sub

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim progdir, cmd As String, args() As String
        Dim VER As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        progTitle = "MP3 Loader " & CStr(VER.FileMajorPart) & "." & CStr(VER.FileMinorPart) & "." & CStr(VER.FileBuildPart)
        Text = progTitle
        VER = Nothing
        ' The tests run in order and each match overwrites the previous one, so the last matching
        ' test decides WinName.
        Dim OS As String = My.Computer.Info.OSFullName
        If OS.Contains("98") Then WinName = "98"
        If OS.Contains("2000") Then WinName = "2000"
        If OS.Contains("Me") Then WinName = "Me"
        If OS.Contains("XP") Then WinName = "XP"
        If OS.Contains("Vista") Then WinName = "Vista"
        If OS.Contains("7") Then WinName = "7"
        If OS.Contains("8") Then WinName = "8"
        OS = Nothing
        ' If no test set WinName, it defaults to "8", which also selects the "8" branch in
        ' frmMain_Resize.
        If WinName = "" Then WinName = "8"
        progdir = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\norlalor"
        ' The folder must exist before the settings and disk XML files are read or written in it.
        If Not IsFolder(progdir) Then Directory.CreateDirectory(progdir)
        xmlSetting = progdir + "\MP3Loader.xml"
        xmlDefDisk = progdir + "\MP3LoaderDisk.xml"
        ' The default disk file is used unless a command-line file replaces it below.
        xmlDisk = xmlDefDisk
        LoadSetting()
        cmd = ""
        ' Element 0 is the program path, so args(1) is the first user argument. "/systray" is
        ' never taken as a file, and any other argument is used only if it names an existing file.
        args = Environment.GetCommandLineArgs
        If UBound(args) > 0 Then cmd = args(1)
        If cmd <> "/systray" Then
            If IsFile(cmd) Then xmlDisk = cmd
        End If
        ' The shared memory is opened before timZJS starts ticking.
        ZJShareMem.Open("NORNENEX")
        timZJS.Enabled = True
    End Sub

    Private Sub frmMain_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ' A minimized window only calls Sleep, so the layout is never computed from the minimized
        ' size.
        If Me.WindowState = FormWindowState.Minimized Then
            Sleep()
        Else
            ' The values below are offsets from a 550 x 450 base size. CInt rounds half to even,
            ' so width 751 gives CInt(100.5) = 100.
            Dim listHeight As Integer, splitLeft As Integer, lowerTop As Integer, treeHeight As Integer, paneWidth As Integer
            If WinName = "8" Then
                ' The side panels grow by half of any size above the 550 x 450 base, e.g. width
                ' 750 gives paneWidth = 237 + 100 = 337 in this branch.
                paneWidth = 237 + CInt((Me.Width - 550) / 2)
                treeHeight = 130 + CInt((Me.Height - 450) / 2)
                frePercent.Width = Me.Width - 40
                frePercent.Top = Me.Height - 110
                ' The list grows from a 480 base in this branch, so height 650 gives 160 + 85 =
                ' 245 here but 260 in the other branch.
                listHeight = 160 + CInt((Me.Height - 480) / 2)
                ' freGraf and lblMax are derived from the frePercent width just set, so they must
                ' come after it.
                freGraf.Width = frePercent.Width - 140
                lblMax.Left = frePercent.Width - 86
            Else
                paneWidth = 248 + CInt((Me.Width - 550) / 2)
                treeHeight = 144 + CInt((Me.Height - 450) / 2)
                frePercent.Width = Me.Width - 24
                frePercent.Top = Me.Height - 90
                listHeight = 160 + CInt((Me.Height - 450) / 2)
                freGraf.Width = frePercent.Width - 104
                lblMax.Left = frePercent.Width - 56
            End If
            ' splitLeft is the split line: the middle panels are right-aligned to it and the right-hand
            ' controls start at it; width 750 gives 388.
            splitLeft = 288 + CInt((Me.Width - 550) / 2) ' x ovl tl middle panel
            ' Height 650 gives lowerTop = 300, where the lower middle panel and both file lists
            ' start.
            lowerTop = 200 + CInt((Me.Height - 450) / 2) ' horny okraj middle panel
            muPan.Left = splitLeft - muPan.Width
            mdPan.Left = splitLeft - mdPan.Width
            mdPan.Top = lowerTop
            rPan.Left = splitLeft
            rPan.Width = paneWidth
            ' Each toolbar fills its pane except for the width of the frame beside it.
            tsLocalDisk.Width = paneWidth - freLD.Width - 8
            tsRemovableDisk.Width = paneWidth - freRD.Width - 3
            ftvLocal.Left = splitLeft
            ftvLocal.Height = treeHeight
            ftvLocal.Width = paneWidth - 2
            flvLocal.Top = lowerTop
            flvLocal.Left = splitLeft
            flvLocal.Height = listHeight
            flvLocal.Width = paneWidth - 2
            tvwRD.Height = treeHeight
            tvwRD.Width = paneWidth
            lvwRD.Top = lowerTop
            lvwRD.Height = listHeight
            lvwRD.Width = paneWidth
            freLF.Width = paneWidth - 2
            freLF.Left = splitLeft
            freRF.Width = paneWidth
            ' The used, ready and free labels sit at the left edge, centre and right edge of
            ' freGraf after its new width is applied.
            lblUsed.Left = freGraf.Left
            lblReady.Left = freGraf.Left + freGraf.Width / 2 - lblReady.Width / 2
            lblFree.Left = freGraf.Left + freGraf.Width - lblFree.Width
            ' The percentage graph is redrawn last so it uses the final sizes.
            showPercentGraf()
        End If
    End Sub
End Class
