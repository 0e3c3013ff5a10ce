' Keeps a TreeView model of the selected removable disk in step with the drive list and with an
' offline disk file, and shows how full the disk would be once the prepared files are written.
' Selecting a real drive runs Connected, which marks the existing tree with FixNodes pass 1,
' rescans the disk through loadRFiles and loadRDirs, then prunes nodes with FixNodes pass 2 until
' nothing more is removed; selecting the offline entry runs NotConnected, which rebuilds the tree
' from the saved offline file instead. Both paths finish by summing the ready bytes in
' getReadyBytesOfFiles and redrawing the bar with showPercentGraf. The state they share is
' currDrive, LastSerial and LastModel, xmlDisk and the TagNode values stored in each node's Tag,
' whose Index field decides how a folder or file is counted, coloured and pruned.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Windows.Forms.ListView

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ' DCB ROUTINES
    ' *************************************************************************
    Private Sub dcbRemovable_ItemSelected(ByVal Drive As DriveComboBox.SysDrives) Handles dcbRemovable.ItemSelected
        ' jedna se o offline disk
        If Drive.Name = "OffLine disk" Then
            ' Selecting the offline entry loads the offline view, then reselects the last real
            ' drive by serial number or, for a drive that reports serial 0, by its model name.
            NotConnected()
            ' vybrání stejného disku podle sériového čísla
            If LastSerial = 0 Then
                dcbRemovable.SelectDrive(LastModel)
            Else
                dcbRemovable.SelectDrive(LastSerial)
            End If
            Return
        End If

        ' A real drive goes through the full rescan and merge in Connected.
        Connected(Drive)
    End Sub
    ''' <summary>
    ''' Builds the offline view: currDrive gets Serial 7, which miRefreshOff_Click and checkRDSelect
    ''' test for to treat the view as offline, and the capacity comes from the NowDiskSize setting
    ''' instead of the drive.
    ''' </summary>
    Private Sub NotConnected()
        ' Vyprázdnění globální proměnné
        currDrive.Letter = ""
        currDrive.Serial = 7
        currDrive.Used = 0
        currDrive.Total = drSet.NowDiskSize
        ' Vyprázdnění Treeview
        tvwRD.Nodes.Clear()
        ' Zobrazení offline disku v Treeview
        Dim NODEx As TreeNode = tvwRD.Nodes.Add("?: [OffLine] ")
        ' The root gets Index 6 and a path beginning with "?", which getReadyBytesOfFiles later
        ' rewrites to the real drive letter.
        NODEx.ImageIndex = 8
        NODEx.SelectedImageIndex = 8
        Dim Tagx As TagNode
        ' Files(0) is an empty slot; every loop over real file entries starts at 1, and getRFiles
        ' skips this slot because its path is empty.
        ReDim Tagx.Files(0)
        Tagx.Index = 6
        Tagx.Path = "?:"
        NODEx.Tag = Tagx
        tvwRD.SelectedNode = NODEx
        ' Načtení uloženého offline disku
        If IsFile(xmlDisk) Then LoadDisk()
        ' Vybrání RootFolder podle NODE
        If drSet.RootFolder <> "" Then
            ' The root folder from the settings is created in the tree if it is missing, so it can
            ' always be selected and expanded.
            If IsNothing(isNode(drSet.RootFolder, NODEx)) Then addNode(drSet.RootFolder, NODEx)
            tvwRD.SelectedNode = isNode(drSet.RootFolder, NODEx)
            tvwRD.SelectedNode.Expand()
        End If
        ' Zjištění velikosti připravených souborů a zobrazení grafu
        currDrive.Ready = getReadyBytesOfFiles(tvwRD.Nodes(0))
        showPercentGraf()
    End Sub
    Private Sub Connected(ByVal Drive As DriveComboBox.SysDrives)
        ' Drive identity is the serial number, or the model name when the drive reports serial 0;
        ' the tree is cleared only when that identity differs from the last drive, so prepared
        ' changes stay on the tree when the same disk is plugged in again.
        waitCursor(True, IIf(bLge, "načítání z přenosného disku", "reading from removable disk"))

        currDrive.Letter = Drive.Letter
        currDrive.Format = Drive.Format
        currDrive.Name = Drive.Name
        currDrive.Serial = Drive.Serial

        If currDrive.Serial = 0 Then
            If LastModel <> currDrive.Name Then tvwRD.Nodes.Clear()
        Else
            If LastSerial <> currDrive.Serial Then tvwRD.Nodes.Clear()
        End If

        LastSerial = currDrive.Serial
        LastModel = currDrive.Name
        currDrive.Total = Drive.Total
        ' Used space is read from the disk itself; loadRFiles may lower it later for folders and
        ' files that were already prepared.
        currDrive.Used = getUsedBytesOfDisk()

        ' Načtení přenosného disku - TreeView
        loadRDisc()

        ' Aut-Expand nového uzlu
        tvwRD.SelectedNode = tvwRD.Nodes(0)
        ' The configured root folder is selected only if the rescan found it; otherwise the disk
        ' root stays selected.
        If drSet.RootFolder <> "" Then
            If Not IsNothing(isNode(drSet.RootFolder, tvwRD.Nodes(0))) Then _
                tvwRD.SelectedNode = isNode(drSet.RootFolder, tvwRD.Nodes(0))
        End If
        If Not IsNothing(tvwRD.SelectedNode) Then tvwRD.SelectedNode.Expand()

        ' Zjištění velikosti připravených souborů a zobrazení grafu
        currDrive.Ready = getReadyBytesOfFiles(tvwRD.Nodes(0))
        showPercentGraf()
        waitCursor(False, "")
    End Sub
    Private Sub dcbRemovable_ItemAdded(ByVal Drive As DriveComboBox.SysDrives) Handles dcbRemovable.ItemAdded
        ' A drive being plugged in restores a minimized window.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then ReStart()

        Dim Match As Boolean

        ' The new drive is selected automatically only when it matches the last disk, by serial
        ' when it has one or by model name when its serial is 0.
        If Drive.Serial <> 0 And Drive.Serial = LastSerial Then Match = True
        If Drive.Serial = 0 And Drive.Name = LastModel Then Match = True

        If Match Then dcbRemovable.SelectDrive(Drive.Letter)

    End Sub
    ''' <summary>
    ''' Runs once the drive list is filled; LastDiskMissing stays True unless SelectDrive finds the
    ''' last serial among more than one item.
    ''' </summary>
    Private Sub dcbRemovable_Loaded(ByVal ItemsCount As Integer) Handles dcbRemovable.Loaded

        Dim LastDiskMissing As Boolean = True
        ' Vybrání posledního přenosného disku
        If ItemsCount > 1 Then
            If dcbRemovable.SelectDrive(LastSerial) Then LastDiskMissing = False
        Else
            dcbRemovable.SelectDrive(0)
        End If

        ' start with systray icon
        Dim comm As String = ""
        Dim args() As String = System.Environment.GetCommandLineArgs()
        ' Only the first command-line argument is checked; with "/systray" the form starts
        ' minimized, but only when the last disk was not found.
        If UBound(args) > 0 Then comm = args(1)

        If comm = "/systray" And LastDiskMissing Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        End If
    End Sub
    ''' <summary>
    ''' The tree is saved to the offline file before the entry with letter "0" is selected, so
    ''' prepared changes survive the drive going away.
    ''' </summary>
    Private Sub dcbRemovable_ItemRemoved(ByVal Drive As DriveComboBox.SysDrives) Handles dcbRemovable.ItemRemoved

        ' uložení offline disku
        SaveDisk()

        ' načtení offline disku
        dcbRemovable.SelectDrive("0")

        ' zobrazení zvýrazněného uzlu
        checkRDSelect()

    End Sub
    ''' <summary>
    ''' GetDiskFreeSpaceEx returns the caller's available bytes, the total bytes and the total free
    ''' bytes; used space is total minus total free, e.g. 8,000,000,000 − 3,000,000,000 =
    ''' 5,000,000,000.
    ''' </summary>
    Private Function getUsedBytesOfDisk() As Long
        Dim TotalBytes, FreeBytes, AvailFreeBytes As Long

        ' Skupinový výpočet všech získaných velikostí souborů
        GetDiskFreeSpaceEx(currDrive.Letter + ":", AvailFreeBytes, TotalBytes, FreeBytes)
        Return TotalBytes - FreeBytes

    End Function
    ''' <summary>
    ''' Sums the sizes of ready files (Index 2) down the tree, adding a fixed 2048 bytes for each
    ''' ready folder; the running total is passed into each recursive call and returned back out of
    ''' it.
    ''' </summary>
    Private Function getReadyBytesOfFiles(ByVal subNode As TreeNode, Optional ByVal TotalReady As Long = 0) As Long
        Dim Node As TreeNode, Tag As TagNode
        ' The loop below counts the files of each child, so the root's own ready files are
        ' counted here, at the first call.
        If subNode.Parent Is Nothing Then
            ' The root's own files are counted only at the top-level call, where the node has no
            ' parent.
            For Each oFiles As TagFiles In CType(subNode.Tag, TagNode).Files
                If oFiles.Index = 2 Then TotalReady += oFiles.Size
            Next
        End If
        For Each Node In subNode.Nodes
            Tag = Node.Tag
            ' dosazení správného písmena
            If Strings.Left(Tag.Path, 1) = "?" Then
                ' A path saved offline begins with "?"; it takes the first letter of the root
                ' text, e.g. root "E: [Stick] FAT" turns "?:\Music" into "E:\Music".
                Tag.Path = Strings.Left(Me.tvwRD.Nodes(0).Text, 1) & Strings.Right(Tag.Path, Len(Tag.Path) - 1)
                Node.Tag = Tag
            End If
            If Tag.Index = 2 Then TotalReady += (4096 \ 2)
            ' načtení ready-files
            Dim oFiles As TagFiles
            For Each oFiles In Tag.Files
                If oFiles.Index = 2 Then TotalReady += oFiles.Size
            Next
            TotalReady = getReadyBytesOfFiles(Node, TotalReady)
        Next
        Return TotalReady
    End Function
    Private Sub showPercentGraf()

        Dim GrafWidth As Integer
        Dim Total, Ready, Used As Long
        Total = currDrive.Total
        Ready = currDrive.Ready
        Used = currDrive.Used
        ' A zero capacity would divide by zero below, so 15 is used instead.
        If Total = 0 Then Total = 15

        ' zobrazení hodnot
        lblMax.Text = FormatSize(Total)
        ' Bytes are shown as rounded kilobytes of 1000 bytes: 1,234,567 bytes gives Int(1234.567 +
        ' 0.5) = 1235, shown as "1,235 kB".
        lblUsed.Text = Format(Int(Used / 1000 + 0.5), "###,###0") + " kB"
        lblReady.Text = Format(Int(Ready / 1000 + 0.5), "###,###0") + " kB"
        lblFree.Text = Format(Int((Total - Ready - Used) / 1000 + 0.5), "###,###0") + " kB"

        ' výpočet šífky na monitoru
        GrafWidth = freGraf.Width - 1

        ' zobrazení čar
        ShapeUsed.Left = 1
        ' Bar widths are proportional to capacity: with a 200-pixel frame and Used/Total = 0.25
        ' the used bar is 50 pixels.
        ShapeUsed.Width = GrafWidth * (Used / Total)
        ShapeReady.Left = ShapeUsed.Width
        ' When ready bytes far exceed capacity (e.g. with Total forced to 15) the product can pass
        ' the Integer range, so the ready bar keeps its previous width in that case.
        If GrafWidth * (Ready / Total) < 2000000000 Then ShapeReady.Width = GrafWidth * (Ready / Total)

        ' Zvýraznění velikosti připravených dat
        If Total < Ready + Used Then
            ' OLE colour &HFF is pure red; it marks ready plus used data that does not fit on the
            ' disk.
            ShapeReady.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF)
            lblFree.ForeColor = System.Drawing.ColorTranslator.FromOle(&HFF)
        Else
            ShapeReady.BackColor = System.Drawing.ColorTranslator.FromOle(&HCCBE11)
            lblFree.ForeColor = System.Drawing.ColorTranslator.FromOle(&H8080)
        End If

        ' When used and ready already fill the frame, the free bar is hidden rather than given a
        ' negative width.
        If ShapeUsed.Width + ShapeReady.Width > freGraf.Width Then
            ShapeFree.Visible = False
        Else
            ShapeFree.Visible = True
            ShapeFree.Left = ShapeUsed.Width + ShapeReady.Width
            ShapeFree.Width = GrafWidth - ShapeFree.Left
        End If

        ' A one-pixel marker at half the bar width.
        pLine.Left = GrafWidth / 2
        pLine.Width = 1
    End Sub
    Private Sub miRefreshOff_Click(sender As Object, e As EventArgs) Handles miRefreshOff.Click
        ' Navrácení souborů na offline disku
        If MsgBox(IIf(bLge, "Chcete stornovat všechny připravené změny?", "Do you want to undo all ready changes?"), _
            MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
            IIf(bLge, "Znovu-načtení disku", "Reload disk")) = MsgBoxResult.Yes Then
            ' Yes discards the prepared changes by clearing the tree before the reload; No still
            ' reloads a connected disk, keeping the tree and merging it with a fresh scan.
            tvwRD.Nodes.Clear()
        Else
            ' Serial 7 is the marker NotConnected sets, so No on the offline view leaves it
            ' unchanged.
            If currDrive.Serial = 7 Then Exit Sub
        End If

        If currDrive.Serial = 7 Then
            NotConnected()
        Else
            Connected(dcbRemovable.SelectedDrive())
        End If

    End Sub
    ''' <summary>
    ''' The current offline disk may be saved first; cancelling the file dialog leaves xmlDisk and
    ''' the view unchanged.
    ''' </summary>
    Private Sub miLoadOff_Click(sender As Object, e As EventArgs) Handles miLoadOff.Click

        ' otázka, zda uložit offline disk
        AskToSaveDisk()

        ' vybrání offline disku
        Dim MyOpenFileDialog As New OpenFileDialog
        MyOpenFileDialog.Title = IIf(bLge, "Otevřete offline disk", "Open offline disk")
        MyOpenFileDialog.Filter = "Offline disks (*.offd)|*.offd"
        ' Nastavení adresáře - pokud existuje
        If IsFolder(drSet.DefaultFolder) Then _
            MyOpenFileDialog.InitialDirectory = drSet.DefaultFolder
        ' Vypsání dialogu k vyhledání offline disku
        If MyOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            xmlDisk = MyOpenFileDialog.FileName
        Else
            Exit Sub
        End If

        ' načtení offline disku
        If dcbRemovable.SelectedDrive().Letter = "0" Then
            NotConnected()
        Else
            dcbRemovable.SelectDrive("0")
        End If

    End Sub
    Private Sub miSaveOff_Click(sender As Object, e As EventArgs) Handles miSaveOff.Click
        AskWhereToSaveDisk()
    End Sub
    ''' <summary>
    ''' Cancelling the dialog leaves xmlDisk unchanged and saves nothing.
    ''' </summary>
    Private Sub AskWhereToSaveDisk()
        ' vybrání offline disku
        Dim MySaveFileDialog As New SaveFileDialog()
        MySaveFileDialog.Title = IIf(bLge, "Uložte offline disk", "Save offline disk")
        MySaveFileDialog.Filter = "Offline disks (*.offd)|*.offd"
        ' Nastavení adresáře - pokud existuje
        If IsFolder(drSet.DefaultFolder) Then _
            MySaveFileDialog.InitialDirectory = drSet.DefaultFolder
        ' Vypsání dialogu k vyhledání offline disku
        If MySaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            xmlDisk = MySaveFileDialog.FileName
        Else
            Exit Sub
        End If

        ' Uložení offline disku
        SaveDisk()
    End Sub
    ''' <summary>
    ''' A file at a path other than the default is overwritten without asking when its stored mUsed
    ''' value differs from the current used bytes; the default path, or a path with no file yet,
    ''' makes the user choose whether to save somewhere.
    ''' </summary>
    Private Sub AskToSaveDisk()
        Dim AskFirst As Boolean
        ' Zjištění zda-li soubor na disku již existuje nebo je rozpoznán
        If IsFile(xmlDisk) Then
            If xmlDisk = xmlDefDisk Then
                AskFirst = True
            Else
                ' Zjištění obsahu proměnných
                Dim DataXML As NodeDataSet = New NodeDataSet
                ' The first row of table tMain holds the saved disk values, here its mUsed column.
                DataXML.ReadXml(xmlDisk)
                ' proměnné na disku
                Dim drDisc As DataRow = DataXML.Tables("tMain").Rows(0)
                If (currDrive.Used <> CLng(drDisc("mUsed"))) Then SaveDisk() ' existuje...nahradím
            End If
        Else
            AskFirst = True
        End If
        If AskFirst = True Then
            Dim SaveQuestion As String = IIf(bLge, "Nechcete nejdříve uložit data současného offline disku?", "Do you want to save data of current offline disk at first?")
            If MessageBox.Show(SaveQuestion, Me.tvwRD.Nodes(0).Text, _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                AskWhereToSaveDisk()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starting a new offline disk points xmlDisk at the default path and then reloads the offline
    ''' view.
    ''' </summary>
    Private Sub miNewOff_Click(sender As Object, e As EventArgs) Handles miNewOff.Click
        ' Otázka, zda uložit offline disk
        AskToSaveDisk()

        ' vytvoření offline disku
        xmlDisk = xmlDefDisk

        ' načtení disku
        If dcbRemovable.SelectedDrive().Letter = "0" Then
            NotConnected()
        Else
            dcbRemovable.SelectDrive("0")
        End If

    End Sub

    ' REMOVABLE DRIVES ROUTINES
    ' *************************************************************************
    Private Sub FixNodes(ByVal subNode As TreeNode, ByVal Part As Integer)
        Dim Node As TreeNode, Inode As TagNode
        ' Tagx -> Inode
        Dim Tagx As TagNode = subNode.Tag
        Inode = Tagx

        ' part-1 připojení
        If Part = 1 And Inode.Path <> "" Then

            Select Case Inode.Index
                Case 1
                    Inode.Index = 0
                    subNode.ForeColor = Color2
                Case 2, 3
                    ' Folders with Index 2 or 3 keep their path but take the current drive letter,
                    ' e.g. "?:\Music" becomes "F:\Music" on drive F.
                    If Len(Inode.Path) > 1 Then Inode.Path = currDrive.Letter + Strings.Right(Inode.Path, Len(Inode.Path) - 1)
            End Select
            For I As Integer = 1 To UBound(Inode.Files)
                Select Case Inode.Files(I).Index
                    Case 1
                        ' Files with Index 1 lose their path; loadRFiles gives the path back to
                        ' each one it finds, and getRFiles never lists an entry with an empty
                        ' path.
                        Inode.Files(I).Path = ""
                    Case 3
                        Inode.Files(I).Path = currDrive.Letter + Strings.Right(Inode.Files(I).Path, Len(Inode.Files(I).Path) - 1)
                End Select
            Next
            ' Inode -> Tagx
            subNode.Tag = Inode
        End If

        ' Dorovnání uzlů (v uzlu Tagx je jeden z podadresářů)
        For Each Node In subNode.Nodes : FixNodes(Node, Part)
        Next

        ' part-2 smazání a odpojení
        If Part = 2 Then
            ' Pass 2 removes folders that were not found again (Index 0) and Index 3 folders whose
            ' path is no longer a folder on disk; ReDel records that something was removed.
            Select Case Inode.Index
                Case 0
                    subNode.Remove()
                    ReDel = True
                Case 3
                    If Not IsFolder(Inode.Path) Then
                        subNode.Remove()
                        ReDel = True
                    End If
            End Select
        End If

    End Sub
    Private Sub loadRDisc()
        Dim Node As TreeNode
        ' Zobrazit jméno disku v Treeview
        If tvwRD.Nodes.Count <> 0 Then
            Node = tvwRD.Nodes(0)
        Else
            Node = tvwRD.Nodes.Add("RD")
        End If
        ' Ikony formátu disku
        Node.Text = currDrive.Letter & ": [" & currDrive.Name & "] " & currDrive.Format
        ' Icon 6 for FAT-formatted disks, 7 for any other format.
        Dim IconIndex As Integer = IIf(currDrive.Format = "FAT", 6, 7)
        Node.ImageIndex = IconIndex
        Node.SelectedImageIndex = IconIndex

        ' Order matters: pass 1 marks the old state, the scan marks what exists, and pass 2 prunes
        ' the rest.
        Try
            ' Dorovnání uzlů (v uzlu Tagx je jeden z podadresářů)
            FixNodes(tvwRD.Nodes(0), 1)
            ' Načtení vnořených souboru
            loadRFiles(currDrive.Letter + ":", Node)
            ' Načtení vnořených složek
            loadRDirs(currDrive.Letter + ":\", Node)
            ' smazání redundentních nodes
            Do : ReDel = False : FixNodes(tvwRD.Nodes(0), 2)
            Loop While ReDel = True

        Catch Ex As Exception
            ' Any failure while reading the disk is reported and the offline view is shown
            ' instead.
            MsgBox(Ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, _
                   (IIf(bLge, "Přístup k disku ", "Access to disk ")) + currDrive.Letter + ":")
            NotConnected()
        End Try
    End Sub
    ''' <summary>
    ''' Walks the folder tree depth-first, skipping folders that CheckDir rejects and reusing an
    ''' existing child node with the same name, so that node's Tag and prepared state survive.
    ''' </summary>
    Private Sub loadRDirs(ByVal dPath As String, ByRef toNode As TreeNode)
        Dim DirName As String, DirNode As TreeNode
        ' Načtení vnořených složek
        For Each DirName In Directory.GetDirectories(dPath)
            If CheckDir(DirName) Then
                If IsNothing(isNode(GetName(DirName), toNode)) Then
                    DirNode = toNode.Nodes.Add(GetName(DirName))
                Else
                    DirNode = isNode(GetName(DirName), toNode)
                End If
                ' Přidání fontů
                DirNode.ForeColor = Color1
                ' Přidání ikony adresáře
                If MusicInDir(DirName, drSet.DiskFilters) Then
                    ' Icons 2 and 3 mark a folder that directly holds at least one file matching
                    ' the disk filters.
                    DirNode.ImageIndex = 2
                    DirNode.SelectedImageIndex = 3
                End If

                ' Načtení vnořených souboru
                loadRFiles(DirName, DirNode)
                ' Načtení vnořených složek
                loadRDirs(DirName, DirNode)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Merges the files found in one folder into the node's file list; an existing entry is matched
    ''' by name ignoring case and overwritten in place, a new file is appended.
    ''' </summary>
    Private Sub loadRFiles(ByVal fPath As String, ByRef toNode As TreeNode)
        'Načtení vnořených souborů
        Dim FileName As String, I As Integer, bRenew As Boolean
        Dim FilesX As TagFiles, Inode As TagNode = toNode.Tag
        'pokud není příslušný disk načten tak načítat soubory z Files
        If IsNothing(Inode.Files) Then ReDim Inode.Files(0)
        ' aktualizace disku (přidávaní souborů na disk)
        If Inode.Index = 3 Then
            ' An Index 3 folder now exists on disk; 2048 bytes are taken from used space, the same
            ' amount getReadyBytesOfFiles adds for a ready folder.
            toNode.ImageIndex = 4 : toNode.SelectedImageIndex = 5
            toNode.ForeColor = Color3
            currDrive.Used = currDrive.Used - (4096 \ 2)
        Else
            Inode.Index = 1
        End If
        ' kořeny nemohou být ready
        If Len(fPath) < 4 Then Inode.Index = 5
        Inode.Path = fPath
        For Each FileName In Directory.GetFiles(fPath + "\")
            If CheckFile(FileName) Then
                FilesX.Index = 1
                FilesX.Path = FileName
                FilesX.Name = GetName(FileName)
                FilesX.Size = FileLen(FileName)
                bRenew = True
                For I = 1 To UBound(Inode.Files)
                    If LCase(Inode.Files(I).Name) = LCase(FilesX.Name) Then
                        ' A matched Index 3 entry keeps Index 3, its size is taken off used space
                        ' and stored as 0; any other matched entry is replaced by the freshly read
                        ' Index 1 entry.
                        If Inode.Files(I).Index = 3 Then
                            FilesX.Index = 3
                            currDrive.Used = currDrive.Used - FilesX.Size
                            FilesX.Size = 0
                        End If
                        bRenew = False
                        Exit For
                    End If
                Next
                If bRenew Then
                    I = UBound(Inode.Files) + 1
                    ReDim Preserve Inode.Files(I)
                End If
                ' Uložení hodnot
                Inode.Files(I) = FilesX
            End If
        Next
        toNode.Tag = Inode
    End Sub
    ''' <summary>
    ''' Returns False unless a file name matches one of the semicolon-separated filters, e.g.
    ''' "song.mp3" against "*.mp3".
    ''' </summary>
    Private Function MusicInDir(ByVal Path As String, ByVal Filters As String) As Boolean

        ' Načtení souborů a porovnání s FILTERS
        If Not IsFolder(Path) Then Exit Function
        Dim File, FName, Filter As String, Filtry() As String
        For Each File In Directory.GetFiles(Path)
            FName = GetName(File)
            Filtry = Split(Filters, ";")
            For Each Filter In Filtry
                ' The catch-all filters "*.*" and "*" are ignored, so they cannot mark every
                ' folder.
                If Filter <> "*.*" And Filter <> "*" Then
                    If FName Like Filter Then MusicInDir = True : Exit Function
                End If
            Next
        Next

    End Function
    Private Sub tvwRD_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvwRD.AfterSelect
        ' zvýrazníme text disku
        checkRDSelect()
        ' vylistování obsahu složky
        getRFiles()
    End Sub
    Private Sub tvwRD_MouseUp(sender As Object, e As MouseEventArgs) Handles tvwRD.MouseUp
        ' The folder menu opens only when the tree has nodes.
        If e.Button = Windows.Forms.MouseButtons.Right And tvwRD.Nodes.Count <> 0 Then cmsRfolders.Show(tvwRD, New Point(e.X - 10, e.Y - 10))
    End Sub
    ''' <summary>
    ''' Lists the files of the selected node that have a path and match memFilter, ignoring case;
    ''' their colour follows their Index and their total size goes to SizeOfDir and the caption.
    ''' </summary>
    Private Sub getRFiles()
        ' vyprázdnění listview
        lvwRD.Items.Clear()
        ' načtení dat z Treeview
        Dim Files As TagFiles, Tagx As TagNode
        Dim Item As ListViewItem
        If IsNothing(tvwRD.SelectedNode) Then Exit Sub
        Me.SizeOfDir = 0
        Tagx = tvwRD.SelectedNode.Tag
        For Each Files In Tagx.Files
            ' A Nothing name becomes "" so the Like test below does not fail on it.
            If IsNothing(Files.Name) Then Files.Name = ""
            If Files.Path <> "" And LCase(Files.Name) Like LCase(memFilter) Then
                Item = New ListViewItem
                Item.Text = Files.Name
                ' Sizes are shown in units of 1000 bytes.
                Item.SubItems.Add(Format((Files.Size / 1000), "###,###0")) ' zobrazení kilobyty

                Item.Tag = Files.Path
                ' formátování položky
                Select Case Files.Index
                    Case 1 : Item.ForeColor = Color1
                    Case 2 : Item.ForeColor = Color2
                    Case 3 : Item.ForeColor = Color3
                End Select
                lvwRD.Items.Add(Item)
                Me.SizeOfDir = Me.SizeOfDir + Files.Size
            End If
        Next
        ShowFileSize(lvwRD.Items.Count, Me.SizeOfDir)
    End Sub
    ''' <summary>
    ''' Czech needs three plural forms: 1 file, 2 to 4 files, and 0 or more than 4 files. Sizes are
    ''' shown in megabytes of 1,000,000 bytes, e.g. 5 files of 12,345,678 bytes give "5 files take
    ''' 12.3 MB".
    ''' </summary>
    Private Sub ShowFileSize(ByVal Pocet As Integer, ByVal Velikost As Long)
        Dim CountText As String = " files take "
        If bLge Then
            CountText = IIf(Pocet = 1, " soubor má ", " soubory mají ")
            If Pocet > 4 Or Pocet = 0 Then CountText = " souborů má "
        Else
            If Pocet = 1 Then CountText = " file takes "
        End If
        chdFile.Text = CStr(Pocet) + CountText + Format(Velikost / 1000000, "###0.0 MB")
    End Sub
    ''' <summary>
    ''' With no selected node Tagx keeps its default Index of 0 and Enabl stays False, so every
    ''' action is disabled; an Index 3 folder also disables them all.
    ''' </summary>
    Private Sub checkRDSelect()
        Dim Tagx As TagNode, Enabl As Boolean
        ' Povolení nebo zakázání podadresářových operací
        If Not IsNothing(tvwRD.SelectedNode) Then Tagx = tvwRD.SelectedNode.Tag : Enabl = True
        If Tagx.Index = 3 Then Enabl = False
        miRDNewFolder.Enabled = Enabl
        miRDDelFolder.Enabled = Enabl
        miRDCopyFolder.Enabled = Enabl
        miRDPlayFolder.Enabled = Enabl
        cmdDnFold.Enabled = Enabl
        cmdUpFold.Enabled = Enabl
        bntUpFoldRnd.Enabled = Enabl
        cmdUpFile.Enabled = Enabl
        btnUpFileRnd.Enabled = Enabl
        cmdDnFile.Enabled = Enabl
        btnRCF.Enabled = Enabl
        btnRDF.Enabled = Enabl
        miLDAddFolder.Enabled = Enabl
        miLDAddFolderRnd.Enabled = Enabl
        miLDAddFile.Enabled = Enabl
        miLDAddRandom.Enabled = Enabl
        miRDCopyFile.Enabled = Enabl
        miRDDelFile.Enabled = Enabl
        miRDPlayFile.Enabled = Enabl
        ' Renaming a folder is allowed only for Index 2 folders, enabled further down.
        miRDRenameFolder.Enabled = False
        miRDRenameFile.Enabled = Enabl

        ' Root nodes (Index 5 or 6), ready folders (Index 2) and the offline view (Serial 7)
        ' cannot be copied, played or downloaded.
        If Tagx.Index = 2 Or Tagx.Index = 5 Or Tagx.Index = 6 Or currDrive.Serial = 7 Then
            miRDCopyFolder.Enabled = False
            miRDPlayFolder.Enabled = False
            cmdDnFold.Enabled = False
            cmdDnFile.Enabled = False
            If Tagx.Index = 2 Then miRDRenameFolder.Enabled = True
        End If

        ' On a root node the delete item removes every folder on the disk, so its text says so.
        If Tagx.Index = 5 Or Tagx.Index = 6 Then
            miRDDelFolder.Text = IIf(bLge, "Odstranit všechny adresáře na disku", "Delete all disk folders")
        Else
            miRDDelFolder.Text = IIf(bLge, "Odstranit vybranou složku", "Delete selected folder")
        End If

    End Sub
    Private Sub tvwRD_KeyDown(sender As Object, e As KeyEventArgs) Handles tvwRD.KeyDown
        ' Mazání adresáře z RD stisknutím klávesy DELETE
        If e.KeyCode = Keys.Delete And tvwRD.Nodes.Count > 0 Then delRDir()
    End Sub
    Private Sub miRDDelFolder_Click(sender As Object, e As EventArgs) Handles miRDDelFolder.Click
        delRDir()
    End Sub
    Private Sub btnRDF_Click(sender As Object, e As EventArgs) Handles btnRDF.Click
        delRDir()
    End Sub
    ''' <summary>
    ''' Index 3 folders cannot be deleted here; a root node is confirmed as deleting everything, a
    ''' folder with any child node as deleting its subfolders too.
    ''' </summary>
    Private Sub delRDir()
        ' Check: Remove Directory Folder
        Dim MsgText As String
        ' check selected node
        If tvwRD.Nodes.Count = 0 Then Exit Sub
        Dim SelNode As TreeNode = tvwRD.SelectedNode, Inode As TagNode = SelNode.Tag

        If Inode.Index = 3 Then Exit Sub
        MsgText = IIf(bLge, "Opravdu chcete odstranit ", "Are you sure you want to delete ")
        If Inode.Index = 5 Or Inode.Index = 6 Then
            MsgText += IIf(bLge, "všechno v ", "all in ") + SelNode.Text
        Else
            MsgText += IIf(bLge, "složku ", "folder ") + UCase(SelNode.Text)
            If Not IsNothing(SelNode.LastNode) Then _
                MsgText += IIf(bLge, " se všemi podsložkami", " with all subfolders")
        End If
        MsgText += "?"

        ' Zjištění a kontrola odpovědi
        If MsgBox(MsgText, MsgBoxStyle.Question + MsgBoxStyle.YesNo, IIf(bLge, "Odstranění složky", "Delete folder")) = vbNo Then Exit Sub
        ' smazání adresáře
        Dim bRep As Boolean
        ' delAllNode is called repeatedly until it returns False.
        Do
            bRep = delAllNode(SelNode, True)
        Loop While bRep = True
        If Not IsNothing(SelNode) Then SelNode.ExpandAll()

        ' zobrazení nastavení uzlu
        checkRDSelect()
        ' After deletion the menu state, the file list and the capacity bar are all refreshed,
        ' because removed ready items change the ready total.
        getRFiles()

        ' zjištění velikosti připravených souborů a zobrazení grafu
        currDrive.Ready = getReadyBytesOfFiles(tvwRD.Nodes(0))
        showPercentGraf()
    End Sub


End Class
