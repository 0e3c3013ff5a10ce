''' <summary>
''' Runs one transfer job on a BackgroundWorker while this form shows its progress. Load takes the
''' job and the tree from frmMain, and DoWork uses Trans.Task to choose one of three jobs: copy a
''' list of files, copy the selected tree branch, or run a sync that first deletes and then uploads.
''' Each pass first totals its work into Total, then reports progress as the work done over Total.
''' The worker changes controls only through Invoke. The shared flag Zavrit is set by Cancel or by
''' an abort answer and is checked after each file and folder to stop the walk. Copy and delete
''' errors go through Except, where result 1 retries, 2 aborts and 3 skips.
''' </summary>
Friend Class frmTransfer
    Inherits System.Windows.Forms.Form

    Private Declare Sub ReleaseCapture Lib "User32" ()

    Private Declare Function SendMessage Lib "User32" Alias "SendMessageA" (ByVal hwnd As Integer, _
                                 ByVal wMsg As Integer, _
                                 ByVal wParam As Integer, _
                                 ByRef lParam As Integer) As Integer

    ''' <summary>
    ''' Denominator for every progress percentage. It holds bytes for copies and a file count for
    ''' deletions, and startSynch resets it for each phase.
    ''' </summary>
    Private Total As Long
    ''' <summary>
    ''' Path of the selected source folder in downFolder; joinDirs cuts this prefix from each source
    ''' path to rebuild the tree under the target.
    ''' </summary>
    Private orgDir As String

    Public Delegate Sub SetTextCallback(ByVal [TextControl] As Control, ByVal sText As String)
    Public Delegate Sub SetDirTextCallback(ByVal ioFile As IO.FileInfo)
    Public Delegate Sub SetFileTextCallback(ByVal ioFile As IO.FileInfo)
    Public Delegate Function SelNodeDelegate() As TreeNode
    Public Delegate Sub RemoveNodeDelegate(ByVal DelNod As TreeNode)
    Public Delegate Sub TextNodeDelegate(ByVal setNode As TreeNode, ByVal [Text] As String)

    ''' <summary>
    ''' Line separator placed between the parts of MsgBox texts.
    ''' </summary>
    Private NR As String = vbLf & vbCr
    ''' <summary>
    ''' Stop flag shared by the UI thread (Cancel) and the worker. The recursive walks test it after
    ''' each file or subfolder, so the item in progress still finishes.
    ''' </summary>
    Private Zavrit As Boolean
    Private Trans As frmMain.TransFiles
    Private tvwTrans As New TreeView

    ''' <summary>
    ''' Chooses the Czech texts when True and the English ones otherwise; it is read once when the
    ''' form is created.
    ''' </summary>
    Dim bLge As Boolean = frmMain.bLge
    Dim sCopyFile As String = IIf(frmMain.bLge, "Kopírování souboru", "Copying file")

    Private Sub frmTransfer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lblDo.Text = IIf(bLge, "Kopírování na Místní disk", "Copying to Local disk")

        ' Both are taken before RunWorkerAsync, so the worker reads a job and tree that are
        ' already set. The worker changes the tree only through tvwTrans.Invoke.
        Trans = frmMain.Trans
        tvwTrans = frmMain.tvwRD
        bgw.RunWorkerAsync()
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel only marks the request and greys the button. The worker sees Zavrit at its next
        ' check, and the completed handler then closes the form.
        cpbPercent.TextColor = Color.FromKnownColor(KnownColor.Gold)
        cmdCancel.Text = IIf(bLge, "zavírám", "stoping")
        cmdCancel.Enabled = False
        Zavrit = True
    End Sub

    ''' <summary>
    ''' Invoke waits for the UI thread, so the worker goes on only after the control has changed.
    ''' SetDirText and SetFileText work the same way. Each calls Invoke on the control it asked
    ''' InvokeRequired of: under Mono the form itself can still answer False while it opens.
    ''' </summary>
    Private Sub SetText(ByVal TextControl As Control, ByVal sText As String)

        If TextControl.InvokeRequired Then
            Dim d = New SetTextCallback(AddressOf SetText)
            TextControl.Invoke(d, New Object() {TextControl, sText})
        Else
            TextControl.Text = sText
        End If

    End Sub

    ''' <summary>
    ''' Shows the source folder of the file being handled; like SetText, it invokes itself on the
    ''' label's thread when called from the worker.
    ''' </summary>
    Private Sub SetDirText(ByVal ioFile As IO.FileInfo)

        If lblFrom.InvokeRequired Then
            Dim d = New SetDirTextCallback(AddressOf SetDirText)
            lblFrom.Invoke(d, New Object() {ioFile})
        Else
            lblFrom.Text = IIf(bLge, "Odkud: ", "From: ") & ioFile.DirectoryName
        End If

    End Sub

    Private Sub SetFileText(ByVal ioFile As IO.FileInfo)

        If cpbPercent.InvokeRequired Then
            Dim d = New SetFileTextCallback(AddressOf SetFileText)
            cpbPercent.Invoke(d, New Object() {ioFile})
        Else
            ' Shows the file name without its extension, e.g. "song.mp3" has length 8 minus 4 for
            ' ".mp3", giving "song".
            cpbPercent.AfterText = Microsoft.VisualBasic.Left(ioFile.Name, Len(ioFile.Name) - Len(ioFile.Extension))
        End If

    End Sub

    ''' <summary>
    ''' RemoveNode, GetSelNode and SetTextNode have no thread check of their own. The worker reaches
    ''' them only through tvwTrans.Invoke, so the tree is always touched on its own thread.
    ''' </summary>
    Private Sub RemoveNode(ByVal DelNod As TreeNode)

        DelNod.Remove()

    End Sub

    Private Function GetSelNode() As TreeNode

        Return tvwTrans.SelectedNode

    End Function

    Private Sub SetTextNode(ByVal setNode As TreeNode, ByVal [Text] As String)

        setNode.Text = [Text]

    End Sub

    Private Sub bgw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

        ' Values other than 1, 2 or 3 do no work, and the completed handler closes the form at
        ' once.
        Select Case Trans.Task
            Case 1
                downFiles(worker, e)
            Case 2
                downFolder(worker, e)
            Case 3
                startSynch(worker, e)
        End Select
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each ReportProgress call from the worker, so the progress control
    ''' can be set directly.
    ''' </summary>
    Private Sub bgw_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgw.ProgressChanged
        cpbPercent.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' This runs after success, abort, cancel or an error alike, so the form always closes when
    ''' the worker ends; an error is shown first.
    ''' </summary>
    Private Sub bgw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw.RunWorkerCompleted
        If e.Error IsNot Nothing Then MsgBox(e.Error.Message, MsgBoxStyle.Exclamation, Me.Text)
        Zavrit = True
        Me.Close()
    End Sub

    Private Sub downFiles(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim i As Integer
        Dim Ready As Long
        ' Trans.Files and Trans.Sizes are read from index 1 up to UBound, so slot 0 is never used.
        Dim maxf As Integer = UBound(Trans.Files)
        For i = 1 To maxf
            Total += Trans.Sizes(i)
        Next i
        For i = 1 To maxf
            ' Reports the file as half done before copying. With sizes 400 and 600, Total is 1000:
            ' the first file shows 20% and then 40%, and the second shows 70% and then 100%.
            bgw.ReportProgress(CInt(CDbl(CLng(Ready + Trans.Sizes(i) / 2)) / CDbl(Total) * 100.0))
            Dim old As New System.IO.FileInfo(Trans.Files(i))
            SetDirText(old)
            ' The target name is Trans.toPath with the source's last path segment appended
            ' directly, so toPath must already end in a separator.
            Dim New_File As New System.IO.FileInfo(Trans.toPath & GetName(Trans.Files(i)))
            SetFileText(New_File)
            Try
                old.CopyTo(New_File.FullName)
            Catch ex As Exception
                Select Case Except(Err.Number, ex, New_File.FullName, sCopyFile)
                    ' Stepping i back makes Next repeat the same file, before anything is counted.
                    ' Result 2 leaves without setting Zavrit, and the completed handler still
                    ' closes the form. Result 3 counts the file as done.
                    Case 1
                        i -= 1
                        Continue For
                    Case 2
                        Exit Sub
                End Select
            End Try
            Ready += Trans.Sizes(i)
            bgw.ReportProgress(CInt(CDbl(Ready) / CDbl(Total) * 100.0))
            ' Cancel is only seen between files, after the current copy and its progress report.
            If Zavrit Then Exit For
        Next i
    End Sub

    Private Sub downFolder(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' SelectedNode is read through Invoke because this runs on the worker thread.
        Dim SelNode As TreeNode = CType((tvwTrans.Invoke(New SelNodeDelegate(AddressOf GetSelNode))), TreeNode)
        Dim thisTag As frmMain.TagNode = CType(SelNode.Tag, frmMain.TagNode)
        orgDir = thisTag.Path
        Total = CountNodes(SelNode, 1)
        ' Stops when the branch holds no file of Index 1. This also keeps a zero Total out of the
        ' progress divisions.
        If Total = 0 Then Exit Sub
        CopyNodes(SelNode)
    End Sub

    ''' <summary>
    ''' Walks the branch depth-first and returns the running byte count, which each recursive call
    ''' threads through. Folders whose tag Index is 2 or 3 are skipped together with their whole
    ''' subtree.
    ''' </summary>
    Private Function CopyNodes(ByVal subNode As TreeNode, Optional ByVal TotalReady As Long = 0) As Long
        Dim thisTag As frmMain.TagNode = CType(subNode.Tag, frmMain.TagNode)
        If thisTag.Index = 2 Or thisTag.Index = 3 Then Return TotalReady
        Dim Dest As New IO.DirectoryInfo(joinDirs(thisTag.Path))
        If Not Dest.Exists Then
            Try
                ' A failed create stops the whole job only when Except returns 2. For other
                ' answers the code re-checks the folder below, and its files are skipped if it
                ' still does not exist.
                Dest.Create()
            Catch ex As Exception
                If Except(Err.Number, ex, Dest.FullName, sCopyFile) = 2 Then
                    Zavrit = True
                    Exit Function
                End If
            End Try
        End If
        Dest = New IO.DirectoryInfo(joinDirs(thisTag.Path))
        If Dest.Exists Then
            ' Each destination folder that exists adds a fixed 2048 to the running count before
            ' its files are copied.
            TotalReady += 2048

            bgw.ReportProgress(CInt(CDbl(TotalReady) / CDbl(Total) * 100.0))

            TotalReady = CopyFiles(thisTag, TotalReady)
            If Zavrit Then Exit Function
        End If
        Dim etrSub As Windows.Forms.TreeNode
        For Each etrSub In subNode.Nodes
            TotalReady = CopyNodes(etrSub, TotalReady)
            If Zavrit Then Exit For
        Next etrSub
        Return TotalReady
    End Function

    ''' <summary>
    ''' Copies only the files whose Index is 1 into the mapped folder. It retries the same file
    ''' while Except returns 1, and result 3 counts the file as done without copying it.
    ''' </summary>
    Private Function CopyFiles(ByVal thisTag As frmMain.TagNode, Optional ByVal TotalReady As Long = 0) As Long
        Dim fls As frmMain.TagFiles
        For Each fls In thisTag.Files
            Dim again As Boolean
            If fls.Index = 1 Then
                bgw.ReportProgress(CInt(CDbl(CLng(TotalReady + fls.Size / 2)) / CDbl(Total) * 100.0))
                Dim old As New System.IO.FileInfo(fls.Path)
                SetDirText(old)
                Dim New_File As New IO.FileInfo(joinDirs(thisTag.Path) & "\" & GetName(fls.Path))
                SetFileText(New_File)
                Do
                    again = False
                    Try
                        old.CopyTo(New_File.FullName)
                    Catch ex As Exception
                        Select Case Except(Err.Number, ex, New_File.FullName, sCopyFile)
                            Case 1
                                again = True
                            Case 2
                                Zavrit = True
                                Exit Function
                        End Select
                    End Try
                Loop While again
                TotalReady += fls.Size
                bgw.ReportProgress(CInt(CDbl(TotalReady) / CDbl(Total) * 100.0))

            End If
            If Zavrit Then Exit Function
        Next fls
        Return TotalReady
    End Function

    ''' <summary>
    ''' Runs in three steps: delete files and folders of Index 3, prune tree nodes whose text was
    ''' cleared, then upload files of Index 2. Total is recomputed before each counted phase so each
    ''' phase's progress runs from 0.
    ''' </summary>
    Private Sub startSynch(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        SetText(lblDo, IIf(bLge, "Odstraňování z Přenosného disku", "Deleting from Removable disk"))
        Total = CountNodes(tvwTrans.Nodes(0), 3)
        If Total <> 0 Then DeleteFolders(tvwTrans.Nodes(0))
        ' Repeats the pruning pass while any node with empty text remains, so a node one pass
        ' leaves behind is taken by a later one.
        Do While CountNodes(tvwTrans.Nodes(0), 31) > 0
            RemoveNodes(tvwTrans.Nodes(0))
        Loop
        SetText(lblDo, IIf(bLge, "Kopírování na Přenosný disk", "Copying to Removable disk"))
        Total = CountNodes(tvwTrans.Nodes(0), 2)
        If Total <> 0 Then UploadNodes(tvwTrans.Nodes(0))
    End Sub

    ''' <summary>
    ''' Runs post-order: the folder's own files first, then its subfolders, and only then the folder
    ''' itself, so a folder is deleted after its contents are gone.
    ''' </summary>
    Private Function DeleteFolders(ByVal subNode As TreeNode, Optional ByVal TotalReady As Long = 0) As Long
        TotalReady = DeleteFiles(subNode, TotalReady)
        If Zavrit Then Exit Function
        Dim thNode As Windows.Forms.TreeNode
        For Each thNode In subNode.Nodes
            TotalReady = DeleteFolders(thNode, TotalReady)
            If Zavrit Then Exit Function
        Next thNode
        Dim thisTag As frmMain.TagNode = CType(subNode.Tag, frmMain.TagNode)
        If thisTag.Index = 3 Then
            Dim folder As New IO.DirectoryInfo(thisTag.Path)
            If folder.Exists Then
                Try
                    folder.Delete()
                Catch ex As Exception
                    ' A failure here shows a message and goes on; the folder then still exists, so
                    ' its node keeps its text and is not pruned.
                    MsgBox(IIf(bLge, "Složku není možné odstranit, protože není prázdná.", "Dir is not possible to remove because of not being empty.") & NR & folder.FullName, MsgBoxStyle.Exclamation, IIf(bLge, "Odstranění složky", "Removing dir"))
                End Try
            End If
            folder = New IO.DirectoryInfo(thisTag.Path)
            If Not folder.Exists Then
                ' An empty node text marks the folder as gone; CountNodes with 31 and RemoveNodes
                ' use that mark later.
                tvwTrans.Invoke(New TextNodeDelegate(AddressOf SetTextNode), New Object() {subNode, ""})
            End If
        End If
        Return TotalReady
    End Function

    ''' <summary>
    ''' Deletes the files of Index 3 under one node and counts each one as 1 toward Total. Only a
    ''' delete that did not fail clears the entry's Index and Path.
    ''' </summary>
    Private Function DeleteFiles(ByVal subNode As TreeNode, Optional ByVal TotalReady As Long = 0) As Long
        Dim thisTag As frmMain.TagNode = CType(subNode.Tag, frmMain.TagNode)
        Dim i As Integer
        For i = 1 To UBound(thisTag.Files)
            If thisTag.Files(i).Index = 3 Then
                Dim File_del As New IO.FileInfo(thisTag.Files(i).Path)
                SetFileText(File_del)
                SetDirText(File_del)
                Dim again As Boolean
                Dim err_nr As Integer = False
                Do
                    again = False
                    err_nr = 0
                    Try
                        File_del.Delete()
                    Catch ex As Exception
                        err_nr = Except(Err.Number, ex, File_del.FullName, IIf(bLge, "Odstranění souboru", "Deleting file"))
                        Select Case err_nr
                            Case 1
                                again = True
                            Case 2
                                Zavrit = True
                                Exit Function
                        End Select
                    End Try
                Loop While again
                TotalReady += 1
                bgw.ReportProgress(CInt(CDbl(TotalReady) / CDbl(Total) * 100.0))
                If err_nr = 0 Then
                    thisTag.Files(i).Index = 0
                    thisTag.Files(i).Path = ""
                End If
            End If
            ' Writes thisTag back to the node before leaving early too, so the entries cleared so
            ' far stay cleared on the node.
            If Zavrit Then subNode.Tag = thisTag : Exit Function
        Next i
        subNode.Tag = thisTag
        Return TotalReady
    End Function

    ''' <summary>
    ''' Visits children before the node itself and removes each node whose text is empty through the
    ''' tree's Invoke. Removing a parent also removes any children still under it.
    ''' </summary>
    Private Sub RemoveNodes(ByVal subNode As TreeNode)
        Dim etrSub As Windows.Forms.TreeNode
        For Each etrSub In subNode.Nodes
            RemoveNodes(etrSub)
        Next etrSub
        If subNode.Text = "" Then
            tvwTrans.Invoke(New RemoveNodeDelegate(AddressOf RemoveNode), New Object() {subNode})
        End If
    End Sub

    ''' <summary>
    ''' Creates each target folder from the tag path and uploads its files of Index 2. A folder of
    ''' Index 2 is switched to 1 and recolored with Trans.Color1 once it exists.
    ''' </summary>
    Private Function UploadNodes(ByVal subNode As TreeNode, Optional ByVal TotalReady As Long = 0) As Long
        Dim thisTag As frmMain.TagNode = CType(subNode.Tag, frmMain.TagNode)
        Dim Dest As New IO.DirectoryInfo(thisTag.Path)
        If Not Dest.Exists Then
            Try
                Dest.Create()
            Catch ex As Exception
                If Except(Err.Number, ex, Dest.FullName, sCopyFile) = 2 Then
                    Zavrit = True
                    Exit Function
                End If
            End Try
        End If
        Dest = New IO.DirectoryInfo(thisTag.Path)
        If Dest.Exists Then
            If thisTag.Index = 2 Then
                thisTag.Index = 1
                ' ForeColor is set on the tree's thread, while the tag is stored from the worker.
                tvwTrans.Invoke(New MethodInvoker(Sub() subNode.ForeColor = Trans.Color1))
                subNode.Tag = thisTag
            End If
            TotalReady = UploadFiles(subNode, TotalReady)
            If Zavrit Then Exit Function
        End If
        Dim etrSub As Windows.Forms.TreeNode
        For Each etrSub In subNode.Nodes
            TotalReady = UploadNodes(etrSub, TotalReady)
            If Zavrit Then Exit For
        Next etrSub
        Return TotalReady
    End Function

    ''' <summary>
    ''' Copies each file of Index 2 into the node's folder. On success its entry becomes Index 1
    ''' with Path set to the copy, so a later count with 2 no longer includes it.
    ''' </summary>
    Private Function UploadFiles(ByVal subNode As TreeNode, Optional ByVal TotalReady As Long = 0) As Long
        Dim thisTag As frmMain.TagNode = CType(subNode.Tag, frmMain.TagNode)
        Dim i As Integer
        For i = 1 To UBound(thisTag.Files)
            If thisTag.Files(i).Index = 2 Then
                bgw.ReportProgress(CInt(CDbl(CLng(TotalReady + thisTag.Files(i).Size / 2)) / CDbl(Total) * 100.0))
                Dim File_src As New IO.FileInfo(thisTag.Files(i).Path)
                SetDirText(File_src)
                Dim File_dest As New IO.FileInfo(thisTag.Path & "\" & thisTag.Files(i).Name)
                SetFileText(File_dest)
                Dim again As Boolean
                Dim err_nr As Integer = False
                Do
                    again = False
                    err_nr = False
                    Try
                        File_src.CopyTo(File_dest.FullName)
                    Catch ex As Exception
                        err_nr = Except(Err.Number, ex, File_dest.FullName, sCopyFile)
                        Select Case err_nr
                            Case 1
                                again = True
                            Case 2
                                Zavrit = True
                                Exit Function
                        End Select
                    End Try
                Loop While again
                TotalReady += thisTag.Files(i).Size
                bgw.ReportProgress(CInt(CDbl(TotalReady) / CDbl(Total) * 100.0))
                If err_nr = 0 Then
                    thisTag.Files(i).Index = 1
                    thisTag.Files(i).Path = File_dest.FullName
                End If
            End If
            If Zavrit Then subNode.Tag = thisTag : Exit Function
        Next i
        subNode.Tag = thisTag
        Return TotalReady
    End Function

    ''' <summary>
    ''' Sums recursively over the node and all descendants. Index 1 and 2 add file sizes, 3 adds 1
    ''' per file, and 31 counts nodes with empty text instead of files. For example, files of Index
    ''' 2 with sizes 100 and 300 plus a child file of 50 give 450.
    ''' </summary>
    Private Function CountNodes(ByVal subNode As TreeNode, ByVal sIndex As Integer, Optional ByVal TotalReady As Long = 0) As Long
        Dim thisTag As frmMain.TagNode = CType(subNode.Tag, frmMain.TagNode)
        If sIndex = 31 Then
            If subNode.Text = "" Then TotalReady += 1
        Else
            For Each fls As frmMain.TagFiles In thisTag.Files
                If fls.Index = sIndex Then
                    Select Case sIndex
                        Case 1
                            TotalReady += fls.Size
                        Case 2
                            TotalReady += fls.Size
                        Case 3
                            TotalReady += 1
                    End Select
                End If
            Next fls
        End If
        For Each ent As Windows.Forms.TreeNode In subNode.Nodes
            TotalReady = CountNodes(ent, sIndex, TotalReady)
        Next ent
        Return TotalReady
    End Function

    ''' <summary>
    ''' Maps a source folder under orgDir to its place under Trans.toPath, keeping orgDir's own name
    ''' as the top folder. With toPath "E:\Backup" and fromDir equal to orgDir "C:\Music\Rock", the
    ''' result is "E:\Backup\Rock".
    ''' </summary>
    Private Function joinDirs(ByVal fromDir As String) As String

        Dim toDir As String = Trans.toPath
        If Microsoft.VisualBasic.Right(toDir, 1) <> "\" Then toDir &= "\"
        fromDir = Microsoft.VisualBasic.Right(fromDir, Len(fromDir) - Len(orgDir))
        If Microsoft.VisualBasic.Left(fromDir, 1) = "\" Then fromDir = "\" & fromDir
        joinDirs = fixName(toDir & GetName(orgDir) & fromDir)

    End Function

    ''' <summary>
    ''' While the left button is held, the label turns gold, mouse capture is released and a message
    ''' is sent to the form's own handle. The color goes back to SeaShell after SendMessage returns.
    ''' </summary>
    Private Sub lblDo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDo.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            lblDo.ForeColor = Color.FromKnownColor(KnownColor.Gold)
            Call ReleaseCapture()
            Dim m As Integer
            Call SendMessage(Me.Handle.ToInt32, &HA1, 2, m)
            lblDo.ForeColor = Color.FromKnownColor(KnownColor.SeaShell)
        End If
    End Sub

    Private Sub cpbPercent_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpbPercent.MouseEnter
        cpbPercent.TextColor = Color.FromKnownColor(KnownColor.Gold)
    End Sub

    Private Sub cpbPercent_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpbPercent.MouseLeave
        cpbPercent.TextColor = Color.FromKnownColor(KnownColor.SeaShell)
    End Sub

    Private Sub cmdCancel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseEnter
        cmdCancel.ForeColor = Color.FromKnownColor(KnownColor.Gold)
    End Sub

    Private Sub cmdCancel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseLeave
        cmdCancel.ForeColor = Color.FromKnownColor(KnownColor.SeaShell)
    End Sub

    ''' <summary>
    ''' Maps a failed operation to 1 (retry), 2 (abort) or 3 (skip) after asking the user. The
    ''' select reads Err.Number, not the Er parameter.
    ''' </summary>
    Private Function Except(ByVal Er As Integer, ByVal Ex As Exception, ByVal Path As String, ByVal Task As String) As Integer
        Dim fso As System.IO.FileInfo

        Select Case Err.Number
            Case 5
                If MsgBox(Ex.Message & NR & NR & _
                        IIf(bLge, "Soubor je pouze pro čtení.", "File is READ ONLY.") & NR & _
                        IIf(bLge, "Opravdu chcete odstranit tento soubor?", "Are you sure you want to delete this file?"), _
                        CType(MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), _
                        Task) = MsgBoxResult.Yes Then
                    fso = New IO.FileInfo(Path)
                    ' Clearing the attributes lets the retry that follows with result 1 act on the
                    ' file that was read-only.
                    fso.Attributes = System.IO.FileAttributes.Normal
                    Return 1
                Else
                    Return 3
                End If
            Case 53
                If MsgBox(Ex.Message & NR & NR & _
                          IIf(bLge, "Zkontrolujte spojení s přenosným diskem a zkuste to znovu.", "Check connection with removable disk and try it again."), _
                          CType(MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.OkCancel, MsgBoxStyle), _
                          Task) = MsgBoxResult.Retry Then
                    Return 1
                Else
                    Return 2
                End If
            Case 57
                If MsgBox(Ex.Message & NR & NR & _
                          IIf(bLge, "Opravdu chcete přepsat tento soubor?", "Are you sure you want to rewrite this file?"), _
                          CType(MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), _
                          Task) = MsgBoxResult.Yes Then
                    ' The existing target is deleted without a prompt so the retry can copy over
                    ' it; if the delete fails, the file is skipped.
                    If KillFile(Path, True) Then
                        Return 1
                    Else
                        Return 3
                    End If
                Else
                    Return 3
                End If
            Case Else
                MsgBox(Ex.Message, MsgBoxStyle.Exclamation, Task)
                Return 3
        End Select

    End Function

    ''' <summary>
    ''' An empty name returns the Boolean default of False without touching the disk.
    ''' </summary>
    Public Function IsFile(ByVal File As String) As Boolean
        Dim fls As IO.FileInfo

        If File = "" Then Exit Function
        fls = New IO.FileInfo(File)
        Return fls.Exists

    End Function

    ''' <summary>
    ''' Returns True when the name is empty, the file does not exist or the delete succeeds. It
    ''' returns False only on an exception, whose message is shown when Info is True.
    ''' </summary>
    Public Function KillFile(ByVal File As String, Optional ByVal Info As Boolean = True) As Boolean
        Dim Ready As Boolean = True

        If File <> "" Then
            Dim fls As New IO.FileInfo(File)
            Try
                If fls.Exists Then fls.Delete()
            Catch ex As Exception
                Ready = False
                If Info Then MsgBox(ex.Message, MsgBoxStyle.Exclamation, IIf(bLge, "Odstranění souboru", "Deleting file"))
            End Try
        End If

        Return Ready
    End Function

    ''' <summary>
    ''' Drops the characters * / ! ? " &gt; &lt; anywhere, and a colon after the second character,
    ''' so a drive letter keeps its colon: "E:\a:b?" becomes "E:\ab".
    ''' </summary>
    Public Function fixName(ByVal fName As String) As String
        Dim i As Integer
        fixName = ""
        For i = 1 To Len(fName)
            Dim s As String = Mid(fName, i, 1)
            Dim ok As Boolean = True
            If s = "*" _
            Or s = "/" _
            Or s = "!" _
            Or s = "?" _
            Or s = ControlChars.Quote _
            Or s = ">" _
            Or s = "<" Then
                ok = False
            End If
            If i > 2 Then
                If s = ":" Then
                    ok = False
                End If
            End If
            If ok Then
                fixName = fixName & s
            End If
        Next i
        Return fixName
    End Function

    ''' <summary>
    ''' Doubles each apostrophe, e.g. "it's" becomes "it''s".
    ''' </summary>
    Public Function fixApo(ByVal fText As String) As String
        Dim i As Integer, s As String
        fixApo = ""
        For i = 1 To Len(fText)
            s = Mid(fText, i, 1)
            If s = "'" Then s = "''"
            fixApo = fixApo & s
        Next i

        Return fixApo
    End Function

    ''' <summary>
    ''' Rejects an empty path and the system folder names, in any letter case. The attribute tests
    ''' need an exact match, so a folder with any extra attribute flag passes.
    ''' </summary>
    Public Function CheckDir(ByRef dPath As String) As Boolean
        Dim fso As System.IO.DirectoryInfo
        Dim sDir As String

        If dPath = "" Then Return False
        sDir = GetName(dPath)
        If LCase(sDir) = "system volume information" Or LCase(sDir) = "recycler" Or LCase(sDir) = "recycled" Then Return False
        fso = New System.IO.DirectoryInfo(dPath)
        If fso.Attributes = (System.IO.FileAttributes.Hidden Or System.IO.FileAttributes.Directory) _
        Or fso.Attributes = (System.IO.FileAttributes.ReadOnly Or System.IO.FileAttributes.Hidden Or System.IO.FileAttributes.Directory) _
        Or fso.Attributes = (System.IO.FileAttributes.Hidden Or System.IO.FileAttributes.System Or System.IO.FileAttributes.Directory) Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Rejects an empty path, and any file whose attributes equal exactly one of the two
    ''' hidden-and-system combinations.
    ''' </summary>
    Public Function CheckFile(ByRef dPath As String) As Boolean
        Dim fso As System.IO.FileInfo

        If dPath = "" Then Return False
        fso = New System.IO.FileInfo(dPath)
        If fso.Attributes = (System.IO.FileAttributes.Hidden Or System.IO.FileAttributes.System) _
        Or fso.Attributes = (System.IO.FileAttributes.Hidden Or System.IO.FileAttributes.System Or System.IO.FileAttributes.Archive) Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Returns the text after the last backslash: "C:\a\b.mp3" gives "b.mp3", a trailing backslash
    ''' gives "", and a path with no backslash is returned whole.
    ''' </summary>
    Public Function GetName(ByRef dPath As String) As String
        Dim ent() As String
        If dPath = "" Then Return ""
        ent = Split(dPath, "\")
        GetName = ent(UBound(ent))
    End Function
End Class
