Imports System.ComponentModel
Imports System.IO
Imports System.Net

Imports System.Runtime.InteropServices

''' <summary>
''' Checks a web folder for a newer version, then downloads and starts its installer, with the
''' network work done on a BackgroundWorker. CheckNewVersion fetches an INI file, ThreadFinished
''' compares the number in it with this assembly's file version and may chain into
''' DownloadNewVersion and then InstallNewVersion. Callers learn the outcome from the public fields
''' (CheckingEnded, DownloadEnded, ReturnValue, StazenoProcent), because the start methods return
''' nothing.
''' </summary>
Public Class UpgradeApp
    ''' <summary>
    ''' Read once when the object is built; it picks which of the two texts each message uses.
    ''' </summary>
    Private Cesky As Boolean = frmMain.bLge
    Private WebAppName As String = "MP3 Loader" 'Nastavte název zde.
    Private WebInstFile As String = "InstMP3Loader.exe" 'Nastavte jméno souboru na webu zde.
    Private WebAddress As String = "http://vb.welrator.example/apps"
    Private WebInfoFile As String = "version.ini"
    Private NR As String = vbNewLine
    ''' <summary>
    ''' Set on the worker thread as bytes arrive, from 0 to 100, and only when the server reports a
    ''' length.
    ''' </summary>
    Public StazenoProcent As Integer
    Public PrerusitThread As Boolean
    ''' <summary>
    ''' Set True once any response arrives; set False only when a failure has Err.Number 5.
    ''' </summary>
    Public Pripojeni As Boolean
    Public CisloNoveVerze As String
    Public SouborNoveVerze As String
    Public CheckingEnded As Boolean
    Public DownloadEnded As Boolean
    ''' <summary>
    ''' Set in ThreadFinished: True when a newer version was found, or when a download completed.
    ''' </summary>
    Public ReturnValue As Boolean
    Private TempFolder As String = My.Computer.FileSystem.SpecialDirectories.Temp
    Private GetFile As String
    Private Task As String
    Private Downloaded As Boolean
    Private AutoDownload As Boolean
    Private AutoRun As Boolean
    Private GiveInfo As Boolean
    Private appVersion As Integer
    ''' <summary>
    ''' Both tasks share this one worker; each start method leaves at once while it is busy, so only
    ''' one task runs at a time.
    ''' </summary>
    Private WithEvents worker As New BackgroundWorker

    Sub New()
        Dim tempVersionInfo As FileVersionInfo
        tempVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)

        ' Joins major, minor and build as text and parses the result, e.g. 1.2.3 becomes "123" and
        ' then 123; the web version is compared with this as a plain integer.
        appVersion = CInt(CStr(tempVersionInfo.FileMajorPart) &
            CStr(tempVersionInfo.FileMinorPart) &
            CStr(tempVersionInfo.FileBuildPart))
        tempVersionInfo = Nothing

        ' Full temp path where ThreadWorking saves the installer.
        SouborNoveVerze = TempFolder & "\" & WebInstFile

    End Sub

    Public Function IsBusy() As Boolean
        Return worker.IsBusy
    End Function

    ''' <summary>
    ''' The options are stored in fields because ThreadFinished reads them after the check:
    ''' bAutoDownload chains a download, bAutoRun starts the installer after it, and bGiveInfo shows
    ''' result messages.
    ''' </summary>
    Public Sub CheckNewVersion(Optional ByVal bAutoDownload As Boolean = False,
                               Optional ByVal bAutoRun As Boolean = False,
                               Optional ByVal bGiveInfo As Boolean = False)
        If worker.IsBusy Then Exit Sub
        Task = "CheckNewVersion"

        CheckingEnded = False
        AutoDownload = bAutoDownload
        AutoRun = bAutoRun
        GiveInfo = bGiveInfo
        GetFile = WebInfoFile

        worker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Switching GetFile to the installer name makes ThreadWorking fetch the installer and makes
    ''' ThreadFinished take the download branch.
    ''' </summary>
    Public Sub DownloadNewVersion(Optional ByVal bAutoRun As Boolean = False)
        If worker.IsBusy Then Exit Sub

        Task = "DownloadNewVersion"
        DownloadEnded = False
        AutoRun = bAutoRun
        GetFile = WebInstFile

        worker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' On Windows with major version 6 or later, a Yes answer sets the runas verb, which with
    ''' UseShellExecute starts the installer elevated; on older versions it runs as the current user
    ''' without asking.
    ''' </summary>
    Public Sub InstallNewVersion()
        ' New Version installation
        Dim IsAdmin As Boolean
        If Environment.OSVersion.Version.Major >= 6 Then ' We're in UAC-enabled Windows
            If MessageBox.Show((If(Not Cesky,
                                   "New version of " & WebAppName & " was downloaded." & NR &
                                   "Do you want to run installation as admin (Ano) or user (Ne)?",
                                   "Byla stažena nová verze " & WebAppName & " " & CisloNoveVerze & "." & NR &
                                   "Chcete spustit instalaci jako administrátor (Ano) nebo uživatel (Ne)?")
                               ), (If(Cesky, "Spuštění instalace ", "Installation start ") & WebAppName),
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                IsAdmin = True
            End If
        End If
        Dim startInfo As New ProcessStartInfo(TempFolder & "\" & GetFile)
        If IsAdmin Then startInfo.Verb = "runas"
        startInfo.Arguments = ""
        startInfo.WindowStyle = ProcessWindowStyle.Normal
        startInfo.UseShellExecute = True

        Dim NewProcess As Process = Nothing
        Try
            NewProcess = Process.Start(startInfo)
        Catch ex As Exception
            ' The user refused the elevation.
            ' Do nothing and return directly ...
            If Err.Number <> 5 Then MessageBox.Show(ex.Message, "Error no." & Err.Number.ToString, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Disposing releases only this program's handle; the installer keeps running.
        If Not (NewProcess Is Nothing) Then NewProcess.Dispose()

    End Sub

    ''' <summary>
    ''' Returns True when the file is gone afterwards, including when it never existed. A read-only
    ''' file is deleted only when DelReadOnly clears its attributes first; otherwise the function
    ''' returns False, with a message when Info is True. An empty name leaves through Exit Function,
    ''' which returns the default False.
    ''' </summary>
    Private Function KillFile(ByVal Soubor As String, Optional ByVal Info As Boolean = True, Optional ByVal DelReadOnly As Boolean = False) As Boolean
        If Soubor = "" Then Exit Function
        Try
            Dim CheckSoubor = New System.IO.FileInfo(Soubor)
            If Not CheckSoubor.Exists Then Return True
            If CheckSoubor.IsReadOnly Then
                If DelReadOnly Then
                    CheckSoubor.Attributes = IO.FileAttributes.Normal
                Else
                    If Info Then MsgBox((If(Cesky, "Soubor ", "File ") & UCase(Soubor) & If(Cesky, " je nepřístupný.", " is inaccessible.")), MsgBoxStyle.Exclamation, WebAppName)
                    Return False
                End If
            End If
            CheckSoubor.Delete()
        Catch
            If Info Then MsgBox((If(Cesky, "Soubor ", "File ") & UCase(Soubor) & If(Cesky, " je nepřístupný.", " is inaccessible.")), MsgBoxStyle.Exclamation, WebAppName)
            Return False
        End Try
        Return True
    End Function

    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Reads into a 255-character buffer of nulls; the API returns how many characters it copied,
    ''' so Substring drops the unused tail, and longer values are cut to fit the buffer.
    ''' </summary>
    Private Function GetSettingINI(ByVal fileINI As String, ByVal Category As String, ByVal Key As String, ByVal Vychozi As String) As String
        Dim sTemp As String
        sTemp = New String(ControlChars.NullChar, 255)
        Dim StrLen As Integer = GetPrivateProfileString(Category, Key, Vychozi, sTemp, 255, fileINI)
        GetSettingINI = sTemp.Substring(0, StrLen)
    End Function

    ''' <summary>
    ''' Returns Vychozi when the key or file is missing.
    ''' </summary>
    Private Function GetSettingINI(ByVal fileINI As String, ByVal Category As String, ByVal Key As String, ByVal Vychozi As Integer) As Integer


        Return GetPrivateProfileInt(Category, Key, Vychozi, fileINI)
    End Function

    ''' <summary>
    ''' Runs on the worker thread. An .ini file is saved with WebAppName in front of its name, which
    ''' is the name ThreadFinished reads back; the installer keeps its own name, matching
    ''' SouborNoveVerze. The old copy is deleted first because the stream below opens in Append mode
    ''' and would otherwise add to the old bytes.
    ''' </summary>
    Private Sub ThreadWorking(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles worker.DoWork
        Dim LocalFile As String = TempFolder & "\" & If(GetFile.EndsWith(".ini"), WebAppName, "") & GetFile
        Dim AppFile As String = WebAddress & "/" & GetFile
        If Not KillFile(LocalFile, True, False) Then
            Downloaded = False
            Exit Sub
        End If

        Try
            Dim objReq As WebRequest
            Dim objResp As HttpWebResponse = Nothing
            Dim lngFLength As Integer
            Dim lngFCurrent As Integer

            'downloading the file from www.something.com/files/version.ini
            objReq = WebRequest.Create(AppFile)
            'retrieving the file's informations
            objResp = CType(objReq.GetResponse(), HttpWebResponse)
            'getting the file's length
            lngFLength = CInt(objResp.ContentLength)
            ' Both flags are set as soon as a response arrives, before any bytes; a later
            ' exception resets Downloaded.
            Downloaded = True
            Pripojeni = True
            'creating a new fileStream that will save the file
            Dim fs As New FileStream(LocalFile, FileMode.Append) 'LocalFile - kam ukládám
            Dim oRead As Byte()
            Dim iOffset As Integer = 0
            'start downloading
            While True
                ' Reads in 4096-byte chunks until a read returns 0, which marks the end of the
                ' stream.
                ReDim oRead(4095)
                Dim iRead As Integer = objResp.GetResponseStream().Read(oRead, 0, 4096)
                ' Running byte total for the percentage: with a ContentLength of 8192, a first
                ' read of 4096 gives 50. Without a length (ContentLength -1), the percentage is
                ' not updated.
                iOffset += iRead
                If iRead = 0 Then
                    Exit While
                End If
                fs.Write(oRead, 0, iRead)
                ' percentage
                If lngFLength > 0 AndAlso CInt(iOffset / lngFLength * 100) <> StazenoProcent Then StazenoProcent = CInt(iOffset / lngFLength * 100)
            End While
            fs.Close()
            objResp.Close()
        Catch ex As Exception
            Downloaded = False
            ' Error number 5 is treated as having no connection and shows nothing; any other error
            ' is shown to the user.
            If Err.Number = 5 Then
                Pripojeni = False
            Else
                MessageBox.Show(ex.Message, "Error no." & Err.Number.ToString, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' BackgroundWorker usually raises this on the thread that started it, which lets it show
    ''' dialogs and start the next download. ReturnValue is cleared first, so a failed run reports
    ''' False.
    ''' </summary>
    Private Sub ThreadFinished(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles worker.RunWorkerCompleted
        ReturnValue = False ' Returns True if there is a new version
        Select Case Task
            Case "CheckNewVersion"
                If Downloaded Then
                    ' New version (which is on web)
                    Dim WebAppVersion As Integer = GetSettingINI(TempFolder & "\" & WebAppName & WebInfoFile, "zjsappver", WebAppName, 0)
                    ' Formats the first three digits as x.y.z, e.g. 124 becomes "1.2.4"; at 99 or
                    ' less, CisloNoveVerze keeps its earlier value.
                    If WebAppVersion > 99 Then CisloNoveVerze = WebAppVersion.ToString.Substring(0, 1) & "." & WebAppVersion.ToString.Substring(1, 1) & "." & WebAppVersion.ToString.Substring(2, 1)
                    If WebAppVersion > appVersion Then
                        ' is new version.
                        If AutoDownload Then
                            ' With GiveInfo False, the user is asked before downloading; with
                            ' GiveInfo True, the download starts without asking.
                            If Not GiveInfo Then
                                If MessageBox.Show((If(Cesky, "Na webu je nová verze ", "On web is new version ") & CisloNoveVerze & If(Cesky, " ke stažení.", " to download.") & NR &
                           If(Cesky, "Aktualizujte prosím tuto verzi aplikace.", "Please update this version of program.") & NR & NR &
                           If(Cesky, "Chcete stáhnout a spustit instalaci?", "Do you want to download and run installation?")
                           ), WebAppName & (If(Cesky, " aktualizace", " Update")), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                    AutoDownload = True
                                Else
                                    AutoDownload = False
                                End If
                            End If
                            ' The worker is already idle here, so this call starts the download;
                            ' it also switches Task, so the next ThreadFinished takes the download
                            ' branch.
                            If AutoDownload Then DownloadNewVersion(AutoRun)
                        End If
                        ReturnValue = True
                    Else
                        If GiveInfo Then MessageBox.Show((If(Cesky, "Program je aktuální.", "Program is up-to-date.")), WebAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    If GiveInfo Then MessageBox.Show((If(Cesky, "Program se nemůže připojit k internetu.", "Program can´t connect to internet.")), WebAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                CheckingEnded = True
            Case "DownloadNewVersion"
                If Downloaded Then
                    ' GetFile still holds the installer name, so InstallNewVersion starts the file
                    ' that was just saved.
                    If AutoRun Then InstallNewVersion()
                    ReturnValue = True
                End If
                DownloadEnded = True
        End Select


    End Sub

End Class
