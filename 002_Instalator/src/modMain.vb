' Holds the installer's shared state: the chosen product's metadata in App, its file list in
' sFiles, and fixed folder paths and registry keys. LoadSetting fills App and sFiles from a
' hard-coded table keyed by product safe name. Until it runs, App's strings and sFiles are
' Nothing. The path fields are computed once, when the module is first touched.
Imports System.Windows

Module modMain
    Public ProductName As String = "MP3Loader"
    ''' <summary>
    ''' LoadSetting sets Name, SafeName, Popis, Framework, SQL and Version. VersionInstalled,
    ''' FWInstalled, SQLInstalled and Admin are not set here.
    ''' </summary>
    Public Structure myAppSetting
        Public Name As String
        Public SafeName As String
        Public Version As String
        Public VersionInstalled As String
        Public Popis As String
        Public Framework As String
        Public SQL As String

        Public FWInstalled As Boolean
        Public SQLInstalled As Boolean
        Public Admin As Boolean
    End Structure
    Public App As myAppSetting
    ''' <summary>
    ''' One entry per file of a product. Entries marked OnlyRemove get no Version or Size here, so
    ''' they keep the defaults Nothing and 0.
    ''' </summary>
    Public Structure myAppFiles
        Public Name As String
        Public Extension As String
        Public Version As String
        Public Size As Long
        Public Folder As String
        Public Destination As String
        Public OnlyRemove As Boolean
        Public Database As Boolean
        Public Register As Boolean
    End Structure
    Public sFiles As myAppFiles()

    Public Const NR As String = vbNewLine
    Public Const Email As String = "mailto:author@contoso.example"
    Public Const VBpage As String = "http://vb.contoso.example"
    Public Const Company As String = "norlalor"
    Public InstallPath As String
    ''' <summary>
    ''' Built once when the module initialises, with no trailing backslash, e.g. Documents folder
    ''' &amp; "\norlalor".
    ''' </summary>
    Public DatabasePath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & Company
    ''' <summary>
    ''' Built the same way as DatabasePath, but under the roaming application data folder.
    ''' </summary>
    Public SettingPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & Company
    Public Const RegPathRun As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    ''' <summary>
    ''' Unlike RegPathRun, this is a variable rather than a constant, so it can be reassigned at run
    ''' time.
    ''' </summary>
    Public RegPathUninstall As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
    Public mySystem As New clsSystem
    ''' <summary>
    ''' GetVersionInfo(...).FileName gives the full path of the running installer executable.
    ''' </summary>
    Public InstExeFullPath As String = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileName
    Public ZJShareMem As SharedMemory
    Public Const FWpage As String = "http://www.microsoft.com/cs-cz/download/details.aspx?id=17851"
    Public Const SQLpage As String = "http://www.microsoft.com/cs-cz/download/details.aspx?id=30709"

    Public Const PasswordMail As String = "<mail-password>"
    Public Lge As Boolean = True

    ''' <summary>
    ''' Picks the product whose safe name matches AppName exactly, then fills App and replaces
    ''' sFiles. An AppName matching no Case changes nothing, so any values from an earlier call
    ''' remain.
    ''' </summary>
    Public Sub LoadSetting(ByVal AppName As String)
        Select Case AppName
            Case "Kalendar"
                App.Name = "Kalendář"
                App.SafeName = "Kalendar"
                App.Popis = "ta nejlepší náhrada za papírový"
                App.Framework = "4.0"
                App.SQL = ""
                ' ReDim with upper bound 2 gives three elements, indices 0 to 2. Without Preserve,
                ' the old array is discarded, so fields not set below stay False, 0 or Nothing.
                ReDim sFiles(2) 'počet příloh v archívu
                With sFiles(0)
                    .Name = "Kalendar"
                    .Extension = "exe"
                    .Version = "3.3.5"
                    .Size = 790
                End With
                With sFiles(1)
                    .Name = "KalendarDat"
                    .Extension = "xml"
                    .OnlyRemove = True
                    .Database = True
                End With
                With sFiles(2)
                    .Name = "KalendarSet"
                    .Extension = "xml"
                    .OnlyRemove = True
                End With
            ' Its second entry, hanyu.xml, is a database file with OnlyRemove False and a Size of
            ' 100.
            Case "StrewnTea"
                App.Name = "Strewn Tea"
                App.SafeName = "StrewnTea"
                App.Popis = "zkoušení čínských slovíček"
                App.Framework = "4.0"
                App.SQL = ""
                ReDim sFiles(1) 'počet příloh v archívu
                With sFiles(0)
                    .Name = "StrewnTea"
                    .Extension = "exe"
                    .Version = "1.2.1"
                    .Size = 411
                End With
                With sFiles(1)
                    .Name = "hanyu"
                    .Extension = "xml"
                    ' Setting False explicitly has the same effect as leaving the default.
                    .OnlyRemove = False
                    .Database = True
                    .Size = 100
                End With
            Case "STARTzjs"
                App.Name = "STARTzjs"
                App.SafeName = "STARTzjs"
                App.Popis = "lepší START menu s mnoha možnostmi"
                App.Framework = "4.0"
                App.SQL = ""
                ' Upper bound 4 gives five entries. Element 0 is the main exe, and element 4 is a
                ' second exe.
                ReDim sFiles(4) 'počet příloh v archívu
                With sFiles(0)
                    .Name = "STARTzjs"
                    .Extension = "exe"
                    .Version = "5.2.7"
                    .Size = 1650
                End With
                With sFiles(1)
                    .Name = "options"
                    .Extension = "xml"
                    .OnlyRemove = True
                End With
                With sFiles(2)
                    ' Name "*" is paired with the sxml extension.
                    .Name = "*"
                    .Extension = "sxml"
                    .OnlyRemove = True
                    .Database = True
                End With
                With sFiles(3)
                    .Name = "logs"
                    .Extension = "xml"
                    .OnlyRemove = True
                End With
                With sFiles(4)
                    .Name = "ClearTemp"
                    .Extension = "exe"
                    .Version = "1.0.3"
                    .Size = 35
                End With
            Case "Zaruky"
                App.Name = "Záruky"
                App.SafeName = "Zaruky"
                App.Popis = "správce věcí v záruce"
                App.Framework = "4.0"
                ' Zaruky is the only product here with a non-empty SQL value. All the others use
                ' "".
                App.SQL = "4.0"
                ReDim sFiles(2) 'počet příloh v archívu
                With sFiles(0)
                    .Name = "Zaruky"
                    .Extension = "exe"
                    .Version = "4.0.3"
                    .Size = 1100
                End With
                With sFiles(1)
                    .Name = "zaruky"
                    .Extension = "sdf"
                    .OnlyRemove = True
                    .Database = True
                End With
                With sFiles(2)
                    .Name = "ZarukySet"
                    .Extension = "xml"
                    .OnlyRemove = True
                End With
            Case "MusicEncyclopedia"
                App.Name = "Hudební Encyklopedie"
                App.SafeName = "MusicEncyclopedia"
                App.Popis = "obsahuje: Bjork, KoRn, System Of A Down"
                App.Framework = "4.0"
                App.SQL = ""
                ' Five entries: the exe, three named hes files, and a final "*" hes entry marked
                ' both Database and OnlyRemove.
                ReDim sFiles(4) 'počet příloh v archívu
                With sFiles(0)
                    .Name = "Encyclopedia"
                    .Extension = "exe"
                    .Version = "4.1.5"
                    .Size = 670
                End With
                With sFiles(1)
                    .Name = "Bjork"
                    .Extension = "hes"
                    .Database = True
                End With
                With sFiles(2)
                    .Name = "KoRn"
                    .Extension = "hes"
                    .Database = True
                End With
                With sFiles(3)
                    .Name = "SOAD"
                    .Extension = "hes"
                    .Database = True
                End With
                With sFiles(4)
                    .Name = "*"
                    .Extension = "hes"
                    .Database = True
                    .OnlyRemove = True
                End With
            Case "MP3Loader"
                App.Name = "MP3 Loader"
                App.SafeName = "MP3Loader"
                App.Popis = "synchronizátoru hudby pro přenosné přehrávače"
                App.Framework = "4.0"
                App.SQL = ""
                ' Three entries: MP3Loader.exe and two xml files that are only removed.
                ReDim sFiles(2) 'počet příloh v archívu
                With sFiles(0)
                    .Name = "MP3Loader"
                    .Extension = "exe"
                    .Version = "3.4.0"
                    .Size = 670
                End With
                With sFiles(1)
                    .Name = "MP3Loader"
                    .Extension = "xml"
                    .OnlyRemove = True
                End With
                With sFiles(2)
                    .Name = "MP3LoaderDisk"
                    .Extension = "xml"
                    .OnlyRemove = True
                End With
        End Select
        ' In every Case, element 0 is the product's exe, so its Version becomes App.Version; for
        ' example, MP3Loader gives "3.4.0". If no call has matched yet, sFiles is still Nothing
        ' and App.Version stays unset.
        If Not sFiles Is Nothing Then App.Version = sFiles(0).Version
    End Sub
End Module
