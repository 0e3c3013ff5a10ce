Imports System.Windows

Class Application
    ''' <summary>
    ''' Loads the product's settings and opens the uninstall window when this file runs from the
    ''' install folder (beside the installed sFiles(0)), where the installer copies itself, and the
    ''' install window otherwise.
    ''' </summary>
    Private Sub Application_Startup(ByVal sender As Object, ByVal e As StartupEventArgs) Handles Me.Startup
        LoadSetting(ProductName)
        If myFile.Exist(myFile.Path(InstExeFullPath) & "\" & sFiles(0).Name & "." & sFiles(0).Extension) Then
            Call New wpfUninstall().Show()
        Else
            Call New wpfInstall().Show()
        End If
    End Sub
End Class
