Imports MP3loaderSpace

''' <summary>Job 3: the offline disk's new, save, load and undo, and its size.</summary>
Public Class OfflineDiskTests
    ''' <summary>
    ''' Joins the names of the offline disk's top-level folders with commas, so an empty disk gives
    ''' an empty string.
    ''' </summary>
    Private Shared Function Folders(ByVal Main As frmMain) As String
        Return String.Join(",", Main.tvwRD.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(Node) Node.Text))
    End Function

    <Fact>
    Public Sub SavedDiskLoadsBackAfterNewAndUndoDropsTheChanges()
        Dim Disk As String = Path.GetTempPath() & "offline\saved.offd"
        Directory.CreateDirectory(Path.GetDirectoryName(Disk))
        WithMain(Sub(Main)
                     Answer("Rock")
                     Main.btnRCF.PerformClick()
                     ' ChooseFile answers the save dialog with the temp path.
                     Answer(ChooseFile(Disk))
                     Main.miSaveOff.PerformClick()
                     Assert.True(File.Exists(Disk))
                     Main.miNewOff.PerformClick()
                     Assert.Equal("", Folders(Main))
                     ' No answers the question asked before loading, then the file dialog is given
                     ' the saved path.
                     Answer(DialogResult.No, ChooseFile(Disk))
                     Main.miLoadOff.PerformClick()
                     Assert.Equal("Rock", Folders(Main))
                     ' Index 2 marks a folder planned but not yet on the disk, and that mark
                     ' survives the save and load.
                     Assert.Equal(2, CType(Main.tvwRD.Nodes(0).Nodes(0).Tag, frmMain.TagNode).Index)
                     Answer("Jazz")
                     Main.btnRCF.PerformClick()
                     Assert.Equal("Jazz,Rock", Folders(Main))
                     ' Yes confirms the refresh, which reloads the saved file and drops the
                     ' unsaved Jazz.
                     Answer(DialogResult.Yes)
                     Main.miRefreshOff.PerformClick()
                     Assert.Equal("Rock", Folders(Main))
                 End Sub)
        File.Delete(Disk)
    End Sub

    <Fact>
    Public Sub ClickingTheSizeSetsItInMegabytesWithinItsRange()
        WithMain(Sub(Main)
                     Answer("700")
                     Run(Main.lblMax, "OnClick", EventArgs.Empty)
                     Assert.Equal(" 700 MB", Main.lblMax.Text)
                     ' 14 is below the accepted range and 500001 above it; each brings a message,
                     ' answered OK, and the label keeps 700 MB.
                     Answer("14", DialogResult.OK)
                     Run(Main.lblMax, "OnClick", EventArgs.Empty)
                     Assert.Equal(" 700 MB", Main.lblMax.Text)
                     Answer("500001", DialogResult.OK)
                     Run(Main.lblMax, "OnClick", EventArgs.Empty)
                     Assert.Equal(" 700 MB", Main.lblMax.Text)
                 End Sub)
    End Sub
End Class
