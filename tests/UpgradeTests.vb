Imports MP3loaderSpace

''' <summary>Job 11: the update check reads version.ini from its web address, here served by the stand-in
''' stubs/updateserver.py reached as the proxy (as http_proxy does for the program), and offers the installer only for a newer version.</summary>
Public Class UpgradeTests
    <Fact>
    Public Sub NewerWebVersionIsOfferedAndItsInstallerSavedOlderIsNot()
        Dim Served As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "mp3loader-web")).FullName
        File.WriteAllText(Path.Combine(Served, "InstMP3Loader.exe"), "installer")
        Dim Server As Diagnostics.Process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("python3", "../../../../stubs/updateserver.py " & Served) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Path.GetDirectoryName(Me.GetType().Assembly.Location)})
        Try
            Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & Server.StandardOutput.ReadLine())
            Dim Offers As New List(Of String)
            Dim Up As UpgradeApp = Check(Served, 341, Offers)
            Assert.Contains("MP3 Loader Update", Offers)
            Assert.Equal("installer", File.ReadAllText(Up.SouborNoveVerze))
            File.Delete(Up.SouborNoveVerze)
            Offers.Clear()
            Assert.False(Check(Served, 339, Offers).ReturnValue)
            Assert.Empty(Offers)
        Finally
            Server.Kill()
            Directory.Delete(Served, True)
            File.Delete(FileIO.SpecialDirectories.Temp & "\MP3 Loaderversion.ini")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the check made at start-up on the forms' thread and says Yes to the first message box,
    ''' noting its title; any further one is turned down.
    ''' </summary>
    Private Function Check(Served As String, WebVersion As Integer, Offers As List(Of String)) As UpgradeApp
        File.WriteAllText(Path.Combine(Served, "version.ini"), "[zjsappver]" & vbCrLf & "MP3 Loader=" & WebVersion & vbCrLf)
        Dim Up As UpgradeApp = Nothing
        OnUi(Sub()
                 Answer(New Action(Of Form)(Sub(Box)
                                                Offers.Add(Box.Text)
                                                Box.DialogResult = DialogResult.Yes
                                            End Sub))
                 Up = New UpgradeApp
                 Up.CheckNewVersion(True, True, False)
                 Dim Waited As Stopwatch = Stopwatch.StartNew()
                 Do Until Up.CheckingEnded AndAlso (Up.DownloadEnded OrElse Not Up.ReturnValue) OrElse Waited.Elapsed.TotalSeconds > 30
                     Pump(10)
                 Loop
             End Sub)
        Return Up
    End Function
End Class
