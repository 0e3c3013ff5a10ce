' A user control that shows one drive's folders as a tree, loading each level only when it is
' opened and marking folders that hold files matching the music filters. Setting Disk or
' MusicFilters calls LoadDisk, which rebuilds the top level. Any listed folder with subfolders
' gets one empty-text placeholder child, and BeforeExpand swaps that placeholder for real children
' through GetFolders. Every disk path is sDisk followed by a node's FullPath, so sDisk must be a
' root ending in a backslash, such as "D:\". Selection, the Delete key and drive fallbacks go out
' as events, and the Folder* methods change the disk and the tree together.
Option Explicit On

Imports System.IO
Imports System.Collections

Public Class FolderTreeView

    ''' <summary>
    ''' Compares node captions with String.Compare, which is culture-aware and case-sensitive; once
    ''' installed as the sorter, nodes added later are kept in this order too.
    ''' </summary>
    Private Class NodeSorter
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim TreeNode1 As TreeNode
            Dim TreeNode2 As TreeNode

            TreeNode1 = CType(x, TreeNode)
            TreeNode2 = CType(y, TreeNode)

            Return String.Compare(TreeNode1.Text, TreeNode2.Text)
        End Function
    End Class
    ''' <summary>
    ''' Makes the Load handler install the sorter only the first time Load fires.
    ''' </summary>
    Dim OneStart As Boolean
    Public CzechLanguage As Boolean
    ''' <summary>
    ''' Drive root that prefixes every node path; for example "D:\" with FullPath "Music\Rock" gives
    ''' "D:\Music\Rock".
    ''' </summary>
    Private sDisk As String
    Private sFilters As String
    ''' <summary>
    ''' Paths that failed since the last LoadDisk or GetFolders started, so one tooltip lists every
    ''' failure from a single pass.
    ''' </summary>
    Private sErrors As String
    Private bShowError As Boolean

    Public Event ThrowErr(ByVal iErr As Integer, ByVal Ex As Exception)
    Public Event SelectionChanged(ByVal SelectedIndex As Integer, ByVal SelectedNode As String, ByVal FullPath As String)
    Public Event DiskChanged(ByVal Letter As String)
    Public Event KeyDelete()

#Region "MAIN PROPERTIES"
    ''' <summary>
    ''' Reloads only when the value changes. If the new drive is empty or missing, LoadDisk returns
    ''' False and the control falls back to "C:\". For example, setting "Q:\" with no Q drive
    ''' reports error 57, raises DiskChanged("C") and then loads C:\.
    ''' </summary>
    Public Property Disk() As String
        Get
            Return sDisk
        End Get
        Set(ByVal Letter As String)
            If Letter <> sDisk Then
                sDisk = Letter
                If LoadDisk() = False Then
                    sDisk = "C:\"
                    LoadDisk()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each semicolon-separated pattern is tried once with Directory.GetFiles on C:\. If any
    ''' pattern throws, the whole filter becomes "*.*", which CheckMusic ignores, so no folder gets
    ''' the music icon. A valid list such as "*.mp3;*.wma" is kept as given.
    ''' </summary>
    Public Property MusicFilters() As String
        Get
            Return sFilters
        End Get
        Set(ByVal Filters As String)
            Dim S As String
            sFilters = Filters
            If Filters <> "" Then
                For Each S In Split(Filters, ";")
                    Try
                        Dim DT() As String = Directory.GetFiles("C:\", S)
                    Catch ex As Exception
                        sFilters = "*.*"
                        Exit For
                    End Try
                Next S
            End If
            LoadDisk()
        End Set
    End Property

    ''' <summary>
    ''' With no selection this gives the drive root itself.
    ''' </summary>
    Public ReadOnly Property SelectedPath() As String
        Get
            If IsNothing(TreeView1.SelectedNode) Then
                Return sDisk
            Else
                Return sDisk & TreeView1.SelectedNode.FullPath
            End If

        End Get
    End Property

    Public ReadOnly Property SelectedText() As String
        Get
            If IsNothing(TreeView1.SelectedNode) Then
                Return ""
            Else
                Return TreeView1.SelectedNode.Text
            End If

        End Get
    End Property

    Public Property ShowErrors() As Boolean
        Get
            Return bShowError
        End Get
        Set(ByVal Value As Boolean)
            bShowError = Value
        End Set
    End Property
