''' <summary>
''' Memory shared between processes under a name: the installer puts a message that the running
''' program peeks at. It is kept in a file of that name in the temp folder, so that another
''' process which opens the same name sees it, on Windows as under Mono.
''' </summary>
Public Class SharedMemory
    Private MemoryFile As String

    Public Sub Open(ByVal Name As String)
        MemoryFile = IO.Path.Combine(IO.Path.GetTempPath(), Name & ".shm")
    End Sub

    Public Sub Put(ByVal Text As String)
        Using writer As New IO.StreamWriter(New IO.FileStream(MemoryFile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.ReadWrite))
            writer.Write(Text)
        End Using
    End Sub

    Public Function Peek() As String
        Using reader As New IO.StreamReader(New IO.FileStream(MemoryFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite Or IO.FileShare.Delete))
            Return reader.ReadToEnd()
        End Using
    End Function

    Public ReadOnly Property DataExists() As Boolean
        Get
            Return MemoryFile <> "" AndAlso IO.File.Exists(MemoryFile) AndAlso New IO.FileInfo(MemoryFile).Length > 0
        End Get
    End Property

    Public Sub ResetMemory()
        If MemoryFile <> "" AndAlso IO.File.Exists(MemoryFile) Then IO.File.Delete(MemoryFile)
    End Sub
End Class
