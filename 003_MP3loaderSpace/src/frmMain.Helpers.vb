' Helpers for the main form: structures that describe drives and the folder and file data kept in
' tree-node tags, loading a node's file rows from a data relation, capacity input and size
' formatting, and choosing Czech or English captions. A Czech flag, bLge, is set by GetLocalLge
' from a registry value or the user locale and then read by SetLanguage and every bilingual
' message. The tray icon replaces the window while hidden, and a timer polls shared memory for an
' exit request. File and folder checks and path-splitting helpers filter out system folders,
' hidden items and oversized files before other code uses them.
Imports System.ComponentModel
Imports System.Environment
Imports System.IO
Imports System.Net.WebRequestMethods
Imports PListElement = MP3loaderSpace.clsPList.PListElement
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Data.Common

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drive description; Total is held in bytes, as lblMax_Click converts it to and from megabytes
    ''' with a factor of 1,024,000.
    ''' </summary>
    Structure UserDrive
        Dim Letter As String
        Dim Name As String
        Dim Format As String
        Dim Type As Integer
        Dim Serial As Long
        Dim Total As Long
        Dim Used As Long
        Dim Ready As Long
    End Structure

    ''' <summary>
    ''' Kept in a TreeNode's Tag; LoadDFiles fills Files so that slot 0 stays empty and real entries
    ''' start at 1.
    ''' </summary>
    Structure TagNode
        Dim Index As Integer
        Dim Path As String
        Dim Files() As TagFiles
    End Structure

    ''' <summary>
    ''' One file entry of a TagNode, built from the fIndex, fPath, fName and fSize columns of a file
    ''' row.
    ''' </summary>
    Structure TagFiles
        Dim Index As Integer
        Dim Path As String
        Dim Name As String
        Dim Size As Long
    End Structure

    Structure TransFiles
        Dim Task As Integer         'Index from tblTask
        Dim toPath As String        'Cesta na local disku
        Dim Files() As String       'array of file full names
        Dim Sizes() As Long         'array of file sizes
        Dim Color1 As Color         'file progress par back color
    End Structure
