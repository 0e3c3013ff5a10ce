Imports MP3loaderSpace

''' <summary>
''' Folders, settings and disk trees for the planning, transfer, local-disk, player and drive tests,
''' built the way the program builds them: paths written with "\" only (MONO_IOMAP maps them, and
''' "\tmp\..." reads as the root-based path it stands for), nodes tagged with TagNode and TagFiles.
''' </summary>
Friend Module Trees
    ''' <summary>A new empty folder under the temp folder, e.g. "\tmp\mp3t\lib".</summary>
    Function NewFolder(ByVal Name As String) As String
        Dim Folder As String = Path.GetTempPath().Replace("/", "\") & "mp3t\" & Name
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>Writes a file of the size given (sparse), with its folders.</summary>
    Function MakeFile(ByVal FullName As String, Optional ByVal Size As Long = 1000) As String
        Directory.CreateDirectory(Left(FullName, InStrRev(FullName, "\") - 1))
        Using Stream As New FileStream(FullName, FileMode.Create)
            Stream.SetLength(Size)
        End Using
        Return FullName
    End Function

    ''' <summary>
    ''' Writes the settings for the next start (WithMain with KeepSettings), with no saved offline
    ''' disk and no update check at start, whose worker thread would show its errors from outside
    ''' the forms' thread.
    ''' </summary>
    Sub Settings(ByVal Change As Action(Of SettingDataSet.tabSettingRow))
        Directory.CreateDirectory(Left(SettingFile(), InStrRev(SettingFile(), "\") - 1))
        File.Delete(SettingFile("MP3LoaderDisk.xml"))
        Dim Data As New SettingDataSet
        Dim Row As SettingDataSet.tabSettingRow = Data.tabSetting.NewtabSettingRow
        Row.AutoUpdate = False
        Change(Row)
        Data.tabSetting.AddtabSettingRow(Row)
        Data.WriteXml(SettingFile())
    End Sub

    ''' <summary>A file entry as AddFile and loadRFiles make it; its name is the path's last part.</summary>
    Function Entry(ByVal Index As Integer, ByVal FilePath As String, Optional ByVal Size As Long = 1000) As frmMain.TagFiles
        Return New frmMain.TagFiles With {.Index = Index, .Path = FilePath, .Name = Mid(FilePath, InStrRev(FilePath, "\") + 1), .Size = Size}
    End Function

    ''' <summary>Adds a folder node tagged as addNode and LoadDisk tag them (file slot 0 empty).</summary>
    Function AddNode(ByVal Parent As TreeNode, ByVal Text As String, ByVal Index As Integer, ByVal NodePath As String, ParamArray Files() As frmMain.TagFiles) As TreeNode
        Return Tagged(Parent.Nodes.Add(Text), Index, NodePath, Files)
    End Function

    Function Tagged(ByVal Node As TreeNode, ByVal Index As Integer, ByVal NodePath As String, ParamArray Files() As frmMain.TagFiles) As TreeNode
        Dim Tag As frmMain.TagNode
        Tag.Index = Index
        Tag.Path = NodePath
        ReDim Tag.Files(Files.Length)
        Files.CopyTo(Tag.Files, 1)
        Node.Tag = Tag
        Return Node
    End Function

    Function TagOf(ByVal Node As TreeNode) As frmMain.TagNode
        Return CType(Node.Tag, frmMain.TagNode)
    End Function

    ''' <summary>
    ''' Shows a connected removable drive as Connected and loadRDisc leave it: drive E with serial 42,
    ''' the last one used, whose root is the folder Root (drive letters don't exist here).
    ''' </summary>
    Function Plug(ByVal Main As frmMain, ByVal Root As String, Optional ByVal Ready As Long = 0) As TreeNode
        Dim Drive As frmMain.UserDrive = GetField(Main, "currDrive")
        Drive.Letter = "E"
        Drive.Name = "Walkman"
        Drive.Serial = 42
        Drive.Total = 100000000
        Drive.Used = 0
        Drive.Ready = Ready
        SetField(Main, "currDrive", Drive)
        SetField(Main, "LastSerial", 42L)
        Main.tvwRD.Nodes.Clear()
        Main.tvwRD.SelectedNode = Tagged(Main.tvwRD.Nodes.Add("E: [Walkman] FAT"), 5, Root)
        Return Main.tvwRD.SelectedNode
    End Function

    ''' <summary>The local folder tree's own TreeView.</summary>
    Function LocalTree(ByVal Main As frmMain) As TreeView
        Return Run(Main.ftvLocal, "get_TreeView1")
    End Function

    ''' <summary>The local file list's own ListView.</summary>
    Function LocalList(ByVal Main As frmMain) As ListView
        Return Run(Main.flvLocal, "get_ListView1")
    End Function

    ''' <summary>Shows Root's folders in the local tree, as a drive root, and selects the folder named.</summary>
    Sub ShowLocal(ByVal Main As frmMain, ByVal Root As String, ByVal Name As String)
        Main.ftvLocal.Disk = Root & "\"
        LocalTree(Main).SelectedNode = LocalTree(Main).Nodes.Cast(Of TreeNode).First(Function(Node) Node.Text = Name)
    End Sub

    ''' <summary>Selects the list items with these texts only.</summary>
    Sub Pick(ByVal List As ListView, ParamArray Texts() As String)
        For Each Item As ListViewItem In List.Items
            Item.Selected = Texts.Contains(Item.Text)
        Next
    End Sub

    Function Texts(ByVal Items As IEnumerable) As String
        Return String.Join(",", Items.Cast(Of Object).Select(Function(Item) CStr(Item.Text)))
    End Function

    ''' <summary>An answer that notes a message box's title and closes it with OK.</summary>
    Function Noted(ByVal Titles As List(Of String)) As Action(Of Form)
        Return Sub(Box)
                   Titles.Add(Box.Text)
                   Box.DialogResult = DialogResult.OK
               End Sub
    End Function
End Module