#End Region

#Region "MAIN FUNCTIONS"
    Private Sub TreeView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyUp
        If e.KeyData = Keys.Delete Then
            RaiseEvent KeyDelete()
        End If
    End Sub

    Private Sub FolderTreeView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not OneStart Then
            OneStart = True
            TreeView1.TreeViewNodeSorter = New NodeSorter
            TreeView1.Sort()
        End If
    End Sub

    ''' <summary>
    ''' A node whose only child has empty text still holds its placeholder. After the first load,
    ''' expanding again does not reread the disk; only FolderReload refreshes it.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        If e.Node.GetNodeCount(False) = 1 And e.Node.Nodes(0).Text = "" Then
            Me.Cursor = Cursors.WaitCursor
            e.Node.Nodes(0).Remove()
            GetFolders(e.Node)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub TreeView1_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        RaiseEvent SelectionChanged(TreeView1.SelectedNode.Index, TreeView1.SelectedNode.Text, sDisk & TreeView1.SelectedNode.FullPath)
    End Sub

    ''' <summary>
    ''' Clears the tree first, so after a failed load the tree is empty. Returns False only for an
    ''' empty sDisk or a missing root. Subfolders that cannot be probed are left out and reported,
    ''' but the result stays True.
    ''' </summary>
    Private Function LoadDisk() As Boolean
        Dim diDir As System.IO.DirectoryInfo
        Dim diSubDir As System.IO.DirectoryInfo
        Dim nParent As System.Windows.Forms.TreeNode
        Dim bHasGotSubDir As Boolean
        Dim bOK As Boolean

        sErrors = ""

        TreeView1.Nodes.Clear()

        If sDisk = "" Then
            Return False
        End If

        diDir = New System.IO.DirectoryInfo(sDisk)
        If diDir.Exists = False Then
            ShowError(57, sDisk)
            ' Tells the host the drive is now C, the same drive the Disk setter falls back to.
            RaiseEvent DiskChanged("C")
            Return False
        End If

        For Each diSubDir In diDir.GetDirectories
            If CheckDir(diSubDir) = True Then
                bHasGotSubDir = False
                bOK = True

                Try
                    ' This probe both decides whether a placeholder is needed and finds folders
                    ' that cannot be opened; if it throws, the folder is not added at all.
                    If diSubDir.GetDirectories.Length <> 0 Then
                        bHasGotSubDir = True
                    End If
                Catch Ex As Exception
                    bOK = False
                    ' Inside the Catch, Err.Number comes from the caught exception. Any code other
                    ' than 57 produces the access-denied heading.
                    ShowError(Err.Number, diSubDir.FullName)
                    RaiseEvent ThrowErr(Err.Number, Ex)
                End Try

                If bOK Then
                    nParent = New System.Windows.Forms.TreeNode()
                    nParent.Text = diSubDir.Name

                    If CheckMusic(diSubDir) Then
                        ' Image indices 2 and 3 mark music folders; other folders keep the tree's
                        ' default images.
                        nParent.ImageIndex = 2
                        nParent.SelectedImageIndex = 3
                    End If

                    TreeView1.Nodes.Add(nParent)

                    If bHasGotSubDir Then
                        ' The placeholder makes the expand button appear, without reading deeper
                        ' levels now.
                        nParent.Nodes.Add("")
                    End If
                End If

            End If
        Next diSubDir

        Return True
    End Function

    ''' <summary>
    ''' Adds children under oParent the same way LoadDisk adds the top level, reading sDisk &amp;
    ''' FullPath &amp; "\", for example "D:\" &amp; "Music" &amp; "\". It does not clear existing
    ''' children, so callers first remove the placeholder or clear the node.
    ''' </summary>
    Private Sub GetFolders(ByVal oParent As TreeNode)
        Dim diDir As System.IO.DirectoryInfo
        Dim diSubDir As System.IO.DirectoryInfo
        Dim bHasGotSubDir As Boolean
        Dim bOK As Boolean

        sErrors = ""

        diDir = New System.IO.DirectoryInfo(sDisk & oParent.FullPath & "\")
        If diDir.Exists = False Then
            ShowError(57, diDir.FullName)
            RaiseEvent DiskChanged("C")
            Exit Sub
        End If


        For Each diSubDir In diDir.GetDirectories

            If CheckDir(diSubDir) = True Then
                bHasGotSubDir = False
                bOK = True
                Try
                    If diSubDir.GetDirectories.Length <> 0 Then
                        bHasGotSubDir = True
                    End If
                Catch Ex As Exception
                    bOK = False
                    ShowError(Err.Number, diSubDir.FullName)
                    RaiseEvent ThrowErr(Err.Number, Ex)
                End Try


                If bOK Then
                    Dim nChild As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode()
                    With nChild
                        .Text = diSubDir.Name
                        If CheckMusic(diSubDir) Then
                            nChild.ImageIndex = 2
                            nChild.SelectedImageIndex = 3
                        End If
                    End With
                    oParent.Nodes.Add(nChild)
                    If bHasGotSubDir Then
                        nChild.Nodes.Add("")
                    End If

                End If
            End If

        Next diSubDir
    End Sub

    ''' <summary>
    ''' Skips known system folder names, compared case-insensitively. It also skips directories
    ''' whose attributes are exactly one of three hidden combinations; a hidden folder that also
    ''' carries another flag, such as Archive, still passes.
    ''' </summary>
    Private Function CheckDir(ByRef tryDir As DirectoryInfo) As Boolean
        If tryDir.Exists Then
            Select Case LCase(tryDir.Name)
                Case "system volume information" : Return False
                Case "recycler"                  : Return False
                Case "$recycle.bin"              : Return False
                Case "recycled"                  : Return False
                Case "programdata"               : Return False
                Case "msocache"                  : Return False
                Case "recovery"                  : Return False

            End Select

            If tryDir.Attributes = (FileAttributes.Hidden Or FileAttributes.Directory) Or _
               tryDir.Attributes = (FileAttributes.Directory Or FileAttributes.Hidden Or FileAttributes.ReadOnly) Or _
               tryDir.Attributes = (FileAttributes.Directory Or FileAttributes.Hidden Or FileAttributes.System) Then
                Return False
            End If

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns True at the first file whose lowercased name matches a pattern with Like, for
    ''' example "Song.MP3" against "*.mp3". The catch-all patterns "*.*" and "*" are skipped. With
    ''' no match the function ends and yields its default False.
    ''' </summary>
    Private Function CheckMusic(ByRef tryDir As DirectoryInfo) As Boolean
        Dim S As String
        Dim tryFile As System.IO.FileInfo

        If sFilters = "" Then
            Return False
        End If

        For Each tryFile In tryDir.GetFiles
            For Each S In Split(sFilters, ";")
                If S = "*.*" Or S = "*" Then

                Else
                    If LCase(tryFile.Name) Like LCase(S) Then
                        Return True
                    End If
                End If
            Next S
        Next tryFile
    End Function

    ''' <summary>
    ''' Does nothing unless ShowErrors is on. The heading reflects only the latest error code, but
    ''' the tooltip lists every path gathered in sErrors, near the bottom of the tree for 3000 ms.
    ''' </summary>
    Private Sub ShowError(ByVal iErr As Integer, ByVal sText As String)
        Dim sLineBreak As String
        Dim Text As String

        If bShowError = False Then Exit Sub
        sLineBreak = vbLf & vbCr

        If iErr = 57 Then
            Text = IIf(CzechLanguage, "Jednotka není připravena:", "Drive is not ready:")
        Else
            Text = IIf(CzechLanguage, "Přístup k těmto složkám byl odmítnut:", "Access to these paths are denied:")
        End If

        If sErrors <> "" Then
            sErrors = sErrors & sLineBreak
        End If

        sErrors = sErrors & sText
        ToolTip1.Show(Text & sLineBreak & sErrors, TreeView1, TreeView1.Left + 5, TreeView1.Top + TreeView1.Height - 35, 3000)
    End Sub

    'Editing:

    Public Sub FolderReload()
        ' Works on the selected node. Clearing it drops any placeholder as well, so the children
        ' are reread from disk. The event is raised again so the host refreshes its view.
        TreeView1.SelectedNode.Nodes.Clear()
        GetFolders(TreeView1.SelectedNode)
        TreeView1.SelectedNode.Expand()
        RaiseEvent SelectionChanged(TreeView1.SelectedNode.Index, TreeView1.SelectedNode.Text, sDisk & TreeView1.SelectedNode.FullPath)
    End Sub

    Public Sub FolderSelect(ByVal Path As String)
        Dim PathParts() As String
        Dim aNode As TreeNode
        Dim oNode As TreeNode
        Dim oFound As Boolean
        Dim I As New Integer

        If Path = "" Then Exit Sub

        ' Path must start with a drive root such as "D:\". For "D:\Music\Rock", sDisk becomes
        ' "D:\" and PathParts is {"D:", "Music", "Rock"}.
        sDisk = Strings.Left(Path, 3)

        ' LoadDisk rebuilds the tree for the new drive; if that drive cannot be loaded, nothing is
        ' selected.
        If LoadDisk() = False Then Exit Sub

        RaiseEvent DiskChanged(Strings.Left(sDisk, 1))

        PathParts = Split(Path, "\")

        oNode = New TreeNode
        ' Captions must match path parts exactly, including case.
        For Each aNode In TreeView1.Nodes
            If aNode.Text = PathParts(1) Then
                oNode = aNode
                oNode.Expand()
                oFound = True
                Exit For
            End If
        Next aNode

        If oFound = False Then Exit Sub

        ' Expanding each matched node triggers BeforeExpand, which loads its children so the next
        ' part can be found. At the first part with no match, the deepest matched node is
        ' selected. For example, "D:\Music\Rock\" ends with an empty part, so Rock is selected.
        For I = 2 To UBound(PathParts)
            oFound = False
            For Each aNode In oNode.Nodes
                If aNode.Text = PathParts(I) Then
                    oNode = aNode
                    oNode.Expand()
                    oFound = True
                    Exit For
                End If
            Next aNode
            If oFound = False Then
                Exit For
            End If
        Next I

        TreeView1.SelectedNode = oNode

    End Sub

    ''' <summary>
    ''' Refuses names that already exist at the target level, ignoring case, and returns False if
    ''' MkDir throws. On success the new node is selected, which raises SelectionChanged.
    ''' </summary>
    Public Function FolderCreate(ByVal Name As String) As Boolean
        Dim NewNode As System.Windows.Forms.TreeNode

        NewNode = New System.Windows.Forms.TreeNode()
        NewNode.Text = Name

        If IsNothing(TreeView1.SelectedNode) Then
            For Each child As TreeNode In TreeView1.Nodes
                If LCase(child.Text) = LCase(Name) Then
                    Return False
                End If
            Next child
            Try
                ' At the top level this joins the root's own backslash with another one, as in
                ' "D:\\New".
                MkDir(sDisk & "\" & Name)
            Catch
                Return False
            End Try
            TreeView1.Nodes.Add(NewNode)
        Else
            ' A folder never expanded holds only its placeholder, so its real subfolders are
            ' loaded first.
            TreeView1.SelectedNode.Expand()
            For Each child As TreeNode In TreeView1.SelectedNode.Nodes
                If LCase(child.Text) = LCase(Name) Then
                    Return False
                End If
            Next child

            Try
                MkDir(sDisk & TreeView1.SelectedNode.FullPath & "\" & Name)
            Catch
                Return False
            End Try

            TreeView1.SelectedNode.Nodes.Add(NewNode)
        End If

        TreeView1.SelectedNode = NewNode

        Return True
    End Function

    ''' <summary>
    ''' Deletes the selected folder and everything under it. The node is removed only after the disk
    ''' delete succeeds, so any exception leaves the tree unchanged and returns False.
    ''' </summary>
    Public Function FolderDelete() As Boolean
        Dim tryDir As DirectoryInfo

        If IsNothing(TreeView1.SelectedNode) Then
            Return False
        End If

        tryDir = New IO.DirectoryInfo(sDisk & TreeView1.SelectedNode.FullPath)

        Try
            tryDir.Delete(True)
        Catch
            Return False
        End Try

        TreeView1.SelectedNode.Remove()
        Return True
    End Function
#End Region

End Class
