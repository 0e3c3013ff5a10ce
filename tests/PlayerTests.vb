Imports MP3loaderSpace

''' <summary>Job 9: folders and files sent to the player named in the settings (Shell).</summary>
Public Class PlayerTests
    <Fact>
    Public Sub FoldersAndFilesGoToThePlayerFromTheSettingsWhileItIsThere()
        ' Music serves as the local disk and Root as the removable drive's root. NewFolder empties
        ' each one first.
        Dim Music As String = NewFolder("lib"), Root As String = NewFolder("dev")
        MakeFile(Music & "\Rock\a.mp3")
        ' The player records the file or folder it is given after the switch /ADD.
        Dim Player As String = Path.GetTempPath() & "mp3t/player.sh", Played As String = Path.GetTempPath() & "mp3t/played.txt"
        File.Delete(Played)
        ' The fake player appends its second argument to Played, one line per launch. PlayerPath
        ' is the quoted script plus " /ADD", so the first argument is the switch and the second is
        ' the path.
        File.WriteAllText(Player, "#!/bin/sh" & vbLf & "printf '%s\n' ""$2"" >> " & Played & vbLf)
        ' Shell waits for chmod here, so the script is executable before any button launches it.
        Shell("chmod +x " & Player, , True)
        Settings(Sub(Setting) Setting.PlayerPath = """" & Player & """ /ADD")
        ' Polls every 50 ms, up to 100 times (5 s), until Played holds Count lines, then returns
        ' the last line. So Heard(n) is the path given at the n-th launch.
        Dim Heard = Function(Count As Integer) As String
                        For Wait As Integer = 1 To 100
                            If File.Exists(Played) AndAlso File.ReadAllLines(Played).Length >= Count Then Exit For
                            Threading.Thread.Sleep(50)
                        Next
                        Return File.ReadAllLines(Played).Last()
                    End Function
        ' KeepSettings:=True makes the start read the settings written above instead of defaults.
        WithMain(Sub(Main)
                     ShowLocal(Main, Music, "Rock")
                     Main.btnPlay.PerformClick()
                     Assert.Equal(Music & "\Rock", Heard(1))
                     Pick(LocalList(Main), "a.mp3")
                     Main.miLDPlayFile.PerformClick()
                     Assert.Equal(New FileInfo(Music & "\Rock\a.mp3").FullName, Heard(2))
                     ' The folder holds o.mp3 already on the disk (index 1) and a.mp3 planned from
                     ' the local folder (index 2).
                     Main.tvwRD.SelectedNode = AddNode(Plug(Main, Root), "Old", 1, Root & "\Old", Entry(1, Root & "\Old\o.mp3"), Entry(2, Music & "\Rock\a.mp3"))
                     Main.miRDPlayFolder.PerformClick()
                     Assert.Equal(Root & "\Old", Heard(3))
                     Pick(Main.lvwRD, "o.mp3", "a.mp3")
                     Main.miRDPlayFile.PerformClick()
                     Assert.Equal(Root & "\Old\o.mp3", Heard(4))
                     ' Both files are picked, so a fifth line after this pause would mean both
                     ' were sent; the count stays at 4.
                     Threading.Thread.Sleep(300)
                     Assert.Equal(4, File.ReadAllLines(Played).Length)
                     ' Once saved, a player path naming a file that does not exist disables the
                     ' play menus.
                     Answer(Sub(Setting As frmSetting)
                                Setting.txtPlayer.Text = Music & "\gone.exe"
                                Setting.cmdSave.PerformClick()
                            End Sub)
                     Main.btnSetting.PerformClick()
                     Assert.False(Main.miLDPlayFile.Enabled)
                     Assert.False(Main.miRDPlayFolder.Enabled)
                 End Sub, KeepSettings:=True)
    End Sub
End Class
