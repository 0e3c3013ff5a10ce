Imports System.Windows

''' <summary>
''' The folder chooser of the install and uninstall windows, shown through the Windows folder
''' browser. SystemFolders and UserFolders are stored but do not change the dialog.
''' </summary>
Public Class wpfDialogFolder
    Public Owner As Window
    Public SystemFolders, UserFolders As Boolean
    ''' <summary>The folder shown first, and the chosen one after ShowDialog returns True.</summary>
    Public SelectFolder As String

    Public Function ShowDialog() As Boolean
        Using dialog As New Forms.FolderBrowserDialog With {.SelectedPath = SelectFolder}
            If dialog.ShowDialog() <> Forms.DialogResult.OK Then Return False
            SelectFolder = dialog.SelectedPath
            Return True
        End Using
    End Function
End Class
