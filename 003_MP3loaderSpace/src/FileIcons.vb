''' <summary>
''' Assigns shell icons to the items of a ListView whose Tag holds a folder path and whose item
''' texts are file names. GetFileIcons first has GetUniqueFileTypes fill the shared FileTypes array.
''' That array holds one entry per extension, but one per file for .exe, .ico and .lnk. GetFileIcons
''' then loads a small and a large icon for each entry into two image lists and hands them to
''' ShowAllIcons, which sets each item's ImageIndex through FileTypeImageIndex. GetIcon wraps
''' SHGetFileInfo and is also exposed on its own through GetFileIcon.
''' </summary>
Public Class FileIcons
    Private Declare Auto Function SHGetFileInfo Lib "shell32.dll" _
   (ByVal pszPath As String, _
   ByVal dwFileAttributes As Integer, _
   ByRef psfi As SHFileInfo, _
   ByVal cbFileInfo As Integer, _
   ByVal uFlags As Integer) _
   As IntPtr
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
    Private Const SHGFI_ICON As Int32 = 256
    Private Const SHGFI_SMALLICON As Int32 = 1
    Private Const SHGFI_LARGEICON As Int32 = 0
    ''' <summary>
    ''' Rebuilt by every GetUniqueFileTypes call; slot 0 stays an empty placeholder, real entries
    ''' start at slot 1, and each entry's ImageIndex is its slot minus one.
    ''' </summary>
    Private FileTypes() As typFileType
    Private Enum ItemType
        Directory = 1
        File = 2
    End Enum
    ''' <summary>
    ''' Field order and the fixed string sizes of 260 and 80 follow the shell structure that
    ''' SHGetFileInfo fills; its byte size is passed in from Marshal.SizeOf.
    ''' </summary>
    Private Structure SHFileInfo
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure
    Public Enum IconSize
        Large = 1
        Small = 2
    End Enum

    Private Structure typFileType
        Dim Ext As String
        Dim Filename As String
        Dim ImageIndex As Integer
    End Structure

    ''' <summary>
    ''' Fetches a single icon without touching FileTypes or any ListView.
    ''' </summary>
    Public Function GetFileIcon(ByVal Filename As String, ByVal ISize As IconSize) As System.Drawing.Icon
        Return GetIcon(Filename, ISize)
    End Function
    Public Sub GetFileIcons(ByRef lvwFiles As ListView)
        Dim Counter As Integer, TypeCount As Integer, strExt As String
        Dim imlS As New ImageList
        Dim imlL As New ImageList
        Dim lst As New ListBox
        lst.Sorted = True
        ' The same index in both lists refers to the same file type, so the ListView shows the
        ' matching picture in either view.
        imlS.ImageSize = New Size(16, 16)
        imlL.ImageSize = New Size(32, 32)
        imlS.ColorDepth = ColorDepth.Depth32Bit
        imlL.ColorDepth = ColorDepth.Depth32Bit

        'Makes a list of unique file types
        Call GetUniqueFileTypes(lvwFiles, lst)

        'Gets the system icons and adds them to
        'the the two image lists.
        TypeCount = UBound(FileTypes)
        ' Because of the placeholder, UBound equals the number of real entries; with an empty
        ' ListView it is 0 and the image lists are never attached.
        If TypeCount = 0 Then
            Exit Sub
        End If
        For Counter = 1 To TypeCount
            With FileTypes(Counter)
                strExt = .Filename
                imlS.Images.Add(GetIcon(strExt, FileIcons.IconSize.Small))
                imlL.Images.Add(GetIcon(strExt, FileIcons.IconSize.Large))
                ' Slot 1 fills image 0, so the third type, for example, gets image 2.
                FileTypes(Counter).ImageIndex = Counter - 1
            End With
        Next
        Call ShowAllIcons(lvwFiles, imlS, imlL)
    End Sub
    Private Sub GetUniqueFileTypes(ByRef lvw As ListView, ByRef lst As ListBox)
        Dim intUBound As Integer, intCounter As Integer
        Dim strSearchExt As String = "***"
        Dim itmCurr As ListViewItem
        lst.Items.Clear()
        ReDim FileTypes(0)

        'Add all of the file extensions to the sorted list
        For Each itmCurr In lvw.Items
            ' Tag "c:\music\" and item "Song.MP3" give ".mp3/c:\music\song.mp3"; no separator is
            ' inserted between Tag and name. Sorting places equal extensions next to each other,
            ' which the loop below relies on.
            lst.Items.Add(LCase(System.IO.Path.GetExtension(itmCurr.Text)) & "/" & LCase(lvw.Tag.ToString() & itmCurr.Text))
        Next

        'Add an entry to the structure for each
        'unique ext found in the sorted list.
        Dim strParts() As String
        With lst
            For intCounter = 0 To .Items.Count - 1
                strParts = Split(LCase(.Items(intCounter).ToString()), "/")
                ' Programs, icons and shortcuts carry their own icon, so each such file gets its
                ' own entry. Other extensions get an entry only when they differ from the previous
                ' sorted line, so a.mp3, b.mp3 and c.wav yield two entries.
                If strParts(0) = ".exe" Or strParts(0) = ".ico" Or strParts(0) = ".lnk" Then
                    intUBound = UBound(FileTypes) + 1
                    ReDim Preserve FileTypes(intUBound)
                    FileTypes(intUBound).Ext = strParts(0)
                    FileTypes(intUBound).Filename = strParts(1)
                    strSearchExt = strParts(0)
                ElseIf strParts(0) <> strSearchExt Then
                    intUBound = UBound(FileTypes) + 1
                    ReDim Preserve FileTypes(intUBound)
                    FileTypes(intUBound).Ext = strParts(0)
                    FileTypes(intUBound).Filename = strParts(1)
                    strSearchExt = strParts(0)
                End If
            Next
        End With

    End Sub

    Private Sub ShowAllIcons(ByRef lvw As ListView, ByVal imlS As ImageList, ByVal imlL As ImageList)
        Dim strSearchExt As String = ""
        Dim strExt As String
        Dim intIndex As Integer
        ' Any error inside the loop skips the failing statement and continues, so one bad item
        ' does not stop the rest.
        On Error Resume Next
        With lvw
            'set the listview image lists
            .LargeImageList = imlL
            .SmallImageList = imlS

            'adds the icon to the listitem as it 
            'looks for the icon in the system and
            'returns the index from the imagelist
            Dim itm As ListViewItem
            For Each itm In .Items
                strExt = System.IO.Path.GetExtension(LCase(itm.Text))
                If strExt = ".exe" Or strExt = ".ico" Or strExt = ".lnk" Then
                    intIndex = FileTypeImageIndex(lvw.Tag.ToString & itm.Text, "file")
                    itm.ImageIndex = intIndex
                    ' The program's own icon is not reused for the next file of another type.
                    strSearchExt = ""
                Else
                    ' Items arrive in ListView order, not sorted, so only consecutive items with
                    ' the same extension skip the search.
                    If strExt = strSearchExt Then
                        itm.ImageIndex = intIndex
                    Else
                        intIndex = FileTypeImageIndex(strExt, "ext")
                        itm.ImageIndex = intIndex
                    End If
                    strSearchExt = strExt
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Linear search over FileTypes, including the placeholder slot. It compares the lowercased
    ''' full path for "file" or the extension for "ext" and returns the entry's ImageIndex. It
    ''' returns -1, which leaves an item without an image, when nothing matches or SearchType is any
    ''' other string.
    ''' </summary>
    Private Function FileTypeImageIndex(ByVal strSearch As String, ByVal SearchType As String) As Integer
        Dim c As Integer
        If SearchType = "file" Then
            For c = LBound(FileTypes) To UBound(FileTypes)
                If LCase(strSearch) = LCase(FileTypes(c).Filename) Then
                    FileTypeImageIndex = FileTypes(c).ImageIndex
                    Exit Function
                End If
            Next
        ElseIf SearchType = "ext" Then
            For c = LBound(FileTypes) To UBound(FileTypes)
                If LCase(strSearch) = LCase(FileTypes(c).Ext) Then
                    FileTypeImageIndex = FileTypes(c).ImageIndex
                    Exit Function
                End If
            Next
        End If
        FileTypeImageIndex = -1
    End Function
    Private Function GetIcon(ByVal Filename As String, ByVal iSize As IconSize) As System.Drawing.Icon
        Dim Handle As IntPtr
        Dim info As New SHFileInfo
        ' Small adds SHGFI_SMALLICON to SHGFI_ICON, while Large passes SHGFI_ICON alone because
        ' the large-icon flag is zero. Any other size leaves info empty, so the fallback below
        ' applies.
        If iSize = IconSize.Small Then
            Handle = SHGetFileInfo(Filename, 0, info, System.Runtime.InteropServices.Marshal.SizeOf(info), SHGFI_ICON Or SHGFI_SMALLICON)
        ElseIf iSize = IconSize.Large Then
            Handle = SHGetFileInfo(Filename, 0, info, System.Runtime.InteropServices.Marshal.SizeOf(info), SHGFI_ICON)
        End If
        ' The icon comes from the handle placed in info, not from the function's return value. A
        ' copy is returned and the shell's handle destroyed; without a handle the generic
        ' application icon stands in, so the image lists keep one icon per file type.
        If info.hIcon = IntPtr.Zero Then Return System.Drawing.SystemIcons.Application
        GetIcon = CType(System.Drawing.Icon.FromHandle(info.hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(info.hIcon)
    End Function
End Class
