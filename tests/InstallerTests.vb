''' <summary>
''' 002_Instalator's classes that need no WPF: the product settings of its start (job 15) and the
''' uninstall registry key that the install writes (job 16) and the uninstall reads and deletes (job 17).
''' </summary>
Public Class InstallerTests

    <Fact>
    Public Sub StartLoadsTheProductAndItsFilesToUnpack()
        ' LoadSetting picks the product by name and fills the shared module fields modMain.App and
        ' modMain.sFiles, which every later assertion reads, so each test loads its own product
        ' first.
        modMain.LoadSetting(modMain.ProductName)
        Assert.Equal("MP3 Loader", modMain.App.Name)
        Assert.Equal("3.4.0", modMain.App.Version)
        Assert.Equal({"MP3Loader.exe", "MP3Loader.xml", "MP3LoaderDisk.xml"}, modMain.sFiles.Select(Function(f) f.Name & "." & f.Extension))
        ' The flags line up with the names above: the program is unpacked, while the two xml files
        ' are only removed.
        Assert.Equal({False, True, True}, modMain.sFiles.Select(Function(f) f.OnlyRemove))
    End Sub

    <Fact>
    Public Sub AnUnknownProductKeepsTheOneLoaded()
        modMain.LoadSetting("Zaruky")
        ' A name with no product leaves App and sFiles as the previous call set them, so Zaruky's
        ' version and its second file stay.
        modMain.LoadSetting("NoSuchProduct")
        Assert.Equal("Zaruky", modMain.App.SafeName)
        Assert.Equal("4.0.3", modMain.App.Version)
        Assert.Equal("zaruky.sdf", modMain.sFiles(1).Name & "." & modMain.sFiles(1).Extension)
    End Sub

    <Fact>
    Public Sub AnotherProductLeavesNothingOfThePreviousFiles()
        modMain.LoadSetting("Zaruky")
        ' Loading MP3Loader after Zaruky must clear Zaruky's SQL text and database flag, so
        ' nothing of the previous product's files carries over.
        modMain.LoadSetting("MP3Loader")
        Assert.Equal("", modMain.App.SQL)
        Assert.False(modMain.sFiles(1).Database)
    End Sub

    <Fact>
    Public Sub UninstallKeyIsWrittenForTheUserReadAndDeleted()
        ' A fresh GUID in the root keeps every run apart from real keys and from other runs, and
        ' the Finally block removes the whole root.
        Dim Root As String = "Software\InstallerTests" & Guid.NewGuid.ToString("N")
        Dim Key As String = Root & "\Uninstall\MP3Loader"
        Try
            ' Hive 2 is the one the next line checks, HKEY_CURRENT_USER.
            Assert.True(myRegister.CreateValue(2, Key, "InstallLocation", "C:\norlalor\MP3Loader"))
            Assert.NotNull(Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Key))
            Assert.Equal("C:\norlalor\MP3Loader", myRegister.QueryRegValue(2, Key, "InstallLocation", ""))
            Assert.True(myRegister.DeleteRegKey(2, Key, True))
            Assert.False(myRegister.DoesRegKeyExist(2, Key))
            Assert.True(myRegister.DeleteRegKey(2, Root, True))
            Assert.False(myRegister.DoesRegKeyExist(2, Root))
            ' Deleting a key that is already gone reports False.
            Assert.False(myRegister.DeleteRegKey(2, Root, True))
            ' A key that the registry refuses (its name is too long) is neither reported as written nor written to the hive's root.
            Assert.False(myRegister.CreateValue(2, New String("k"c, 300), "InstallLocation", "C:
orlalor\MP3Loader"))
            Assert.Null(Microsoft.Win32.Registry.CurrentUser.GetValue("InstallLocation"))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(Root, False)
        End Try
    End Sub

    <Fact>
    Public Sub AMissingKeyReadsEmptyAndAMissingValueReadsTheDefault()
        Dim Key As String = "Software\InstallerTests" & Guid.NewGuid.ToString("N")
        Try
            ' A key that does not exist yields an empty string, not the default; only an existing
            ' key without the value gives the default back.
            Assert.Equal("", myRegister.QueryRegValue(2, Key, "InstallLocation", "C:\Default"))
            myRegister.CreateValue(2, Key, "DisplayName", "MP3 Loader")
            Assert.Equal("C:\Default", myRegister.QueryRegValue(2, Key, "InstallLocation", "C:\Default"))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(Key, False)
        End Try
    End Sub
End Class
