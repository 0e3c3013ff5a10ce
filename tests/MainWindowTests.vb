Imports MP3loaderSpace

''' <summary>Jobs 1, 12, 13 and 14: the main window's start, tray, exit message and close.</summary>
Public Class MainWindowTests
    ''' <summary>
    ''' The window reads its starting language from DefaultLanguage under this key, as the second
    ''' start below shows.
    ''' </summary>
    Private Const Uninstall As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\MP3Loader"

    <Fact>
    Public Sub FirstStartShowsTheOfflineDiskAndTheNextStartBringsBackWindowAndLanguage()
        Settings(Sub(Row) Return)
        ' With no settings file the start is a first start: default size, the offline disk and
        ' English captions.
        File.Delete(SettingFile())
        WithMain(Sub(Main)
                     Assert.Equal("MP3 Loader 3.4.0", Main.Text)
                     Assert.Equal("?: [OffLine] ", Main.tvwRD.Nodes(0).Text)
                     Assert.Equal(New Size(550, 450), Main.Size)
                     Assert.Equal("Removable disk", Main.freRD.Text)
                     ' KeepSettings:=True keeps the file that closing writes, so the size and
                     ' column width set here must come back in the next WithMain.
                     Main.Size = New Size(700, 500)
                     Main.flvLocal.SetColumnWidth(0, 200)
                 End Sub, KeepSettings:=True)
        ' Czech under the uninstall key turns the next start's captions Czech; the Finally removes
        ' it so later tests start in English.
        MP3loaderSpace.clsELVIVEXRegistry.CreateValue(4, Uninstall, "DefaultLanguage", "Czech")
        Try
            WithMain(Sub(Main)
                         Assert.Equal(New Size(700, 500), Main.Size)
                         Assert.Equal(200, Main.chdFile.Width)
                         Assert.Equal("Přenosný disk", Main.freRD.Text)
                     End Sub, KeepSettings:=True)
        Finally
            MP3loaderSpace.clsELVIVEXRegistry.DeleteValue(4, Uninstall, "DefaultLanguage")
        End Try
    End Sub

    <Fact>
    Public Sub AnOfflineDiskNamedOnTheCommandLineOpensAndTheInstallersMessageClosesIt()
        Dim Disk As String = Path.GetTempPath() & "argument\disk.offd"
        Directory.CreateDirectory(Path.GetDirectoryName(Disk))
        Settings(Sub(Row) Return)
        File.Delete(SettingFile())
        Dim Data As New NodeDataSet
        ' One tMain row of 700 × 1024000 bytes, the size this code uses for 700 MB, then node rows
        ' for the root and a Rock folder.
        Data.Tables("tMain").Rows.Add(700 * 1024000L, 0, "Walkman", 7)
        For Each Row As Object() In {New Object() {Nothing, "?: [OffLine] ", 6, "?:"}, New Object() {Nothing, "Rock", 2, "?:\Rock"}, New Object() {Nothing, "<"}, New Object() {Nothing, "<"}}
            Data.Tables("tNode").Rows.Add(Row)
        Next
        Data.WriteXml(Disk)
        Dim Memory As New MP3loaderSpace.SharedMemory
        Memory.Open("NORNENEX")
        ' The exit message is in place before the program starts, so it closes itself soon after
        ' it starts polling, with no user needed.
        Memory.Put("NORNENEX:MP3Loader:EXIT")
        Try
            Dim Program As Process = Process.Start(New ProcessStartInfo("mono", """" & GetType(frmMain).Assembly.Location & """ """ & Disk & """") With {.UseShellExecute = False})
            ' Up to a minute for the separate process to start, open the disk named on its command
            ' line and save on close.
            Assert.True(Program.WaitForExit(60000))
            Dim Saved As New SettingDataSet
            Saved.ReadXml(SettingFile())
            ' Closing records the command-line disk as the last one, and the disk file still holds
            ' Rock as its second node row.
            Assert.Equal(Disk, Saved.tabSetting(0).LastDiskPath)
            Data = New NodeDataSet
            Data.ReadXml(Disk)
            Assert.Equal("Rock", Data.Tables("tNode").Rows(1)("nText"))
        Finally
            Memory.ResetMemory()
            File.Delete(Disk)
        End Try
    End Sub

    <Fact>
    Public Sub MinimisingHidesToTheTrayWhoseMenuOpensAndClosesTheWindow()
        WithMain(Sub(Main)
                     ' Minimising alone must hide the window and show the tray icon; Pump lets the
                     ' form's events run.
                     Main.WindowState = FormWindowState.Minimized
                     Pump()
                     Assert.True(Main.NotifyIcon.Visible)
                     Assert.False(Main.Visible)
                     Main.miShow.PerformClick()
                     Pump()
                     Assert.True(Main.Visible)
                     Assert.False(Main.NotifyIcon.Visible)
                     ' Close in the tray menu disposes the form rather than hiding it.
                     Main.miClose.PerformClick()
                     Pump()
                     Assert.True(Main.IsDisposed)
                 End Sub)
    End Sub

    <Fact>
    Public Sub OnlyTheInstallersExitMessageClosesTheWindow()
        Dim Memory As New MP3loaderSpace.SharedMemory
        Memory.Open("NORNENEX")
        Try
            WithMain(Sub(Main)
                         ' A message naming another program is ignored; 1500 ms gives the window's
                         ' poll time to read each message.
                         Memory.Put("NORNENEX:OtherApp:EXIT")
                         Pump(1500)
                         Assert.False(Main.IsDisposed)
                         Memory.Put("NORNENEX:MP3Loader:EXIT")
                         Pump(1500)
                         Assert.True(Main.IsDisposed)
                     End Sub)
        Finally
            ' The shared memory is reset so no exit message reaches a later test's window.
            Memory.ResetMemory()
        End Try
    End Sub

    <Fact>
    Public Sub ClosingSavesTheSettingsAndTheOfflineDisk()
        ' The window is closed at the end of WithMain, and that close writes both the settings and
        ' the offline disk file read below.
        WithMain(Sub(Main) Main.Width = 640)
        Dim Saved As New SettingDataSet
        Saved.ReadXml(SettingFile())
        Assert.Equal(640, Saved.tabSetting(0).MeWidth)
        Assert.Equal(SettingFile("MP3LoaderDisk.xml"), Saved.tabSetting(0).LastDiskPath)
        Dim Disk As New NodeDataSet
        Disk.ReadXml(SettingFile("MP3LoaderDisk.xml"))
        ' 509 × 1024000 bytes is the total a fresh offline disk is saved with.
        Assert.Equal(509 * 1024000L, Disk.Tables("tMain").Rows(0)("mTotal"))
        Assert.Equal("?: [OffLine] ", Disk.Tables("tNode").Rows(0)("nText"))
    End Sub
End Class
