''' <summary>
''' Registers and unregisters a COM library of the installed files, through Windows' regsvr32.
''' </summary>
Public Class DllRegServer
    Public Shared Sub Register(ByVal FullName As String)
        Process.Start("regsvr32", "/s """ & FullName & """").WaitForExit()
    End Sub

    Public Shared Sub UnRegister(ByVal FullName As String)
        Process.Start("regsvr32", "/u /s """ & FullName & """").WaitForExit()
    End Sub
End Class
