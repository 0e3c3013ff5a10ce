Imports MP3loaderSpace

''' <summary>Job 5: planning the removable or offline disk, and the bar and labels that follow it.</summary>
Public Class PlanningTests
    ''' <summary>
    ''' OLE colours are in BGR order, so &amp;HFF is pure red, the colour lblFree takes once the
    ''' plan passes the disk's size.
    ''' </summary>
    Private Shared ReadOnly Red As Color = ColorTranslator.FromOle(&HFF)

    <Fact>
    Public Sub SelectedLocalFilesArePlannedOnTheDiskAndTheBarFollows()
        Dim Music As String = NewFolder("lib")
        MakeFile(Music & "\Rock\a.mp3", 3000)
        MakeFile(Music & "\Rock\b.mp3", 5000)
        WithMain(Sub(Main)
                     ShowLocal(Main, Music, "Rock")
                     Main.miLDSelAll.PerformClick()
                     ' cmdUpFile plans the selected local files on the disk and lists them in
                     ' lvwRD.
                     Main.cmdUpFile.PerformClick()
                     Assert.Equal("a.mp3,b.mp3", Texts(Main.lvwRD.Items))
                     Assert.Equal("8 kB", Main.lblReady.Text)
                     ' Sizes count 1000 bytes to the kB: 3000 + 5000 bytes make 8 kB ready, and
                     ' the default total of 509 × 1024000 bytes is 521216 kB, less 8 gives 521208
                     ' kB free.
                     Assert.Equal(Format(521208, "###,###0") & " kB", Main.lblFree.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub RandomFilesStopAtTheSizeLimitWhileChosenOnesMayPassItButNoneComesTwice()
        Dim Music As String = NewFolder("lib")
        For Each Name As String In {"a", "b", "c"}
            MakeFile(Music & "\Rock\" & Name & ".mp3", 6000000)
        Next
        WithMain(Sub(Main)
                     ' 2000 MB is shown as " 2 GB"; the limit is then set to 15 MB, which this
                     ' code counts as 15 × 1024000 bytes.
                     Answer("2000")
                     Run(Main.lblMax, "OnClick", EventArgs.Empty)
                     Assert.Equal(" 2 GB", Main.lblMax.Text)
                     Answer("15")
                     Run(Main.lblMax, "OnClick", EventArgs.Empty)
                     ShowLocal(Main, Music, "Rock")
                     ' As on Windows, the list's paths name their files after the last "\".
                     For Each Item As ListViewItem In Main.flvLocal.GetAllFiles
                         Item.Tag = Item.Tag.ToString.Replace("/", "\")
                     Next
                     ' Each file is 6000 kB: two make 12000 kB, within 15 MB, while a third would
                     ' make 18000, so the random pick stops at two and the free label keeps its
                     ' normal colour.
                     Main.btnUpFileRnd.PerformClick()
                     Assert.Equal(2, Main.lvwRD.Items.Count)
                     Assert.Equal(Format(12000, "###,###0") & " kB", Main.lblReady.Text)
                     Assert.NotEqual(Red, Main.lblFree.ForeColor)
                     Main.miLDSelAll.PerformClick()
                     ' Chosen files may pass the limit: select all adds only the one file not yet
                     ' planned, giving 18000 kB and a red free label, with no file listed twice.
                     Main.cmdUpFile.PerformClick()
                     Assert.Equal("a.mp3,b.mp3,c.mp3", Texts(Main.lvwRD.Items.Cast(Of ListViewItem).OrderBy(Function(Item) Item.Text)))
                     Assert.Equal(Format(18000, "###,###0") & " kB", Main.lblReady.Text)
                     Assert.Equal(Red, Main.lblFree.ForeColor)
                 End Sub)
    End Sub

    <Fact>
    Public Sub FoldersComeWithTheirSubfoldersAndMusicOnlyOnceAndRandomFoldersStopPastTheLimit()
        Dim Music As String = NewFolder("lib")
        MakeFile(Music & "\Rock\a.mp3", 1000)
        MakeFile(Music & "\Rock\cover.jpg", 500)
        MakeFile(Music & "\Rock\Live\b.mp3", 2000)
        For Each Name As String In {"A", "B", "C", "D"}
            MakeFile(Music & "\Albums\" & Name & "\x.mp3", 6000000)
        Next
        WithMain(Sub(Main)
                     Dim Disk As TreeNode = Main.tvwRD.Nodes(0)
                     ShowLocal(Main, Music, "Rock")
                     For Each Click As Integer In {1, 2}
                         ' Both clicks must give the same tree, since folders and files already
                         ' planned are not added again.
                         Main.cmdUpFold.PerformClick()
                         Dim Rock As TreeNode = Disk.Nodes(0)
                         Assert.Equal("Rock", Rock.Text)
                         Assert.Equal(2, TagOf(Rock).Index)
                         Assert.Equal("?:\Rock", TagOf(Rock).Path)
                         ' Files(1) is the first song, as the rename test shows, so a length of 2
                         ' means one song per folder and cover.jpg is left out.
                         Assert.Equal(2, TagOf(Rock).Files.Length)
                         Assert.Equal(1, Rock.Nodes.Count)
                         Assert.Equal(2, TagOf(Rock.Nodes(0)).Files.Length)
                         ' A planned folder counts 2 kB: Rock 2 + a.mp3 1 + Live 2 + b.mp3 2 = 7
                         ' kB.
                         Assert.Equal("7 kB", Main.lblReady.Text)
                     Next
                     Main.tvwRD.SelectedNode = Disk
                     Answer("15")
                     Run(Main.lblMax, "OnClick", EventArgs.Empty)
                     ShowLocal(Main, Music, "Albums")
                     ' Each album is 6000 + 2 kB; two bring the total to 12011 kB, the third
                     ' crosses 15 MB and is kept, the fourth is not added, so ready is 7 + 3 ×
                     ' 6002 = 18013 kB.
                     Main.bntUpFoldRnd.PerformClick()
                     Assert.Equal(4, Disk.Nodes.Count)
                     Assert.Equal(Format(18013, "###,###0") & " kB", Main.lblReady.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub NewFoldersGetCleanUniqueNamesAndDoubleClickedFilesGoToTheFolderButNotIntoADeletedOne()
        Dim Music As String = NewFolder("lib")
        MakeFile(Music & "\Rock\a.mp3", 1000)
        Dim Titles As New List(Of String)
        WithMain(Sub(Main)
                     Dim Disk As TreeNode = Main.tvwRD.Nodes(0)
                     ' Characters not allowed in a name are dropped, so Ro:ck? becomes Rock.
                     Answer("Ro:ck?")
                     Main.btnRCF.PerformClick()
                     Assert.Equal("Rock", Main.tvwRD.SelectedNode.Text)
                     Assert.Equal("?:\Rock", TagOf(Main.tvwRD.SelectedNode).Path)
                     Main.tvwRD.SelectedNode = Disk
                     ' Names are compared without case, so rock is refused with the New folder
                     ' message and the disk keeps one folder of 2 kB.
                     Answer("rock", Noted(Titles))
                     Main.miRDNewFolder.PerformClick()
                     Assert.Equal({"New folder"}, Titles)
                     Assert.Equal(1, Disk.Nodes.Count)
                     Assert.Equal("2 kB", Main.lblReady.Text)
                     ShowLocal(Main, Music, "Rock")
                     Pick(LocalList(Main), "a.mp3")
                     Main.tvwRD.SelectedNode = Disk.Nodes(0)
                     ' Double-clicking a local file plans it in the folder selected on the
                     ' removable disk.
                     Run(LocalList(Main), "OnDoubleClick", EventArgs.Empty)
                     Assert.Equal("a.mp3", Texts(Main.lvwRD.Items))
                     ' Index 3 marks a folder to be deleted; adding to it brings the Add files
                     ' message and leaves its Files with no song.
                     Main.tvwRD.SelectedNode = Tagged(Disk.Nodes.Add("Old"), 3, "?:\Old")
                     Answer(Noted(Titles))
                     Run(LocalList(Main), "OnDoubleClick", EventArgs.Empty)
                     Assert.Equal({"New folder", "Add files"}, Titles)
                     Assert.Empty(TagOf(Main.tvwRD.SelectedNode).Files.Skip(1))
                 End Sub)
    End Sub

    <Fact>
    Public Sub DeletingMarksWhatIsOnTheDiskAndDropsWhatIsOnlyPlanned()
        WithMain(Sub(Main)
                     Dim Disk As TreeNode = Main.tvwRD.Nodes(0)
                     ' Index 1 is on the disk, 2 only planned and 3 marked for deletion; sizes are
                     ' in bytes.
                     Dim Old As TreeNode = AddNode(Disk, "Old", 1, "?:\Old", Entry(1, "?:\Old\on.mp3", 4000), Entry(2, "\lib\plan.mp3", 500))
                     AddNode(Old, "New", 2, "?:\Old\New", Entry(2, "\lib\new.mp3", 700))
                     Dim Keep As TreeNode = AddNode(Disk, "Keep", 1, "?:\Keep", Entry(1, "?:\Keep\a.mp3", 3000), Entry(2, "\lib\b.mp3", 2000), Entry(3, "?:\Keep\c.mp3", 0))
                     ' currDrive is read, changed and written back whole; its used and ready
                     ' totals are set so the deletion's subtraction can be checked.
                     Dim Drive As frmMain.UserDrive = GetField(Main, "currDrive")
                     Drive.Used = 20000
                     Drive.Ready = 7248
                     SetField(Main, "currDrive", Drive)
                     Main.tvwRD.SelectedNode = Keep
                     Dim Titles As New List(Of String)
                     Pick(Main.lvwRD, "a.mp3", "b.mp3", "c.mp3")
                     Answer(DialogResult.No)
                     Main.miRDDelFile.PerformClick()
                     ' Answering No leaves every index as it was.
                     Assert.Equal({1, 2, 3}, TagOf(Keep).Files.Skip(1).Select(Function(File) File.Index))
                     Pick(Main.lvwRD, "a.mp3", "b.mp3", "c.mp3")
                     Answer(DialogResult.Yes, Noted(Titles))
                     Run(Main.lvwRD, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                     Assert.Equal({"Delete selection"}, Titles)
                     Assert.Equal("a.mp3,c.mp3", Texts(Main.lvwRD.Items))
                     ' a.mp3, on the disk, is marked 3 and stays listed; planned b.mp3 becomes 0
                     ' and leaves the list; c.mp3 was already 3.
                     Assert.Equal({3, 0, 3}, TagOf(Keep).Files.Skip(1).Select(Function(File) File.Index))
                     Assert.Equal("17 kB", Main.lblUsed.Text)
                     ' Used drops by a.mp3's 3000 bytes, 20000 to 17000, and ready by b.mp3's
                     ' 2000, 7248 to 5248, shown as 5 kB.
                     Assert.Equal("5 kB", Main.lblReady.Text)
                     Main.tvwRD.SelectedNode = Disk
                     Answer(DialogResult.No)
                     Main.btnRDF.PerformClick()
                     Assert.Equal(1, Old.Nodes.Count)
                     Answer(DialogResult.Yes)
                     Run(Main.tvwRD, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                     ' Deleting the root keeps its node; the planned subfolder New is dropped
                     ' while Old, on the disk, turns index 3 and red and its planned file becomes
                     ' 0.
                     Assert.Same(Disk, Main.tvwRD.Nodes(0))
                     Assert.Equal(0, Old.Nodes.Count)
                     Assert.Equal(3, TagOf(Old).Index)
                     Assert.Equal(Color.Red, Old.ForeColor)
                     Assert.Equal({3, 0}, TagOf(Old).Files.Skip(1).Select(Function(File) File.Index))
                     Assert.Equal("9 kB", Main.lblUsed.Text)
                     Assert.Equal("0 kB", Main.lblReady.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub OnlyReadyFoldersAndFilesAreRenamedAndTheirPathsFollow()
        WithMain(Sub(Main)
                     Dim Disk As TreeNode = Main.tvwRD.Nodes(0)
                     Dim Queen As TreeNode = AddNode(Disk, "Queen", 2, "?:\Queen", Entry(2, "\lib\a.mp3"))
                     Dim Album As TreeNode = AddNode(Queen, "Queen", 2, "?:\Queen\Queen")
                     AddNode(Album, "Live", 2, "?:\Queen\Queen\Live")
                     Dim Old As TreeNode = AddNode(Disk, "Old", 1, "?:\Old")
                     ' Old is on the disk (index 1), so it cannot enter editing.
                     Old.BeginEdit()
                     Assert.False(Old.IsEditing)
                     Main.tvwRD.SelectedNode = Album
                     Main.miRDRenameFolder.PerformClick()
                     Assert.True(Album.IsEditing)
                     Dim Label As New NodeLabelEditEventArgs(Album, "Queen II")
                     ' Renaming the ready Album rewrites its own path and its child's, but not its
                     ' parent's.
                     Run(Main.tvwRD, "OnAfterLabelEdit", Label)
                     Assert.False(Label.CancelEdit)
                     Assert.Equal("?:\Queen", TagOf(Queen).Path)
                     Assert.Equal("?:\Queen\Queen II", TagOf(Album).Path)
                     Assert.Equal("?:\Queen\Queen II\Live", TagOf(Album.Nodes(0)).Path)
                     Label = New NodeLabelEditEventArgs(Album, "A:B")
                     Answer(DialogResult.OK)
                     ' A colon is not allowed: the message is answered OK, the edit is cancelled
                     ' and the path stays.
                     Run(Main.tvwRD, "OnAfterLabelEdit", Label)
                     Assert.True(Label.CancelEdit)
                     Assert.Equal("?:\Queen\Queen II", TagOf(Album).Path)
                     Main.tvwRD.SelectedNode = Queen
                     ' Renaming a file in lvwRD changes only its name; its Path, the local source,
                     ' is kept.
                     Run(Main.lvwRD, "OnAfterLabelEdit", New LabelEditEventArgs(0, "b.mp3"))
                     Assert.Equal("b.mp3", TagOf(Queen).Files(1).Name)
                     Assert.Equal("\lib\a.mp3", TagOf(Queen).Files(1).Path)
                 End Sub)
    End Sub
End Class
