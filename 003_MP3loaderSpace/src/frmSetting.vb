' Settings dialog that edits a SettingDataSet.tabSettingRow handed in by the caller and writes the
' startup entry under the Run registry key. The caller sets Language and Setting before showing
' the form. Load fills the version labels, translates the captions, then copies the row into the
' controls. Most handlers write edits straight back into the shared row as the user works.
' AutoUpdate and the registry entry change only on Apply, which also sets Save to True; closing
' any other way leaves Save False, but earlier edits already sit in the row.
Option Strict Off
Option Explicit On
Imports System.IO
Friend Class frmSetting
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Key under which cmdSave_Click creates or deletes the value named MP3Loader; LoadSetting
    ''' reads the same value to tick chkStart.
    ''' </summary>
    Public RegPath As String = "Software\Microsoft\Windows\CurrentVersion\Run"

#Region " Promenne promenne "
    Private bLge As Boolean 'jazyk nastaveni - EN nebo CZ
    'datovy radek 
    Private drSet As SettingDataSet.tabSettingRow
    'navrat ze setting formu
    Private Apply As Boolean
    ''' <summary>
    ''' Stays False while LoadSetting fills the filter boxes, so their TextChanged handlers do not
    ''' write back into the row during that fill.
    ''' </summary>
    Private Started As Boolean 'soubor uz nacten

#End Region

#Region " Zmenne vlastnosti formulare "

    'jazyk
    Public Property Language() As Boolean
        Get
            Language = Me.bLge
        End Get
        Set(ByVal Value As Boolean)
            Me.bLge = Value
        End Set
    End Property

    Public Property Setting() As SettingDataSet.tabSettingRow
        Get
            Setting = Me.drSet
        End Get
        Set(ByVal Value As SettingDataSet.tabSettingRow)
            Me.drSet = Value
        End Set
    End Property

    'nehovor o button Storno
    Public Property Save() As Boolean
        Get
            Save = Me.Apply
        End Get
        Set(ByVal Value As Boolean)
            Me.Apply = Value
        End Set
    End Property
#End Region