#Region "Sections:  FORM RES"
    ''' <summary>
    ''' Copies the child file rows of thisRow into the node's TagNode.Files and returns True when at
    ''' least one file name matches a disk filter. Filters come from drSet.DiskFilters split on ";",
    ''' and the catch-all patterns "*.*" and "*" are ignored. A node with only catch-all filters
    ''' therefore returns False.
    ''' </summary>
    Private Function LoadDFiles(ByRef thisNode As TreeNode, ByRef thisRow As DataRow) As Boolean

        Dim thisChilds() As DataRow = thisRow.GetChildRows("tNodetFile")

        ' TagNode is a structure, so this is a copy of the tag; it must be written back at the end
        ' or the file list is lost.
        Dim tNode As TagNode = thisNode.Tag
        Dim tFile As TagFiles
        Dim NewIndex As Integer = 0
        Dim FileRow As DataRow
        Dim Filter As String
        Dim HasMusic As Boolean = False
        Dim Filters() As String

        ' Slot 0 is left unused; each row appends at UBound + 1, so three rows give Files(1) to
        ' Files(3).
        ReDim tNode.Files(0)
        For Each FileRow In thisChilds
            tFile.Index = FileRow("fIndex")       'file = file
            tFile.Path = FileRow("fPath").ToString
            tFile.Name = FileRow("fName").ToString
            tFile.Size = FileRow("fSize")
            NewIndex = UBound(tNode.Files) + 1
            ReDim Preserve tNode.Files(NewIndex)
            tNode.Files(NewIndex) = tFile
            ' Once one match is found, the filter loop is skipped for the remaining rows; the rows
            ' are still copied.
            If HasMusic = False Then
                Filters = Split(drSet.DiskFilters, ";")
                For Each Filter In Filters
                    If Filter <> "*.*" And Filter <> "*" Then
                        If tFile.Name Like Filter Then
                            HasMusic = True
                        End If
                    End If
                Next Filter
            End If
        Next
        thisNode.Tag = tNode
        Return HasMusic
    End Function

    ''' <summary>
    ''' Lets the user override the offline disk capacity in megabytes and redraws the usage graph.
    ''' Cancel or non-numeric text leaves Total unchanged. The default shown is Total / 1,024,000,
    ''' for example 102,400,000 bytes shows 100.
    ''' </summary>
    Private Sub lblMax_Click(sender As System.Object, e As System.EventArgs) Handles lblMax.Click
        Dim dCap As Long
        Dim tCap As String
        Dim Title As String

        Title = If(bLge, "Velikost offline disku", "Size of offline disk")
        tCap = InputBox(If(bLge, "Vložte novou velikost offline disku v megabytech (MB): ", "Enter new size of offline disk in megabytes (MB): "),
                       Title, CStr(CInt(currDrive.Total / 1024000)))
        If Not IsNumeric(tCap) Then
            Exit Sub
        Else
            ' CLng rounds, so "14.6" becomes 15 and is accepted, while "14.4" becomes 14 and is
            ' rejected by the range check.
            dCap = CLng(tCap)
            If dCap < 15 Or dCap > 500000 Then
                MessageBox.Show((If(bLge, "Číslo je mimo rozsah", "Number is out of range") + " 15-500.000 : " + tCap),
                                Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Stored back in bytes with the same factor, so 100 MB gives 102,400,000.
            currDrive.Total = dCap * 1024000
            showPercentGraf()

        End If

    End Sub

    ''' <summary>
    ''' Chooses the unit by the number of decimal digits, not by magnitude against 1024. Example:
    ''' 5,000,000 has 7 digits, so MB; CInt(5,000,000 / 1,024,000) rounds 4.88 to 5, giving " 5 MB"
    ''' with Str's leading space. 1,500 has 4 digits and gives " 1 kB".
    ''' </summary>
    Private Function FormatSize(Size As Long) As String
        Dim Creturn As String
        Dim tLen As Integer

        ' Trim drops the leading space that Str puts before positive numbers, so only digits are
        ' counted.
        tLen = Len(Trim(Str(Size)))

        If tLen > 9 Then Creturn = Str(CInt(Size / 1024000000)) & " GB" : GoTo XX
        If tLen > 6 Then Creturn = Str(CInt(Size / 1024000)) & " MB" : GoTo XX
        If tLen > 3 Then Creturn = Str(CInt(Size / 1024)) & " kB" : GoTo XX
        Creturn = Str(Size) & " B"

XX:     Return Creturn

    End Function
