' Handles the local-disk side of the main form: browsing local drives and folders, queuing local
' files and folders onto the removable-disk tree, copying tree files back to a local folder, and
' loading and saving settings and the disk image. The local drive combo, folder tree and file list
' drive each other through events, so changing a drive or folder updates the others. Files added
' to the tree's selected node raise currDrive.Ready, and that value is checked against Used and
' Total to keep the disk within capacity. The disk image XML is written depth first with "<"
' marker rows, and LoadDisk replays those rows to rebuild tvwRD.
Imports System.ComponentModel
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Full path of the disk image XML; SaveDisk may change its folder, and SaveSettings stores it
    ''' as LastDiskPath.
    ''' </summary>
    Dim xmlDisk As String
    Dim xmlSetting As String

    ''' <summary>
    ''' Holds the single settings row drSet; btnSetting_Click writes it to xmlSetting before the
    ''' dialog opens and reloads from that file on cancel.
    ''' </summary>
    Public dsSetting As New SettingDataSet

    'Drive informations
    Private LastModel As String
    ''' <summary>
    ''' Last filter typed into the quick filter prompt, offered again as the default next time.
    ''' </summary>
    Private memFilter As String = "*.*"

    ''' <summary>
    ''' Working dataset that SaveDisk and LoadDisk create fresh on each call; the RowToTable
    ''' overloads append to it.
    ''' </summary>
    Private dsNode As NodeDataSet

    ''' <summary>
    ''' Column widths are read from and saved to the settings and copied onto flvLocal's own columns
    ''' in LoadSetting.
    ''' </summary>
    Friend WithEvents chdFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdSize As System.Windows.Forms.ColumnHeader

#Region " Copying to local disk "

    Private Sub filesToLocal()
        ' Trans.Files starts with an empty slot 0, so real entries begin at index 1 and UBound = 0
        ' means nothing was selected.
        Trans.Task = 1
        Trans.toPath = ftvLocal.SelectedPath
        If Strings.Right(Trans.toPath, 1) <> "\" Then
            Trans.toPath &= "\"
        End If
        Dim ItemX As ListViewItem
        Dim Node As TagNode = tvwRD.SelectedNode.Tag
        Dim FileX As TagFiles, NewIndex As Integer
        ReDim Trans.Files(0)

        For Each ItemX In lvwRD.Items
            If ItemX.Selected Then
                For Each FileX In Node.Files
                    ' Only files whose Index is 1 are copied, matched to the selected list rows by
                    ' file name.
                    If GetName(FileX.Path) = ItemX.Text And FileX.Index = 1 Then
                        NewIndex = UBound(Trans.Files) + 1
                        ReDim Preserve Trans.Files(NewIndex), Trans.Sizes(NewIndex)
                        Trans.Files(NewIndex) = FileX.Path
                        Trans.Sizes(NewIndex) = FileX.Size
                    End If
                Next
            End If
        Next

        If UBound(Trans.Files) = 0 Then
            MsgBox(IIf(bLge, "Není co kopírovat.", "No files to copy."), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, IIf(bLge, "Kopírování na mistní disk", "Copying to local disk"))
        Else
            startSynchronize()
        End If
    End Sub

    Private Sub startSynchronize()
        ' Polling of removable drives is paused during the modal transfer and restored to 2000
        ' afterwards, so the drive list does not reload mid-copy.
        dcbRemovable.ReloadInterval = 0
        Dim dlgSync As New frmTransfer()
        dlgSync.ShowDialog()
        ' After the copy, the remote files, local tree and list are reloaded, and Used and Ready
        ' are recomputed from the disk and the tree.
        getRFiles()
        ftvLocal.FolderReload()
        flvLocal.ReloadFiles()
        currDrive.Used = getUsedBytesOfDisk()
        currDrive.Ready = getReadyBytesOfFiles(tvwRD.Nodes(0), 0)
        showPercentGraf()
        dcbRemovable.ReloadInterval = 2000
    End Sub

#End Region 'Transfer

#Region " Folder and TreeView methods "

    Private Sub dcbLocal_ItemSelected(ByVal Drive As DriveComboBox.SysDrives) Handles dcbLocal.ItemSelected
        Cursor = Cursors.WaitCursor
        ftvLocal.Disk = Drive.Letter & ":\"
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' When a local drive disappears, the combo falls back to SelectDrive(0).
    ''' </summary>
    Private Sub dcbLocal_ItemRemoved(ByVal Drive As DriveComboBox.SysDrives) Handles dcbLocal.ItemRemoved
        Cursor = Cursors.WaitCursor
        dcbLocal.SelectDrive(0)
        Cursor = Cursors.Default
    End Sub

    Private Sub cmdUpFold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpFold.Click
        AddLFolderToRD()
    End Sub

    Private Sub miLDAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miLDAddFolder.Click
        AddLFolderToRD()
    End Sub

    Private Sub miLDAddFolderRnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miLDAddFolderRnd.Click
        AddLFolderRnd()
    End Sub

    Private Sub bntUpFoldRnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntUpFoldRnd.Click
        AddLFolderRnd()
    End Sub

    ''' <summary>
    ''' Adds the whole selected local folder under the selected tree node without a capacity check,
    ''' then refreshes the usage graph.
    ''' </summary>
    Private Sub AddLFolderToRD()
        Cursor = Cursors.WaitCursor
        AddRDirs(ftvLocal.SelectedPath, tvwRD.SelectedNode, False)
        tvwRD.SelectedNode.Expand()
        showPercentGraf()
        Cursor = Cursors.Default
    End Sub

    Private Sub AddLFolderRnd()
        Cursor = Cursors.WaitCursor

        ' Only subfolders count here; a folder with files but no subfolders exits without adding
        ' anything.
        If Directory.GetDirectories(ftvLocal.SelectedPath).Length = 0 Then 'Empty
            Cursor = Cursors.Default
            Exit Sub
        Else
            Dim arrDirs() As String = Directory.GetDirectories(ftvLocal.SelectedPath)
            Dim tRnd As New RandomNum(0, arrDirs.Length)

            ' Subfolders are added in the order RandomNum yields them until it reports Finished or
            ' Ready + Used passes Total. The test comes after each add, so the last folder added
            ' may overflow. Example: Total 1000, Used 600, Ready 350 after a folder: 950 is not
            ' above 1000, so the loop continues; if the next folder raises Ready to 450, the total
            ' of 1050 ends it with that folder kept.
            Do
                AddRDirs(arrDirs(tRnd.GetRndNumber()), tvwRD.SelectedNode, True)
                If currDrive.Ready + currDrive.Used > currDrive.Total Then Exit Do
            Loop Until tRnd.Finished
            ' Ready is rebuilt from the whole tree so it matches what AddRDirs actually placed.
            currDrive.Ready = getReadyBytesOfFiles(tvwRD.Nodes(0), 0)
            tvwRD.SelectedNode.Expand()
            showPercentGraf()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub miLDNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miLDNewFolder.Click
        CreateLFolder()
    End Sub

    Private Sub CreateLFolder()
        Dim StrTit As String = IIf(bLge, "Nová složka", "New folder")

        ' The suggested name is the text of the selected remote node, or empty when none is
        ' selected; Cancel or an empty entry ends the method.
        strin = InputBox(IIf(bLge, "Vložte jméno nové složky", "Enter name of new folder"), StrTit, If(tvwRD.SelectedNode Is Nothing, "", tvwRD.SelectedNode.Text))
        If strin = "" Then Exit Sub

        ' FolderCreate returning False is reported as the folder already existing.
        If Not ftvLocal.FolderCreate(fixName(strin, False)) Then
            MsgBox(IIf(bLge, "Složka již existuje.", "Folder already exists."), MsgBoxStyle.Exclamation, StrTit)
        End If
    End Sub

    Private Sub miLDDelFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miLDDelFolder.Click
        DeleteLFolder()
    End Sub

    ''' <summary>
    ''' Reached both from the menu and from the Delete key in the folder tree; the confirmation uses
    ''' the second button, No, as its default.
    ''' </summary>
    Private Sub DeleteLFolder() Handles ftvLocal.KeyDelete

        If ftvLocal.SelectedPath = "" Then Exit Sub

        If MsgBox(IIf(bLge, "Opravdu chcete trvale odstranit složku ", "Are you sure you want to delete folder ") & UCase(GetName(ftvLocal.SelectedPath)) & NR & IIf(bLge, "se všemi možnými podsložkami a soubory?", "with all possible subfolders and files permanently?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, IIf(bLge, "Odstraňování", "Deleting")) = MsgBoxResult.No Then Exit Sub

        waitCursor(True, IIf(bLge, "mazání z místního disku", "deleting from local disk"))

        If Not ftvLocal.FolderDelete() Then
            waitCursor(False, "")
            MsgBox(IIf(bLge, "Složku není možné odstranit, protože nezůstala prázdná.", "Dir is not possible to remove because of not being empty.") & NR & ftvLocal.SelectedPath, MsgBoxStyle.Exclamation, IIf(bLge, "Odstranění složky", "Removing dir"))
        End If
        waitCursor(False, "")
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click, miLDPlayFolder.Click
        workWinamp(ftvLocal.SelectedPath)
    End Sub

    Private Sub ftvLocal_DiskChanged(ByVal Letter As String) Handles ftvLocal.DiskChanged
        dcbLocal.SelectDrive(Letter)
    End Sub

    Private Sub ftvLocal_SelectionChanged(ByVal SelectedIndex As Integer, ByVal SelectedNode As String, ByVal FullPath As String) Handles ftvLocal.SelectionChanged
        Cursor = Cursors.WaitCursor
        flvLocal.Directory = FullPath
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Error code 57 from the folder tree makes the local combo go back to SelectDrive(0); other
    ''' codes are ignored.
    ''' </summary>
    Private Sub ftvLocal_ThrowErr(ByVal iErr As Integer, ByVal Ex As System.Exception) Handles ftvLocal.ThrowErr
        If iErr = 57 Then
            dcbLocal.SelectDrive(0)
        End If
    End Sub

    Private Sub cmsLfiles_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsLfiles.Opening
        ' The menu text offers "Unselect" only when every file in the list is selected.
        MenuItemSelAll(miLDSelAll, IIf(flvLocal.GetSelectedFiles.Count = flvLocal.GetAllFiles.Count, True, False))
    End Sub

    Private Sub MenuItemSelAll(ByVal MenuItem As ToolStripMenuItem, ByVal Selected As Boolean)
        If Selected Then
            MenuItem.Text = IIf(bLge, "Odoznačit všechny soubory", "Unselect all files")
        Else
            MenuItem.Text = IIf(bLge, "Vybrat všechny soubory", "Select all files")
        End If
    End Sub

#End Region

#Region " File and ListView Methods"

    Private Sub miLDAddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miLDAddFile.Click
        AddFiles("selected")
    End Sub

    Private Sub flvLocal_ItemDoubleClick(ByVal SelItem As System.Windows.Forms.ListViewItem) Handles flvLocal.ItemDoubleClick
        AddFiles("selected")
    End Sub

    Private Sub cmdUpFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpFile.Click
        AddFiles("selected")
    End Sub

    ''' <summary>
    ''' Jak picks the mode: "selected" adds the highlighted files with no capacity limit, and
    ''' "randomly" tries every file in random order. Nothing is added when the tree is empty, has no
    ''' selection, or the node is a deleted folder.
    ''' </summary>
    Private Sub AddFiles(ByVal Jak As String)
        If tvwRD.Nodes.Count = 0 Then Exit Sub
        If IsNothing(tvwRD.SelectedNode) Then Exit Sub
        If isDeletedFolder(tvwRD.SelectedNode, IIf(bLge, "Přidání souborů", "Add files")) Then Exit Sub

        Select Case Jak
            Case "selected"
                Dim item As ListViewItem

                For Each item In flvLocal.GetSelectedFiles()
                    AddFile(item, True)
                Next

            Case "randomly"
                Cursor = Cursors.WaitCursor
                Dim RandomNumber As New RandomNum(0, flvLocal.GetAllFiles.Count)
                Do
                    ' The random pass stops at the first file that would overfill the disk.
                    ' Duplicates return True, so they are skipped without ending the loop.
                    If Not AddFile(flvLocal.GetAllFiles(RandomNumber.GetRndNumber()), False) Then Exit Do
                Loop Until RandomNumber.Finished
                Cursor = Cursors.Default
        End Select

        getRFiles()
        showPercentGraf()
    End Sub

    ''' <summary>
    ''' Appends one local file to the selected node's Files and adds its size to currDrive.Ready.
    ''' Returns False only when Oversize is False and the file would exceed capacity. Example: Total
    ''' 1000, Used 600, Ready 300 and a 150-byte file give 1050 &gt; 1000, so it returns False and
    ''' adds nothing.
    ''' </summary>
    Private Function AddFile(ByVal thisItem As System.Windows.Forms.ListViewItem, ByVal Oversize As Boolean) As Boolean
        Dim Node As TagNode = CType(tvwRD.SelectedNode.Tag, TagNode)
        With Node
            AddFile = True
            Dim bAdd As Boolean = True

            ' Names are compared case-insensitively, so a file already in the node with any casing
            ' is not added again.
            For Each aFileX As TagFiles In .Files
                If GetName(aFileX.Path).ToLower = thisItem.Text.ToLower Then
                    bAdd = False
                End If
            Next

            If bAdd Then
                Dim FileX As TagFiles

                ' New entries get Index 2; filesToLocal copies only Index 1 entries, so newly
                ' added files are not copied back to the local disk.
                FileX.Index = 2
                FileX.Path = thisItem.Tag.ToString
                FileX.Name = thisItem.Text
                FileX.Size = FileLen(thisItem.Tag.ToString)

                If FileX.Size + currDrive.Ready + currDrive.Used > currDrive.Total And Oversize = False Then
                    Return False
                End If
                currDrive.Ready += FileX.Size

                ' TagNode is a value type copied out of Tag, and ReDim Preserve builds a new
                ' array, so the node is written back to Tag or the addition would be lost.
                ReDim Preserve .Files(UBound(.Files) + 1)
                .Files(UBound(.Files)) = FileX
                tvwRD.SelectedNode.Tag = Node
            End If
        End With
    End Function

    Private Sub miLDAddRandom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miLDAddRandom.Click
        AddFiles("randomly")
    End Sub

    Private Sub btnUpFileRnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpFileRnd.Click
        AddFiles("randomly")
    End Sub

    Private Sub miLDSelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miLDSelAll.Click
        flvLocal.SelectAllFiles()
    End Sub

    Private Sub miLDDelFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miLDDelFile.Click
        delLFiles()
    End Sub

    Private Sub flvLocal_KeyDelete() Handles flvLocal.KeyDelete
        delLFiles()
    End Sub

    Private Sub delLFiles()
        If flvLocal.GetSelectedFiles().Count = 0 Then Exit Sub

        If MsgBox(IIf(bLge, "Opravdu chcete odstranit vybrané soubory permanentně?", "Are you sure you want to delete selected files permanently?"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, IIf(bLge, "Odstranění souborů", "Delete files")) = MsgBoxResult.No Then Exit Sub

        waitCursor(True, IIf(bLge, "mazání z místního disku", "deleting from local disk"))

        flvLocal.DeleteSelectedFiles()

        waitCursor(False, "")
    End Sub

    Private Sub miLDPlayFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miLDPlayFile.Click
        Dim ItemX As ListViewItem

        ' Each selected file is passed to the player on its own call, using the full path stored
        ' in the item's Tag.
        For Each ItemX In flvLocal.GetSelectedFiles()
            workWinamp(ItemX.Tag.ToString)
        Next
    End Sub

#End Region

    Private Sub cmdFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFilter.Click
        Dim strFilter As String = InputBox(IIf(bLge, "Vložte filtr souborů, například", "Enter file filter for example") & ": *.mp3" & NR & IIf(bLge, "Pro všechny soubory stačí napsat", "For all files type only") & ": *", IIf(bLge, "Rychlý filtr souborů", "Quick File Filter"), memFilter)
        ' Cancelling the prompt returns an empty string, which leaves both the filter and
        ' memFilter unchanged.
        If strFilter = "" Then Exit Sub
        memFilter = strFilter
        getRFiles()
        flvLocal.Filter = strFilter
    End Sub

    Private Sub btnSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetting.Click
        dcbRemovable.ReloadInterval = 0
        ' The current settings are saved first because the dialog edits drSet directly; on cancel
        ' the file is reloaded and drSet re-fetched, since Clear removes the old row.
        dsSetting.WriteXml(xmlSetting)
        Dim dlgSetting As New frmSetting

        dlgSetting.Setting = drSet
        dlgSetting.Language = bLge
        dlgSetting.ShowDialog()

        ' On save, the new filters, start folder and player path are applied straight away.
        If dlgSetting.Save Then
            ftvLocal.MusicFilters = drSet.LocalFilters
            flvLocal.Filters = drSet.DiskFilters
            getRFiles()
            ftvLocal.FolderSelect(drSet.StartFolder)
            isPlayer()
        Else
            dsSetting.Clear()
            dsSetting.ReadXml(xmlSetting)
            drSet = dsSetting.tabSetting(0)
        End If
        dlgSetting.Dispose()
        dcbRemovable.ReloadInterval = 2000
    End Sub

#Region " Load & Save "
    Private Sub LoadSetting()
        ' An existing file is read as is, with a null AutoUpdate set to True. Otherwise a new row
        ' is created whose Version joins the file version's major, minor and build parts with no
        ' separators, so 1.2.3 becomes "123".
        If IsFile(xmlSetting) Then
            dsSetting.ReadXml(xmlSetting)
            drSet = dsSetting.tabSetting(0)
            If drSet.IsAutoUpdateNull Then
                drSet.AutoUpdate = True
            End If
        Else
            drSet = dsSetting.tabSetting.NewtabSettingRow
            With drSet
                Dim appV As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo( _
                        System.Reflection.Assembly.GetExecutingAssembly.Location)
                .Version = appV.FileMajorPart & appV.FileMinorPart & appV.FileBuildPart
                appV = Nothing
            End With
            dsSetting.tabSetting.AddtabSettingRow(drSet)
        End If

        GetLocalLge()
        flvLocal.CzechLanguage = bLge
        ftvLocal.CzechLanguage = bLge
        SetLanguage()

        chdFile.Width = drSet.ColumnFileWidth
        chdSize.Width = drSet.ColumnSizeWidth

        flvLocal.chdFile.Width = chdFile.Width
        flvLocal.chdSize.Width = chdSize.Width

        Left = drSet.MeLeft
        Top = drSet.MeTop
        Width = drSet.MeWidth
        Height = drSet.MeHeight
        ' A restored position far off the primary work area is reset to 100. Example: with a
        ' 1920-wide work area, a saved Left of 1500 is above 1420 and becomes 100.
        If Left < -3 Or Left > Screen.PrimaryScreen.WorkingArea.Width - 500 Then Left = 100
        If Top < -5 Or Top > Screen.PrimaryScreen.WorkingArea.Height - 30 Then Top = 100

        ftvLocal.MusicFilters = drSet.LocalFilters
        flvLocal.Filters = drSet.DiskFilters
        ftvLocal.FolderSelect(drSet.StartFolder)

        If drSet.PlayerPath = "" Then
            ' With no player set, the path comes from the registry's enqueue command: the text is
            ' cut two characters before "%1", so "...exe" "%1" keeps ...exe" and drops the space
            ' and the opening quote.
            strin = clsELVIVEXRegistry.QueryRegValue(0, "Winamp.File\shell\enqueue\command", "", "")
            If strin <> "" Then drSet.PlayerPath = Strings.Left(strin, InStr(1, strin, "%1", CompareMethod.Text) - 3)
        End If
        isPlayer()

        ' A stored LastDiskPath replaces xmlDisk, and a null DefaultFolder becomes an empty
        ' string.
        If Not drSet.IsLastDiskPathNull Then xmlDisk = drSet.LastDiskPath
        If drSet.IsDefaultFolderNull Then drSet.DefaultFolder = ""
    End Sub

    ''' <summary>
    ''' Enables all four play menu items only when the player executable exists on disk.
    ''' </summary>
    Private Sub isPlayer()
        Dim bIs As Boolean

        If drSet.PlayerPath = "" Then
            bIs = False
        Else
            ' When the path is quoted, the executable lies between the first character and the
            ' next quote from position 3. Example: "C:\a.exe" /x has its closing quote at 10, so
            ' Mid(…, 2, 8) yields C:\a.exe.
            Dim i As Integer = InStr(3, drSet.PlayerPath, ControlChars.Quote)
            If i = 0 Then
                bIs = IsFile(drSet.PlayerPath)
            Else
                bIs = IsFile(Mid(drSet.PlayerPath, 2, i - 2))
            End If
        End If

        miLDPlayFolder.Enabled = bIs
        miRDPlayFolder.Enabled = bIs
        miRDPlayFile.Enabled = bIs
        miLDPlayFile.Enabled = bIs
    End Sub

    Private Sub SaveSettings()
        waitCursor(True, IIf(bLge, "ukládání nastavení", "saving setting"))
        With drSet
            .MeLeft = Left
            .MeTop = Top
            .MeWidth = Width
            .MeHeight = Height

            .ColumnFileWidth = flvLocal.GetColumnWidth(0)
            .ColumnSizeWidth = flvLocal.GetColumnWidth(1)
            ' StartFolder follows the current local folder only when LastFolder is set; otherwise
            ' the saved start folder is kept.
            If .LastFolder Then .StartFolder = ftvLocal.SelectedPath
            .LastDiskPath = xmlDisk
        End With
        dsSetting.WriteXml(xmlSetting)

        SaveDisk()

        waitCursor(False, "")
    End Sub

    ''' <summary>
    ''' Writes the tree to xmlDisk as one tMain row of drive data plus node and file rows; an empty
    ''' tree saves nothing.
    ''' </summary>
    Private Sub SaveDisk()
        If tvwRD.Nodes.Count < 1 Then Exit Sub

        ' If the image's folder is missing, the user picks a new folder and the file name is kept;
        ' Cancel skips the save.
        If Not IsFolder(GetPath(xmlDisk)) Then
            Dim FolderDlg As New FolderBrowserDialog
            FolderDlg.Description = IIf(bLge, "Vyberte složku, kam se uloží obraz disku:", "Choose a folder on local disk to save the offline disk:")
            If FolderDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                xmlDisk = FolderDlg.SelectedPath & "\" & GetName(xmlDisk)
            Else
                Exit Sub
            End If
        End If

        dsNode = New NodeDataSet
        Dim drMain As DataRow = dsNode.Tables("tMain").NewRow

        drMain("mTotal") = currDrive.Total
        drMain("mUsed") = currDrive.Used
        drMain("mLetter") = currDrive.Name
        drMain("mSerial") = currDrive.Serial

        dsNode.Tables("tMain").Rows.Add(drMain)

        SaveNode(tvwRD.Nodes(0))

        dsNode.WriteXml(xmlDisk)
        dsNode.Dispose()
    End Sub

    ''' <summary>
    ''' Writes nodes in pre-order and closes each level with a "&lt;" row, which LoadDisk uses to
    ''' step back up. Example: Root with one child A gives rows Root, A, &lt;, &lt;.
    ''' </summary>
    Private Sub SaveNode(ByVal thisNode As TreeNode)
        RowToTable(thisNode)

        Dim item As TreeNode

        For Each item In thisNode.Nodes
            SaveNode(item)
        Next

        RowToTable("<")
    End Sub

    Private Sub RowToTable(ByVal thisNode As TreeNode)
        With CType(thisNode.Tag, TagNode)
            Dim drN As DataRow = dsNode.Tables("tNode").NewRow

            drN("nText") = thisNode.Text
            drN("nIndex") = .Index
            drN("nPath") = .Path

            dsNode.Tables("tNode").Rows.Add(drN)

            For Each item As TagFiles In .Files
                ' File entries with Index 0 are not saved.
                If item.Index <> 0 Then
                    Dim drF As DataRow = dsNode.Tables("tFile").NewRow
                    ' Each file row carries its node row's nID, which links it back to that node.
                    drF("nID") = drN("nID")
                    drF("fIndex") = item.Index
                    drF("fName") = item.Name
                    drF("fPath") = item.Path
                    drF("fSize") = item.Size

                    dsNode.Tables("tFile").Rows.Add(drF)
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Writes the level-closing marker row, which holds only nText.
    ''' </summary>
    Private Sub RowToTable(ByVal thisText As String)
        Dim drN As DataRow = dsNode.Tables("tNode").NewRow
        drN("nText") = thisText
        dsNode.Tables("tNode").Rows.Add(drN)
    End Sub

    ''' <summary>
    ''' Needs tvwRD.Nodes(0) to exist. The rows rebuild the tree: each "&lt;" row moves to the
    ''' parent, and each other row adds a child under the current node and descends into it.
    ''' </summary>
    Private Sub LoadDisk()
        dsNode = New NodeDataSet
        dsNode.ReadXml(xmlDisk)

        Dim drMain As DataRow = dsNode.Tables("tMain").Rows(0)
        currDrive.Total = drMain("mTotal")
        currDrive.Used = drMain("mUsed")
        LastSerial = drMain("mSerial")

        ' LastModel takes the saved drive name stored under mLetter, if there is one.
        If Not IsDBNull(drMain("mLetter")) Then LastModel = drMain("mLetter")

        Dim RowX As DataRow
        Dim thisNode As TreeNode = tvwRD.Nodes(0)
        Dim index As Integer
        Dim path As String

        For Each RowX In dsNode.Tables("tNode").Rows
            Dim item As String = RowX("nText").ToString

            If Strings.Left(item, 1) = "<" Then
                thisNode = thisNode.Parent
            Else
                index = RowX("nIndex")
                path = RowX("nPath").ToString

                ' Index 5 or 6 marks the root's own row: it renames the existing root and loads
                ' its files without creating a node.
                If index = 5 Or index = 6 Then
                    tvwRD.Nodes(0).Text = item
                    LoadDFiles(thisNode, RowX)
                Else
                    thisNode = thisNode.Nodes.Add(item)

                    Select Case index
                        Case 1
                            thisNode.ForeColor = Color1
                        Case 2
                            thisNode.ForeColor = Color2
                        Case 3
                            thisNode.ImageIndex = 4
                            thisNode.SelectedImageIndex = 5
                            thisNode.ForeColor = Color3
                    End Select

                    ' A new TagNode starts from Nothing, leaving Files unset until LoadDFiles
                    ' fills it.
                    Dim mynode As TagNode = Nothing
                    mynode.Path = path
                    mynode.Index = index

                    thisNode.Tag = mynode

                    ' When LoadDFiles returns True, the node gets image indices 2 and 3 in place
                    ' of the ones set above.
                    If LoadDFiles(thisNode, RowX) Then
                        thisNode.ImageIndex = 2
                        thisNode.SelectedImageIndex = 3
                    End If
                End If
            End If
        Next
        dsNode.Dispose()
    End Sub

#End Region

End Class
