Imports System.Environment

Module modSetting

    Public appName As String = "MP3 Loader"
    ''' <summary>
    ''' Holds the application name without its space, but AddToUninstall writes the same literal
    ''' directly instead of reading this field.
    ''' </summary>
    Public appSafeName As String = "MP3Loader"
    Public zjsEML As String = "mailto:author@appsite.example"
    Public zjsURL As String = "http://vb.appsite.example"
    Public zjs As String = "Petr Svoboda"
    Public appCZ As String = "synchronizátoru hudby pro přenosné přehrávače"
    Public appEN As String = "comfortable synchronizer for portable music players"

    Public defLge As Boolean = True
    Public autoLge As Boolean = True
    Public defPge As Integer = 1

    ''' <summary>
    ''' Evaluated once, when the module is first used, so it holds the Program Files path as
    ''' Environment.GetFolderPath reports it for the running process.
    ''' </summary>
    Public defDir As String = GetFolderPath(SpecialFolder.ProgramFiles)
    Public autoEndPage As Boolean = False
    Public MenuShortcut As Boolean = True, DesktopShortcut As Boolean = False
    Public RunProgram As Boolean = True
    Public actLnk As Boolean = True
    ''' <summary>
    ''' Bound 1 gives two slots, 0 and 1, which are the two entries loadFiles fills.
    ''' </summary>
    Public sFiles(1) As mySourceFiles
    ''' <summary>
    ''' Any field that loadFiles does not set keeps its default: Nothing for strings, 0 for Size and
    ''' False for the flags.
    ''' </summary>
    Public Structure mySourceFiles
        Public Name As String
        Public Extension As String
        Public Version As String
        Public Size As Long
        Public Folder As String
        Public Destination As String
        Public OnlyRemove As Boolean
        Public Database As Boolean
    End Structure

    ''' <summary>
    ''' Writes fixed slots, so calling it again overwrites them rather than adding entries.
    ''' </summary>
    Public Sub loadFiles()
        ' i points at the slot being filled, so adding a third entry without enlarging sFiles
        ' would throw IndexOutOfRangeException.
        Dim i As Integer = 0

        sFiles(i).Name = "MP3Loader"
        sFiles(i).Extension = "exe"
        sFiles(i).Version = "3.3.0"
        sFiles(i).Size = 336

        i += 1
        ' Version, Size, Folder and Destination are left at their defaults for this entry.
        sFiles(i).Name = ""
        sFiles(i).Extension = "xml"
        sFiles(i).OnlyRemove = True
    End Sub

    Public Sub AddToInstall()

    End Sub

    Public Sub AddToUninstall()
        ' Windows Start Up
        clsELVIVEXRegistry.DeleteValue(2, "SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "MP3Loader")

        ' With only the application name, DeleteSetting removes every section stored under this
        ' name in the registry area that SaveSetting and GetSetting use.
        DeleteSetting("MP3Loader")

    End Sub

End Module
