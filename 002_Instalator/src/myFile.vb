Imports System.IO.Compression

''' <summary>
''' File helpers for the install and uninstall windows. Paths are full paths.
''' </summary>
Public Class myFile
    Public Shared Function Exist(ByVal FullName As String) As Boolean
        Return IO.File.Exists(FullName)
    End Function

    ''' <summary>The folder holding the file.</summary>
    Public Shared Function Path(ByVal FullName As String) As String
        Return IO.Path.GetDirectoryName(FullName)
    End Function

    Public Shared Function Name(ByVal FullName As String, ByVal WithExtension As Boolean) As String
        Return If(WithExtension, IO.Path.GetFileName(FullName), IO.Path.GetFileNameWithoutExtension(FullName))
    End Function

    ''' <summary>
    ''' True when the file is gone afterwards, also when it was never there; False for an empty path
    ''' or a file that cannot be deleted. Option1 and Option2 are ignored.
    ''' </summary>
    Public Shared Function Delete(ByVal FullName As String, ByVal Option1 As Boolean, ByVal Option2 As Boolean) As Boolean
        If FullName = "" Then Return False
        Try
            IO.File.Delete(FullName)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>Copies into the target's folder, creating it; KeepExisting leaves a target already there.</summary>
    Public Shared Sub Copy(ByVal Source As String, ByVal Target As String, ByVal KeepExisting As Boolean)
        If KeepExisting AndAlso IO.File.Exists(Target) Then Exit Sub
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Target))
        IO.File.Copy(Source, Target, True)
    End Sub

    ''' <summary>
    ''' Unpacks the zip "File.zip" embedded in the installer: File to Target, and the files that it
    ''' carries (its config and libraries) beside Target.
    ''' </summary>
    Public Shared Sub Decompress(ByVal File As String, ByVal Target As String)
        Using zip As New ZipArchive(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Instalator." & File & ".zip"))
            For Each entry As ZipArchiveEntry In zip.Entries
                entry.ExtractToFile(If(entry.Name = File, Target, IO.Path.Combine(IO.Path.GetDirectoryName(Target), entry.Name)), True)
            Next
        End Using
    End Sub

    Public Shared Sub Launch(ByVal Url As String)
        Process.Start(Url)
    End Sub
End Class
