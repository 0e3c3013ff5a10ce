' Runs a four-page WPF installer wizard: welcome, folder, licence and install. On load it reads
' the registry for the required framework and SQL Server Compact versions, picks the install
' folder, and checks that each file in sFiles that is not OnlyRemove has a matching embedded
' resource. It also reads the installed version and collects database and settings files found
' beside the installer so they can be backed up. btnNext and btnBack only change the selected tab;
' tabMain_SelectionChanged then calls the matching Load method, and the install page starts
' bgwInstall. The worker's Install method decompresses files, copies the installer in as the
' uninstaller, copies backups, writes the uninstall registry values and creates shortcuts. Shared
' state is the module-level sFiles, InstallPath, RegPathUninstall and ZJShareMem, plus the App
' flags set during load.
Imports vb = Microsoft.VisualBasic
Imports System.IO
Imports System.IO.Compression
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports Microsoft.Win32

Imports Instalator.App
Imports Instalator.modMain
Imports Instalator.mySystem
Imports Instalator.myString
Imports Instalator.myFolder

Imports Instalator.DllRegServer

Partial Public Class wpfInstall
    ''' <summary>
    ''' Full paths of database files found in the installer's own folder, matched by the sFiles
    ''' entries flagged Database; they are listed in lbxBackup and copied to DatabasePath when
    ''' backup is on.
    ''' </summary>
    Dim arrDatabaze As New ArrayList
    ''' <summary>
    ''' Full paths of settings files in the installer's folder, matched by sFiles entries that are
    ''' OnlyRemove and not Database; they are copied to SettingPath when backup is on.
    ''' </summary>
    Dim arrNastaveni As New ArrayList
    Dim SQLwebClicked As Boolean 'indikátor kliknutí na odkaz SQL, podle něj se neptám na stahování SQL
    ''' <summary>
    ''' Both delegates let SetInto and AddInfo call themselves again on the UI dispatcher when
    ''' invoked from the worker thread.
    ''' </summary>
    Delegate Sub SetTextCallback(ByVal [Text] As String)
    Delegate Sub AddTextCallback(ByVal [Text] As String)
    ''' <summary>
    ''' bDesktop, bMenu and bBackup are snapshots of the check boxes taken on the UI thread in
    ''' RunInstall, so Install can read them on the worker thread without touching controls; bBackup
    ''' is first set on load to whether any backup files exist.
    ''' </summary>
    Private bDesktop As Boolean
    Private bMenu As Boolean
    Private bBackup As Boolean


    ''' <summary>
    ''' Closing the window resets the shared memory, as the worker's completion handler also does,
    ''' so both ways out leave it reset.
    ''' </summary>
    Private Sub MainWindow_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ZJShareMem.ResetMemory()
    End Sub

    Private Sub wMain_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' GetProcessesByName returns this process too, so UBound is 0 when it runs alone and above
        ' 0 when a second instance exists; that case ends the process before any state is set up.
        If vb.UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then End
        ' Until ZJShareMem exists, tabMain_SelectionChanged exits early, so tab selections raised
        ' while the window builds run no page logic.
        ZJShareMem = New SharedMemory

        'ikona instalace
        If mySystem.Framework = 4 Then
            ' The window icon is set only when mySystem.Framework is 4; it is loaded from the .ico
            ' inside the per-application assembly named "Inst" plus SafeName.
            Me.Icon = Instalator.myBitmap.UriToImageSource(New Uri("/Inst" & App.SafeName & ";component/pics/" & App.SafeName & ".ico", UriKind.Relative))
        End If
        ' These two applications take the header image from the same .ico; all others use an
        ' application resource whose key is SafeName.
        If App.SafeName = "MP3Loader" Or App.SafeName = "MusicEncyclopedia" Then
            imgIcon.Source = myBitmap.UriToImageSource(New Uri("/Inst" & App.SafeName & ";component/pics/" & App.SafeName & ".ico", UriKind.Relative))
        Else
            imgIcon.Source = Application.Current.FindResource(App.SafeName)
        End If
        'licence
        txtLicense.Text = myString.FromEmbeddedResource(If(App.SafeName <> "Zaruky", "standard", "Zaruky"))
        txtLicense.Text = txtLicense.Text.Replace("-appName-", App.Name)

        ' Must run before LoadWelcome at the end of this method, which decides from FWInstalled
        ' and SQLInstalled whether to show the missing-library links.
        CheckLibraries() 'kontrola dostupnosti knihoven framework nebo sql

        'kontrola odinstalace
        ZJShareMem.Open("NORNENEX")
        Me.Title = " Instalace - " & App.Name & " " & App.Version
        lblMadeBy.Text &= " " & mySystem.sAppVersion


        'cesta k instalaci
        If mySystem.AdminRole Then
            ' Administrators install under Program Files and other users under the local
            ' application data folder, both inside the same vendor folder.
            InstallPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\norlalor"
        Else
            InstallPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\norlalor"
        End If
        ' Appends SafeName unless the last folder already equals App.Name or SafeName, ignoring
        ' case. Example: "...\norlalor" becomes "...\norlalor\<SafeName>", while "...\<SafeName>"
        ' stays as it is.
        If LCase(myFolder.Name(InstallPath)) <> LCase(App.Name) And LCase(myFolder.Name(InstallPath)) <> LCase(App.SafeName) Then InstallPath &= "\" & App.SafeName
        ' The uninstall registry key is specific to the application, so several products from the
        ' same installer code keep separate entries.
        RegPathUninstall &= "\" & App.SafeName 'klíč uninstall v registrech

        If mySystem.AdminRole Then
            'pokus o nalezení předchozí lokace v registru, pokud je jiná
            Dim sPrevPath As String = myRegister.QueryRegValue(4, RegPathUninstall, "InstallLocation", InstallPath)
            ' Only an administrator run looks up the folder recorded by a previous install in the
            ' uninstall key, and that folder replaces the default only if it still exists.
            If myFolder.Exist(sPrevPath, False, True) Then
                InstallPath = sPrevPath
            End If
        End If
        txtFolder.Text = InstallPath

        'kontrola existence zip v balíčku instalace
        Dim sResourceNames As String() = Reflection.Assembly.GetExecutingAssembly().GetManifestResourceNames()
        Dim bSouborExistuje As Boolean
        Dim bZipChybi As Boolean
        ' A resource counts as found when its name contains "Name.Extension" at a position after
        ' the first character; manifest names begin with a namespace prefix, so a match at
        ' position 0 does not count.
        For Each sF As myAppFiles In sFiles
            If sF.OnlyRemove = False Then
                bSouborExistuje = False
                For Each s In sResourceNames
                    If s.IndexOf(sF.Name & "." & sF.Extension) > 0 Then
                        bSouborExistuje = True
                        Exit For
                    End If
                Next
                ' An empty Name is always treated as missing, because "." alone would otherwise
                ' match almost any resource.
                If sF.Name = "" Then bSouborExistuje = False
                If bSouborExistuje = False Then
                    ' One error dialog is shown for each missing archive; bZipChybi keeps the
                    ' result so the tabs can be disabled again after LoadWelcome re-enables Next.
                    Dim dialog As New wpfDialog(Nothing, "V instalaci chybí zip soubor " & UCase(sF.Name & "." & sF.Extension) & ".zip", "Assembly Error", "chyba", "Zavřít", "", False, False, "", 30, False)
                    dialog.ShowDialog()
                    DisableTab()
                    bZipChybi = True
                End If
            End If
            ' Any file that needs registration marks the whole install as admin-only; LoadWelcome
            ' then blocks users who are not elevated.
            If sF.Register = True Then
                App.Admin = True
            End If
        Next

        'získání předchozí verze
        Dim sInstallFile As String = InstallPath & "\" & sFiles(0).Name & "." & sFiles(0).Extension
        If myFile.Exist(sInstallFile) Then App.VersionInstalled = GetVersion(sInstallFile, 3)


        'ZÁLOHOVÁNÍ------------------------------------------------------------------------------------
        'vyhledání databáze v třetím zálohovacím adresáři (data)
        'vytvoření pole databázových přípon ze sour
        Dim sPripony As String = "" 'zdrojové přípony
        ' Builds a semicolon-separated pattern list from the database entries, e.g. two entries
        ' give "a.sdf;b.sdf", and passes it to GetFiles.
        For i = 0 To vb.UBound(sFiles)
            'pokud je záznam databáze
            If sFiles(i).Database Then
                sPripony &= If(sPripony <> "", ";", "") & sFiles(i).Name & "." & sFiles(i).Extension
            End If
        Next

        If sPripony <> "" Then
            ' The search runs in the folder of the running installer, not in InstallPath, so only
            ' data placed beside the installer is offered for backup.
            arrDatabaze.AddRange(myFolder.GetFiles(myFile.Path(InstExeFullPath), False, sPripony, ""))
            For Each soubor As String In arrDatabaze
                lbxBackup.Items.Add(myFile.Name(soubor, True))
            Next
        End If

        'vyhledání nastavení v prvním zálohovacím adresáři (settings)
        'vytvoření pole nastavovacích přípon ze sour
        sPripony = "" 'zdrojové přípony
        For i = 0 To vb.UBound(sFiles)
            'pokud záznam není databáze a jen se odstraňuje
            If Not sFiles(i).Database And sFiles(i).OnlyRemove Then
                sPripony &= If(sPripony <> "", ";", "") & sFiles(i).Name & "." & sFiles(i).Extension
            End If
        Next

        If sPripony <> "" Then
            arrNastaveni.AddRange(myFolder.GetFiles(myFile.Path(InstExeFullPath), False, sPripony, ""))
            For Each soubor As String In arrNastaveni
                lbxBackup.Items.Add(myFile.Name(soubor, True))
            Next
        End If

        ' Backup is enabled and pre-checked only when at least one database or settings file was
        ' found; otherwise the check box stays disabled and unchecked.
        bBackup = arrDatabaze.Count <> 0 Or arrNastaveni.Count <> 0 'zálohování pokud jsou data
        ckbBackup.IsEnabled = bBackup
        ckbBackup.IsChecked = bBackup
        '----------------------------------------------------------------------------------------------

        If App.SafeName = "STARTzjs" Then
            ' For this application the run-after-install option is switched off and locked, and a
            ' desktop shortcut is pre-selected.
            ckbRun.IsChecked = False
            ckbRun.IsEnabled = False
            ckbDesktop.IsChecked = True
        End If

        ' The tooltips show the same addresses that the MouseDown handlers below open.
        lblMadeBy.ToolTip = "http://software.example"
        lblSQL.ToolTip = "http://www.microsoft.com/cs-cz/download/details.aspx?id=30709"
        lblFramework.ToolTip = "http://www.microsoft.com/cs-cz/download/details.aspx?id=17851"
        ' LoadWelcome is called directly because the first selection of tbpWelcome came while
        ' ZJShareMem was still Nothing. It needs the FWInstalled and SQLInstalled values set by
        ' CheckLibraries. It enables Next, so a missing zip disables the tabs again.
        LoadWelcome()
        If bZipChybi Then DisableTab()
    End Sub

    ''' <summary>
    ''' Collects the first three characters of every framework Version value found under the NDP
    ''' key, e.g. "4.0.30319" gives "4.0", and sets FWInstalled when one equals App.Framework. The
    ''' Client subkey's value is preferred over the version key's own value.
    ''' </summary>
    Private Sub CheckLibraries()
        'kontrola přítomnosti frameworku nebo SQL knihovny v systému
        Dim arr As New ArrayList
        Dim retval As String

        For Each key In myRegister.QueryRegKeys(4, "SOFTWARE\Microsoft\NET Framework Setup\NDP")
            If myRegister.DoesRegKeyExist(4, "SOFTWARE\Microsoft\NET Framework Setup\NDP\" & key & "\Client") Then
                retval = myRegister.QueryRegValue(4, "SOFTWARE\Microsoft\NET Framework Setup\NDP\" & key & "\Client", "Version", "")
            Else
                retval = myRegister.QueryRegValue(4, "SOFTWARE\Microsoft\NET Framework Setup\NDP\" & key, "Version", "")
            End If
            If retval <> "" Then arr.Add(retval.Substring(0, 3))
        Next key

        For Each item In arr
            If item.ToString = App.Framework Then App.FWInstalled = True
        Next

        ' An empty App.SQL means the application needs no SQL Server Compact, so the check passes
        ' without reading the registry.
        If App.SQL = "" Then
            App.SQLInstalled = True
        Else
            ' The Wow6432Node key is read first; on a 64-bit system, or when that read did not
            ' match, the plain key is read and its result replaces the first. Example:
            ' "4.0.8876.1" is cut to "4.0" and matches App.SQL "4.0".
            retval = myRegister.QueryRegValue(4, "SOFTWARE\Wow6432Node\Microsoft\Microsoft SQL Server Compact Edition\v" & App.SQL, "Version", "")
            If retval.Length > 3 Then retval = retval.Substring(0, 3)
            App.SQLInstalled = (retval = App.SQL)
            If mySystem.Is64bit Or Not App.SQLInstalled Then
                retval = myRegister.QueryRegValue(4, "SOFTWARE\Microsoft\Microsoft SQL Server Compact Edition\v" & App.SQL, "Version", "")
                If retval.Length > 3 Then retval = retval.Substring(0, 3)
                App.SQLInstalled = (retval = App.SQL)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Compares the dot-separated parts as integers and returns the difference at the first unequal
    ''' part; a positive result means newVer is newer. Example: old "2.3.1", new "2.10" gives 10 - 3
    ''' = 7. When new has extra parts after an equal prefix, the result is 1, e.g. old "2.1", new
    ''' "2.1.0". A part that is not a number makes CInt throw.
    ''' </summary>
    Private Function CompareVersions(oldVer As String, newVer As String) As Integer
        Dim aNewVer() As String = vb.Split(newVer, ".")
        Dim aOldVer() As String = vb.Split(oldVer, ".")
        Dim iRozdil As Integer = 0

        For i As Integer = 0 To vb.UBound(aNewVer)
            If i > vb.UBound(aOldVer) Then
                Return 1
            End If
            iRozdil = CInt(aNewVer(i)) - CInt(aOldVer(i))
            If iRozdil <> 0 Then
                Exit For
            End If
        Next
        Return iRozdil
    End Function

    ''' <summary>
    ''' Reads the FileVersion string of the file's version resource and keeps at most Size parts,
    ''' four by default.
    ''' </summary>
    Private Function GetVersion(FullFileName As String, Optional Size As Integer = 4) As String
        Return ShortVersion(FileVersionInfo.GetVersionInfo(FullFileName).FileVersion, Size)
    End Function

    Private Function ShortVersion(ByVal Version As String, Size As Integer) As String
        Dim bTooManyParts As Boolean = Version.Split(".".ToCharArray).GetUpperBound(0) >= Size
        Do While bTooManyParts
            Version = Version.Substring(0, Version.LastIndexOf("."))
            bTooManyParts = Version.Split(".".ToCharArray).GetUpperBound(0) >= Size
        Loop
        Return Version
    End Function


    ''' <summary>
    ''' Opens the author's web page and turns the label black to show it was clicked.
    ''' </summary>
    Private Sub lblMadeBy_MouseDown(sender As Object, e As Windows.Input.MouseButtonEventArgs) Handles lblMadeBy.MouseDown
        System.Diagnostics.Process.Start("http://software.example")
        lblMadeBy.Foreground = Brushes.Black
    End Sub

    Private Sub lblFramework_MouseDown(sender As Object, e As Windows.Input.MouseButtonEventArgs) Handles lblFramework.MouseDown
        System.Diagnostics.Process.Start("http://www.microsoft.com/cs-cz/download/details.aspx?id=17851")
    End Sub

    Private Sub lblSQL_MouseDown(sender As Object, e As Windows.Input.MouseButtonEventArgs) Handles lblSQL.MouseDown
        SQLwebClicked = True 'zrušení dalšího dotazu na stahování SQL
        System.Diagnostics.Process.Start("http://www.microsoft.com/cs-cz/download/details.aspx?id=30709")
    End Sub

    ''' <summary>
    ''' Next only selects the following tab; the page setup happens in tabMain_SelectionChanged. On
    ''' the install page the button reads "Zavřít" and closes the window.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As RoutedEventArgs) Handles btnNext.Click
        If tbpWelcome.IsSelected Then
            tbpFolder.IsSelected = True
        ElseIf tbpFolder.IsSelected Then
            tbpLicense.IsSelected = True
        ElseIf tbpLicense.IsSelected Then
            tbpInstall.IsSelected = True
        ElseIf tbpInstall.IsSelected Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Back works only from the folder and licence pages; the welcome and install pages keep the
    ''' button disabled.
    ''' </summary>
    Private Sub btnBack_Click(sender As Object, e As RoutedEventArgs) Handles btnBack.Click
        If tbpFolder.IsSelected Then
            tbpWelcome.IsSelected = True
        ElseIf tbpLicense.IsSelected Then
            tbpFolder.IsSelected = True
        End If

    End Sub

    Private Sub tabMain_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles tabMain.SelectionChanged
        If ZJShareMem Is Nothing Then Exit Sub
        ' A list box on a page raises its own SelectionChanged, which bubbles up to here.
        If e.OriginalSource IsNot tabMain Then Exit Sub
        If vb.IsNothing(tabMain.SelectedItem) Then Exit Sub

        ' Dispatches on the TabItem names, so these strings must match the names declared in the
        ' XAML.
        Select Case CType(tabMain.SelectedItem, TabItem).Name
            Case "tbpWelcome"
                LoadWelcome()
            Case "tbpFolder"
                LoadLocation()
                ' The SQL warning and the download page come up every time the folder page is
                ' shown while SQL is missing, until the SQL link on the welcome page has been
                ' clicked.
                If App.SQLInstalled = False And SQLwebClicked = False Then
                    Dim dialog As New wpfDialog(Me, "Aplikace vyžaduje knihovny SQL Server Compact " & App.SQL & " " & If(mySystem.Is64bit, "x64", "x86") & "." & vbCrLf & vbCrLf & "Pokračujte na stránky Microsoft Download Center.", Me.Title, "varovani", "Pokračovat", "", False, False, "", 30, False)
                    dialog.ShowDialog()
                    myFile.Launch("http://www.microsoft.com/cs-cz/download/details.aspx?id=30709")
                End If
            Case "tbpLicense"
                LoadLicence()
            Case "tbpInstall"
                RunInstall()
        End Select

    End Sub

    ''' <summary>
    ''' Blocks moving forward; the install tab is not touched here because its state follows the
    ''' licence check box.
    ''' </summary>
    Private Sub DisableTab()
        tbpFolder.IsEnabled = False
        tbpLicense.IsEnabled = False
        btnNext.IsEnabled = False
    End Sub


    ''' <summary>
    ''' Sets up the welcome page and decides whether the wizard may go on: an older installer
    ''' version or a missing admin right disables the tabs.
    ''' </summary>
    Private Sub LoadWelcome()
        btnBack.IsEnabled = False
        btnNext.IsEnabled = True
        ' The install tab is reachable straight from the welcome page only if the licence was
        ' already accepted earlier.
        tbpInstall.IsEnabled = ckbLicense.IsChecked
        btnNext.Content = "Pokračovat"

        lblFramework.Text = ".NET Framework " & App.Framework & " nenalezen - otevřít stránky Microsoftu"
        lblSQL.Text = "SQL Server Compact " & App.SQL & " nenalezen - otevřít stránky, Stáhnout_" & If(Not mySystem.Is64bit, "x86", "x64")
        lblFramework.Visibility = If(Not App.FWInstalled, Windows.Visibility.Visible, Windows.Visibility.Collapsed)
        lblSQL.Visibility = If(Not App.SQLInstalled, Windows.Visibility.Visible, Windows.Visibility.Collapsed)

        ' The green backup hint replaces lblMissing's text only when both libraries are present.
        If App.FWInstalled And App.SQLInstalled Then
            lblMissing.Text = "Pokud budete chtít v budoucnu zálohovat soubory programu včetně databáze a nastavení, využijte zálohování jako jedné z voleb v odinstalaci programu."
            lblMissing.Foreground = Brushes.DarkGreen
        End If

        lblWelcomeHead.Text = "Vítejte do instalace programu " & App.Name
        lblWelcomeClose.Text = App.Popis
        lblWelcomeInfo.Text = "Instalace nahraje software " & App.Name & " verze " & App.Version & " na Váš počítač. "
        lblWelcomeNote.Text = "Instalace nemůže nahradit staré soubory, pokud jsou používány. Z tohoto důvodu musíte ukončit všechny spuštěné verze instalovaného programu před pokračováním této instalace."

        If App.VersionInstalled = "" Then
            lblWelcomeInfo.Text &= "Pokud máte již nainstalovanou jinou verzi tohoto programu, stará verze bude nahrazena novou."
        Else
            ' 0 means the same version is installed, a positive result means the installer is
            ' newer, and a negative one means it is older; only the older case rewrites the texts
            ' and disables the wizard.
            Select Case CompareVersions(oldVer:=App.VersionInstalled, newVer:=App.Version)
                Case 0 'instalovaná a instalační verze je stejná
                    lblWelcomeInfo.Text &= "Tuto verzi softwaru již máte ve svém počítači. Pokud nechcete přeinstalovat současnou verzi, ukončete instalaci."
                Case Is > 0 'instalační verze je novější
                    lblWelcomeInfo.Text &= "Stará verze " & App.VersionInstalled & " bude nahrazena novou verzí softwaru. Pokud ji nechcete nahrát, ukončete instalaci."
                Case Is < 0 'instalační verze je starší
                    lblWelcomeInfo.Text = "Touto starší verzí " & App.Version & " softwaru " & App.Name & vbCrLf & "NEMŮŽETE nahradit novější verzi " & App.VersionInstalled & ", " & vbCrLf & "kterou máte na svém počítači."
                    lblWelcomeNote.Text = "Ukončete prosím instalační program."
                    lblWelcomeNext.Text = "Klikněte na křížek pro ukončení instalace."
                    DisableTab()
            End Select
        End If


        ' Runs after the version check, so for an admin-only install on an account that is not
        ' elevated its lblWelcomeNext text overrides the older-version message.
        If App.Admin AndAlso mySystem.AdminRole = False Then
            lblWelcomeStop.Visibility = Windows.Visibility.Visible
            lblWelcomeNext.Foreground = Brushes.DarkRed
            lblWelcomeNext.Text = "Nemáte administrátorské oprávnění pro instalaci tohoto softwaru."
            lblWelcomeStop.Text = "Spusťte instalaci pravým klikem přes volbu Spustit jako správce."
            DisableTab()
        End If

    End Sub


    ''' <summary>
    ''' Users who are not elevated cannot pick another folder, because their path must stay under
    ''' the local application data folder.
    ''' </summary>
    Private Sub LoadLocation()
        btnBack.IsEnabled = True
        btnNext.IsEnabled = True
        btnNext.Content = "Pokračovat"

        If mySystem.AdminRole Then
            lblAdmin.Text = "K instalaci do uživatelské složky AppData\Local, ukončete instalaci a spusťte ji bez administrátorského oprávnění."
        Else
            btnFolder.IsEnabled = False
            lblAdmin.Text = "K instalaci do složky Program Files spusťte instalaci s administrátorským oprávněním, pravým klikem na soubor přes volbu Spustit jako správce."
        End If

    End Sub

    ''' <summary>
    ''' Lets an administrator choose a different parent folder, starting the browse at Program
    ''' Files.
    ''' </summary>
    Private Sub btnFolder_Click(sender As Object, e As RoutedEventArgs) Handles btnFolder.Click
        Dim dialog As New wpfDialogFolder
        dialog.Owner = Me
        dialog.SystemFolders = True
        dialog.UserFolders = False
        dialog.SelectFolder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        If dialog.ShowDialog = True Then
            Dim sErr As String
            Dim errDialog As wpfDialog
            ' A path shorter than five characters is treated as a drive root, e.g. "C:\" has
            ' length 3, and is refused.
            If vb.Len(dialog.SelectFolder) < 5 Then
                sErr = "Do kořenového adresáře " & dialog.SelectFolder & " nemůžete instalovat. Vyberte nějakou složku v něm."
                errDialog = New wpfDialog(Nothing, sErr, Me.Title, "varovani", "Zavřít", "", False, False, "", 30, False)
                errDialog.ShowDialog()
                Exit Sub
            Else
                If myFolder.Exist(dialog.SelectFolder, False, True) = False Then
                    sErr = "Složka " & dialog.SelectFolder & " není přístupná. Vyberte jinou."
                    errDialog = New wpfDialog(Nothing, sErr, Me.Title, "varovani", "Zavřít", "", False, False, "", 30, False)
                    errDialog.ShowDialog()
                    Exit Sub
                Else
                    InstallPath = dialog.SelectFolder
                    ' Uses the same suffix rule as on load: "D:\Apps" becomes "D:\Apps\" plus
                    ' SafeName, while a folder already named after the application is kept.
                    If LCase(myFolder.Name(InstallPath)) <> LCase(App.Name) And LCase(myFolder.Name(InstallPath)) <> LCase(App.SafeName) Then InstallPath &= "\" & App.SafeName
                    txtFolder.Text = InstallPath
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Next and the install tab are enabled only while the licence box is checked; the button reads
    ''' "Instalovat" because the next step starts the install.
    ''' </summary>
    Private Sub LoadLicence()
        btnNext.IsEnabled = ckbLicense.IsChecked
        tbpInstall.IsEnabled = ckbLicense.IsChecked
        btnNext.Content = "Instalovat"
        btnBack.IsEnabled = True
        ' Writes this message into the shared memory opened under NORNENEX on load, every time the
        ' licence page is shown.
        ZJShareMem.Put("NORNENEX:" & App.SafeName & ":EXIT")
    End Sub

    ''' <summary>
    ''' Handles both Checked and Unchecked, so Next and the install tab always follow the box's
    ''' current state.
    ''' </summary>
    Private Sub ckbLicense_Checked(sender As Object, e As RoutedEventArgs) Handles ckbLicense.Checked, ckbLicense.Unchecked
        btnNext.IsEnabled = ckbLicense.IsChecked
        tbpInstall.IsEnabled = ckbLicense.IsChecked
    End Sub

#Region "Instalace-----------------------------------------------------------------------------------------"
    ''' <summary>
    ''' Locks all navigation, copies the option check boxes into fields for the worker, and starts
    ''' the install in the background; Next is re-enabled only in RunWorkerCompleted.
    ''' </summary>
    Private Sub RunInstall()
        btnNext.Content = "Zavřít"

        btnBack.IsEnabled = False
        btnNext.IsEnabled = False
        tbpWelcome.IsEnabled = False
        tbpFolder.IsEnabled = False
        tbpLicense.IsEnabled = False

        bDesktop = ckbDesktop.IsChecked
        bMenu = ckbMenu.IsChecked
        bBackup = ckbBackup.IsChecked

        bgwInstall.RunWorkerAsync()
    End Sub

#Region "Ovladače textu-----------------------------------------------------------------------------------------"
    ''' <summary>
    ''' Dispatcher.Invoke is synchronous, so a worker-thread caller waits until the label has been
    ''' updated on the UI thread.
    ''' </summary>
    Private Sub SetInto(ByVal [Text] As String)
        'Sets the text on the TextBlock lblInstall
        If lblInstall.Dispatcher.CheckAccess() Then
            lblInstall.Text = [Text]
        Else
            Dim d As New SetTextCallback(AddressOf SetInto)
            lblInstall.Dispatcher.Invoke(d, New Object() {[Text]})
        End If
    End Sub

    Private Sub AddInfo(ByVal [Text] As String)
        'Adds Text to the end of the TextBox txtInstall
        'The program checks if it needs to call itself, due to the use of different threads
        If txtInstall.Dispatcher.CheckAccess() Then
            txtInstall.Text &= vbCrLf & [Text]
            txtInstall.ScrollToEnd()
        Else
            Dim d As New AddTextCallback(AddressOf AddInfo)
            txtInstall.Dispatcher.Invoke(d, New Object() {[Text]})
        End If
    End Sub

    Private Sub ShowInfo(ByVal [Text] As String)
        'Combines the two Subs above to save repetition of code elsewhere
        SetInto([Text])
        AddInfo([Text])
    End Sub
#End Region

    Delegate Function CheckedCallback(ByVal CKB As CheckBox) As Boolean

    ''' <summary>
    ''' Reads a check box's state from any thread by invoking itself on the box's dispatcher and
    ''' returning the result.
    ''' </summary>
    Private Function GetChecked(ByVal CKB As CheckBox) As Boolean
        'ověření zaškrtnutí zakazovaných checkboxů
        If CKB.Dispatcher.CheckAccess() Then
            Return CKB.IsChecked
        Else
            Dim d As New CheckedCallback(AddressOf GetChecked)
            Return CBool(CKB.Dispatcher.Invoke(d, New Object() {CKB}))
        End If
    End Function

    ' Configure the backgroundWorker objects
    Private WithEvents bgwInstall As New BackgroundWorker

    ''' <summary>
    ''' Runs on the worker thread. Progress reporting is switched on here before Install's first
    ''' ReportProgress call, and an exception thrown by Install reaches RunWorkerCompleted as
    ''' e.Error.
    ''' </summary>
    Private Sub bgwInstall_DoWork(ByVal sender As System.Object, _
        ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwInstall.DoWork
        ShowInfo("--- ZAHÁJENÍ INSTALACE ---")
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        worker.WorkerReportsProgress = True

        Install(worker, e)

    End Sub

    ''' <summary>
    ''' Raised on the UI thread, so the progress bar can be set directly.
    ''' </summary>
    Private Sub bgwInstall_ProgressChanged(ByVal sender As System.Object, _
           ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwInstall.ProgressChanged
        ' update the progress bar
        pgbInstall.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Raised on the UI thread after Install finishes or throws; the shared memory is reset in both
    ''' cases.
    ''' </summary>
    Private Sub bgwInstall_RunWorkerCompleted(ByVal sender As System.Object, _
            ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwInstall.RunWorkerCompleted

        'rozbití sdílené paměti
        ZJShareMem.ResetMemory()

        ' A failed install neither starts the program nor reports completion.
        If e.Error IsNot Nothing Then
            ShowInfo("--- INSTALACE SELHALA --- " & e.Error.Message)
            btnNext.IsEnabled = True
            Exit Sub
        End If

        If ckbRun.IsChecked Then
            ShowInfo("Probíhá spouštění aplikace")
            Dim appProcess As New Process
            ' Install has already replaced sFiles(0).Destination with the full path of the
            ' installed main file.
            appProcess.StartInfo.FileName = sFiles(0).Destination
            appProcess.StartInfo.WorkingDirectory = InstallPath
            appProcess.Start()
        End If

        ShowInfo("--- INSTALACE DOKONČENA ---")
        btnNext.IsEnabled = True
        If ckbClose.IsChecked Then Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the packaged files, puts the uninstaller in place, backs up data, writes the
    ''' uninstall key and creates shortcuts, reporting progress after each stage.
    ''' </summary>
    Private Sub Install(worker As BackgroundWorker, e As DoWorkEventArgs)
        'kopírování
        Dim iMaxPosition As Integer = (vb.UBound(sFiles) + 5) + If(bBackup, arrDatabaze.Count + arrNastaveni.Count, 0) 'ekvivalent komprimovaných souborů a Uninstall.exe plus databáze 2x
        Dim iPosition As Integer
        For iPosition = 0 To vb.UBound(sFiles)
            'zastavím kopírování
            If sFiles(iPosition).OnlyRemove Then Continue For

            Dim sFile As String = sFiles(iPosition).Name & "." & sFiles(iPosition).Extension
            Dim sDestination As String = InstallPath
            Dim sDestinationFullFile As String
            ' On systems whose number is above 4, database files go to DatabasePath; a non-empty
            ' Destination on the entry overrides both locations.
            If mySystem.Current.Number > 4 AndAlso sFiles(iPosition).Database Then
                sDestination = DatabasePath
            End If
            If sFiles(iPosition).Destination <> "" Then
                sDestination = sFiles(iPosition).Destination
            End If

            If sFiles(iPosition).Folder <> "" Then
                sDestination &= "\" & sFiles(iPosition).Folder
            End If

            myFolder.Create(sDestination)
            sDestinationFullFile = sDestination & "\" & sFile

            ' Destination is overwritten with the full file path; later steps (shortcuts,
            ' DisplayIcon, starting the program) read it from here.
            sFiles(iPosition).Destination = sDestinationFullFile

            ' An existing registered file is unregistered only when the packaged version is newer
            ' than the installed one; otherwise the target path is cleared.
            If sFiles(iPosition).Register Then
                If myFile.Exist(sDestinationFullFile) Then 'complete reinstallation or first installation?
                    If CompareVersions(GetVersion(sDestinationFullFile), sFiles(iPosition).Version) > 0 Then
                        'unregister file before processing command
                        ShowInfo("Soubor " & sFile & " je odregistrováván")
                        UnRegister(sDestinationFullFile)
                    Else
                        sDestinationFullFile = ""
                    End If
                End If
            End If

            'copy files
            ShowInfo("Soubor " & sFile & " je kopírován")
            Dim bCopyFile As Boolean = True
            ' An existing database is overwritten only after the user agrees; the message box is
            ' shown from the worker thread and has no owner window.
            If sFiles(iPosition).Database = True And myFile.Exist(sDestinationFullFile) = True Then

                Dim cDialogText As String = "Soubor " & sFile & " již existuje." & vbCrLf & "Chcete tuto databázi přepsat?"
                If MessageBox.Show(cDialogText, "Kopírování", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.No Then
                    bCopyFile = False
                End If
            End If

            If bCopyFile Then

                ' The archive is decompressed only if deleting the old file reports success, and
                ' registration follows only after the new copy is written.
                If myFile.Delete(sDestinationFullFile, True, False) Then
                    myFile.Decompress(sFile, sDestinationFullFile)
                    If sFiles(iPosition).Register Then
                        ShowInfo("Soubor " & sFile & " se registruje")
                        Register(sDestinationFullFile)
                    End If
                End If
            Else
                ShowInfo("Soubor " & sFile & " byl vynechán")
            End If
            ' The percent is computed as a Double and converted to an Integer for ReportProgress;
            ' entries skipped as OnlyRemove report nothing.
            worker.ReportProgress((((iPosition + 1) / iMaxPosition) * 100))

        Next

        'uninstall kopie
        ShowInfo("Probíhá kopírování odinstalace")
        ' The running installer copies itself into the install folder; that copy serves as the
        ' UninstallString and as the target of the Start menu removal shortcut.
        myFile.Copy(InstExeFullPath, InstallPath & "\" & myFile.Name(InstExeFullPath, True), False)
        myFile.Delete(InstallPath & "\Uninstall.exe", True, False)
        ' The uninstaller step counts as two of the extra steps added to iMaxPosition.
        iPosition += 2
        worker.ReportProgress((((iPosition) / iMaxPosition) * 100))

        'backup
        If bBackup Then
            'copy database
            For Each item In arrDatabaze
                Dim databaze As String = CStr(item)
                ShowInfo("Probíhá kopírování databáze " & myFile.Name(databaze, True))
                'cesta k databázi z zdroje exe souboru nahrazuji cestou z cíle databáze bez přepisování
                myFile.Copy(databaze, DatabasePath & "\" & myFile.Name(databaze, True), True)
                iPosition += 1
                worker.ReportProgress((((iPosition) / iMaxPosition) * 100))
            Next

            'copy setting
            For Each item In arrNastaveni
                Dim nastaveni As String = CStr(item)
                ShowInfo("Probíhá kopírování nastavení " & myFile.Name(nastaveni, True))
                'cesta k nastavení z zdroje exe souboru nahrazuji cestou z cíle nastavení s přepisem
                myFile.Copy(nastaveni, SettingPath & "\" & myFile.Name(nastaveni, True), False)
                iPosition += 1
                worker.ReportProgress((((iPosition) / iMaxPosition) * 100))
            Next
        End If

        'registry
        ShowInfo("Probíhá zápis do registru")
        ' Root 4 is used for administrators and root 2 otherwise, matching the install location;
        ' the next administrator run reads InstallLocation back from root 4.
        Dim iRootKey As Integer = If(mySystem.AdminRole, 4, 2)
        myRegister.CreateValue(iRootKey, RegPathUninstall, "DisplayIcon", sFiles(0).Destination)
        myRegister.CreateValue(iRootKey, RegPathUninstall, "DisplayName", App.Name)
        myRegister.CreateValue(iRootKey, RegPathUninstall, "DisplayVersion", App.Version)
        myRegister.CreateValue(iRootKey, RegPathUninstall, "HelpLink", "http://software.example")
        myRegister.CreateValue(iRootKey, RegPathUninstall, "InstallLocation", InstallPath)
        myRegister.CreateValue(iRootKey, RegPathUninstall, "Publisher", "norlalor")
        myRegister.CreateValue(iRootKey, RegPathUninstall, "UninstallString", InstallPath & "\" & myFile.Name(InstExeFullPath, True))
        myRegister.CreateValue(iRootKey, RegPathUninstall, "UrlInfoAbout", "http://software.example")
        myRegister.CreateValue(iRootKey, RegPathUninstall, "UrlUpdateInfo", "http://software.example")
        ' Lge selects which language name is written to the uninstall entry.
        myRegister.CreateValue(iRootKey, RegPathUninstall, "DefaultLanguage", If(Lge, "Czech", "English"))
        iPosition += 1
        worker.ReportProgress((((iPosition) / iMaxPosition) * 100))

        ' Creates one Start menu shortcut for each exe entry that is installed; the first entry is
        ' named after the application and the others after their file names. A removal shortcut to
        ' the copied installer is added last.
        If bMenu Then
            ShowInfo("Probíhá vytváření nabídky ve start menu")
            Dim sDestinationS As String = Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\norlalor\" & App.Name
            Dim sCutName As String = "" 'název zástupce
            myFolder.Create(sDestinationS)
            For iPointer As Integer = 0 To vb.UBound(sFiles)
                If LCase(sFiles(iPointer).Extension) = "exe" And sFiles(iPointer).OnlyRemove = False Then
                    Select Case iPointer
                        Case 0
                            sCutName = App.Name
                        Case Else
                            sCutName = sFiles(iPointer).Name
                    End Select
                    CreateShortcut(sDestinationS & "\" & sCutName & ".lnk", sFiles(iPointer).Destination, App.Popis)
                End If
            Next
            sCutName = "Odebrat " & App.Name
            CreateShortcut(sDestinationS & "\" & sCutName & ".lnk", InstallPath & "\" & myFile.Name(InstExeFullPath, True), App.Popis)
        End If

        If bDesktop Then
            ShowInfo("Probíhá vytváření odkazu na ploše")
            Dim sDestinationD As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            ' The desktop shortcut always points to the main file, sFiles(0).
            CreateShortcut(sDestinationD & "\" & App.Name & ".lnk", sFiles(0).Destination, App.Popis)
        End If

        iPosition += 1
        worker.ReportProgress((((iPosition) / iMaxPosition) * 100))

    End Sub


    ''' <summary>
    ''' Builds a shell link whose working folder is the target's folder and whose icon is the first
    ''' icon of the target file itself.
    ''' </summary>
    Private Sub CreateShortcut(CutCesta As String, AppCesta As String, Popis As String)
        Dim shell As New Instalator.Shortcut.ShellShortcut(CutCesta)
        With shell
            .Path = AppCesta
            .WorkingDirectory = myFolder.Path(AppCesta)
            .Arguments = ""
            .Description = Popis
            .IconPath = AppCesta
            .IconIndex = 0
            .WindowStyle = ProcessWindowStyle.Normal
            .Save()
        End With
    End Sub

#End Region

End Class
