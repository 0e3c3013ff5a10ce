Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses bind; reassigning this field moves those handlers.
    ''' </summary>
    Friend WithEvents ftvLocal As FolderTreeView

    Private WinName As String
    Private progTitle As String
    Private xmlDefDisk As String
    Private ReDel As Boolean
    Private ZJShareMem As New SharedMemory

    ''' <summary>
    ''' Does the work of the Windows call of that name for the user's language: puts the English
    ''' name of the language, ended by a null, into lpLCData and returns its length with the null.
    ''' </summary>
    Private Function GetLocaleInfo(ByVal Locale As Integer, ByVal LCType As Integer, ByRef lpLCData As String, ByVal cchData As Integer) As Integer
        Dim Culture As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
        Do While Culture.Parent.Name <> ""
            Culture = Culture.Parent
        Loop
        lpLCData = Strings.Left(Culture.EnglishName & ControlChars.NullChar, cchData)
        Return Len(lpLCData)
    End Function

    ''' <summary>
    ''' Does the work of the Windows call of that name: the drive's free bytes for the user, total
    ''' bytes and free bytes. A drive that can't be read leaves them as they are and gives False.
    ''' </summary>
    Private Function GetDiskFreeSpaceEx(ByVal lpDirectoryName As String, ByRef lpFreeBytesAvailable As Long, ByRef lpTotalNumberOfBytes As Long, ByRef lpTotalNumberOfFreeBytes As Long) As Boolean
        Try
            Dim Drive As New IO.DriveInfo(lpDirectoryName)
            lpFreeBytesAvailable = Drive.AvailableFreeSpace
            lpTotalNumberOfBytes = Drive.TotalSize
            lpTotalNumberOfFreeBytes = Drive.TotalFreeSpace
            Return True
        Catch
            Return False
        End Try
    End Function


End Class
