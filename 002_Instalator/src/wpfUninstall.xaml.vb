' Drives a wizard window that removes an installed application. The Loaded handler looks for an
' install folder whose main file version equals App.Version. The tab control then moves through
' the Welcome, Options and Uninstall pages, and tabMain_SelectionChanged loads each page when it
' is selected. The Options page collects database and setting files into arrDatabaze and
' arrNastaveni. RunUninstall copies the checkbox choices into Boolean fields and starts
' bgwUninstall, which backs up and deletes files, shortcuts and the uninstall registry key,
' sending status text to the UI thread through Dispatcher calls. InstallPath, RegPathUninstall and
' ZJShareMem are shared state that is set during load and read by the later steps.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports Microsoft.Win32

Public Class wpfUninstall
    Private Sub MainWindow_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Runs whenever the window closes, even after RunWorkerCompleted has already reset the
        ' shared memory.
        ZJShareMem.ResetMemory()
    End Sub

    ''' <summary>
    ''' Stays False until LoadOption first runs. This stops the Checked/Unchecked events raised
    ''' while the initial checkbox states are applied from overwriting the sub-checkboxes.
    ''' </summary>
    Dim CkbLoaded As Boolean

    Private Sub wMain_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' UBound of the process array is the count minus one. A value above 0 therefore means
        ' another process with this name is already running, and this instance ends at once.
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then End

        ' mySystem and ZJShareMem are created here, so handlers that use them must not run any
        ' earlier.
        mySystem = New clsSystem
        ZJShareMem = New SharedMemory

        Dim IconUri As New System.Uri("/Inst" & App.SafeName & ";component/pics/" & App.SafeName & ".ico", UriKind.Relative)
        ' The window icon is set only when mySystem.Framework reports 4; imgIcon is filled in
        ' either case.
        If mySystem.Framework = 4 Then
            Me.Icon = myBitmap.UriToImageSource(IconUri)
        End If

        ' For these two names the picture comes from the .ico in the pics folder. Any other name
        ' uses the application resource keyed by App.SafeName, and FindResource throws if that key
        ' is missing.
        If App.SafeName = "MP3Loader" Or App.SafeName = "MusicEncyclopedia" Then
            imgIcon.Source = myBitmap.UriToImageSource(IconUri)
        Else
            imgIcon.Source = CType(System.Windows.Application.Current.FindResource(App.SafeName), System.Windows.Media.ImageSource)
        End If

        ZJShareMem.Open("NORNENEX")
        Me.Title = " Odinstalace - " & App.Name & " " & App.Version

        lblMadeBy.Text &= " " & mySystem.sAppVersion

        ' RegPathUninstall gains the \SafeName suffix here, and both the install lookup below and
        ' the key deletion in Uninstall use the extended path.
        RegPathUninstall &= "\" & App.SafeName
        ' Candidates are tried in this order: the registry value under code 4, then under code 2,
        ' then the folder of InstExeFullPath. The chain stops at the first folder whose main file
        ' has the expected version; if none match, txtInstall stays empty.
        If CheckInstallDir(myRegister.QueryRegValue(4, RegPathUninstall, "InstallLocation", "")) Then
        ElseIf CheckInstallDir(myRegister.QueryRegValue(2, RegPathUninstall, "InstallLocation", "")) Then
        ElseIf CheckInstallDir(myFile.Path(InstExeFullPath)) Then
        End If

        lblMadeBy.ToolTip = "http://apps.example"

        ' Called directly, because tabMain_SelectionChanged ignores any selection events raised
        ' before ZJShareMem exists.
        LoadWelcome()
    End Sub

    'Funkce zkontroluje, zda je v daném umístěním aplikace - pokud ano, vrací TRUE = nalezena aplikace verze  pokud ne
    Private Function CheckInstallDir(ByVal Location As String) As Boolean
        ' An empty location fails at once. Otherwise sFiles(0) is treated as the main file, and
        ' its file version, cut to three parts, must equal App.Version for the check to succeed.
        If Location = "" Then Return False

        If myFolder.Exist(Location, False, True) Then
            ' InstallPath briefly holds the full file path. Only on a version match is it replaced
            ' by the folder, so after a mismatch it still holds a file path, and
            ' App.VersionInstalled holds that file's version.
            InstallPath = Location & "\" & sFiles(0).Name & "." & sFiles(0).Extension
            If myFile.Exist(InstallPath) Then
                App.VersionInstalled = GetVersion(InstallPath, 3)
                If App.VersionInstalled = App.Version Then
                    ' LoadWelcome uses a non-empty txtInstall as the sign that a matching
                    ' installation was found.
                    txtInstall.Text = InstallPath
                    InstallPath = Location
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    'Funkce porovná Nastavovanou a Původní verzi
    'Vrací Zápořnou hodnotu pokud je novější; Kladná pokud starší; nula pokud stejná
    Private Function CompareVersions(ByVal oldVer As String, ByVal newVer As String) As Integer
        ' Components are compared left to right as integers, and the result is newVer minus oldVer
        ' at the first component that differs: old "1.2.5" and new "1.3" give 3 - 2 = 1. If newVer
        ' has more components and all shared ones match, it returns 1 (old "1.2", new "1.2.1").
        ' Extra components in oldVer are ignored, so old "1.2.1" and new "1.2" give 0. CInt throws
        ' on a non-numeric part.
        Dim arrVerNew() As String = Split(newVer, ".")
        Dim arrVerOld() As String = Split(oldVer, ".")

        Dim vysledek As Integer = 0

        For c = 0 To UBound(arrVerNew)
            If c <= UBound(arrVerOld) Then
                vysledek = CInt(arrVerNew(c)) - CInt(arrVerOld(c))
                If vysledek <> 0 Then
                    Exit For
                End If
            Else
                Return 1
            End If
        Next

        Return vysledek
    End Function

    Private Function GetVersion(ByVal FullFileName As String, Optional Size As Integer = 4) As String
        Return ShortVersion(FileVersionInfo.GetVersionInfo(FullFileName).FileVersion, Size)
    End Function

    Private Function ShortVersion(ByVal Version As String, ByVal Size As Integer) As String
        Do While Version.Split(".").GetUpperBound(0) >= Size
            Version = Version.Substring(0, Version.LastIndexOf("."))
        Loop
        Return Version
    End Function

    Private Sub lblMadeBy_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles lblMadeBy.MouseDown
        Process.Start("http://apps.example")
        lblMadeBy.Foreground = Brushes.Black
    End Sub

    Private Sub lblFramework_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Process.Start("http://www.microsoft.com/cs-cz/download/details.aspx?id=17851")
    End Sub

    Private Sub lblSQL_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Process.Start("http://www.microsoft.com/cs-cz/download/details.aspx?id=30709")
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnNext.Click
        ' Next moves one page forward, and on the last page it closes the window. Selecting a tab
        ' raises tabMain_SelectionChanged, so setting tbpUninstall.IsSelected is what starts the
        ' uninstall.
        If tbpWelcome.IsSelected Then
            tbpOption.IsSelected = True
        ElseIf tbpOption.IsSelected Then
            tbpUninstall.IsSelected = True
        ElseIf tbpUninstall.IsSelected Then
            Me.Close()
        End If
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnBack.Click
        ' Back only works from Options: Welcome disables Back itself, and RunUninstall disables it
        ' on the last page.
        If tbpOption.IsSelected Then
            tbpWelcome.IsSelected = True
        End If
    End Sub

    Private Sub tabMain_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles tabMain.SelectionChanged
        ' ZJShareMem is assigned in wMain_Loaded, so selection changes raised before the window
        ' has loaded are ignored.
        If ZJShareMem Is Nothing Then Return
        ' A list box on a page raises its own SelectionChanged, which bubbles up to here.
        If e.OriginalSource IsNot tabMain Then Return
        If IsNothing(tabMain.SelectedItem) Then Return

        ' Pages are matched by the TabItem's Name, so renaming a tab stops its page from loading.
        ' Going back to Welcome or Options reloads that page.
        Select Case CType(tabMain.SelectedItem, TabItem).Name
            Case "tbpWelcome"
                LoadWelcome()
            Case "tbpOption"
                LoadOption()
            Case "tbpUninstall"
                RunUninstall()
        End Select
    End Sub

    ''' <summary>
    ''' Blocks every way forward, leaving the user only able to close the window.
    ''' </summary>
    Private Sub DisableTab()
        tbpUninstall.IsEnabled = False
        tbpOption.IsEnabled = False
        btnNext.IsEnabled = False
    End Sub

    Private Sub LoadWelcome()
        btnBack.IsEnabled = False
        btnNext.IsEnabled = True

        lblWelcomeHead.Text = "Vítejte do odinstalace programu " & App.Name
        lblWelcomeClose.Text = App.Popis

        ' An empty txtInstall means no candidate location held the expected version.
        If txtInstall.Text = "" Then
            lblWelcomeInfo.Text = "Nebyla nalezena nainstalovaná aplikace norlalor " & App.Name & ":"
        Else
            If App.Version = App.VersionInstalled Then
                lblWelcomeInfo.Text = "Aplikace norlalor " & App.Name & " verze " & App.Version & " bude odebrána z umístění:"
            Else
                lblWelcomeInfo.Text = "Nalezená aplikace " & App.Name & " má jinou verzi " & App.VersionInstalled & " než je hledaná verze " & App.Version & ":"
            End If
        End If

        ' Unless the installed version equals App.Version, removal is blocked through DisableTab.
        If App.Version = App.VersionInstalled Then
            lblWelcomeNote.Text = "Prosím ukončete všechny spuštěné instance softwaru " & App.Name & " před pokračováním jeho odebrání."
            lblMissing.Text = "Na další stránce můžete zálohovat databáze či ponechat nastavení."
        Else
            lblWelcomeNote.Text = "Software nemůže být odebrán."
            lblWelcomeNote.Foreground = Brushes.DarkRed
            lblWelcomeNext.Text = "Zavřete okno kliknutím na červený kříž v pravo nahoře."
            DisableTab()
        End If

        ' If App.Admin requires elevation and the process lacks the admin role, the wizard is
        ' blocked the same way, whatever the version check found.
        If App.Admin = True AndAlso mySystem.AdminRole = False Then
            lblWelcomeStop.Visibility = Windows.Visibility.Visible
            lblWelcomeNext.Foreground = Brushes.DarkRed
            lblWelcomeNext.Text = "Potřebujete administrátorské oprávnění pro odinstalování tohoto softwaru."
            lblWelcomeStop.Text = "Spusťte odinstalaci pravým klikem přes volbu Spustit jako správce."
            DisableTab()
        End If
    End Sub

    ''' <summary>
    ''' Once LoadOption has run, the master Backup box sets both backup sub-options to its own
    ''' state, and unticking it clears both.
    ''' </summary>
    Private Sub ckbBackup_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ckbBackup.Checked, ckbBackup.Unchecked
        If CkbLoaded Then
            ckbDatBackup.IsChecked = ckbBackup.IsChecked
            ckbSetBackup.IsChecked = ckbBackup.IsChecked
        End If
    End Sub
    ''' <summary>
    ''' Works the same way as the Backup box, but for the two removal sub-options.
    ''' </summary>
    Private Sub ckbUninstall_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ckbUninstall.Checked, ckbUninstall.Unchecked
        If CkbLoaded Then
            ckbDatRemove.IsChecked = ckbUninstall.IsChecked
            ckbSetRemove.IsChecked = ckbUninstall.IsChecked
        End If
    End Sub

    Private Sub LoadOption()
        ' Runs each time the Options tab is selected and rebuilds both file lists from disk, so
        ' Uninstall uses the result of the last visit.
        CkbLoaded = True
        btnBack.IsEnabled = True
        btnNext.IsEnabled = True

        lbxDatabaze.Items.Clear()
        lbxDatabaze.Items.Clear()

        ' The default is written the first time the Options tab is shown, so a folder chosen with
        ' btnFolder stays when going Back and then Next.
        If txtFolder.Text = "" Then txtFolder.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Zaloha " & App.SafeName

        Dim pripona As String = ""
        ' Joins the name.extension of every sFiles entry marked Database with semicolons, for
        ' example "data.mdb;log.mdb", as the filter for the search in DatabasePath.
        For c = 0 To UBound(sFiles)
            If sFiles(c).Database Then
                pripona &= If(pripona = "", "", ";") & sFiles(c).Name & "." & sFiles(c).Extension
            End If
        Next

        arrDatabaze.Clear()
        If pripona <> "" Then
            arrDatabaze.AddRange(myFolder.GetFiles(DatabasePath, False, pripona, ""))
            For Each item As String In arrDatabaze
                lbxDatabaze.Items.Add(myFile.Name(item, True))
            Next
        End If

        ' With more than three database files, the window grows by 20 per list entry: four entries
        ' give 360 + 80 = 440. Setting files added below do not change the height.
        If lbxDatabaze.Items.Count > 3 Then
            Me.Height = 360 + lbxDatabaze.Items.Count * 20
        End If

        pripona = ""
        ' Setting files are entries that are not databases but are flagged OnlyRemove. They are
        ' searched for in SettingPath and listed in the same list box after the databases.
        For c = 0 To UBound(sFiles)
            If Not sFiles(c).Database And sFiles(c).OnlyRemove Then
                pripona &= If(pripona = "", "", ";") & sFiles(c).Name & "." & sFiles(c).Extension
            End If
        Next

        arrNastaveni.Clear()
        If pripona <> "" Then
            arrNastaveni.AddRange(myFolder.GetFiles(SettingPath, False, pripona, ""))
            For Each item As String In arrNastaveni
                lbxDatabaze.Items.Add(myFile.Name(item, True))
            Next
        End If

        If arrDatabaze.Count = 0 And arrNastaveni.Count = 0 Then
            lblDatabaze.Text = "Nebyly nalezeny žádné soubory k zálohování."
        Else
            lblDatabaze.Text = "Byly nalezeny tyto soubory k zálohování:"
        End If

        ' Sub-options with no files to act on are disabled. Uninstall loops only over the lists
        ' found here, so a stale tick in a disabled box has no effect.
        If arrDatabaze.Count = 0 Then
            ckbDatBackup.IsEnabled = False
            ckbDatRemove.IsEnabled = False
        Else
            ckbDatBackup.IsEnabled = True
            ckbDatRemove.IsEnabled = True
        End If

        If arrNastaveni.Count = 0 Then
            ckbSetBackup.IsEnabled = False
            ckbSetRemove.IsEnabled = False
        Else
            ckbSetBackup.IsEnabled = True
            ckbSetRemove.IsEnabled = True
        End If

        'Informuje ostatní instance o zavření programu
        ZJShareMem.Put("NORNENEX:" & App.SafeName & ":" & "EXIT")
    End Sub

    ''' <summary>
    ''' Full paths found by LoadOption. Uninstall walks only these lists, so files that appear after
    ''' the Options visit are not touched.
    ''' </summary>
    Private arrDatabaze As New ArrayList
    Private arrNastaveni As New ArrayList

    Private Sub btnFolder_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnFolder.Click
        ' The chosen folder reaches txtFolder only if it passes both checks below; otherwise a
        ' warning is shown and txtFolder keeps its previous value.
        Dim myDialog As New wpfDialogFolder
        myDialog.Owner = Me
        myDialog.SystemFolders = False
        myDialog.UserFolders = True
        myDialog.SelectFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

        If myDialog.ShowDialog Then
            ' A path shorter than five characters, such as "C:\", is rejected as a drive root.
            If Len(myDialog.SelectFolder) < 5 Then
                Dim ErrMsg As String = "Do kořenového adresáře " & myDialog.SelectFolder & " nemůžete zálohovat. Vyberte nějakou složku v něm."
                Dim dia As New wpfDialog(Nothing, ErrMsg, Me.Title, "varovani", "Zavřít", "", False, False, "", 30, False)
                dia.ShowDialog()
            ElseIf Not myFolder.Exist(myDialog.SelectFolder, False, True) Then
                Dim ErrMsg As String = "Složka " & myDialog.SelectFolder & " není přístupná. Vyberte jinou."
                Dim dia As New wpfDialog(Nothing, ErrMsg, Me.Title, "varovani", "Zavřít", "", False, False, "", 30, False)
                dia.ShowDialog()
            Else
                txtFolder.Text = myDialog.SelectFolder
                ' Unless the chosen folder is already named "zaloha" in any case, a subfolder is
                ' appended, so "D:\Backups" becomes "D:\Backups\Zaloha " plus App.SafeName.
                ' Uninstall calls myFolder.Create on this path before copying into it.
                If LCase(myFolder.Name(txtFolder.Text)) <> "zaloha" Then txtFolder.Text &= "\Zaloha " & App.SafeName
            End If
        End If
    End Sub

    'UNINSTALL
    Private WithEvents bgwUninstall As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Snapshots of the checkboxes, taken by RunUninstall on the UI thread, so the worker reads
    ''' plain fields instead of WPF controls.
    ''' </summary>
    Private bBackup, bUninstall, bSetBackup, bDatBackup, bSetRemove, bDatRemove As Boolean
    ''' <summary>
    ''' Copied from txtFolder when the uninstall starts. RunWorkerCompleted opens it when bBackup is
    ''' set.
    ''' </summary>
    Private BackupPath As String

    Private Sub RunUninstall()
        ' Next is relabelled as a close button and stays disabled until RunWorkerCompleted enables
        ' it again, so the wizard cannot move while files are being removed.
        btnNext.Content = "Zavřít"
        btnBack.IsEnabled = False
        btnNext.IsEnabled = False

        tbpWelcome.IsEnabled = False
        tbpOption.IsEnabled = False

        bBackup = ckbBackup.IsChecked
        bUninstall = ckbUninstall.IsChecked
        bSetBackup = ckbSetBackup.IsChecked
        bDatBackup = ckbDatBackup.IsChecked
        bSetRemove = ckbSetRemove.IsChecked
        bDatRemove = ckbDatRemove.IsChecked

        BackupPath = txtFolder.Text

        ' Welcome and Options are disabled above, so the Uninstall tab cannot be left and selected
        ' again to start the worker a second time.
        bgwUninstall.RunWorkerAsync()
    End Sub

    Delegate Sub SetTextCallback(ByVal Text As String)

    Private Sub SetInto(ByVal Text As String)
        'pokud vlákno nemůže přistoupit k objektu, požádá o zavolání 
        'metody SetInto v paměti vlákna GUI
        If Me.lblUninstall.Dispatcher.CheckAccess = False Then
            Dim d As New SetTextCallback(AddressOf SetInto)
            Dim o As Object() = {Text}
            ' Dispatcher.Invoke is synchronous, so the worker thread waits here until the label
            ' has been updated.
            lblUninstall.Dispatcher.Invoke(d, o)
        Else
            'nastaveni textu v paměti vlákna GUI
            lblUninstall.Text = Text
        End If
    End Sub

    Delegate Sub AddTextCallback(ByVal Text As String)

    Private Sub AddInfo(ByVal Text As String)
        'pokud vlákno nemůže přistoupit k objektu, požádá o zavolání 
        'metody AddInfo v paměti vlákna GUI
        If Me.txtUninstall.Dispatcher.CheckAccess = False Then
            Dim d As New AddTextCallback(AddressOf AddInfo)
            Dim o As Object() = {Text}
            ' Because Invoke blocks, the log lines appear in the same order as the worker's calls.
            txtUninstall.Dispatcher.Invoke(d, o)
        Else
            'nastaveni textu v paměti vlákna GUI
            txtUninstall.Text &= vbNewLine & Text
            txtUninstall.ScrollToEnd()
        End If
    End Sub

    ''' <summary>
    ''' The label shows only the latest step, while the text box keeps the whole log.
    ''' </summary>
    Private Sub ShowInfo(ByVal Text As String)
        SetInto(Text)
        AddInfo(Text)
    End Sub

    Delegate Function CheckedCallback(ByVal CKB As CheckBox) As Boolean

    Private Function GetChecked(ByVal CKB As CheckBox) As Boolean
        'pokud vlákno nemůže přistoupit k objektu, požádá o zavolání 
        'metody GetChecked v paměti vlákna GUI
        If CKB.Dispatcher.CheckAccess = False Then
            Dim d As New CheckedCallback(AddressOf GetChecked)
            Dim o As Object() = {CKB}
            ' Invoke returns the delegate's result as Object, so CBool converts it back to
            ' Boolean.
            Return CBool(CKB.Dispatcher.Invoke(d, o))
        Else
            Return CKB.IsChecked
        End If
    End Function

    ''' <summary>
    ''' Runs on the worker thread, so all UI output goes through ShowInfo.
    ''' </summary>
    Private Sub bgwUninstall_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwUninstall.DoWork
        ShowInfo("--- ZAHÁJENÍ ODINSTALACE ---")

        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        ' ReportProgress throws InvalidOperationException unless WorkerReportsProgress is True, so
        ' it is switched on before Uninstall reports any progress.
        worker.WorkerReportsProgress = True

        Uninstall(worker, e)
    End Sub

    Private Sub bgwUninstall_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwUninstall.ProgressChanged
        ' Raised on the UI thread, so the progress bar can be set directly.
        pgbInstall.Value = e.ProgressPercentage
    End Sub

    Private Sub bgwUninstall_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwUninstall.RunWorkerCompleted
        ZJShareMem.ResetMemory()

        ShowInfo("--- ODINSTALACE DOKONČENA ---")

        ' Only the main Backup box causes the backup folder to be opened in the shell.
        If bBackup Then Process.Start(BackupPath)

        btnNext.IsEnabled = True
    End Sub
    Private Sub Uninstall(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' TotalSteps counts one step per installed file, two for shortcuts and registry, one per
        ' listed database or setting file, and one for the installer copy. For example, uninstall
        ' with 5 files, 2 databases, 1 setting and backup gives 2 + 5 + 3 + 1 = 11, and the first
        ' step reports 1 / 11 * 100 = 9.09, converted to 9. With no steps at all, nothing divides.
        Dim progress, TotalSteps As Integer

        If bUninstall Then
            TotalSteps += 2
            Dim Item As myAppFiles
            For Each Item In sFiles
                If Not Item.Database And Not Item.OnlyRemove Then TotalSteps += 1
            Next
        End If

        ' Every listed file counts as a step even when neither backup nor removal is chosen for
        ' it. Its loop still adds one, so the bar ends at 100.
        TotalSteps += (arrDatabaze.Count + arrNastaveni.Count) + If(bBackup, 1, 0)

        ' The backup folder is created when any backup option is on, before the first copy into
        ' it.
        If bBackup Or bDatBackup Or bSetBackup Then myFolder.Create(BackupPath)

        ' For each file the copy is made before the delete, so a file ticked for both backup and
        ' removal is saved first.
        For Each Item As String In arrDatabaze
            If bDatBackup Then
                ShowInfo("Probíhá záloha databáze " & myFile.Name(Item, True))
                myFile.Copy(Item, BackupPath & "\" & myFile.Name(Item, True), False)
            End If

            If bDatRemove Then
                ShowInfo("Probíhá odebrání databáze " & myFile.Name(Item, True))
                myFile.Delete(Item, True, False)
            End If

            progress += 1
            worker.ReportProgress(progress / TotalSteps * 100)
        Next

        For Each Item As String In arrNastaveni
            If bSetBackup Then
                ShowInfo("Probíhá záloha nastavení " & myFile.Name(Item, True))
                myFile.Copy(Item, BackupPath & "\" & myFile.Name(Item, True), False)
            End If

            If bSetRemove Then
                ShowInfo("Probíhá odebrání nastavení " & myFile.Name(Item, True))
                myFile.Delete(Item, True, False)
            End If

            progress += 1
            worker.ReportProgress(progress / TotalSteps * 100)
        Next

        If bBackup Then
            ShowInfo("Probíhá záloha instalace " & myFile.Name(InstExeFullPath, True))
            ' The installer itself, InstExeFullPath, is also copied into the backup folder.
            myFile.Copy(InstExeFullPath, BackupPath & "\" & myFile.Name(InstExeFullPath, True), False)
            progress += 1
            worker.ReportProgress(progress / TotalSteps * 100)
        End If

        If bUninstall Then
            Dim Item As myAppFiles
            For Each Item In sFiles
                If Not Item.Database And Not Item.OnlyRemove Then
                    Dim InstName As String = Item.Name & "." & Item.Extension
                    ' A non-empty Destination is used as the folder as it stands. Otherwise the
                    ' file lies under InstallPath, plus Folder when one is given: Folder "lib",
                    ' Name "core" and Extension "dll" give InstallPath\lib\core.dll.
                    Dim InstPath As String = If(Item.Destination = "", InstallPath & If(Item.Folder = "", "", "\" & Item.Folder), Item.Destination) & "\" & InstName
                    ' Unregistering happens before the delete, while the file still exists at
                    ' InstPath.
                    If Item.Register Then
                        ShowInfo("Soubor " & InstName & " je odregistrováván")
                        DllRegServer.UnRegister(InstPath)
                    End If

                    ShowInfo("Probíhá odebrání souboru " & InstName)
                    myFile.Delete(InstPath, True, False)

                    progress += 1
                    worker.ReportProgress(progress / TotalSteps * 100)
                End If
            Next

            ShowInfo("Probíhá odstraňování zástupců")
            ' The shared "norlalor" menu folder is attempted only after this application's
            ' subfolder was deleted.
            If myFolder.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\norlalor\" & App.Name, True, True) Then
                myFolder.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\norlalor", True, False)
            End If

            ' The desktop shortcut is expected under the name App.Name with the .lnk extension.
            myFile.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & App.Name & ".lnk", True, False)

            progress += 1
            worker.ReportProgress(progress / TotalSteps * 100)

            ShowInfo("Probíhá čištění registru")
            ' The uninstall key is removed under code 4 when running with the admin role and under
            ' code 2 otherwise, the same two codes tried at load.
            myRegister.DeleteRegKey(If(mySystem.AdminRole = True, 4, 2), RegPathUninstall, True)

            progress += 1
            worker.ReportProgress(progress / TotalSteps * 100)
        End If
    End Sub
End Class
