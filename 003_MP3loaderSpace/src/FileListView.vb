' Shows the files of one folder in a ListView, with an icon per extension and a size column in kB,
' and keeps a header that totals the count and size of either the selected files or the whole
' list. Setting Directory, Filter or Filters, or calling ReloadFiles, runs FillFiles, which clears
' and rebuilds items and icons. FillFiles reads the icon list through ListView1.SmallImageList,
' which OnCreateControl assigns, so the control must be created before a folder is loaded.
' Deleting runs through DeleteSelectedFiles and Except, which map each failure to retry, skip or
' abort, and then refill the list.
Imports System.Windows.Forms
Imports System.IO

Public Class FileListView

    ''' <summary>
    ''' Picks Czech or English for every text built after it is set; texts already on screen are not
    ''' rebuilt.
    ''' </summary>
    Public CzechLanguage As Boolean
    Private varDirectory As String

    ''' <summary>
    ''' Semicolon-separated Like patterns applied after Filter, e.g. "*.mp3;*.wma"; empty means no
    ''' extra check.
    ''' </summary>
    Private varFilters As String = ""
    Private varFilter As String = "*.*"
    Private bSortOnStart As Boolean
    Public Delegate Sub ThrowErrEventHandler(ByVal iErr As Integer, ByVal Ex As System.Exception)
    Public Event ThrowErr As ThrowErrEventHandler
    Public Delegate Sub ItemDoubleClickEventHandler(ByVal SelItem As ListViewItem)
    Public Event ItemDoubleClick As ItemDoubleClickEventHandler
    Public Delegate Sub KeyDeleteEventHandler()
    Public Event KeyDelete As KeyDeleteEventHandler
    ''' <summary>
    ''' Off while SelectAllFiles changes many items, so the handler does not sum sizes once per
    ''' item.
    ''' </summary>
    Private CountSelection As Boolean = True
    Private imgListS As New ImageList
    ''' <summary>
    ''' Total bytes of the files accepted by the last FillFiles; shown when none or all items are
    ''' selected.
    ''' </summary>
    Private SizeOfDir As Long

    Public Class ListViewItemComparer
        Implements IComparer

        ''' <summary>
        ''' Column index, type tag ("date", "single", "integer" or "string") and order; any other
        ''' tag leaves Compare at 0, so items count as equal.
        ''' </summary>
        Dim iCol As Integer
        Dim sType As String
        Dim bAscending As Boolean

        Public Sub New(ByVal Column As Integer, ByVal Type As String, ByVal Descending As Boolean)

            iCol = Column
            bAscending = Not Descending
            sType = Type

        End Sub

        ''' <summary>
        ''' Parses the column text with CDate, CSng or CInt, so every item's text in that column
        ''' must convert; descending order just swaps the operands.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            Select Case sType
                Case "date"
                    Dim fD1 As Date = CDate(CType(x, ListViewItem).SubItems(iCol).Text)
                    Dim fD2 As Date = CDate(CType(y, ListViewItem).SubItems(iCol).Text)
                    If bAscending Then
                        Compare = fD1.CompareTo(fD2)
                    Else
                        Compare = fD2.CompareTo(fD1)
                    End If

                Case "single"
                    Dim fD1 As Single = CSng(CType(x, ListViewItem).SubItems(iCol).Text)
                    Dim fD2 As Single = CSng(CType(y, ListViewItem).SubItems(iCol).Text)

                    If bAscending Then
                        Compare = fD1.CompareTo(fD2)
                    Else
                        Compare = fD2.CompareTo(fD1)
                    End If

                Case "integer"
                    Dim fD1 As Integer = CInt(CType(x, ListViewItem).SubItems(iCol).Text)
                    Dim fD2 As Integer = CInt(CType(y, ListViewItem).SubItems(iCol).Text)

                    If bAscending Then
                        Compare = fD1.CompareTo(fD2)
                    Else
                        Compare = fD2.CompareTo(fD1)
                    End If

                Case "string"
                    Dim fD1 As String = CType(x, ListViewItem).SubItems(iCol).Text
                    Dim fD2 As String = CType(y, ListViewItem).SubItems(iCol).Text

                    If bAscending Then
                        Compare = fD1.CompareTo(fD2)
                    Else
                        Compare = fD2.CompareTo(fD1)
                    End If
            End Select


        End Function
    End Class

    Public Property Directory() As String
        Get
            Return varDirectory
        End Get
        Set(ByVal value As String)
            ' Setting the same path again does not reload; ReloadFiles is the way to refresh.
            If value = varDirectory Then Exit Property
            ' A missing or empty folder leaves the list empty and stores "" instead of the bad
            ' path.
            If FillFiles(value) = False Then
                value = ""
            End If
            varDirectory = value
        End Set
    End Property

    Public Property Filters() As String
        Get
            Return varFilters
        End Get
        Set(ByVal value As String)
            varFilters = value
            FillFiles(varDirectory)
        End Set
    End Property

    Public Property Filter() As String
        Get
            Return varFilter
        End Get
        Set(ByVal value As String)
            ' An empty filter becomes "*.*" because the pattern is handed straight to GetFiles.
            If value = "" Then value = "*.*"
            varFilter = value
            FillFiles(varDirectory)
        End Set

    End Property

    Public Property SortOnStart() As Boolean
        Get
            Return bSortOnStart
        End Get
        Set(ByVal value As Boolean)
            bSortOnStart = value
        End Set
    End Property

    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' Passes the first selected item to the event.
        RaiseEvent ItemDoubleClick(ListView1.SelectedItems(0))
    End Sub

    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        'Handles KeyDown event of the ListView1
        If e.KeyCode = Keys.Delete And ListView1.Items.Count > 0 Then RaiseEvent KeyDelete()
        ' Ctrl+A or the * key toggles between selecting all and selecting none.
        If e.KeyData = (Keys.A Or Keys.Control) Or e.KeyData = Keys.Multiply Then SelectAllFiles()
        ' Insert or Space toggles the item after the last entry of SelectedIndices; with 5 items
        ' and {1,3} selected, item 4 becomes selected, while with {4} the index clamps to 4 and
        ' that item is deselected.
        If e.KeyData = Keys.Insert Or e.KeyData = Keys.Space Then
            Dim iLast As Integer = ListView1.Items.Count
            Dim iSelected As Integer = ListView1.SelectedIndices.Count
            Dim iNext As Integer

            If iLast = 0 Then Exit Sub

            If iSelected = 0 Then
                ' With nothing selected the last item is toggled.
                ListView1.Items(iLast - 1).Selected = Not ListView1.Items(iLast - 1).Selected
            Else
                iNext = ListView1.SelectedIndices(iSelected - 1)
                iNext += 1
                If iNext = iLast Then iNext = iLast - 1
                ListView1.Items(iNext).Selected = Not ListView1.Items(iNext).Selected
            End If
        End If

    End Sub

    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        If CountSelection = False Then Exit Sub
        With ListView1
            ' None or all selected shows the folder total from SizeOfDir without touching the
            ' disk; otherwise each selected file's length is read again through the path in its
            ' Tag.
            If .SelectedItems.Count = 0 Or .SelectedItems.Count = .Items.Count Then
                ShowFileSize(.Items.Count, SizeOfDir)
            Else
                Dim FileItem As ListViewItem
                Dim FileSize As Long
                For Each FileItem In .Items
                    If FileItem.Selected Then FileSize += New IO.FileInfo(FileItem.Tag.ToString).Length
                Next
                ShowFileSize(.SelectedItems.Count, FileSize)
            End If
        End With
    End Sub

    Protected Overrides Sub OnCreateControl()
        'Create System Image List and eventually add it to the Listview control
        With Me.imgListS
            .ImageSize = New System.Drawing.Size(16, 16)
            .ColorDepth = ColorDepth.Depth32Bit
        End With

        With ListView1
            .SmallImageList = imgListS
            ' lsvFileSortState is still 0 here, which converts to Descending = False, so the
            ' start-up sort on the file column is ascending.
            If bSortOnStart Then .ListViewItemSorter = New ListViewItemComparer(chdFile.Index, .Columns(chdFile.Index).Tag.ToString, lsvFileSortState)
        End With

    End Sub

    Private Function FillFiles(ByVal Folder As String) As Boolean
        ' Images are cleared with the items because items refer to them by key.
        ListView1.Items.Clear()
        imgListS.Images.Clear()

        If Folder = "" Then Return False

        Dim Dir As New IO.DirectoryInfo(Folder)
        If Dir.Exists = False Then
            RaiseEvent ThrowErr(57, Nothing)
            Return False
        End If

        SizeOfDir = 0
        ListView1.BeginUpdate()
        For Each Soubor As FileInfo In Dir.GetFiles(varFilter)
            If CheckFile(Soubor) Then
                Dim iKey As String
                ' Each .exe can carry its own icon, so it is keyed by file name; other files share
                ' one icon per extension.
                If Soubor.Extension.ToLower = ".exe" Then
                    iKey = Soubor.Name
                Else
                    iKey = Soubor.Extension
                End If
                If Not isImageInList(iKey) Then ListView1.SmallImageList.Images.Add(iKey, System.Drawing.Icon.ExtractAssociatedIcon(Soubor.FullName))

                Dim FileItem As ListViewItem = ListView1.Items.Add(Soubor.Name, iKey)
                FileItem.Tag = Soubor.FullName
                ' Size in kB with grouping, e.g. 1,500,000 bytes gives "1,500".
                FileItem.SubItems.Add(Format((Soubor.Length / 1000), "###,###0"))
                SizeOfDir += Soubor.Length
            End If
        Next

        ListView1.EndUpdate()
        ShowFileSize(ListView1.Items.Count, SizeOfDir)
        chdSize.Text = IIf(CzechLanguage, "Velikost", "Size kB")
        Return True
    End Function

    Private Function isImageInList(ByVal ImageKey As String) As Boolean
        Dim Key As String
        ' Keys are compared case-insensitively so ".MP3" reuses the ".mp3" icon; when no key
        ' matches, the function falls through to its default False.
        Dim kEnum As System.Collections.Specialized.StringEnumerator = imgListS.Images.Keys.GetEnumerator
        Do While kEnum.MoveNext
            Key = kEnum.Current
            If ImageKey.ToLower = Key.ToLower Then Return True
        Loop
    End Function

    Private Sub ShowFileSize(ByVal Pocet As Integer, ByVal Velikost As Long)
        Dim sPocet As String = " files take "
        If CzechLanguage Then
            ' Czech plural: 1 takes "soubor má", 2 to 4 take "soubory mají", and 0 or more than 4
            ' take "souborů má".
            sPocet = IIf(Pocet = 1, " soubor má ", " soubory mají ")
            If Pocet > 4 Or Pocet = 0 Then sPocet = " souborů má "
        Else
            If Pocet = 1 Then sPocet = " file takes "
        End If
        ' The total goes into the file column header in MB, e.g. 3 files of 2,500,000 bytes give
        ' "3 files take 2.5 MB".
        chdFile.Text = Pocet & sPocet & Format(Velikost / 1000000, "###0.0 MB")
    End Sub

    Private Function CheckFile(ByRef File As FileInfo) As Boolean
        If varFilters <> "" Then
            Dim bMatched As Boolean
            ' LCase on both sides makes the Like match ignore case.
            For Each Pattern As String In Split(varFilters, ";")
                If LCase(File.Name) Like LCase(Pattern) Then
                    bMatched = True
                    Exit For
                End If
            Next
            If bMatched = False Then Return False
        End If

        If Not File.Exists Then Return False
        ' Only these two exact attribute sets are skipped; a hidden system file that also has
        ' another flag, such as ReadOnly, still passes.
        If (File.Attributes = (FileAttributes.Hidden + FileAttributes.System)) Or (File.Attributes = (FileAttributes.Hidden + FileAttributes.System + FileAttributes.Archive)) Then
            Return False
        End If
        ' Files over 400,000,000 bytes are left out.
        If File.Length > 400000000 Then Return False

        Return True
    End Function

    'Sort the items in the ListView by column or in reverse sort order.
    Private lsvFileSortState As Integer = 0
    ''' <summary>
    ''' Each click moves the state shared by all columns through 1, 2 and 0: 1 sorts descending, 2
    ''' becomes -1, drops the sorter and refills in folder order, and 0 then sorts ascending; the
    ''' column's Tag picks the comparer type.
    ''' </summary>
    Private Sub ListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        lsvFileSortState += 1
        If lsvFileSortState = 2 Then
            lsvFileSortState = -1
            ListView1.ListViewItemSorter = Nothing
            FillFiles(varDirectory)
        Else
            ListView1.ListViewItemSorter = New ListViewItemComparer(e.Column, ListView1.Columns(e.Column).Tag.ToString, lsvFileSortState)
        End If
    End Sub

    Public Sub ReloadFiles()
        FillFiles(varDirectory)
    End Sub

    ''' <summary>
    ''' Returns the live collection; each item's Tag holds the full path, its text is the name and
    ''' sub-item 1 is the size in kB.
    ''' </summary>
    Public Function GetSelectedFiles() As ListView.SelectedListViewItemCollection
        Return ListView1.SelectedItems
    End Function

    Public Function GetAllFiles() As ListView.ListViewItemCollection
        Return ListView1.Items
    End Function

    Public Sub SelectAllFiles()
        ' When everything is selected the call deselects all; otherwise it selects all.
        Dim varSelect As Boolean = IIf(ListView1.SelectedItems.Count = ListView1.Items.Count, False, True)
        ' Each Selected change raises ItemSelectionChanged. Counting stays off during the loop and
        ' the total is worked out once after it, also for an empty list or a last item that kept
        ' its state.
        CountSelection = False
        Dim FileItem As ListViewItem
        For Each FileItem In ListView1.Items
            FileItem.Selected = varSelect
        Next
        CountSelection = True
        ' e is not read by the handler, so Nothing is enough.
        ListView1_ItemSelectionChanged(ListView1, Nothing)
    End Sub

    Public Sub DeleteSelectedFiles()
        For Each FileItem As ListViewItem In ListView1.SelectedItems
            Dim StorageFILE As New IO.FileInfo(FileItem.Tag.ToString)
            Dim SUCCESS As Boolean
            ' SUCCESS set to True means "try the delete again"; a delete that succeeds leaves it
            ' False and ends the loop.
            Do   'v pripade nekterych chyb povolena opakovana akce
                SUCCESS = False 'provedeno v tele proto, ze po erroru docas. v exc handleru na false
                Try
                    StorageFILE.Delete()
                Catch ex As Exception
                    ' 1 retries this file, 2 moves on to the next file, and 3 stops deleting the
                    ' rest of the selection.
                    Select Case Except(Err.Number, ex, StorageFILE.FullName)
                        Case 1
                            SUCCESS = True
                        Case 3
                            Exit For
                    End Select
                End Try
            Loop While SUCCESS
        Next
        ' The refill drops deleted files and recalculates SizeOfDir and the header.
        FillFiles(varDirectory)
    End Sub

    ''' <summary>
    ''' Returns 1 for retry, 2 for skip and 3 for abort, the codes DeleteSelectedFiles acts on; the
    ''' case is chosen by the VB error number set when the exception was caught.
    ''' </summary>
    Public Function Except(ByVal Er As Integer, ByVal Ex As Exception, ByVal Path As String) As Integer
        Const nl As String = vbLf & vbCr
        Dim capt As String = IIf(CzechLanguage, "Odstranění souboru", "Deleting file")

        Select Case Err.Number
            Case 5 'Access denied, file is read only
                '*** RETRY
                Dim But As MsgBoxResult = MsgBox(Ex.Message & nl & nl & _
                                                 IIf(CzechLanguage, "Soubor je pouze pro čtení.", "File is READ ONLY.") & nl & _
                                                 IIf(CzechLanguage, "Opravdu chcete odstranit tento soubor?", "Are you sure you want to delete this file?"), _
                                                 MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, _
                                                 capt)
                If But = MsgBoxResult.Yes Then
                    'Odstranění souboru
                    Dim DeletingFILE As New FileInfo(Path)
                    ' Clearing the attributes lets the retried delete succeed on a read-only file.
                    DeletingFILE.Attributes = FileAttributes.Normal
                    Return 1
                ElseIf But = MsgBoxResult.No Then
                    'leave file and next file copy
                    Return 2
                Else
                    Return 3
                End If

            ' For error 53 the user is asked to check the removable disk; Retry tries again and
            ' Cancel aborts.
            Case 53
                If MsgBox(Ex.Message & nl & nl & _
                          IIf(CzechLanguage, "Zkontrolujte spojení s přenosným diskem a zkuste to znovu.", "Check connection with removable disk and try it again."), _
                          MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel, _
                          capt) = MsgBoxResult.Retry Then
                    Return 1
                Else
                    Return 3
                End If

        End Select

        ' Any other error is shown, and that file is skipped.
        MsgBox(Ex.Message, MsgBoxStyle.Exclamation, capt)
        Return 2

    End Function

    Public Sub SetColumnWidth(ByVal ColumnIndex As Integer, ByVal ColumnWidth As Integer)
        ' The index goes straight to Columns, so an index out of range throws.
        ListView1.Columns(ColumnIndex).Width = ColumnWidth
    End Sub

    Public Function GetColumnWidth(ByVal ColumnIndex As Integer) As Integer
        Return ListView1.Columns(ColumnIndex).Width
    End Function
    
End Class
