Imports MP3loaderSpace

''' <summary>Job 2: the settings dialog's tabs, the licence window, Apply and Cancel.</summary>
Public Class SettingTests
    ''' <summary>
    ''' Autostart key under which Apply is expected to write the value MP3Loader when chkStart is
    ''' checked.
    ''' </summary>
    Private Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"

    <Fact>
    Public Sub ApplyKeepsEveryTabsChangesAndWritesTheAutostart()
        Dim Player As String = Path.Combine(Path.GetTempPath(), "winamp.exe")
        ' The player file must exist: a player path to a missing file leaves the play menus
        ' disabled, and the test checks that miLDPlayFolder is enabled.
        File.WriteAllText(Player, "")
        ' Registers a queue command for the player. Choosing rbnWinamp is expected to save it as
        ' the quoted path plus " /ADD", without the "%1" argument.
        MP3loaderSpace.clsELVIVEXRegistry.CreateValue(0, "Winamp.File\shell\enqueue\command", "", """" & Player & """ /ADD ""%1""")
        Dim Licence As String = "", About As String = ""
        WithMain(Sub(Main)
                     ' Three answers in order. The first edits every tab, the second reads and
                     ' closes the licence window, and the third clicks Apply once the settings
                     ' dialog is the open modal form again. AnswerDialog waits for a form of the
                     ' matching type.
                     Answer(Sub(Setting As frmSetting)
                                ' Apply and Cancel must lie inside the dialog as it is shown, or no user can reach them.
                                Assert.True(Setting.ClientRectangle.Contains(Setting.cmdSave.Bounds), "Apply is out of the dialog")
                                Assert.True(Setting.ClientRectangle.Contains(Setting.cmdCancel.Bounds), "Cancel is out of the dialog")
                                About = Setting.lblApp.Text
                                Setting.chkStart.Checked = True
                                Setting.chkUpdate.Checked = False
                                Setting.rbnThisFolder.Checked = True
                                ' The colon is dropped on save, so "Mu:sic" is stored as "Music".
                                Setting.txtRoot.Text = "Mu:sic"
                                Setting.txtSize.Text = "700"
                                ' Focus never moves in the test, so the size field's conversion is
                                ' run directly. 700 becomes 700 × 1024000 = 716800000 bytes.
                                Run(Setting.txtSize, "OnLostFocus", EventArgs.Empty)
                                Setting.txtDiskFilters.Text = "*.mp3"
                                Setting.txtMusicFilters.Text = "*.ogg"
                                Setting.rbnWinamp.Checked = True
                                ' Posted, so the licence window opens after this answer has
                                ' returned rather than inside it.
                                Setting.BeginInvoke(Sub() Run(Setting.lblLic, "OnClick", EventArgs.Empty))
                            End Sub,
                            Sub(Report As frmReport)
                                Licence = Report.txtReport.Text
                                Report.DialogResult = DialogResult.Cancel
                            End Sub,
                            Sub(Setting As frmSetting) Setting.cmdSave.PerformClick())
                     Main.btnSetting.PerformClick()
                     ' drSet is the settings row the main form keeps after Apply.
                     Dim Saved As SettingDataSet.tabSettingRow = GetField(Main, "drSet")
                     Assert.False(Saved.AutoUpdate)
                     ' Choosing rbnThisFolder stores LastFolder as False.
                     Assert.False(Saved.LastFolder)
                     Assert.Equal("Music", Saved.RootFolder)
                     Assert.Equal(700 * 1024000L, Saved.NowDiskSize)
                     Assert.Equal("*.mp3", Saved.DiskFilters)
                     Assert.Equal("*.ogg", Saved.LocalFilters)
                     Assert.Equal("""" & Player & """ /ADD", Saved.PlayerPath)
                     Assert.True(Main.miLDPlayFolder.Enabled)
                 End Sub)
        ' Checked after WithMain, from values the answers copied out on the forms' thread.
        Assert.Contains("MP3 Loader  version 3.4.0", About)
        Assert.StartsWith("MP3 Loader - licence conditions", Licence)
        Assert.EndsWith(" /systray", MP3loaderSpace.clsELVIVEXRegistry.QueryRegValue(2, RunKey, "MP3Loader", ""))
        ' Removed, so later starts and tests find no autostart entry.
        MP3loaderSpace.clsELVIVEXRegistry.DeleteValue(2, RunKey, "MP3Loader")
        File.Delete(Player)
        ' A key that the registry refuses (its name is too long) is neither reported as written nor written to the hive's root.
        Assert.False(MP3loaderSpace.clsELVIVEXRegistry.CreateValue(2, New String("k"c, 300), "MP3Loader", "x"))
        Assert.Null(Microsoft.Win32.Registry.CurrentUser.GetValue("MP3Loader"))
    End Sub

    <Fact>
    Public Sub CancelRestoresTheSettingsFromTheFileAndTheLicenceFollowsTheLanguage()
        Dim Uninstall As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\MP3Loader"
        ' Sets the install language read at start, which here selects the licence text in Czech.
        MP3loaderSpace.clsELVIVEXRegistry.CreateValue(4, Uninstall, "DefaultLanguage", "Czech")
        Dim Licence As String = "", Root As String = ""
        ' Finally removes the language value even when an assertion fails, so later tests get the
        ' default language.
        Try
            WithMain(Sub(Main)
                         Root = CType(GetField(Main, "drSet"), SettingDataSet.tabSettingRow).RootFolder
                         Answer(Sub(Setting As frmSetting)
                                    ' Changes the root and then cancels. The row must come back
                                    ' with the root that was loaded.
                                    Setting.txtRoot.Text = Root & "Changed"
                                    Setting.BeginInvoke(Sub() Run(Setting.lblLic, "OnClick", EventArgs.Empty))
                                End Sub,
                                Sub(Report As frmReport)
                                    Licence = Report.txtReport.Text
                                    Report.DialogResult = DialogResult.Cancel
                                End Sub,
                                Sub(Setting As frmSetting) Setting.cmdCancel.PerformClick())
                         Main.btnSetting.PerformClick()
                         Assert.Equal(Root, CType(GetField(Main, "drSet"), SettingDataSet.tabSettingRow).RootFolder)
                     End Sub)
        Finally
            MP3loaderSpace.clsELVIVEXRegistry.DeleteValue(4, Uninstall, "DefaultLanguage")
        End Try
        ' The licence's third line is the first one checked against the chosen language.
        Assert.StartsWith("MP3 Loader je freeware", Licence.Split(vbLf)(2))
    End Sub
End Class
