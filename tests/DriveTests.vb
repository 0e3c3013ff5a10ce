Imports MP3loaderSpace

''' <summary>
''' Jobs 10 and 3: removable drives coming and going (dcbRemovable's events), and a drive's tree
''' joined with the plan kept for it (Connected, loadRDisc, FixNodes, NotConnected). Mono lists
''' only the root "/" as a drive, so drive letters are stood in for as each test says.
''' </summary>
Public Class DriveTests
    <Fact>
    Public Sub AnUnpluggedDriveIsSavedAndShownAsTheOfflineDisk()
        Dim Root As String = NewFolder("dev")
        Dim Titles As New List(Of String)
        WithMain(Sub(Main)
                     AddNode(Plug(Main, Root), "New", 2, Root & "\New", Entry(2, "\lib\a.mp3", 3000))
                     ' Drive E is listed and selected, as the list leaves it once it found the drive ready.
                     Dim Drives As DriveComboBox = Main.dcbRemovable, List As ComboBox = Run(Drives, "get_ComboBox1")
                     Drives.Drives = Drives.Drives.Concat({New DriveComboBox.SysDrives With {.Letter = "E", .Name = "Walkman", .Serial = 42}}).ToArray()
                     List.Items.Add("E: [Walkman]  98MB")
                     SetField(Drives, "LetterSelected", "E")
                     List.SelectedIndex = 1
                     ' Drive E goes. Windows drops its item with no selection event, Mono raises one,
                     ' so the list's handlers are set aside meanwhile; the next poll finds it gone.
                     Run(Drives, "set_ComboBox1", New ComboBox)
                     List.Items.RemoveAt(1)
                     Run(Drives, "set_ComboBox1", List)
                     Pump(2500)
                     Assert.Equal("0", Drives.SelectedDrive().Letter)
                     Assert.Equal("E: [Walkman] FAT", Main.tvwRD.Nodes(0).Text)
                     Assert.Equal("New", Texts(Main.tvwRD.Nodes(0).Nodes))
                     Assert.Equal("5 kB", Main.lblReady.Text)
                     Dim Saved As New NodeDataSet
                     Saved.ReadXml(SettingFile("MP3LoaderDisk.xml"))
                     Assert.Equal(42L, Saved.Tables("tMain").Rows(0)("mSerial"))
                     Answer(Noted(Titles))
                     Main.btnTransfer.PerformClick()
                     Assert.Equal({"Synchronization"}, Titles)
                 End Sub)
    End Sub

    <Fact>
    Public Sub APluggedInDriveIsListedWhileTheOfflineDiskStaysFirstAndShown()
        WithMain(Sub(Main)
                     ' The root "/" is a fixed drive: listing fixed drives makes it come in.
                     Main.dcbRemovable.D_fixed = True
                     Pump(2500)
                     Assert.True(Main.dcbRemovable.ItemsCount() > 1)
                     Assert.Equal("0", Main.dcbRemovable.SelectedDrive().Letter)
                     ' As at a start with the drive already in.
                     Main.dcbRemovable.ReloadDrives()
                     Assert.Equal("OffLine disk", CType(Run(Main.dcbRemovable, "get_ComboBox1"), ComboBox).Items(0))
                     Assert.Equal("0", Main.dcbRemovable.SelectedDrive().Letter)
                     Assert.Equal("?: [OffLine] ", Main.tvwRD.Nodes(0).Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub TheLastDiskKeepsItsPlanWhenItComesBackAnotherStartsAfreshAndAnUnreadableOneGoesOffline()
        Settings(Sub(Setting) Setting.RootFolder = "New")
        ' The folder "E:" in a temp folder stands for drive E's root: the drive's letter is its path.
        Dim Letter As String = NewFolder("drive") & "\E"
        Directory.CreateDirectory(Letter & ":")
        Dim Titles As New List(Of String)
        WithMain(Sub(Main)
                     ' Drive E's plan as LoadDisk gives it back once the drive went.
                     Dim Disk As TreeNode = Plug(Main, "E:")
                     Tagged(Disk, 5, "E:", Entry(3, "E:\d.mp3", 0), Entry(1, "E:\on.mp3"))
                     AddNode(Disk, "Old", 1, "E:\Old", Entry(1, "E:\Old\o.mp3"))
                     AddNode(Disk, "New", 2, "?:\New", Entry(2, "\lib\n.mp3", 3000))
                     AddNode(Disk, "Gone", 3, "E:\Gone")
                     Dim Drive As New DriveComboBox.SysDrives With {.Letter = Letter, .Name = "Walkman", .Format = "FAT", .Serial = 42, .Total = 100000000}
                     Run(Main, "dcbRemovable_ItemSelected", Drive)
                     Assert.Equal(Letter & ": [Walkman] FAT", Disk.Text)
                     Assert.Equal("New", Texts(Disk.Nodes))
                     Assert.Same(Disk.Nodes(0), Main.tvwRD.SelectedNode)
                     Assert.Equal(Letter & ":\New", TagOf(Disk.Nodes(0)).Path)
                     Assert.Equal({3, 1}, TagOf(Disk).Files.Skip(1).Select(Function(File) File.Index))
                     Assert.Equal({Letter & ":\d.mp3", ""}, TagOf(Disk).Files.Skip(1).Select(Function(File) File.Path))
                     Assert.Equal("5 kB", Main.lblReady.Text)
                     Drive.Serial = 43
                     Run(Main, "dcbRemovable_ItemSelected", Drive)
                     Assert.Equal(0, Main.tvwRD.Nodes(0).Nodes.Count)
                     Drive.Letter = "Q"
                     Answer(Noted(Titles))
                     Run(Main, "dcbRemovable_ItemSelected", Drive)
                     Assert.Equal({"Access to disk Q:"}, Titles)
                     Assert.Equal("?: [OffLine] ", Main.tvwRD.Nodes(0).Text)
                     Assert.Equal("New", Main.tvwRD.SelectedNode.Text)
                     Assert.Equal(2, TagOf(Main.tvwRD.SelectedNode).Index)
                 End Sub, KeepSettings:=True)
    End Sub
End Class