#Region " nastaveni - nacteni "
    'nacte info 
    Private Sub frmSetting_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Reads the file version resource of the running assembly, so the label shows the build's
        ' own major.minor.build numbers.
        Dim m_Version As FileVersionInfo = FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location)
        With m_Version
            Me.lblApp.Text = .CompanyName & "  " & .ProductName & "  " & IIf(bLge, "verze", "version") & " " & .FileMajorPart & "." & _
            .FileMinorPart & "." & .FileBuildPart
            Me.lblCop.Text = "copyright ©2003-2011  " & .LegalCopyright
        End With
        m_Version = Nothing


        ' Captions come before LoadSetting, so the labels and radio texts are already in the
        ' chosen language when values are shown.
        Me.LoadLanguage()
        Me.LoadSetting()
        Started = True
    End Sub

    'jazyk
    Private Sub LoadLanguage()

        Me.tbpStart.Text = IIf(bLge, "     Spuštění      ", "      Startup     ")
        Me.tbpOffline.Text = IIf(bLge, "     Offline       ", "      Offline     ")
        Me.tbpFilter.Text = IIf(bLge, "      Filtry       ", "      Filters     ")
        Me.tbpPlayer.Text = IIf(bLge, "     Přehrávač     ", "      Player      ")
        Me.tbpAbout.Text = IIf(bLge, "    O programu     ", "      About       ")
        'about
        Me.gbxAbout.Text = IIf(bLge, "MP3 Loader", "About MP3 Loader")
        Me.lblFree.Text = IIf(bLge, "Produkt je freeware, ", "This product is freeware, ")
        ' Sets lblLic's left edge to lblFree's left plus its width, less 7 pixels, after lblFree
        ' gets its text, so the two labels sit side by side as one sentence.
        Me.lblLic.Left = Me.lblFree.Left + Me.lblFree.Width - 7
        Me.lblLic.Text = IIf(bLge, "čtěte licenční podmínky.", "read licence conditions.")

        'start
        Me.gbxStart.Text = IIf(bLge, "Spuštění", "StartUp")
        Me.chkStart.Text = IIf(bLge, "Spustit MP3 Loader do systray po startu systému.", "Start MP3 Loader to systray when I start system")
        Me.chkUpdate.Text = IIf(bLge, "Aktualizovat program automaticky při startu", "Update program automatically during start")
        Me.rbnLastFolder.Text = IIf(bLge, "otevřít naposled použitou místní složku", "open last used local folder")
        Me.Label6.Text = IIf(bLge, "Při spuštění programu", "When program starts")
        Me.rbnThisFolder.Text = IIf(bLge, "otevřít vždy tuto složku:", "set always this folder:")

        'offline
        Me.lblRootfolder.Text = IIf(bLge, "Zde můžete vložit jméno kořenové složky pro hudbu na offline disku:", _
                        "Enter name of root folder for music in offline disk or leave it empty:")
        Me.lblSizeDisk.Text = IIf(bLge, "Z posledně připojeného disku", _
                    "From last used removable disk")
        Me.lblSavePath.Text = IIf(bLge, "Výchozí složka k ukládání připravených offline disků (hudby pro přehrávače):", _
            "Default folder to save or load your prepared offline disks (files for players):")
        Me.lblSizeDisk.Text = IIf(bLge, "Výchozí velikost offline disku:", _
            "Default size of offline disk:")

        'filter
        Me.gbxFilter.Text = IIf(bLge, "Souborové filtry", "File Filters")
        Me.Label5.Text = IIf(bLge, "Tyto filtry filtrují (hudební) soubory na místních discích:", _
            "These filters filtrate (music) files on local disks:")
        Me.Label4.Text = IIf(bLge, "Tyto filtry značí složky ikonou noty na místních i přenosných discích:", _
            "These filters mark folders with music icon on both local and removable disks:")
        Me.Label2.Text = IIf(bLge, "Filtry oddělujte středníkem, například =  *.mp3;*.ogg", _
            "Separate filters by semicolon, for example =  *.mp3;*.ogg")

        'player
        Me.gbxPlayer.Text = IIf(bLge, "Externí přehrávač", "External Player")
        Me.Label9.Text = IIf(bLge, "Vyberte externí hudební přehrávač:", "Choose external music player:")
        Me.rbnManually.Text = IIf(bLge, " nastavím cestu k přehrávači sám:", " set the path to my player manually:")
        Me.rbnWMP.Text = " Windows Media Player"
        Me.rbnWinamp.Text = " Winamp"

        'cmd
        Me.cmdSave.Text = IIf(bLge, "Použít", "Apply")
        Me.cmdCancel.Text = IIf(bLge, "Storno", "Cancel")
        Me.Text = IIf(bLge, "Nastavení", "Setting")

    End Sub
    'nastaveni - kliknuti na mail
    Private Sub llbMail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
        Handles llbVb.LinkClicked, llbMail.LinkClicked
        Dim oLink As Windows.Forms.LinkLabel = DirectCast(sender, System.Windows.Forms.LinkLabel)
        oLink.LinkVisited = True
        ' Hands the clicked label's text to the shell, which opens it with the default handler for
        ' that kind of link.
        Process.Start(oLink.Text)
    End Sub
    'nastaveni - klikni na licence - otevre okno se zpravou
    Private Sub lblLic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLic.Click
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' The resource name picks the CZ or EN licence text by the language flag, e.g.
        ' "MP3loaderSpace.LicenseEN.txt" when bLge is False.
        Dim stream As System.IO.Stream = assembly.GetManifestResourceStream("MP3loaderSpace.License" & IIf(bLge, "CZ", "EN") & ".txt")
        Dim bytes() As Byte
        Dim reader As BinaryReader = New BinaryReader(stream)
        ' Reads the whole stream in one call, using its length as the byte count.
        bytes = reader.ReadBytes(stream.Length)
        reader.Close()
        stream.Close()

        Dim frmRep As New frmReport
        With frmRep
            .SetText = "License"
            .ReportList = ByteToString(bytes)
            ' Passing Me as owner makes the report window modal to this dialog; it is disposed
            ' right after it closes.
            .ShowDialog(Me) 'zobrazi se obara uprostred aplikacniho okna
        End With
        frmRep.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the string with one character per byte, each mapped through Chr, from the first byte
    ''' to the last. An empty array gives LBound 0 and UBound -1, so the loop never runs and the
    ''' result is "".
    ''' </summary>
    Private Function ByteToString(ByVal arrBytes() As Byte) As String
        Dim nIndex As Integer
        Dim strCharacters As String = ""
        For nIndex = LBound(arrBytes) To UBound(arrBytes)
            strCharacters = strCharacters & Chr(arrBytes(nIndex))
        Next
        ByteToString = strCharacters
    End Function
    'nahraje zaznamy
    Private Sub LoadSetting()
        ' Checked only when the Run value equals this executable's path plus " /systray", ignoring
        ' case. Any other value leaves the box unchecked and is replaced on Apply.
        Me.chkStart.Checked = IIf(clsELVIVEXRegistry.QueryRegValue(2, RegPath, "MP3Loader", "").ToLower() = _
                    Application.ExecutablePath.ToLower() & " /systray", True, False)

        ' Radio pair and folder box mirror LastFolder: True ticks rbnLastFolder and disables
        ' txtFolder; False ticks rbnThisFolder and enables it.
        Me.chkUpdate.Checked = drSet.AutoUpdate
        Me.rbnLastFolder.Checked = drSet.LastFolder
        Me.rbnThisFolder.Checked = Not drSet.LastFolder
        Me.txtFolder.Enabled = Not drSet.LastFolder
        Me.txtFolder.Text = drSet.StartFolder

        ' DefaultFolder can be null in the row, so it is checked first; txtPath keeps its design
        ' text in that case.
        If Not drSet.IsDefaultFolderNull Then Me.txtPath.Text = drSet.DefaultFolder
        ' NowDiskSize is stored in bytes and shown in units of 1,024,000 bytes, e.g. 521,216,000 /
        ' 1,024,000 = 509. A stored value that is not a whole multiple shows a fraction.
        Me.txtSize.Text = drSet.NowDiskSize / 1024000
        Me.txtRoot.Text = drSet.RootFolder
        Me.txtDiskFilters.Text = drSet.DiskFilters
        Me.txtMusicFilters.Text = drSet.LocalFilters

        'play
        Me.rbnManually.Checked = True
        Me.txtPlayer.Text = drSet.PlayerPath
    End Sub

#End Region
    'ulozi do databaze
    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click

        ' Any existing MP3Loader value is removed first, so unticking the box leaves no startup
        ' entry. Ticking it writes a fresh value, even when one with the same text was already
        ' there.
        If clsELVIVEXRegistry.QueryRegValue(2, RegPath, "MP3Loader", "") <> "" Then
            clsELVIVEXRegistry.DeleteValue(2, RegPath, "MP3Loader")
        End If
        If Me.chkStart.Checked Then
            ' The " /systray" suffix must match the text LoadSetting compares against, or the box
            ' will appear unticked the next time the dialog opens.
            clsELVIVEXRegistry.CreateValue(2, RegPath, "MP3Loader", Application.ExecutablePath & " /systray")
        End If
        ' AutoUpdate is the only row field copied here; every other field was already written by
        ' the control handlers.
        Me.drSet.AutoUpdate = Me.chkUpdate.Checked
        Apply = True
        ' Apply is set before Close, so the caller reads Save as True once the modal dialog
        ' returns.
        Me.Close() 'ukonci modalni okno
    End Sub

#Region " Start "
    Private Sub rbnLastFolder_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rbnLastFolder.CheckedChanged
        ' CheckedChanged also fires on the button being unticked; leaving early lets only the
        ' newly ticked button of the pair act.
        If Me.rbnLastFolder.Checked = False Then Exit Sub
        ' Choosing "last folder" disables both the text box and its browse button, so no new start
        ' folder can be picked.
        drSet.LastFolder = True
        Me.txtFolder.Enabled = False
        Me.cmdFolder.Enabled = False
    End Sub
    Private Sub rbnThisFolder_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rbnThisFolder.CheckedChanged
        If Me.rbnThisFolder.Checked = False Then Exit Sub
        drSet.LastFolder = False
        Me.txtFolder.Enabled = True
        Me.cmdFolder.Enabled = True
    End Sub


    Private Sub cmdFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFolder.Click
        Me.getStartFolder()
    End Sub

    'složka při startu
    Private Sub getStartFolder()
        Me.FBD.Description = IIf(bLge, "Vyberte složku na místním disku, která bude vždy otevřena při spuštění programu.", "Choose a folder on local disk. This folder will open when program starts.")
        ' Starts the folder browser at the current text; StartFolder is only written when the user
        ' confirms with OK.
        Me.FBD.SelectedPath = Me.txtFolder.Text
        If Me.FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtFolder.Text = Me.FBD.SelectedPath
            drSet.StartFolder = Me.txtFolder.Text
        End If
    End Sub
    Private Sub txtFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolder.Click
        Me.getStartFolder()
    End Sub

#End Region

#Region " Offline "
    Private Sub btnSavePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePath.Click
        Me.getSavePath()
    End Sub
    'složka při ukládání
    Private Sub getSavePath()
        Me.FBD.Description = IIf(bLge, "Vyberte složku na místním disku, která bude nabídnuta při ukládání/načítání.", "Choose a default folder on local disk to save or load the offline disks:")
        ' The browser is seeded with DefaultFolder only when frmMain.IsFolder accepts it;
        ' otherwise it opens at its own default location.
        If frmMain.IsFolder(drSet.DefaultFolder) Then
            Me.FBD.SelectedPath = drSet.DefaultFolder
        End If
        If Me.FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            drSet.DefaultFolder = Me.FBD.SelectedPath
            Me.txtPath.Text = Me.FBD.SelectedPath
        End If

    End Sub

    Private Sub txtRoot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRoot.TextChanged
        ' Cleans the typed root name through frmMain.fixName and stores the result. Assigning Text
        ' here raises TextChanged again whenever the cleaned text differs. This handler has no
        ' Started guard, so it also runs while LoadSetting fills the box.
        Me.txtRoot.Text = frmMain.fixName(Me.txtRoot.Text, False)
        drSet.RootFolder = Me.txtRoot.Text
    End Sub
    Private Sub txtSize_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSize.LostFocus
        Dim sFeld As String = If(bLge, "Výchozí velikost offline disku", "Default size of offline disk")
        ' 509 is the fallback size in the same units as the box; it is used for non-numeric text
        ' and for values outside 15 to 500,000.
        Dim SizeMB As Long = 509
        If IsNumeric(Me.txtSize.Text) Then
            ' CLng rounds decimals, e.g. "700.6" becomes 701; "10" fails the range check, shows
            ' the message, and falls back to 509.
            SizeMB = CLng(Me.txtSize.Text)
            If SizeMB < 15 Or SizeMB > 500000 Then
                MessageBox.Show(If(bLge, "Číslo je mimo rozsah", "Number is out of range") & " 15-500.000 : " & Me.txtSize.Text, sFeld, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                SizeMB = 509
            End If
        End If
        ' Converts back to bytes with the same factor as LoadSetting, e.g. 20 becomes 20,480,000,
        ' and rewrites the box with the whole number used.
        drSet.NowDiskSize = SizeMB * 1024000
        Me.txtSize.Text = SizeMB.ToString()
    End Sub
    Private Sub txtPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPath.Click
        Me.getSavePath()
    End Sub


#End Region

#Region "Filtry"


    Private Sub txtDiskFilters_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDiskFilters.TextChanged
        ' Writes each keystroke into the row, but only after Load has finished filling the
        ' controls.
        If Started = False Then Exit Sub
        drSet.DiskFilters = Me.txtDiskFilters.Text
    End Sub

    Private Sub txtDiskFilters_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDiskFilters.LostFocus
        ' An empty filter list becomes "*.*" before checking.
        If drSet.DiskFilters = "" Then drSet.DiskFilters = "*.*"
        Dim Patterns() As String = Split(drSet.DiskFilters, ";")

        For i As Integer = 0 To Patterns.Length - 1
            Try
                ' Each semicolon-separated pattern is tried as a search pattern on the C:\ root.
                ' The first pattern that throws replaces the whole list with "*.*"; the file list
                ' that comes back is not used.
                Dim x() As String = Directory.GetFiles("C:\", Patterns(i))
            Catch ex As Exception
                drSet.DiskFilters = "*.*"
                Exit For
            End Try
        Next

        Me.txtDiskFilters.Text = drSet.DiskFilters

    End Sub

    Private Sub txtMusicFilters_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMusicFilters.TextChanged
        If Started = False Then Exit Sub
        drSet.LocalFilters = Me.txtMusicFilters.Text
    End Sub

    Private Sub txtMusicFilters_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMusicFilters.LostFocus
        ' Same check as the disk filters: an empty list becomes "*.*", and any pattern that makes
        ' GetFiles throw resets LocalFilters to "*.*".
        If drSet.LocalFilters = "" Then drSet.LocalFilters = "*.*"

        Dim Patterns() As String = Split(drSet.LocalFilters, ";")

        For i As Integer = 0 To Patterns.Length - 1
            Try
                Dim x() As String = Directory.GetFiles("C:\", Patterns(i))
            Catch ex As Exception
                drSet.LocalFilters = "*.*"
                Exit For
            End Try
        Next

        Me.txtMusicFilters.Text = drSet.LocalFilters
    End Sub


#End Region

#Region "Přehrávač"

    Private Sub rbnWinamp_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rbnWinamp.CheckedChanged
        If Me.rbnWinamp.Checked = False Then Exit Sub
        ' Reads the default value of the player's registered shell enqueue command, expected in a
        ' form like "\"a.exe\" \"%1\"", with the executable quoted first.
        Dim s As String = clsELVIVEXRegistry.QueryRegValue(0, "Winamp.File\shell\enqueue\command", "", "")
        If s <> "" Then
            ' Extracts the text between the first two quotes. For "\"a.exe\" \"%1\"" the closing
            ' quote is found at 7, so Mid(s, 2, 5) gives a.exe. The player counts as absent if
            ' that file does not exist.
            If Not Me.IsFile(Mid(s, 2, InStr(3, s, ControlChars.Quote) - 2)) Then s = ""
        End If
        If s = "" Then
            MsgBox(IIf(bLge, "Přehrávač Winamp není nainstalován.", "Winamp player is NOT installed."), MsgBoxStyle.Information, IIf(bLge, "Přehrávač", "Player"))
            Me.rbnManually.Checked = True
            Exit Sub
        End If
        ' Keeps everything before the space and quote that precede %1. For "\"a.exe\" \"%1\"", %1
        ' is at 10, so Left(s, 7) gives the quoted path "\"a.exe\"" plus any arguments before it.
        Me.txtPlayer.Text = Microsoft.VisualBasic.Left(s, InStr(1, s, "%1", CompareMethod.Text) - 3)
        Me.cmdPath.Enabled = False
        Me.txtPlayer.Enabled = False

    End Sub
    Private Sub rbnWMP_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rbnWMP.CheckedChanged
        If Me.rbnWMP.Checked = False Then Exit Sub
        ' Only this fixed install path is checked; if the file is missing, the handler falls back
        ' to manual mode.
        Dim s As String = "C:\Program Files\Windows Media Player\wmplayer.exe"
        If IsFile(s) = True Then
            ' Stored in quotes, the same form cmdPath_Click uses for a path picked by hand.
            Me.txtPlayer.Text = ControlChars.Quote & s & ControlChars.Quote
        Else
            MsgBox(IIf(bLge, "Přehrávač Windows Media Player není nainstalován.", "Windows Media Player is NOT installed."), MsgBoxStyle.Information, IIf(bLge, "Přehrávač", "Player"))
            Me.rbnManually.Checked = True
            Exit Sub
        End If
        Me.cmdPath.Enabled = False
        Me.txtPlayer.Enabled = False
    End Sub
    Private Sub rbnManually_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rbnManually.CheckedChanged
        If Me.rbnManually.Checked = False Then Exit Sub
        Me.cmdPath.Enabled = True
        Me.txtPlayer.Enabled = True
        ' Manual mode unlocks the path box and browse button; the preset handlers lock them after
        ' filling txtPlayer.
        Me.cmdPath.Focus()
    End Sub


    Private Sub cmdPath_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPath.Click
        Me.OFD.Title = IIf(bLge, "Hudební přehrávač", "Music Player")
        Me.OFD.Filter = IIf(bLge, "Aplikace", "Applications") & "   (*.exe)|*.exe"
        If Me.OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The chosen executable is wrapped in quotes. txtPlayer_TextChanged then copies that
            ' text into PlayerPath.
            Me.txtPlayer.Text = ControlChars.Quote & Me.OFD.FileName & ControlChars.Quote
        End If
    End Sub

    Private Sub txtPlayer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPlayer.TextChanged
        ' Every change to the box, whether typed, browsed or preset, goes straight into
        ' PlayerPath. This includes the assignment made by LoadSetting.
        drSet.PlayerPath = Me.txtPlayer.Text
    End Sub

#End Region

    Public Function IsFile(ByVal File As String) As Boolean
        ' An empty path returns the default False without building a FileInfo.
        If File = "" Then Exit Function
        IsFile = New System.IO.FileInfo(File).Exists
    End Function

End Class
