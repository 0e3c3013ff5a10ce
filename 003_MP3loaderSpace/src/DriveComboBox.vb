' Lists the Windows logical drives in an owner-drawn combo box, optionally with a type icon per
' drive and an extra user-named "offline" entry kept first. The Drives array mirrors the combo
' items. Slot 0 is reserved for the offline entry, and drives are appended after it. Items and
' slots are matched by the first character of the item text, which is the drive letter.
' ReloadDrives rebuilds both from scratch, while LoadDrives, also run by the timer, only adds new
' drives and clears vanished ones. Selecting an item checks that the drive root exists and
' otherwise reverts to the last accepted letter.
Imports System.IO
Imports System.Runtime.InteropServices
''' <summary>
''' Zobrazuje seznam ve Windows dostupných disků.
'''
''' Dva typy zobrazení: s disky, bez disků, při kterém ovšem lze zobrazit jako jedinou položku disk "OffLine"
''' Typy disků, které chcete zobrazit
''' </summary>
Partial Public Class DriveComboBox
    Inherits UserControl

    ''' <summary>
    ''' One drive's data. Letter is the first character of the root, "0" for the offline slot, or ""
    ''' for an empty or cleared slot.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure SysDrives
        Dim Letter As String
        Dim Name As String
        Dim Format As String
        Dim Total As Long
        ''' <summary>
        ''' Holds a DriveType value, 1 forced for drive A, or 7 for the offline slot, and doubles as
        ''' the image index in imgDisk.
        ''' </summary>
        Dim Type As Integer
        Dim Serial As Long
    End Structure
    ''' <summary>
    ''' Only the serial number is kept from this call. The name buffers get 255 spaces in AddDrive
    ''' so the call has room to write, but their contents are never read.
    ''' </summary>
    Private Declare Ansi Function GetVolumeInformation Lib "Kernel32" Alias "GetVolumeInformationA" ( _
          ByVal lpRootPathName As String, _
          ByVal lpVolumeNameBuffer As String, _
          ByVal nVolumeNameSize As Integer, _
          ByRef lpVolumeSerialNumber As Long, _
          ByVal lpMaximumComponentLength As Integer, _
          ByVal lpFileSystemFlags As Integer, _
          ByVal lpFileSystemNameBuffer As String, _
          ByVal nFileSystemNameSize As Integer) As Integer
    ''' <summary>
    ''' Switches the "not ready" tooltip between Czech and English.
    ''' </summary>
    Public CzechLanguage As Boolean = False
    ''' <summary>
    '''  Popis disku, který bude kromě disků zobrazen,
    ''' pokud bude=""= tím disk "OffLine" nebude zobrazen.
    ''' </summary>
    Private OffLine As String
    ''' <summary>
    ''' True during ReloadDrives so that AddDrive holds back ItemAdded. If set before Load, it makes
    ''' Load fill the list.
    ''' </summary>
    Private bShowDrives As Boolean
    Private bShowIcons As Boolean = True
    Private bFloppy As Boolean = True
    Private bFixed As Boolean = True
    Private bRemovable As Boolean = True
    Private bCDrom As Boolean = True
    Private bRemote As Boolean = True
    ''' <summary>
    ''' Zero means the refresh timer is off.
    ''' </summary>
    Private iInterval As Integer
    ''' <summary>
    ''' Starts with one element, slot 0, which stays reserved for the offline entry even when none
    ''' is set.
    ''' </summary>
    Public Drives(0) As SysDrives
    Public Event Loaded(ByVal ItemsCount As Integer)
    Public Event ItemAdded(ByVal Drive As SysDrives)
    Public Event ItemRemoved(ByVal Drive As SysDrives)
    Public Event ItemSelected(ByVal Drive As SysDrives)
    ''' <summary>
    ''' Last letter whose root existed, used to restore the selection when a drive is not ready.
    ''' </summary>
    Dim LetterSelected As String

    ''' <summary>
    ''' Setting "" removes the entry and blanks slot 0's letter. Type 7 becomes the offline icon
    ''' index in DrawItem, and Serial 7 lets SelectDrive(Long) find this slot.
    ''' </summary>
    Public Property UserDisk() As String
        Get
            Return OffLine
        End Get
        Set(ByVal value As String)
            ' The item removed is the previous offline name, because OffLine is only updated
            ' below. A new name replaces it as the first item, where SelectDrive("0") looks for it.
            If value = "" Then
                ComboBox1.Items.Remove(OffLine)
                Drives(0).Letter = ""
            Else
                ComboBox1.Items.Remove(OffLine)
                ComboBox1.Items.Insert(0, value)
                Drives(0).Letter = "0"
                Drives(0).Name = value
                Drives(0).Type = 7
                Drives(0).Serial = 7
            End If
            OffLine = value
        End Set
    End Property
    ''' <summary>
    ''' ReloadDrives always leaves this False, so a later Load will not refill the list.
    ''' </summary>
    Public Property ShowDrives() As Boolean
        Get
            Return bShowDrives
        End Get
        Set(ByVal value As Boolean)
            bShowDrives = value
        End Set
    End Property
    Public Property ShowIcons() As Boolean
        Get
            Return bShowIcons
        End Get
        Set(ByVal value As Boolean)
            bShowIcons = value
        End Set
    End Property
    ''' <summary>
    ''' The five type filters are read only in AddDrive, so a change applies to drives added
    ''' afterwards or after ReloadDrives.
    ''' </summary>
    Public Property D_floppy() As Boolean
        Get
            Return bFloppy
        End Get
        Set(ByVal value As Boolean)
            bFloppy = value
        End Set
    End Property
    Public Property D_fixed() As Boolean
        Get
            Return bFixed
        End Get
        Set(ByVal value As Boolean)
            bFixed = value
        End Set
    End Property
    Public Property D_removable() As Boolean
        Get
            Return bRemovable
        End Get
        Set(ByVal value As Boolean)
            bRemovable = value
        End Set
    End Property
    Public Property D_cdrom() As Boolean
        Get
            Return bCDrom
        End Get
        Set(ByVal value As Boolean)
            bCDrom = value
        End Set
    End Property
    Public Property D_remote() As Boolean
        Get
            Return bRemote
        End Get
        Set(ByVal value As Boolean)
            bRemote = value
        End Set
    End Property
    Public Property ReloadInterval() As Integer
        Get
            Return iInterval
        End Get
        Set(ByVal value As Integer)
            ' Only values below 1 switch the timer off and store 0. For example, 5000 runs
            ' LoadDrives every five seconds.
            If value < 1 Or Not IsNumeric(value) Then
                value = 0
                timCheck.Enabled = False
            Else
                timCheck.Interval = value
                timCheck.Enabled = True
            End If
            iInterval = value
        End Set
    End Property

    ''' <summary>
    ''' Draws each item, since the item text alone carries no icon.
    ''' </summary>
    Private Sub ComboBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBox1.DrawItem
        Dim brush As Brush
        Dim brushText As New SolidBrush(Color.Black)
        Dim rItem As Rectangle
        Dim rImage As Rectangle
        Dim rText As Rectangle
        Dim sText As String
        If e.Index = -1 Then Exit Sub
        sText = ComboBox1.Items(e.Index).ToString
        rItem = e.Bounds
        rImage = New Rectangle(rItem.Left + 2, rItem.Top + 2, 20, rItem.Height - 4)
        ' The image area ends at Left+22. With icons the text starts at Left+27; without them it
        ' starts at Left+2, over the unused image area.
        rText = New Rectangle(rImage.Right + CInt(IIf(bShowIcons, 5, -20)), rItem.Top + 2, rItem.Right - 3 - (rImage.Right + 5), rItem.Height - 4)

        ' The state flags are compared as text, so any combined state containing Selected is drawn
        ' highlighted.
        If InStr(1, e.State.ToString.ToLower, "selected") > 0 Then
            brush = SystemBrushes.Highlight
            brushText.Color = Color.White
        Else
            brush = SystemBrushes.Window
            brushText.Color = Color.Black
        End If

        e.Graphics.FillRectangle(brush, e.Bounds)
        If bShowIcons Then
            Dim Drive As New SysDrives
            For Each Drive In Drives
                ' The icon is chosen by the first character of the item text, which for drive
                ' items is the drive letter; the offline item takes slot 0's.
                If Microsoft.VisualBasic.Left(sText, 1) = Drive.Letter Or (sText = OffLine And Drive.Letter = "0") Then
                    ' The drive's Type is the image index, so the order of imgDisk has to follow
                    ' these type numbers.
                    imgDisk.Draw(e.Graphics, New Point(5, e.Bounds.Top), Drive.Type)
                    Exit For
                End If
            Next
        End If
        e.Graphics.DrawString(sText, Me.Font, brushText, rText.Left, rText.Top - 2)
        brushText.Dispose()
    End Sub
    Private Sub timCheck_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timCheck.Tick
        ' The timer pauses during the scan so ticks cannot pile up while slow drives are queried.
        timCheck.Enabled = False
        LoadDrives()
        timCheck.Enabled = True
    End Sub

    ''' <summary>
    ''' Works in two passes. The first pass adds roots whose letter has no slot. Drives rejected by
    ''' the type filters never get a slot, so they are tried again on every pass. The second pass
    ''' clears slots whose letter is gone. Cleared slots stay in the array, so a drive that is
    ''' unplugged and plugged back in is appended to a new slot.
    ''' </summary>
    Private Sub LoadDrives()
        Dim LogicalDrives As String() = Directory.GetLogicalDrives
        Dim i As Integer
        Dim DriveRoot As String
        Dim exists As Boolean
        Dim Drive As SysDrives
        Dim bFound As Boolean
        For Each DriveRoot In LogicalDrives
            exists = False
            Drive = New SysDrives
            For Each Drive In Drives
                If Microsoft.VisualBasic.Left(DriveRoot, 1) = Drive.Letter Then
                    exists = True
                    Exit For
                End If
            Next
            If Not exists Then
                AddDrive(DriveRoot)
            End If
        Next
        ' verify current sys drives installed
        For i = 0 To Drives.GetUpperBound(0)
            bFound = False
            ' And binds tighter than Or here, so an empty slot is kept even when OffLine is "".
            If Drives(i).Name = OffLine And OffLine <> "" Or Drives(i).Letter = "" Then  'OffLine disk and empty slots are kept
                bFound = True
            Else
                For Each DriveRoot In LogicalDrives
                    If Drives(i).Letter = Microsoft.VisualBasic.Left(DriveRoot, 1) Then
                        bFound = True
                        Exit For
                    End If
                Next
            End If

            If bFound = False Then
                RemoveDrive(i)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Raises Loaded once with the item count, which includes the offline entry. ItemAdded is held
    ''' back for every drive added during the rebuild.
    ''' </summary>
    Public Sub ReloadDrives()
        Me.bShowDrives = True
        Me.ComboBox1.Items.Clear()
        ReDim Drives(0)
        ' Items.Clear and ReDim wiped the offline entry. Assigning the property again puts it back
        ' in slot 0 and first in the list, where SelectDrive("0") looks for it.
        Me.UserDisk = Me.OffLine
        LoadDrives()
        RaiseEvent Loaded(Me.ComboBox1.Items.Count)
        Me.bShowDrives = False
    End Sub
    
    Private Sub DriveComboBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The list is filled at load only when ShowDrives was set beforehand. Otherwise the host
        ' has to call ReloadDrives.
        If Me.bShowDrives Then
            ReloadDrives()
        End If
    End Sub
    ''' <summary>
    ''' Builds a slot from DriveInfo and appends a matching item. A drive that is not ready is still
    ''' added with an empty name and size 0, so its item reads "D: [] " followed by " 0B".
    ''' </summary>
    Private Sub AddDrive(ByVal newDrive As String)
        Dim d As DriveInfo
        Dim Drive As SysDrives
        Drive = New SysDrives
        Dim Root As String
        Dim VolumeNameBuffer As String
        Dim FileSystemName As String
        d = New DriveInfo(newDrive)
        Drive.Letter = Microsoft.VisualBasic.Left(newDrive, 1)
        Drive.Type = d.DriveType
        ' Drive A is treated as a floppy, so the floppy filter and icon apply to it.
        If Drive.Letter = "A" Then Drive.Type = 1

        If Drive.Type = 1 And Not Me.bFloppy Then Exit Sub
        If Drive.Type = DriveType.Removable And Not Me.bRemovable Then Exit Sub
        If Drive.Type = DriveType.Fixed And Not Me.bFixed Then Exit Sub
        If Drive.Type = DriveType.Network And Not Me.bRemote Then Exit Sub
        If Drive.Type = DriveType.CDRom And Not Me.bCDrom Then Exit Sub

        If d.IsReady Then
            Drive.Total = d.TotalSize
            Drive.Name = d.VolumeLabel
            Drive.Format = d.DriveFormat
            Root = Drive.Letter & ":\"
            VolumeNameBuffer = Space(255)
            FileSystemName = Space(255)
            GetVolumeInformation(Root, VolumeNameBuffer, 255, Drive.Serial, 0, 0, FileSystemName, 255)
        End If

        ' The item text starts with the letter, which is what DrawItem, RemoveDrive, SelectedDrive
        ' and SelectDrive rely on.
        Me.ComboBox1.Items.Add(Drive.Letter & ": [" & Drive.Name & "] " & FormatSize(Drive.Total))

        ' Growing by one keeps slot 0 in place and puts the new drive last, matching the item just
        ' added.
        ReDim Preserve Drives(Drives.GetUpperBound(0) + 1)
        Drives(Drives.GetUpperBound(0)) = Drive
        If Not bShowDrives Then RaiseEvent ItemAdded(Drive)
    End Sub
    ''' <summary>
    ''' The number of decimal digits picks the unit. For example, 500000000000 has 12 digits, giving
    ''' CInt(488.28), so the result is " 488GB" (Str adds a leading space).
    ''' </summary>
    Private Function FormatSize(ByVal Size As Long) As String
        Dim Length As Integer
        Length = Len(Trim(Str(Size)))
        If Length > 9 Then
            Return Str(CInt(Size / 1024000000)) & "GB"
        ElseIf Length > 6 Then
            Return Str(CInt(Size / 1024000)) & "MB"
        ElseIf Length > 3 Then
            Return Str(CInt(Size / 1024)) & "kB"
        Else
            Return Str(Size) & "B"
        End If
    End Function
    ''' <summary>
    ''' Removes the first item starting with the slot's letter, then blanks the letter, name and
    ''' serial while keeping Type and Total. ItemRemoved carries this blanked slot and is raised
    ''' only if the combo has no selected item afterwards.
    ''' </summary>
    Private Sub RemoveDrive(ByVal driveIndex As Integer)
        Dim i As Integer
        For i = 0 To ComboBox1.Items.Count - 1
            If Drives(driveIndex).Letter = Microsoft.VisualBasic.Left(ComboBox1.Items(i).ToString, 1) Then
                ComboBox1.Items.RemoveAt(i)
                Exit For
            End If
        Next
        With Drives(driveIndex)
            .Letter = ""
            .Name = ""
            .Serial = Nothing
        End With
        If IsNothing(ComboBox1.SelectedItem) Then
            RaiseEvent ItemRemoved(Drives(driveIndex))
        End If
    End Sub
    ''' <summary>
    ''' Vrací počet položek v kombu
    ''' </summary>
    Public Function ItemsCount() As Integer
        Return ComboBox1.Items.Count
    End Function
    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim SelectedDrive As SysDrives
        SelectedDrive = Me.SelectedDrive()
        ' The offline entry has no root to test, so it is accepted directly.
        If SelectedDrive.Letter = "0" Then  'v kombu je vybrán OffLine disk
            LetterSelected = SelectedDrive.Letter
            RaiseEvent ItemSelected(SelectedDrive)
            Exit Sub
        End If
        Dim di As New DirectoryInfo(SelectedDrive.Letter & ":\")
        If di.Exists Then
            LetterSelected = SelectedDrive.Letter
            RaiseEvent ItemSelected(SelectedDrive)
        Else
            ToolTip1.Show("", ComboBox1, ComboBox1.Left, ComboBox1.Top, 1)
            ToolTip1.Show(CStr(IIf(CzechLanguage, "Jednotka ", "Drive ")) & SelectedDrive.Letter & CStr(IIf(CzechLanguage, " není připravena.", " is not ready.")), ComboBox1, ComboBox1.Left + ComboBox1.Width, ComboBox1.Top + ComboBox1.Height, 2500)
            ' This selection change runs the handler again for the restored item. If no letter was
            ' ever accepted, it falls back to index 0.
            Me.SelectDrive(LetterSelected)
        End If

    End Sub
    ''' <summary>
    ''' Matches the offline name first, then the first non-empty slot whose letter is the item's
    ''' first character. With no selection or no match it returns slot 0, whose letter is "" when no
    ''' offline entry is set.
    ''' </summary>
    Public Function SelectedDrive() As SysDrives
        If Not IsNothing(ComboBox1.SelectedItem) Then
            If ComboBox1.SelectedItem.ToString = OffLine Then
                Return Drives(0)    'v kombu je vybrán OffLine disk
            End If
        End If
        Dim TmpDrive As New SysDrives
        For Each TmpDrive In Drives
            If Len(TmpDrive.Letter) > 0 And Not IsNothing(ComboBox1.SelectedItem) Then
                If TmpDrive.Letter = Microsoft.VisualBasic.Left(ComboBox1.SelectedItem.ToString, 1) Then
                    Return TmpDrive
                End If
            End If
        Next
        Return Drives(0)
    End Function

    Public Sub SelectDrive(ByVal Letter As String)
        If ComboBox1.Items.Count = 0 Then Exit Sub
        Dim i As Integer
        ' Index 0 is the offline entry when one exists, otherwise the first drive.
        If Letter = Nothing Or Letter = "0" Or Letter = OffLine Then
            ComboBox1.SelectedIndex = 0
            Exit Sub
        End If
        For i = 0 To ComboBox1.Items.Count - 1
            ' One character is compared with an item's first character. Longer text matches
            ' anywhere in the item, so "DATA" selects "D: [DATA] ...". With no match, the first
            ' item is selected.
            If Letter.Length = 1 Then
                If Letter = ComboBox1.Items(i).ToString.Substring(0, 1) Then
                    ComboBox1.SelectedIndex = i
                    Exit Sub
                End If
            Else
                If ComboBox1.Items(i).ToString.Contains(Letter) Then
                    ComboBox1.SelectedIndex = i
                    Exit Sub
                End If
            End If
        Next
        ComboBox1.SelectedIndex = 0
    End Sub
    Public Sub SelectDrive(ByVal Index As Integer)
        If ComboBox1.Items.Count = 0 Then Exit Sub
        ' The index is passed straight to the combo.
        ComboBox1.SelectedIndex = Index
    End Sub
    ''' <summary>
    ''' Vrací bolean, zda byl pro dané sériové číslo vyhledán odpovídající drive
    ''' </summary>
    Public Function SelectDrive(ByVal Serial As Long) As Boolean
        ' Selects the first slot with that serial through its letter. With no match, it selects
        ' the first item and returns the default False.
        Dim Drive As New SysDrives
        For Each Drive In Drives
            If Drive.Serial = Serial Then
                SelectDrive(Drive.Letter)
                Return True
            End If
        Next
        ComboBox1.SelectedIndex = 0
    End Function


End Class
