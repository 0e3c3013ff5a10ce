Imports MP3loaderSpace

''' <summary>
''' Jobs 6 and 7: synchronising the removable disk (frmTransfer task 3) and copying from it to the
''' local disk (tasks 1 and 2). The drive's root is a temp folder (see Trees.Plug).
''' </summary>
Public Class TransferTests
    <Fact>
    Public Sub SynchronisingDeletesTheMarkedFilesAndFoldersAndUploadsTheReadyOnes()
        ' Music serves as the local disk and Root as the drive's root. Down is the local folder
        ' shown during the run.
        Dim Music As String = NewFolder("lib"), Root As String = NewFolder("dev")
        Directory.CreateDirectory(Music & "\Down")
        Dim Song As String = MakeFile(Music & "\new.mp3", 3000)
        MakeFile(Root & "\Old\old.mp3")
        MakeFile(Root & "\Old\keep.mp3")
        MakeFile(Root & "\Gone\gone.mp3")
        WithMain(Sub(Main)
                     ShowLocal(Main, Music, "Down")
                     ' The drive reports 3000 + 2048 bytes as Ready. After the run the label reads
                     ' "0 kB".
                     Dim Disk As TreeNode = Plug(Main, Root, 3000 + 2048)
                     ' In these trees index 1 means on the disk, 2 planned for upload and 3 marked
                     ' for deletion. Old keeps keep.mp3 and loses old.mp3.
                     AddNode(Disk, "Old", 1, Root & "\Old", Entry(3, Root & "\Old\old.mp3", 0), Entry(1, Root & "\Old\keep.mp3"))
                     AddNode(Disk, "Gone", 3, Root & "\Gone", Entry(3, Root & "\Gone\gone.mp3", 0))
                     ' New is a planned folder holding the 3000-byte local file as a planned
                     ' upload.
                     Dim Added As TreeNode = AddNode(Disk, "New", 2, Root & "\New", Entry(2, Song, 3000))
                     ' A message box raised during the transfer is closed with OK. The Ui answerer
                     ' would cancel any further one.
                     Answer(DialogResult.OK)
                     Main.btnTransfer.PerformClick()
                     Assert.False(File.Exists(Root & "\Old\old.mp3"))
                     Assert.True(File.Exists(Root & "\Old\keep.mp3"))
                     Assert.False(Directory.Exists(Root & "\Gone"))
                     ' Gone is removed, and the remaining folders are listed as New then Old, not
                     ' in the order they were added.
                     Assert.Equal("New,Old", Texts(Disk.Nodes))
                     Assert.True(File.Exists(Root & "\New\new.mp3"))
                     ' After upload the folder and its file turn to index 1, and the folder is
                     ' drawn in the colour checked below.
                     Assert.Equal(1, TagOf(Added).Index)
                     Assert.Equal(Color.FromArgb(128, 128, 255), Added.ForeColor)
                     Assert.Equal(1, TagOf(Added).Files(1).Index)
                     Assert.Equal(New FileInfo(Root & "\New\new.mp3").FullName, TagOf(Added).Files(1).Path)
                     Assert.Equal("0 kB", Main.lblReady.Text)
                 End Sub)
        ' The transfer's bar paints a small value against a large maximum (a fill narrower than one pixel).
        Using Bar As New CoolProgressBar With {.Width = 100, .Maximum = 1000, .Value = 1}, Image As New Bitmap(100, 23)
            ' Value 1 of a maximum of 1000 on a 100-pixel bar gives a fill 0.1 pixel wide. Drawing
            ' it must not throw.
            Bar.DrawToBitmap(Image, Bar.ClientRectangle)
        End Using
    End Sub

    <Fact>
    Public Sub CancelStopsTheSynchronisationAfterTheFileInHand()
        Dim Music As String = NewFolder("lib"), Root As String = NewFolder("dev")
        Directory.CreateDirectory(Music & "\Down")
        Dim Pipe As String = MakeFile(Music & "\Rock\a.mp3")
        MakeFile(Music & "\Rock\b.mp3")
        WithMain(Sub(Main)
                     Dim Disk As TreeNode = Plug(Main, Root)
                     ShowLocal(Main, Music, "Rock")
                     ' Selecting every file in Rock and uploading plans a.mp3 and b.mp3 for the
                     ' drive.
                     Main.miLDSelAll.PerformClick()
                     Main.cmdUpFile.PerformClick()
                     ShowLocal(Main, Music, "Down")
                     ' The first file becomes a pipe that gives its content only after Cancel is pressed.
                     File.Delete(Pipe)
                     ' A named pipe blocks its reader until a writer opens it, so copying a.mp3
                     ' stalls. Slashes are turned the other way for the shell, and Shell waits for
                     ' mkfifo.
                     Shell("mkfifo " & Pipe.Replace("\", "/"), , True)
                     Answer(Sub(Transfer As frmTransfer)
                                Transfer.cmdCancel.PerformClick()
                                ' ": >" opens the pipe for writing and closes it at once. The
                                ' stalled copy then reads an empty file and finishes after Cancel.
                                Shell("sh -c "": > " & Pipe.Replace("\", "/") & """")
                            End Sub)
                     Main.btnTransfer.PerformClick()
                     Assert.True(File.Exists(Root & "\a.mp3"))
                     Assert.False(File.Exists(Root & "\b.mp3"))
                     ' Slot 0 is empty, so Skip(1) starts at the first file. a.mp3 is now on the
                     ' disk (1) and b.mp3 is still planned (2).
                     Assert.Equal({1, 2}, TagOf(Disk).Files.Skip(1).Select(Function(Entry) Entry.Index))
                     ' Only b.mp3's 1000 bytes are still waiting, shown as 1 kB.
                     Assert.Equal("1 kB", Main.lblReady.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub AFileDroppedFromThePlanIsNotUploadedNorStopsTheOthers()
        Dim Music As String = NewFolder("lib"), Root As String = NewFolder("dev")
        MakeFile(Music & "\Rock\a.mp3")
        MakeFile(Music & "\Rock\b.mp3")
        WithMain(Sub(Main)
                     Plug(Main, Root)
                     ShowLocal(Main, Music, "Rock")
                     Pick(LocalList(Main), "a.mp3")
                     Main.cmdUpFile.PerformClick()
                     ' btnRDF asks a question that is answered Yes. After it a.mp3 is not
                     ' uploaded, while b.mp3, planned later, still is.
                     Answer(DialogResult.Yes)
                     Main.btnRDF.PerformClick()
                     Pick(LocalList(Main), "b.mp3")
                     Main.cmdUpFile.PerformClick()
                     Main.btnTransfer.PerformClick()
                     Assert.False(File.Exists(Root & "\a.mp3"))
                     Assert.True(File.Exists(Root & "\b.mp3"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SelectedDiskFilesOrAFolderWithItsSubfoldersAreCopiedToTheLocalFolder()
        Dim Music As String = NewFolder("lib"), Root As String = NewFolder("dev")
        Directory.CreateDirectory(Music & "\Down")
        ' Only the disk side gets real files. p.mp3 and q.mp3 are planned entries with no file
        ' behind them.
        For Each Name As String In {"a.mp3", "b.mp3", "Sub\s.mp3"}
            MakeFile(Root & "\Old\" & Name)
        Next
        Dim Titles As New List(Of String)
        WithMain(Sub(Main)
                     ShowLocal(Main, Music, "Down")
                     Dim Disk As TreeNode = Plug(Main, Root)
                     Dim Old As TreeNode = AddNode(Disk, "Old", 1, Root & "\Old", Entry(1, Root & "\Old\a.mp3"), Entry(1, Root & "\Old\b.mp3"), Entry(2, Music & "\p.mp3"))
                     AddNode(Old, "Sub", 1, Root & "\Old\Sub", Entry(1, Root & "\Old\Sub\s.mp3"))
                     AddNode(Old, "Plan", 2, Root & "\Old\Plan", Entry(2, Music & "\q.mp3"))
                     Main.tvwRD.SelectedNode = Old
                     ' p.mp3 is only planned (index 2), so copying the two picked files brings
                     ' over a.mp3 alone.
                     Pick(Main.lvwRD, "a.mp3", "p.mp3")
                     Main.cmdDnFile.PerformClick()
                     Assert.Equal({"a.mp3"}, Directory.GetFiles(Music & "\Down").Select(Function(Name) Path.GetFileName(Name)))
                     Pick(Main.lvwRD, "p.mp3")
                     ' Copying a planned file alone shows one message box, whose title is noted
                     ' and which is closed with OK.
                     Answer(Noted(Titles))
                     Main.miRDCopyFile.PerformClick()
                     Assert.Equal({"Copying to local disk"}, Titles)
                     ' The folder copy takes Old with its Sub folder. The planned Plan folder
                     ' (index 2) is not created locally.
                     Main.cmdDnFold.PerformClick()
                     Assert.True(File.Exists(Music & "\Down\Old\a.mp3"))
                     Assert.True(File.Exists(Music & "\Down\Old\b.mp3"))
                     Assert.True(File.Exists(Music & "\Down\Old\Sub\s.mp3"))
                     Assert.False(Directory.Exists(Music & "\Down\Old\Plan"))
                 End Sub)
    End Sub
End Class
