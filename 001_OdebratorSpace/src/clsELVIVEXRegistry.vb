' Wraps Microsoft.Win32 registry access in module-level functions that take an integer root
' selector plus a subkey path. Each public function resolves the root through GetRegKey, opens or
' creates the subkey, acts on it, and closes the handle it opened. CreateValue and DeleteKey first
' check the key with DoesKeyExist, and CreateValue calls CreateKey when that check fails. Several
' functions catch exceptions and report failure through their Boolean result or a returned default
' rather than raising.
Imports Microsoft.Win32
Module clsELVIVEXRegistry

    ''' <summary>
    ''' Maps selector 0 through 6 to a root hive; any other value, such as 9 or -1, matches no case
    ''' and keeps the LocalMachine default assigned first.
    ''' </summary>
    Private Function GetRegKey(ByVal lngRoot As Int32) As RegistryKey

        GetRegKey = Registry.LocalMachine

        Select Case lngRoot
            Case 0
                GetRegKey = Registry.ClassesRoot
            Case 1
                GetRegKey = Registry.CurrentConfig
            Case 2
                GetRegKey = Registry.CurrentUser
            Case 3
                GetRegKey = Registry.DynData
            Case 4
                GetRegKey = Registry.LocalMachine
            Case 5
                GetRegKey = Registry.PerformanceData
            Case 6
                GetRegKey = Registry.Users
        End Select

    End Function

    Public Function DoesKeyExist(ByVal lngRootKey As Integer, ByVal strKey As String) As Boolean
        Dim RegKey As RegistryKey

        ' get the root
        RegKey = GetRegKey(lngRootKey)

        Try
            ' Opened read-only; a missing key gives Nothing and a caught exception also leaves
            ' Nothing, so both count as nonexistent.
            RegKey = RegKey.OpenSubKey(strKey, False)
        Catch
            RegKey = Nothing
        End Try

        If RegKey Is Nothing Then
            DoesKeyExist = False
        Else
            DoesKeyExist = True
        End If

        If Not RegKey Is Nothing Then
            RegKey.Close()
            RegKey = Nothing
        End If
    End Function

    Public Function CreateKey(ByVal lngrootkey As Integer, ByVal strKey As String) As Boolean


        Dim RegKey As RegistryKey

        ' get the root
        RegKey = GetRegKey(lngrootkey)

        Try
            ' CreateSubKey also opens a key that already exists, so an existing path still yields
            ' True here.
            RegKey = RegKey.CreateSubKey(strKey)
        Catch
            RegKey = Nothing
        End Try

        If RegKey Is Nothing Then
            CreateKey = False
        Else
            CreateKey = True
            RegKey.Close()
            RegKey = Nothing
        End If

    End Function

    Public Function CreateValue(ByVal lngrootkey As Integer, ByVal strKey As String, ByVal strValName As String, ByVal objVal As String) As Boolean

        Dim RegKey As RegistryKey

        ' Makes sure the path exists before opening it for writing; if creation fails the function
        ' exits with its default result of False.
        If Not DoesKeyExist(lngrootkey, strKey) Then
            If Not CreateKey(lngrootkey, strKey) Then Exit Function
        End If

        ' get the root
        RegKey = GetRegKey(lngrootkey)

        Try
            ' Opened writable because SetValue needs write access on the subkey.
            RegKey = RegKey.OpenSubKey(strKey, True)
        Catch
            RegKey = Nothing
            CreateValue = False
        End Try

        If Not RegKey Is Nothing Then
            ' The value is always stored as a string, since objVal is declared As String.
            RegKey.SetValue(strValName, objVal)
            RegKey.Flush()

            CreateValue = True
            RegKey.Close()
            RegKey = Nothing
        Else
            CreateValue = False
        End If


    End Function

    Public Function DeleteKey(ByVal lngrootkey As Integer, ByVal strKey As String, Optional ByVal bRecursive As Boolean = False) As Boolean
        ' deletes a subkey and all of the values in that subkey
        Dim RegKey As RegistryKey

        ' A missing key makes the function return its default False without touching the registry.
        If Not DoesKeyExist(lngrootkey, strKey) Then Exit Function

        ' get the root
        RegKey = GetRegKey(lngrootkey)

        Dim intCount As Integer
        ' Counts the subkeys first because DeleteSubKey fails on a key that still has children,
        ' whereas DeleteSubKeyTree removes the whole branch.
        With RegKey.OpenSubKey(strKey)
            intCount = .SubKeyCount
            .Close()
        End With
        If intCount > 0 Then
            RegKey.DeleteSubKeyTree(strKey)
        Else
            RegKey.DeleteSubKey(strKey)
        End If

        RegKey.Close()
        RegKey = Nothing
        DeleteKey = True
    End Function

    Public Function DeleteValue(ByVal lngrootkey As Integer, ByVal strKey As String, ByVal strValName As String) As Boolean

        Dim RegKey As RegistryKey

        ' get the root
        RegKey = GetRegKey(lngrootkey)

        Try
            RegKey = RegKey.OpenSubKey(strKey, True)
            If Not RegKey Is Nothing Then
                ' Passing False means a missing value name raises no error; the function returns
                ' True whether or not anything was deleted.
                RegKey.DeleteValue(strValName, False)
                RegKey.Flush()
                RegKey.Close()
                RegKey = Nothing
            End If
        Catch
        End Try
        DeleteValue = True
    End Function

    Public Function QueryValue(ByVal lngrootkey As Integer, _
    ByVal strKey As String, _
    ByVal strValName As String, ByVal objDefault As String) As String

        Dim RegKey As RegistryKey

        ' get the root
        RegKey = GetRegKey(lngrootkey)

        Try
            RegKey = RegKey.OpenSubKey(strKey)

            ' A missing key returns objDefault, while any exception in this block returns an empty
            ' string instead.
            If RegKey Is Nothing Then
                QueryValue = objDefault
                Exit Function
            End If

            ' GetValue returns objDefault when the value name is absent under an existing key.
            QueryValue = RegKey.GetValue(strValName, objDefault)
            RegKey.Close()
            RegKey = Nothing
        Catch
            QueryValue = ""
        End Try
    End Function

End Module
