Imports MP3loaderSpace

''' <summary>
''' Jobs 4 and 8: the local disk's drive list, folder tree and file list, and its new folder, folder
''' and file deletion. A temp folder stands in for the drive root that ftvLocal.Disk names.
''' </summary>
Public Class LocalDiskTests
    <Fact>
    Public Sub TheTreeMarksMusicFoldersAndTheFileListIsFilteredSortedAndSelected()
        Settings(Sub(Setting) Setting.DiskFilters = "*.MP3;*.txt")
        Dim Music As String = NewFolder("lib")
        MakeFile(Music & "\Rock\a.mp3", 300000)
        MakeFile(Music & "\Rock\b.mp3", 100000)
        MakeFile(Music & "\Rock\e.mp3", 200000)
        MakeFile(Music & "\Rock\c.txt")
        MakeFile(Music & "\Rock\d.jpg")
        MakeFile(Music & "\Rock\Live\x.mp3")
        MakeFile(Music & "\Docs\readme.txt")
        MakeFile(Music & "\Zed\Old\y.mp3")
        WithMain(Sub(Main)
                     Assert.Contains("/", Main.dcbLocal.Drives.Select(Function(Drive) Drive.Letter))
                     ' MusicFilters checks its patterns on C:\, which is missing here, so they are put in place.
                     SetField(Main.ftvLocal, "sFilters", "*.mp3;*.wma;*.ogg")
                     Main.ftvLocal.Disk = Music & "\"
                     Dim Tree As TreeView = LocalTree(Main), List As ListView = LocalList(Main)
                     Assert.Equal("Docs,Rock,Zed", Texts(Tree.Nodes))
                     Assert.NotEqual(2, Tree.Nodes(0).ImageIndex)
                     Assert.Equal(2, Tree.Nodes(1).ImageIndex)
                     Tree.Nodes(1).Expand()
                     Assert.Equal("Live", Texts(Tree.Nodes(1).Nodes))
                     Tree.SelectedNode = Tree.Nodes(1)
                     Assert.Equal("a.mp3,b.mp3,c.txt,e.mp3", Texts(List.Items))
                     Answer("*.mp3")
                     Main.cmdFilter.PerformClick()
                     Assert.Equal("a.mp3,b.mp3,e.mp3", Texts(List.Items))
                     Main.miLDSelAll.PerformClick()
                     Assert.Equal(3, List.SelectedItems.Count)
                     Pick(List, "a.mp3")
                     Assert.Equal("1 file takes " & Format(0.3, "###0.0 MB"), Main.flvLocal.chdFile.Text)
                     ' Select all counts the total even when the last file already was selected.
                     Pick(List, "e.mp3")
                     Main.miLDSelAll.PerformClick()
                     Assert.Equal("3 files take " & Format(0.6, "###0.0 MB"), Main.flvLocal.chdFile.Text)
                     ' Mono sorts each item as it is added, before its size is set, so the size
                     ' order is tried last, on a loaded list.
                     Run(List, "OnColumnClick", New ColumnClickEventArgs(1))
                     Assert.Equal("a.mp3,e.mp3,b.mp3", Texts(List.Items))
                     Run(List, "OnColumnClick", New ColumnClickEventArgs(1))
                     Assert.Null(List.ListViewItemSorter)
                     Run(List, "OnColumnClick", New ColumnClickEventArgs(1))
                     Assert.Equal("b.mp3,e.mp3,a.mp3", Texts(List.Items))
                     ' A folder deleted outside the program expands to nothing instead of throwing.
                     Directory.Delete(Music & "\Zed", True)
                     Tree.Nodes(2).Expand()
                     Assert.Equal(0, Tree.Nodes(2).Nodes.Count)
                 End Sub, KeepSettings:=True)
    End Sub

    <Fact>
    Public Sub NewFoldersAreMadeOnceAndFoldersAndFilesAreDeletedOnlyWhenConfirmed()
        Dim Music As String = NewFolder("lib")
        Dim Song As String = MakeFile(Music & "\Rock\a.mp3")
        MakeFile(Music & "\Rock\b.mp3")
        MakeFile(Music & "\Old\Sub\x.mp3")
        Dim Titles As New List(Of String)
        WithMain(Sub(Main)
                     ShowLocal(Main, Music, "Rock")
                     ' The name offered comes from the removable disk's tree, which may have no folder selected.
                     Main.tvwRD.SelectedNode = Nothing
                     Answer("New:Folder")
                     Main.miLDNewFolder.PerformClick()
                     Assert.True(Directory.Exists(Music & "\Rock\NewFolder"))
                     Assert.Equal("NewFolder", LocalTree(Main).SelectedNode.Text)
                     ShowLocal(Main, Music, "Rock")
                     Answer("newfolder", Noted(Titles))
                     Main.miLDNewFolder.PerformClick()
                     Assert.Equal({"New folder"}, Titles)
                     Pick(LocalList(Main), "a.mp3")
                     Answer(DialogResult.No)
                     Main.miLDDelFile.PerformClick()
                     Assert.True(File.Exists(Song))
                     Answer(DialogResult.Yes)
                     Run(LocalList(Main), "OnKeyDown", New KeyEventArgs(Keys.Delete))
                     Assert.False(File.Exists(Song))
                     Assert.Equal("b.mp3", Texts(LocalList(Main).Items))
                     ' A new folder in one never expanded comes beside its real subfolders.
                     ShowLocal(Main, Music, "Old")
                     Answer("Mix")
                     Main.miLDNewFolder.PerformClick()
                     Assert.Equal("Mix,Sub", Texts(LocalTree(Main).Nodes(0).Nodes))
                     ShowLocal(Main, Music, "Old")
                     Answer(DialogResult.No)
                     Main.miLDDelFolder.PerformClick()
                     Assert.True(Directory.Exists(Music & "\Old"))
                     Answer(DialogResult.Yes)
                     Run(LocalTree(Main), "OnKeyUp", New KeyEventArgs(Keys.Delete))
                     Assert.False(Directory.Exists(Music & "\Old"))
                     Assert.Equal("Rock", Texts(LocalTree(Main).Nodes))
                 End Sub)
    End Sub
End Class
