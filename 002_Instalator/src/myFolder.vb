''' <summary>
''' Folder helpers for the install and uninstall windows.
''' </summary>
Public Class myFolder
    ''' <summary>The last folder name of the path.</summary>
    Public Shared Function Name(ByVal Folder As String) As String
        Return IO.Path.GetFileName(Folder)
    End Function

    ''' <summary>The folder holding the given path.</summary>
    Public Shared Function Path(ByVal FullName As String) As String
        Return IO.Path.GetDirectoryName(FullName)
    End Function

    ''' <summary>Option1 and Option2 are ignored.</summary>
    Public Shared Function Exist(ByVal Folder As String, ByVal Option1 As Boolean, ByVal Option2 As Boolean) As Boolean
        Return IO.Directory.Exists(Folder)
    End Function

    Public Shared Sub Create(ByVal Folder As String)
        IO.Directory.CreateDirectory(Folder)
    End Sub

    ''' <summary>
    ''' Without Recursive only an empty folder goes. True when the folder was deleted. Option1 is ignored.
    ''' </summary>
    Public Shared Function Delete(ByVal Folder As String, ByVal Option1 As Boolean, ByVal Recursive As Boolean) As Boolean
        Try
            IO.Directory.Delete(Folder, Recursive)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Full paths of the files in Folder matching any of the ";"-separated Patterns, e.g.
    ''' "a.xml;*.sdf"; a missing folder has none. Every caller passes "" for Exclude, which is unused.
    ''' </summary>
    Public Shared Function GetFiles(ByVal Folder As String, ByVal SubFolders As Boolean, ByVal Patterns As String, ByVal Exclude As String) As String()
        If Not IO.Directory.Exists(Folder) Then Return New String() {}
        Return Patterns.Split(";"c).SelectMany(Function(p) IO.Directory.GetFiles(Folder, p, If(SubFolders, IO.SearchOption.AllDirectories, IO.SearchOption.TopDirectoryOnly))).ToArray
    End Function
End Class