#Region "Section: language setting (Czech)"

    ''' <summary>
    ''' Sets bLge rather than using the function result. A non-empty registry DefaultLanguage value
    ''' wins, and only the exact text "Czech" selects Czech. An empty value falls back to whether
    ''' the locale text returned by GetLocaleInfo is "Czech".
    ''' </summary>
    Private Function GetLocalLge() As Boolean
        Dim lngRet As Integer
        Dim strLngRet As String
        Dim lngLngId As Integer
        Dim lngGetType As Integer

        lngLngId = &H400
        lngGetType = &H1001
        ' A 256-character null-filled buffer receives the text; lngRet - 1 characters are
        ' compared, dropping the terminating null counted in the return value.
        strLngRet = New String(ControlChars.NullChar, 256)
        lngRet = GetLocaleInfo(lngLngId, lngGetType, strLngRet, Len(strLngRet))
        Dim IsCzechLocale As Boolean
        IsCzechLocale = IIf(Strings.Left(strLngRet, lngRet - 1) = "Czech", True, False)

        ' ** CHECK registry's language 1st **
        Dim SubKey As String
        Dim Key As String
        Dim Language As String
        SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\MP3Loader"
        Key = "DefaultLanguage"
        Language = clsELVIVEXRegistry.QueryRegValue(4, SubKey, Key, "")

        bLge = IIf(Language = "", IsCzechLocale, IIf(Language = "Czech", True, False))
    End Function
    ''' <summary>
    ''' Applies Czech or English captions and tooltips to menus, frames, columns, toolbar buttons
    ''' and labels according to bLge, so it shows whatever GetLocalLge last decided.
    ''' </summary>
    Private Sub SetLanguage()
        freRD.Text = IIf(bLge, "Přenosný disk", "Removable disk")
        miLDAddFile.Text = IIf(bLge, "Přidat vybrané soubory", "Add selected files")
        miLDAddRandom.Text = IIf(bLge, "Přidat náhodné soubory", "Add random files")
        miLDDelFile.Text = IIf(bLge, "Smazat vybrané soubory", "Delete selected files")
        miLDSelAll.Text = IIf(bLge, "Vybrat všechny soubory", "Select all files")
        miRDSelAll.Text = miLDSelAll.Text
        miLDPlayFile.Text = IIf(bLge, "Poslat soubory přehrávači", "Send selection to player")
        miLDAddFolder.Text = IIf(bLge, "Přidat složky na disk", "Add folders to disk")
        miLDAddFolderRnd.Text = IIf(bLge, "Přidat složky náhodně", "Add folders randomly")
        miLDDelFolder.Text = IIf(bLge, "Smazat vybranout složku", "Delete selected folder")
        miLDPlayFolder.Text = IIf(bLge, "Poslat složku přehrávači", "Send folder to player")
        miLDNewFolder.Text = IIf(bLge, "Přidat novou složku", "Add new folder")
        freRF.Text = IIf(bLge, "Složky", "Folders")
        miRDNewFolder.Text = IIf(bLge, "Přidat novou složku", "Add new folder")
        miRDDelFolder.Text = IIf(bLge, "Smazat vybranou složku", "Delete selected folder")
        miRDRenameFolder.Text = IIf(bLge, "Přejmenovat přidanou složku", "Rename ready folder")
        miRDCopyFolder.Text = IIf(bLge, "Zkopírovat složku na místní disk", "Copy folder to local disk")
        miRDPlayFolder.Text = IIf(bLge, "Poslat složku přehrávači", "Send folder to player")
        miRDDelFile.Text = IIf(bLge, "Smazat vybrané soubory", "Delete selected files")
        miRDRenameFile.Text = IIf(bLge, "Přejmenovat vybraný soubor", "Rename selected ready file")
        miRDCopyFile.Text = IIf(bLge, "Zkopírovat soubory na místní disk", "Copy selection to local disk")
        miRDPlayFile.Text = IIf(bLge, "Poslat soubory do přehrávače", "Send selection to player")


        chdFile.Text = IIf(bLge, "Soubory", "Files")
        chdSize.Text = IIf(bLge, "Velikost", "Size kB")

        miShow.Text = IIf(bLge, "Obnovit", "Open")
        miClose.Text = IIf(bLge, "Zavřít", "Close")

        lblReading.Text = IIf(bLge, "načítám z přenosného disku", "reading from removable disk")

        freLD.Text = IIf(bLge, "Místní disk", "Local disk")
        freLF.Text = IIf(bLge, "Složky", "Folders")

        ToolTip.SetToolTip(lblUsed, IIf(bLge, "Použité místo na disku", "Used space of disk"))
        ToolTip.SetToolTip(lblFree, IIf(bLge, "Volné místo na disku", "Free space of disk"))
        ToolTip.SetToolTip(lblReady, IIf(bLge, "Velikost připravených souborů", "Size of ready files"))

        btnPlay.Text = If(bLge, "Přehrát", "Play")
        btnPlay.ToolTipText = If(bLge, "Poslat soubory přehrávači", "Send selection to player")
        btnSetting.Text = If(bLge, "Nastavení", "Setting")
        btnSetting.ToolTipText = If(bLge, "Nastavení MP3 Loader", "MP3 Loader setting")

        ddmOffline.ToolTipText = "Offline disk menu"
        btnRCF.ToolTipText = If(bLge, "Přidat novou složku", "Add new folder")
        btnRDF.ToolTipText = If(bLge, "Odebrat označenou složku", "Remove selected folder")
        miRefreshOff.Text = If(bLge, "Obnovit", "Refresh")
        miRefreshOff.ToolTipText = If(bLge, "Znovu načíst přenosný disk", "Reload removable disk")
        miLoadOff.Text = If(bLge, "Načíst", "Load")
        miLoadOff.ToolTipText = If(bLge, "Načíst jiný offline disk", "Load an offline disk")
        miSaveOff.Text = If(bLge, "Uložit", "Save")
        miSaveOff.ToolTipText = If(bLge, "Uložit tento offline disk", "Save this offline disk")
        miNewOff.Text = If(bLge, "Nový", "New")
        miNewOff.ToolTipText = If(bLge, "Založit nový offline disk", "Create new offline disk")

        ToolTip.SetToolTip(cmdUpFold, IIf(bLge, "Přidat složky na přenosný disk", "Add folders to removable disk"))
        ToolTip.SetToolTip(bntUpFoldRnd, IIf(bLge, "Přidat náhodné složky na přenosný disk", "Add random folders to removable disk"))
        ToolTip.SetToolTip(cmdDnFold, IIf(bLge, "Zkopírovat složku na místní disk", "Copy folder to local disk"))
        ToolTip.SetToolTip(cmdDnFile, IIf(bLge, "Zkopírovat soubory na místní disk", "Copy files to local disk"))
        ToolTip.SetToolTip(cmdUpFile, IIf(bLge, "Přidat vybrané soubory na přenosný disk", "Add selected files to removable disk"))
        ToolTip.SetToolTip(btnUpFileRnd, IIf(bLge, "Přidat náhodné soubory na přenosný disk", "Add random files to removable disk"))
        btnTransfer.ToolTipText = If(bLge, "Synchronizovat soubory s přenosným přehrávačem", "Synchronize files with portable player")
        ToolTip.SetToolTip(cmdFilter, IIf(bLge, "Rychlý souborový filtr", "Quick File Filter"))

    End Sub
#End Region


#End Region

#Region "Sections: MENU, LABELS, TEXTBOXES, GRIDS, etc.NR: menu = context menu"

    Private Sub miClose_Click(sender As System.Object, e As System.EventArgs) Handles miClose.Click
        Me.Close()
    End Sub

    Private Sub miShow_Click(sender As System.Object, e As System.EventArgs) Handles miShow.Click
        ReStart()
    End Sub
    ''' <summary>
    ''' Hides the window into the tray: the notify icon is shown first so the application stays
    ''' reachable once the form and taskbar entry disappear.
    ''' </summary>
    Private Sub Sleep()
        Me.NotifyIcon.Visible = True
        Me.Hide()
        Me.ShowInTaskbar = False
    End Sub

    ''' <summary>
    ''' Reverses Sleep: taskbar entry and form come back, a minimized state is reset to Normal, the
    ''' tray icon is hidden and the window is brought to the front.
    ''' </summary>
    Private Sub ReStart()
        Me.ShowInTaskbar = True
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.NotifyIcon.Visible = False
        Me.Activate()
    End Sub


    Private Sub NotifyIcon_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then ReStart()
    End Sub

    ''' <summary>
    ''' Polls shared memory and closes the form when the exact text "NORNENEX:MP3Loader:EXIT" is
    ''' present. Any exception switches the timer off, so polling stops for the rest of the session.
    ''' </summary>
    Private Sub timNORNENEX_Tick(sender As System.Object, e As System.EventArgs) Handles timZJS.Tick
        Dim data As String
        Try
            If ZJShareMem.DataExists Then
                data = ZJShareMem.Peek()
                If data = "NORNENEX:MP3Loader:EXIT" Then
                    Me.Close()
                End If
            End If
        Catch
            timZJS.Enabled = False
        End Try

    End Sub

    ''' <summary>
    ''' Sends the folder path of the selected removable-disk node to the player; without nodes or a
    ''' selection nothing happens.
    ''' </summary>
    Private Sub miRDPlayFolder_Click(sender As System.Object, e As System.EventArgs) Handles miRDPlayFolder.Click
        Dim tNode As TagNode

        If tvwRD.Nodes.Count = 0 Or tvwRD.SelectedNode Is Nothing Then Exit Sub
        tNode = CType(tvwRD.SelectedNode.Tag, TagNode)
        workWinamp(tNode.Path)

    End Sub

    ''' <summary>
    ''' For each selected list item, searches the selected node's Files by file name and sends the
    ''' first match whose Index is 1; entries with any other Index are never sent.
    ''' </summary>
    Private Sub miRDPlayFile_Click(sender As System.Object, e As System.EventArgs) Handles miRDPlayFile.Click
        Dim tNode As TagNode
        Dim tFiles As TagFiles
        Dim li As ListViewItem

        tNode = CType(tvwRD.SelectedNode.Tag, TagNode)
        For Each li In lvwRD.SelectedItems
            tFiles = Nothing
            For Each tFiles In tNode.Files
                If GetName(tFiles.Path) = li.Text And tFiles.Index = 1 Then workWinamp(tFiles.Path) : Exit For
            Next
        Next

    End Sub
    ''' <summary>
    ''' Launches the player hidden with the path quoted so spaces survive. Shell does not wait here,
    ''' so the progress title is restored right after the launch.
    ''' </summary>
    Public Sub workWinamp(Path As String)
        Me.Text = progTitle & "   ..." & IIf(bLge, "soubory jsou posílány přehrávači", "sending files to player")
        Shell(drSet.PlayerPath + " """ + Path + """", vbHide)
        Me.Text = progTitle
    End Sub
#End Region

#Region "Sections: MISCELLANEOUS"

    ''' <summary>
    ''' True only for an existing file. An empty name returns the default False, and a path that
    ''' FileInfo rejects is caught and returns False.
    ''' </summary>
    Public Function IsFile(Soubor As String) As Boolean
        If Soubor = "" Then Exit Function
        Try
            Dim f As FileInfo = New FileInfo(Soubor)
            If f.Exists = False Then
                Return False
            End If
        Catch
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Decides whether a folder may be browsed. Known system folder names are refused by their last
    ''' path segment in lower case, and missing folders are refused. A drive root is accepted before
    ''' the attribute checks. Hidden folders are refused, as are the exact read-only+hidden and
    ''' hidden+system combinations. Any exception, including the access probe below, returns False.
    ''' </summary>
    Public Function IsFolder(Folder As String) As Boolean
        If Folder = "" Then Return False
        Dim fName As String
        fName = LCase(GetName(Folder))
        If fName = "system volume information" Or fName = "documents and settings" Or fName = "recycler" _
            Or fName = "$recycle.bin" Or fName = "recycled" Or fName = "windows" Or fName = "programdata" _
            Or fName = "msocache" Or fName = "users" Or fName = "recovery" Then Return False
        Try
            Dim di As DirectoryInfo = New DirectoryInfo(Folder)
            If di.Exists = False Then
                Return False
            End If
            If di.Root.ToString = di.FullName Then Return True
            ' The first combination is tested as flags, so a hidden folder that also has the Archive
            ' or another flag is rejected too.
            If (di.Attributes And (FileAttributes.Hidden Or FileAttributes.Directory)) = (FileAttributes.Hidden Or FileAttributes.Directory) _
                Or di.Attributes = (FileAttributes.ReadOnly Or FileAttributes.Hidden Or FileAttributes.Directory) _
                Or di.Attributes = (FileAttributes.Hidden Or FileAttributes.System Or FileAttributes.Directory) Then
                Return False
            End If

            ' !!! this expression protects you from opening confirm Dialog if "..Dok" type of disk
            di.GetFiles("*.txt", SearchOption.TopDirectoryOnly)

        Catch
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Info chooses whether a failed delete shows a message box; the error itself never escapes.
    ''' </summary>
    Public Function KillFile(FullNamePath As String, Optional Info As Boolean = True) As Boolean
        Dim f As FileInfo
        If FullNamePath = "" Then Exit Function
        f = New FileInfo(FullNamePath)

        Try
            If f.Exists Then
                f.Delete()
            End If
        Catch ex As Exception
            If Info = True Then MsgBox(ex.Message, MsgBoxStyle.Exclamation, ex.Source)
        Finally
            ' The result is True when the file is gone, deleted or missing before; a failed delete
            ' or an empty path returns False.
            f.Refresh()
            KillFile = Not f.Exists
        End Try
    End Function

    ''' <summary>
    ''' Removes the characters * / ! | ? " &gt; &lt; : and \ one by one, for example "a:b?.mp3"
    ''' becomes "ab.mp3". The removed characters are collected with spaces, and with Info True and a
    ''' changed name the user sees them in a warning. The cleaned name is returned either way.
    ''' </summary>
    Public Function fixName(fName As String, Optional Info As Boolean = False) As String
        Dim i As Integer
        Dim dest As String = ""
        Dim c As String
        Dim OK As Boolean
        Dim Illegal As String = ""

        For i = 1 To Len(fName)
            c = Mid(fName, i, 1)
            OK = True
            If c = "*" Or c = "/" Or c = "!" Or c = "|" Or c = "?" Or c = """" Or c = ">" Or c = "<" Or c = ":" Or c = "\" Then
                OK = False    'nonCharacters
            End If

            If OK = True Then
                dest = dest + c
            Else
                Illegal = Illegal + c + " "
            End If

        Next i
        If fName <> dest And Info = True Then
            MsgBox(IIf(bLge, "Nové jméno obsahuje nepovolené znaky:", "New name contains these illegal characters:") + NR + Illegal,
                   MsgBoxStyle.Exclamation, IIf(bLge, "Editace jména", "Label Edit"))
        End If
        Return dest
    End Function

    ''' <summary>
    ''' A drive or folder counts as usable when its subfolders can be listed; a drive that is not
    ''' ready or a denied path throws and returns False.
    ''' </summary>
    Public Function CheckDisk(ByRef Path As String) As Boolean
        Try
            Directory.GetDirectories(Path)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Like IsFolder but lighter. It refuses only four system names, and attributes are compared
    ''' for exact equality, so a hidden folder that also has Archive passes. Existence is not
    ''' checked, and nothing is caught here, so exceptions reach the caller.
    ''' </summary>
    Public Function CheckDir(ByRef dPath As String) As Boolean

        If dPath = "" Then Exit Function
        Dim di As DirectoryInfo = New DirectoryInfo(dPath)
        If LCase(di.Name) = "system volume information" Or LCase(di.Name) = "recycler" Or LCase(di.Name) = "recycled" _
            Or LCase(di.Name) = "recovery" Then
            Return False
        Else
            If di.Attributes = (FileAttributes.Hidden Or FileAttributes.Directory) _
                Or di.Attributes = (FileAttributes.ReadOnly Or FileAttributes.Hidden Or FileAttributes.Directory) _
                Or di.Attributes = (FileAttributes.Hidden Or FileAttributes.System Or FileAttributes.Directory) Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Refuses files whose attributes are exactly hidden+system, with or without Archive, and files
    ''' over 4,000,000,000 bytes; a 4,200,000,000-byte file returns False. An empty path returns the
    ''' default False.
    ''' </summary>
    Public Function CheckFile(ByRef dPath As String) As Boolean
        Dim Size As Long

        If dPath = "" Then Exit Function

        Dim fi As FileInfo = New FileInfo(dPath)

        If fi.Attributes = (FileAttributes.Hidden Or FileAttributes.System) _
            Or fi.Attributes = (FileAttributes.Hidden Or FileAttributes.System Or FileAttributes.Archive) Then
            Return False
        Else

            Size = FileLen(dPath)
            If Size > 4000000000.0 Then
                Return False
            Else
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the text after the last backslash: "C:\Music\a.mp3" gives "a.mp3", a trailing
    ''' backslash gives "", and a string without a backslash is returned whole.
    ''' </summary>
    Public Function GetName(ByRef FullNamePath As String) As String
        Dim Parts() As String
        If FullNamePath = "" Then Return ""
        Parts = Split(FullNamePath, "\")
        Return Parts(UBound(Parts))
    End Function

    ''' <summary>
    ''' Returns everything before the last backslash: "C:\Music\a.mp3" gives "C:\Music" and "C:\"
    ''' gives "C:". Without a backslash LastIndexOf returns -1 and Strings.Left throws
    ''' ArgumentException.
    ''' </summary>
    Public Function GetPath(ByRef FullNamePath As String) As String
        If FullNamePath = "" Then Return ""
        Return Strings.Left(FullNamePath, FullNamePath.LastIndexOf("\"))
    End Function
#End Region

End Class
