' Plans the contents of a removable music disk as a folder tree whose node Tags hold a TagNode
' value with a Files array filled from index 1. The user adds local folders and files, creates and
' renames folders and marks entries deleted, while currDrive.Ready counts bytes of new entries and
' currDrive.Used bytes of entries already on the disk. The tree and file-list handlers call these
' helpers, then refresh the view through getRFiles and showPercentGraf. Because a Tag is read out
' as a copy, edited fields are stored back into the Tag. The transfer and copy-back commands fill
' Trans and hand over to startSynchronize.
Imports System.IO
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents lvwRD As System.Windows.Forms.ListView
    Friend WithEvents tvwRD As System.Windows.Forms.TreeView

    ''' <summary>
    ''' Holds the folder name last typed into the new-folder prompt.
    ''' </summary>
    Private strin As String
    Private NR As String = vbNewLine
    ''' <summary>
    ''' Passed to Trans as its Color1 before a synchronization starts.
    ''' </summary>
    Private Color1 As Color = Color.FromArgb(128, 128, 255)
    ''' <summary>
    ''' Text colour of folders created in the plan.
    ''' </summary>
    Private Color2 As Color = Color.FromArgb(17, 190, 204)
    ''' <summary>
    ''' Text colour of folders marked as deleted.
    ''' </summary>
    Private Color3 As Color = Color.Red
    Private drSet As SettingDataSet.tabSettingRow
    ''' <summary>
    ''' Serial number that currDrive.Serial must match before a transfer may start.
    ''' </summary>
    Private LastSerial As Long
    Private currDrive As UserDrive
    ''' <summary>
    ''' Byte total of the whole folder, shown when no item or every item in the list is selected.
    ''' </summary>
    Private SizeOfDir As Long
    ''' <summary>
    ''' When False, selection events skip the size recount so that a bulk selection recounts only
    ''' once.
    ''' </summary>
    Private CountSelection As Boolean = True
    ''' <summary>
    ''' Sort cycle position for the file list; lvwRD_ColumnClick moves it through 1, -1 (unsorted),
    ''' 0, 1 and back to -1.
    ''' </summary>
    Private lsvMP3sortState As Integer
    Public Trans As TransFiles
    ''' <summary>
    ''' When True, messages and captions use the Czech text, otherwise the English text.
    ''' </summary>
    Public bLge As Boolean

    ''' <summary>
    ''' Works on children first, then on this node. A True result means a non-top node was removed,
    ''' so the enumeration over its parent's Nodes stops and True is passed up to the top call.
    ''' Folders with Index 3 are left as they are.
    ''' </summary>
    Private Function delAllNode(ByRef thisNode As TreeNode, ByVal First As Boolean) As Boolean
        For Each mNode As TreeNode In thisNode.Nodes
            If delAllNode(mNode, False) Then Return True
        Next
        Dim canDeleted As Boolean = True
        Dim MusicNode As TagNode = CType(thisNode.Tag, TagNode)
        If MusicNode.Index = 3 Then Exit Function
        ' A folder with Index 1 or with any remaining child is never removed, only marked.
        If MusicNode.Index = 1 Then canDeleted = False
        If Not IsNothing(thisNode.LastNode) Then canDeleted = False

        ' Files with Index 1 are marked 3 and their bytes leave Used. Files with Index 2 are
        ' cleared and their bytes leave Ready. For example, two new files of 1000 and 500 bytes
        ' lower Ready by 1500.
        For siF = 1 To UBound(MusicNode.Files)
            Select Case MusicNode.Files(siF).Index
                Case 1
                    MusicNode.Files(siF).Index = 3
                    currDrive.Used -= MusicNode.Files(siF).Size
                    MusicNode.Files(siF).Size = 0
                    canDeleted = False
                Case 2
                    MusicNode.Files(siF).Index = 0
                    MusicNode.Files(siF).Path = ""
                    currDrive.Ready -= MusicNode.Files(siF).Size
                    MusicNode.Files(siF).Size = 0
                Case 3
                    canDeleted = False
            End Select
        Next
        ' Folders with Index 5 or 6 keep their state; only their files change.
        If MusicNode.Index = 5 Or MusicNode.Index = 6 Then Return False
        If canDeleted Then
            thisNode.Remove()
            If Not First Then Return True
        Else
            ' A marked folder gives back the 2048 bytes that each folder entry is counted as.
            currDrive.Used -= 2048
            MusicNode.Index = 3
            thisNode.Tag = MusicNode
            thisNode.ImageIndex = 4
            thisNode.SelectedImageIndex = 5
            thisNode.ForeColor = Color3
        End If
        Return False
    End Function

    Private Sub cmdDelFile_Click(sender As Object, e As EventArgs)
        DelRFiles()
    End Sub

    Private Sub miRDDelFile_Click(sender As Object, e As EventArgs) Handles miRDDelFile.Click
        DelRFiles()
    End Sub

    Private Sub DelRFiles()
        ' The confirmation appears when the folder holds at least one file with Index 1, whichever
        ' list items are selected.
        Dim MusicNode As TagNode = CType(tvwRD.SelectedNode.Tag, TagNode)
        For Each objFiles As TagFiles In MusicNode.Files
            If objFiles.Index = 1 Then
                If MsgBox(IIf(bLge, "Chcete opravdu odstranit všechny vybrané soubory?", "Are you sure you want to delete selected files?"), vbYesNo + vbQuestion, IIf(bLge, "Odstranění vybraného", "Delete selection")) = MsgBoxResult.No Then Exit Sub
                Exit For
            End If
        Next
        Me.Cursor = Cursors.WaitCursor
        Dim SelectedTag As TagNode = CType(tvwRD.SelectedNode.Tag, TagNode)
        For siF = 1 To UBound(SelectedTag.Files)
            For Each LVI As ListViewItem In lvwRD.Items
                ' List items carry the file's Path in their Tag, so a file is matched to its item
                ' by comparing paths.
                If LVI.Tag.ToString = SelectedTag.Files(siF).Path And LVI.Selected Then
                    Select Case SelectedTag.Files(siF).Index
                        Case 1
                            SelectedTag.Files(siF).Index = 3
                            currDrive.Used -= SelectedTag.Files(siF).Size
                            SelectedTag.Files(siF).Size = 0
                        Case 2
                            SelectedTag.Files(siF).Index = 0
                            SelectedTag.Files(siF).Path = ""
                            currDrive.Ready -= SelectedTag.Files(siF).Size
                            SelectedTag.Files(siF).Size = 0
                        Case 3
                            ' Re-marking an already deleted file only shows a notice; the loop
                            ' continues with the other selected items.
                            Me.Cursor = Cursors.Default
                            MsgBox(IIf(bLge, "Soubor ", "File ") & UCase(LVI.Text) & IIf(bLge, " již byl označen jako smazaný.", " has been already marked as deleted.") & NR & IIf(bLge, "Během transferu bude odstraněn fyzicky.", "During transfer will be deleted physically."), MsgBoxStyle.Information, IIf(bLge, "Odstranění vybraného", "Delete selection"))
                    End Select
                End If
            Next
        Next
        ' Stores the edited copy back into the node before the list is rebuilt from it.
        tvwRD.SelectedNode.Tag = SelectedTag
        getRFiles()
        showPercentGraf()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub miRDNewFolder_Click(sender As Object, e As EventArgs) Handles miRDNewFolder.Click
        addNRDir()
    End Sub

    Private Sub btnRCF_Click(sender As Object, e As EventArgs) Handles btnRCF.Click
        addNRDir()
    End Sub

    Private Sub addNRDir()
        ' With an empty tree there is no selected folder to add into.
        If tvwRD.Nodes.Count = 0 Then Exit Sub
        Dim NewName As String = IIf(bLge, "Nová složka", "New folder")
        If isDeletedFolder(tvwRD.SelectedNode, NewName) Then Exit Sub
        strin = InputBox(IIf(bLge, "Vložte jméno nové složky", "Enter name of new folder"), NewName, ftvLocal.SelectedText)

        ' An empty result also covers a cancelled prompt.
        If strin = "" Then Exit Sub
        strin = fixName(strin, False)
        ' Names are compared without case, so "Rock" and "rock" count as the same folder.
        If Not IsNothing(isNode(strin, tvwRD.SelectedNode)) Then
            MsgBox(IIf(bLge, "Složka již existuje.", "Folder already exists."), MsgBoxStyle.Information, NewName)
        Else
            tvwRD.SelectedNode = addNode(strin, tvwRD.SelectedNode)
            showPercentGraf()
        End If
    End Sub

    ''' <summary>
    ''' Adds a folder entry under toNode, named by GetName(fromPath), whose Path extends the
    ''' parent's Path. Its Files array gets a single unused slot 0, so its file list starts empty.
    ''' Every new folder adds 2048 bytes to Ready.
    ''' </summary>
    Private Function addNode(ByVal fromPath As String, ByRef toNode As TreeNode) As TreeNode
        Dim NodeName As String = GetName(fromPath)
        Dim PathName As String = CType(toNode.Tag, TagNode).Path & "\" & NodeName
        Dim ReturNode As TreeNode = toNode.Nodes.Add(NodeName)
        ReturNode.Text = NodeName
        ReturNode.ForeColor = Color2
        Dim NodeTag As TagNode
        ' NodeTag is filled through With without New, which only works because TagNode is a value
        ' type.
        With NodeTag
            .Path = PathName
            .Index = 2
            ReDim .Files(0)
        End With
        ReturNode.Tag = NodeTag
        ' Folders whose source holds music matching the disk filters get the music icons 2 and 3.
        If MusicInDir(fromPath, drSet.DiskFilters) Then
            ReturNode.ImageIndex = 2
            ReturNode.SelectedImageIndex = 3
        End If
        currDrive.Ready += 2048
        Return ReturNode
    End Function

    Private Function isNode(ByVal findName As String, ByVal inNode As TreeNode) As TreeNode
        For Each fndNode As TreeNode In inNode.Nodes
            If LCase(fndNode.Text) = LCase(findName) Then Return fndNode
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True and shows a notice only for a folder with Index 3; a missing node or any other
    ''' folder gives False.
    ''' </summary>
    Private Function isDeletedFolder(ByVal thisNode As TreeNode, Optional ByVal Info As String = "") As Boolean
        If IsNothing(thisNode) Then Return False
        Dim FolderNode As TagNode = CType(thisNode.Tag, TagNode)
        If FolderNode.Index = 3 Then
            MsgBox(IIf(bLge, "Do smazané složky nelze nic přidat.", "Nothing can be added to deleted folder."), MsgBoxStyle.Information, Info)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Mirrors a local folder into the tree under toNode, reusing a child of the same name so
    ''' repeated adds merge. Normally every subfolder is copied recursively. When Randomly is set,
    ''' each level follows one randomly chosen subfolder, and a folder is removed again if, after
    ''' the recursion, Ready plus Used exceeds Total.
    ''' </summary>
    Private Sub AddRDirs(ByVal addPath As String, ByRef toNode As TreeNode, ByVal Randomly As Boolean)
        Dim findName As String = GetName(addPath)

        If isDeletedFolder(toNode, IIf(bLge, "Přidat složky", "Add folders")) Then Exit Sub
        Dim selNode As TreeNode
        If IsNothing(isNode(findName, toNode)) Then
            selNode = addNode(addPath, toNode)
        Else : selNode = isNode(findName, toNode)
        End If
        AddRFiles(addPath, selNode)
        If Directory.GetDirectories(addPath).Length = 0 Then Exit Sub
        Dim SubDirs As String() = Directory.GetDirectories(addPath)
        Dim SubDir As String
        If Not Randomly Then
            For Each SubDir In SubDirs
                AddRDirs(SubDir, selNode, Randomly)
            Next
        Else
            Dim rndDir As New Random
            AddRDirs(SubDirs(rndDir.Next(0, SubDirs.Length)), selNode, Randomly)
            If currDrive.Ready + currDrive.Used > currDrive.Total Then selNode.Remove()
        End If
    End Sub

    ''' <summary>
    ''' Adds the files of fromPath that pass CheckFile and the local filters, skipping names already
    ''' present in the folder regardless of case.
    ''' </summary>
    Private Sub AddRFiles(ByVal fromPath As String, ByRef toNode As TreeNode)
        Dim MusicNode As TagNode = CType(toNode.Tag, TagNode)
        For Each streamFile As String In Directory.GetFiles(fromPath)
            If CheckFile(streamFile) And checkFileByFilters(drSet.LocalFilters, GetName(streamFile)) Then
                Dim FileDetail As TagFiles
                With FileDetail
                    .Index = 2
                    .Path = streamFile
                    .Name = GetName(streamFile)
                    .Size = CInt(FileLen(streamFile))
                End With
                ' IsNew = True means no file of that name is in the folder yet.
                Dim IsNew As Boolean = True
                Dim Counter As Integer
                ' If no match is found, the loop leaves Counter at UBound + 1, the next free slot.
                ' For example, with UBound 2 the loop ends with Counter 3 and the array grows to
                ' indices 0 to 3.
                For Counter = 1 To UBound(MusicNode.Files)
                    If LCase(MusicNode.Files(Counter).Name) = LCase(FileDetail.Name) Then
                        IsNew = False : Exit For
                    End If
                Next
                If IsNew Then
                    ReDim Preserve MusicNode.Files(Counter)
                    MusicNode.Files(Counter) = FileDetail
                    ' Only files that are actually added count toward Ready.
                    currDrive.Ready += FileDetail.Size
                End If
            End If
        Next
        ' Stores the grown copy back, because the copy holds the enlarged array.
        toNode.Tag = MusicNode
    End Sub

    ''' <summary>
    ''' Returns True when the name matches any ";"-separated Like pattern, without case. For
    ''' example, "Song.MP3" matches "*.wma;*.mp3". With no match the result stays False.
    ''' </summary>
    Private Function checkFileByFilters(ByVal Filters As String, ByVal FileName As String) As Boolean
        Dim strFilter As String
        For Each strFilter In Split(Filters, ";")
            If LCase(FileName) Like LCase(strFilter) Then Return True
        Next
    End Function

    Private Sub miRDRenameFolder_Click(sender As Object, e As EventArgs) Handles miRDRenameFolder.Click
        If Not IsNothing(tvwRD.SelectedNode) Then tvwRD.SelectedNode.BeginEdit()
    End Sub

    Private Sub tvwRD_BeforeLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles tvwRD.BeforeLabelEdit
        Dim TeggNode As TagNode = CType(e.Node.Tag, TagNode)
        ' Only folders created in the plan (Index 2) may be renamed.
        If Not TeggNode.Index = 2 Then e.CancelEdit = True
    End Sub

    Private Sub tvwRD_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles tvwRD.AfterLabelEdit
        ' Labels that fixName would alter, and empty labels, are refused and the old name stays.
        If Not fixName(e.Label, True) = e.Label Or e.Label = "" Then
            e.CancelEdit = True
            Exit Sub
        End If
        Dim iIn, iOut As Integer
        Dim TeggNode As TagNode = CType(e.Node.Tag, TagNode)
        ' iIn is the length of the Path part before GetName(Path), and iOut is the full length.
        ' For example, Path "R\A\Old" with name "Old" gives 4 and 7.
        iIn = Len(TeggNode.Path) - Len(GetName(TeggNode.Path))
        iOut = iIn + Len(GetName(TeggNode.Path))
        fixFolderPath(e.Node, iIn, iOut, e.Label)
    End Sub

    ''' <summary>
    ''' Replaces the characters between fixStart and fixEnd in this folder's Path and, recursively,
    ''' in every descendant, since they all share that prefix. With fixStart 4, fixEnd 7 and "New",
    ''' "R\A\Old\Sub" becomes "R\A\" &amp; "New" &amp; "\Sub".
    ''' </summary>
    Private Sub fixFolderPath(ByRef thisNod As TreeNode, ByVal fixStart As Integer, ByVal fixEnd As Integer, ByVal newLabel As String)
        Dim TeggNode As TagNode = CType(thisNod.Tag, TagNode)
        TeggNode.Path = Strings.Left(TeggNode.Path, fixStart) & newLabel & Strings.Right(TeggNode.Path, Len(TeggNode.Path) - fixEnd)
        thisNod.Tag = TeggNode
        For Each iNod As TreeNode In thisNod.Nodes
            fixFolderPath(iNod, fixStart, fixEnd, newLabel)
        Next
    End Sub

    Private Sub lvwRD_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles lvwRD.ColumnWidthChanged
        ' Keeps the matching column of the local file list the same width.
        flvLocal.SetColumnWidth(e.ColumnIndex, lvwRD.Columns(e.ColumnIndex).Width)
    End Sub

    Private Sub lvwRD_MouseUp(sender As Object, e As MouseEventArgs) Handles lvwRD.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right And lvwRD.SelectedItems.Count > 0 Then
            ' The select-all menu item gets True when every item is already selected.
            MenuItemSelAll(miRDSelAll, IIf(lvwRD.SelectedItems.Count = lvwRD.Items.Count, True, False))
            ' The offline disk can only be planned, so copying from it and playing its files are
            ' disabled.
            Dim onlyReadDisk As Boolean = IIf(dcbRemovable.SelectedDrive().Name = "OffLine disk", True, False)
            For Each NodesFile As TagFiles In CType(tvwRD.SelectedNode.Tag, TagNode).Files
                ' Menu states follow only the first selected item's file: copy needs Index 1,
                ' rename needs Index 2, and delete and play are disabled for Index 3.
                If NodesFile.Path = lvwRD.SelectedItems(0).Tag.ToString Then
                    miRDCopyFile.Enabled = IIf(NodesFile.Index = 1 And Not onlyReadDisk, True, False)
                    miRDRenameFile.Enabled = IIf(NodesFile.Index = 2, True, False)
                    miRDDelFile.Enabled = IIf(NodesFile.Index = 3, False, True)
                    miRDPlayFile.Enabled = IIf(NodesFile.Index = 3 Or onlyReadDisk, False, True)
                    Exit For
                End If
            Next
            cmsRfiles.Show(lvwRD, New Point(e.X - 10, e.Y - 10))
        End If
    End Sub

    Private Sub miRDSelAll_Click(sender As Object, e As EventArgs) Handles miRDSelAll.Click
        SelectAllLVItems(lvwRD)
    End Sub

    Private Sub SelectAllLVItems(ByRef TargetList As ListView)
        ' Acts as a toggle: if every item is selected, all are deselected, otherwise all are
        ' selected.
        Dim SelectItems As Boolean = IIf(TargetList.SelectedItems.Count = TargetList.Items.Count, False, True)
        CountSelection = False
        For Each lvItems As ListViewItem In TargetList.Items
            ' CountSelection turns back on before the last item changes, so only that final change
            ' recounts the sizes.
            If lvItems.Index = TargetList.Items.Count - 1 Then CountSelection = True
            lvItems.Selected = SelectItems
        Next
    End Sub

    Private Sub lvwRD_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvwRD.ItemSelectionChanged
        If Not CountSelection Then Exit Sub
        Dim ListItemsLen As Long
        With lvwRD
            ' No selection and a full selection both show the folder totals held in SizeOfDir.
            If .SelectedItems.Count = 0 Or .SelectedItems.Count = .Items.Count Then
                ShowFileSize(.Items.Count, SizeOfDir)
                Exit Sub
            End If
            If IsNothing(tvwRD.SelectedNode) Then
                Exit Sub
            End If
            ' Sums the sizes of the selected items by matching each item's Tag path in the
            ' folder's Files. For example, selecting files of 3 MB and 4 MB shows 2 items and 7
            ' MB.
            Dim MusicNode As TagNode = CType(tvwRD.SelectedNode.Tag, TagNode)
            For Each LVI As ListViewItem In .Items
                If LVI.Selected Then
                    For Each Files As TagFiles In MusicNode.Files
                        If Files.Path = LVI.Tag.ToString Then
                            ListItemsLen += Files.Size
                            Exit For
                        End If
                    Next
                End If
            Next
            ShowFileSize(.SelectedItems.Count, ListItemsLen)
        End With
    End Sub

    Private Sub lvwRD_KeyDown(sender As Object, e As KeyEventArgs) Handles lvwRD.KeyDown
        If e.KeyCode = Keys.Delete And lvwRD.Items.Count > 0 Then
            DelRFiles()
        End If
        If e.KeyData = (Keys.A Or Keys.Control) Then SelectAllLVItems(lvwRD)
        If e.KeyData = Keys.Insert Or e.KeyData = Keys.Space Then
            Dim SelCount, ItemCount, ToggleIndex As Integer
            ItemCount = lvwRD.Items.Count : SelCount = lvwRD.SelectedIndices.Count
            If ItemCount = 0 Then Exit Sub
            ' Insert or Space toggles the item after the last selected one; with no selection, or
            ' at the end of the list, it toggles the last item. E.g. 5 items with index 4
            ' selected: ToggleIndex becomes 5, is limited to 4, and item 4 is deselected.
            If SelCount = 0 Then
                lvwRD.Items(ItemCount - 1).Selected = Not lvwRD.Items(ItemCount - 1).Selected
            Else
                ToggleIndex = lvwRD.SelectedIndices(SelCount - 1)
                ToggleIndex += 1
                If ToggleIndex = ItemCount Then ToggleIndex = ItemCount - 1
                lvwRD.Items(ToggleIndex).Selected = Not lvwRD.Items(ToggleIndex).Selected
            End If
        End If
    End Sub

    Private Sub lvwRD_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvwRD.ColumnClick
        ' The sort state passes through 1, then 2, which is reset to -1 so the list is shown
        ' unsorted and reloaded, then 0 and 1 again. Every column needs a Tag, since it is read
        ' with ToString.
        lsvMP3sortState += 1
        If lsvMP3sortState = 2 Then
            lsvMP3sortState = -1
            lvwRD.ListViewItemSorter = Nothing
            getRFiles()
        Else
            ' The parentheses pass a copy of the field, so the comparer cannot change the field
            ' even through a ByRef parameter.
            lvwRD.ListViewItemSorter = New ListViewItemComparer(e.Column, lvwRD.Columns(e.Column).Tag.ToString, (lsvMP3sortState))
        End If
    End Sub

    Private Sub miRDRenameFile_Click(sender As Object, e As EventArgs) Handles miRDRenameFile.Click
        If lvwRD.SelectedItems.Count <> 0 Then lvwRD.SelectedItems(0).BeginEdit()
    End Sub

    Private Sub lvwRD_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lvwRD.AfterLabelEdit
        If Not fixName(e.Label, True) = e.Label Or e.Label = "" Then
            e.CancelEdit = True
            Exit Sub
        End If
        ' Only the file's Name changes. Its Path, also stored in the item's Tag, stays the key for
        ' later lookups.
        Dim StrPath As String = lvwRD.Items(e.Item).Tag.ToString
        Dim RDNode As TagNode = CType(tvwRD.SelectedNode.Tag, TagNode)
        For Counter = 1 To UBound(RDNode.Files)
            If RDNode.Files(Counter).Path = StrPath Then
                RDNode.Files(Counter).Name = e.Label
                Exit For
            End If
        Next
        tvwRD.SelectedNode.Tag = RDNode
    End Sub

    Private Sub btnTransfer_Click(sender As Object, e As EventArgs) Handles btnTransfer.Click
        Dim StrMsg As String = IIf(bLge, "Synchronizace", "Synchronization")
        ' A transfer is allowed only while the connected disk's serial matches LastSerial.
        If currDrive.Serial <> LastSerial Then
            MsgBox(IIf(bLge, "Není připojen přenosný disk.", "No removable disk is connected."), MsgBoxStyle.Information, StrMsg)
            Exit Sub
        End If
        Dim isDeleted As Boolean
        ' CountDeletedFiles counts files marked deleted, so a run with only deletions goes ahead even
        ' when Ready is 0.
        If CountDeletedFiles(tvwRD.Nodes(0)) > 0 Then isDeleted = True
        If currDrive.Ready = 0 And Not isDeleted Then
            MsgBox(IIf(bLge, "Nejsou připravené soubory k synchronizaci.", "No ready files to synchronize."), MsgBoxStyle.Information, StrMsg)
            Exit Sub
        ElseIf currDrive.Total - currDrive.Used - currDrive.Ready < 0 Then
            MsgBox(IIf(bLge, "Nedostatek místa na vybraném přenosném disku.", "Not enough free space on target removable disk."), MsgBoxStyle.Information, StrMsg)
            Exit Sub
        End If
        If isDeleted Then
            Dim StrDelMsg As String = IIf(bLge, "Všechny soubory označené jako smazané", "Take notice of marked files as deleted")
            StrDelMsg &= NR & IIf(bLge, "budou trvale odstraněny z disku.", "will be deleted permanently from disk.")
            StrDelMsg &= NR & NR & IIf(bLge, "Pokračovat v synchronizaci?", "Continue to synchronize?")
            If MsgBox(StrDelMsg, MsgBoxStyle.OkCancel + vbQuestion, StrMsg) = MsgBoxResult.Cancel Then Exit Sub
        End If
        ' Trans.Task 3 starts the disk synchronization; folderToLocal uses Task 2 for copying to
        ' the local path.
        Trans.Task = 3
        Trans.Color1 = Color1
        startSynchronize()
    End Sub

    ''' <summary>
    ''' Counts files with Index 3 in this folder and all folders below it, passing the running total
    ''' through each recursive call. Folders marked deleted are not counted themselves.
    ''' </summary>
    Private Function CountDeletedFiles(ByVal subNode As TreeNode, Optional ByVal DeletedCount As Long = 0) As Long
        Dim mNode As TagNode = CType(subNode.Tag, TagNode)
        For Each mFile As TagFiles In mNode.Files
            If mFile.Index = 3 Then DeletedCount += 1
        Next
        For Each iNode As TreeNode In subNode.Nodes
            DeletedCount = CountDeletedFiles(iNode, DeletedCount)
        Next
        Return DeletedCount
    End Function

    Private Sub miRDCopyFile_Click(sender As Object, e As EventArgs) Handles miRDCopyFile.Click
        filesToLocal()
    End Sub

    Private Sub miRDCopyFolder_Click(sender As Object, e As EventArgs) Handles miRDCopyFolder.Click
        folderToLocal()
    End Sub

    Private Sub cmdDnFold_Click(sender As Object, e As EventArgs) Handles cmdDnFold.Click
        folderToLocal()
    End Sub

    Private Sub cmdDnFile_Click(sender As Object, e As EventArgs) Handles cmdDnFile.Click
        filesToLocal()
    End Sub

    Private Sub folderToLocal()
        Trans.Task = 2
        Trans.toPath = ftvLocal.SelectedPath
        startSynchronize()
    End Sub

End Class
