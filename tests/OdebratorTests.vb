Imports OdebratorSpace

''' <summary>Job 18: the library's file list and its uninstall step.</summary>
Public Class OdebratorTests
    ''' <summary>
    ''' Autostart entries live under this key; AddToUninstall must remove the MP3Loader value from
    ''' it.
    ''' </summary>
    Private Const RunKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"

    <Fact>
    Public Sub LoadFilesFillsTheProgramAndItsSettingsFile()
        ' loadFiles fills modSetting.sFiles in order: the program first, then its xml settings
        ' file, which is only removed.
        modSetting.loadFiles()
        Assert.Equal("MP3Loader.exe", modSetting.sFiles(0).Name & "." & modSetting.sFiles(0).Extension)
        Assert.False(modSetting.sFiles(0).OnlyRemove)
        Assert.Equal("xml", modSetting.sFiles(1).Extension)
        Assert.True(modSetting.sFiles(1).OnlyRemove)
    End Sub

    <Fact>
    Public Sub AddToUninstallRemovesAutostartAndSavedSettings()
        OdebratorSpace.clsELVIVEXRegistry.CreateValue(2, RunKey, "MP3Loader", "MP3Loader.exe /systray")
        ' SaveSetting writes under the VB settings area, which AddToUninstall must clear as well.
        SaveSetting("MP3Loader", "Setting", "Lge", "CZ")
        modSetting.AddToUninstall()
        ' The fallback "gone" comes back only if the value no longer exists.
        Assert.Equal("gone", OdebratorSpace.clsELVIVEXRegistry.QueryValue(2, RunKey, "MP3Loader", "gone"))
        Assert.Equal("gone", GetSetting("MP3Loader", "Setting", "Lge", "gone"))
    End Sub

    <Fact>
    Public Sub RegistryValueIsWrittenReadAndItsKeyDeletedWithSubkeys()
        Dim Key As String = "Software\OdebratorTest"
        Assert.True(OdebratorSpace.clsELVIVEXRegistry.CreateValue(2, Key & "\Sub", "Name", "Value"))
        Assert.Equal("Value", OdebratorSpace.clsELVIVEXRegistry.QueryValue(2, Key & "\Sub", "Name", ""))
        ' DeleteKey removes the key together with its Sub subkey in one call, and reports False
        ' once the key is gone.
        Assert.True(OdebratorSpace.clsELVIVEXRegistry.DeleteKey(2, Key))
        Assert.False(OdebratorSpace.clsELVIVEXRegistry.DoesKeyExist(2, Key))
        Assert.False(OdebratorSpace.clsELVIVEXRegistry.DeleteKey(2, Key))
        ' A key that the registry refuses (its name is too long) is neither reported as written nor written to the hive's root.
        Assert.False(OdebratorSpace.clsELVIVEXRegistry.CreateValue(2, New String("k"c, 300), "Name", "Value"))
        ' No value called Name may land in the hive's root.
        Assert.Null(Microsoft.Win32.Registry.CurrentUser.GetValue("Name"))
    End Sub
End Class
