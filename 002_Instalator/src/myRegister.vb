Imports Microsoft.Win32

Public Class myRegister

    ''' <summary>
    ''' Values 3, 4 and any unlisted number fall through to LocalMachine, so a wrong root number
    ''' silently targets that hive.
    ''' </summary>
    Private Shared Function GetRegKey(ByVal lngRoot As Integer) As RegistryKey
        Select Case (lngRoot)
            Case 0 : Return Registry.ClassesRoot
            Case 1 : Return Registry.CurrentConfig
            Case 2 : Return Registry.CurrentUser
            Case 5 : Return Registry.PerformanceData
            Case 6 : Return Registry.Users
            Case Else : Return Registry.LocalMachine
        End Select
    End Function

    Public Shared Function DoesRegKeyExist(ByVal lngRootKey As Integer, _
                ByVal strKey As String) As Boolean

        Dim rkRegKey As RegistryKey
        rkRegKey = GetRegKey(lngRootKey)

        'Open the regkey and return a boolean
        Try
            ' Opened read-only, so the existence check needs no write permission.
            rkRegKey = rkRegKey.OpenSubKey(strKey, False)
        Catch
            rkRegKey = Nothing
        End Try

        If (rkRegKey Is Nothing) Then
            DoesRegKeyExist = False
        Else
            DoesRegKeyExist = True
        End If

        If Not rkRegKey Is Nothing Then
            rkRegKey.Close()
            rkRegKey = Nothing
        End If
    End Function

    Public Shared Function CreateRegKey(ByVal lngrootkey As Integer, _
                ByVal strKey As String) As Boolean

        Dim rkRegKey As RegistryKey
        rkRegKey = GetRegKey(lngrootkey)

        'create the key, and return a boolean
        Try
            ' CreateSubKey also opens a key that already exists, so this returns True for an
            ' existing key as well as a new one.
            rkRegKey = rkRegKey.CreateSubKey(strKey)
        Catch
            rkRegKey = Nothing
        End Try

        If (rkRegKey Is Nothing) Then
            CreateRegKey = False
        Else
            CreateRegKey = True
            rkRegKey.Close()
            rkRegKey = Nothing
        End If

    End Function

    Public Shared Function CreateValue(ByVal lngrootkey As Integer, _
                ByVal strKey As String, ByVal strValName As String, _
                ByVal objVal As String) As Boolean

        Dim rkRegKey As RegistryKey

        'Creating values requires a key (of course!). check if the key exists,
        'if it doesn't, then create it
        If Not DoesRegKeyExist(lngrootkey, strKey) Then
            If Not CreateRegKey(lngrootkey, strKey) Then
                'failed to create the previously non-existant key
                CreateValue = False
                Exit Function
            End If
        End If

        'get the regkey, Open it with write access, and create the value
        rkRegKey = GetRegKey(lngrootkey)

        ' Write access is required here, otherwise SetValue throws.
        Try
            rkRegKey = rkRegKey.OpenSubKey(strKey, True)
        Catch
            rkRegKey = Nothing
            CreateValue = False
        End Try

        If Not rkRegKey Is Nothing Then
            ' objVal is a String, so the value is always stored as REG_SZ.
            rkRegKey.SetValue(strValName, objVal)
            ' Flush pushes the change to the stored hive before the handle is closed.
            rkRegKey.Flush()
            CreateValue = True
            rkRegKey.Close()
            rkRegKey = Nothing
        Else
            CreateValue = False
        End If
    End Function

    Public Shared Function DeleteRegKey(ByVal lngrootkey As Integer, _
                ByVal strKey As String, Optional ByVal bRecursive As Boolean = False _
                ) As Boolean
        If DoesRegKeyExist(lngrootkey, strKey) Then

            Dim rkRegKey As RegistryKey
            rkRegKey = GetRegKey(lngrootkey)

            'check to see if subkeys exist
            Dim intCount As Integer
            With rkRegKey.OpenSubKey(strKey)
                intCount = .SubKeyCount
                .Close()
            End With
            If (intCount > 0) Then
                rkRegKey.DeleteSubKeyTree(strKey)
            Else
                rkRegKey.DeleteSubKey(strKey)
            End If

            rkRegKey.Close()
            rkRegKey = Nothing

            'if code gets to here, then assume all went well
            DeleteRegKey = True
        Else
            DeleteRegKey = False
        End If
    End Function

    Public Shared Function DeleteValue(ByVal lngrootkey As Integer, _
                ByVal strKey As String, ByVal strValName As String _
                ) As Boolean
        Dim rkRegKey As RegistryKey

        ' An empty name would address the key's default value, so it is refused rather than
        ' deleted.
        If strValName = "" Then
            DeleteValue = False
            Exit Function
        End If

        rkRegKey = GetRegKey(lngrootkey)

        ' A missing key, missing value or denied access is swallowed here, so any non-empty name
        ' ends in True.
        Try
            rkRegKey = rkRegKey.OpenSubKey(strKey, True)

            If Not rkRegKey Is Nothing Then
                rkRegKey.DeleteValue(strValName, False)
                rkRegKey.Flush()
                rkRegKey.Close()
                rkRegKey = Nothing
            End If

        Catch
        End Try

        'as with deleting keys, only way to test if a value is deleted 
        'is to check for an exception on trying to load it.  Therefore,
        'assume all ended well
        DeleteValue = True
    End Function

    ''' <summary>
    ''' A missing key returns "" while a missing value returns objDefault, so callers cannot tell
    ''' the two apart by the default alone.
    ''' </summary>
    Public Shared Function QueryRegValue(ByVal lngrootkey As Integer, _
                ByVal strKey As String, ByVal strValName As String, Optional ByVal objDefault As String = "" _
                ) As String

        Dim rkRegKey As RegistryKey
        rkRegKey = GetRegKey(lngrootkey)

        'open the key with read access, and read the value
        Try
            rkRegKey = rkRegKey.OpenSubKey(strKey)

            If rkRegKey Is Nothing Then
                QueryRegValue = ""
                Exit Function
            End If

            ' Data that CStr cannot convert, such as a REG_MULTI_SZ array, lands in the Catch and
            ' yields "".
            Dim objReturn As String = CStr(rkRegKey.GetValue(strValName, objDefault))
            'if we got to here then all worked, return the value

            QueryRegValue = objReturn
            rkRegKey.Close()
            rkRegKey = Nothing
        Catch
            QueryRegValue = ""
        End Try

    End Function

    Public Shared Function QueryRegNames(ByVal lngrootkey As Integer, _
                ByVal strKey As String) As String()
        ' On failure callers get a one-element array holding Nothing, not an empty array, so a
        ' length check alone does not detect failure.
        Dim strReturn(0) As String
        Dim rkRegKey As RegistryKey
        rkRegKey = GetRegKey(lngrootkey)

        'open the key with read access, and read the value
        Try
            rkRegKey = rkRegKey.OpenSubKey(strKey)

            If rkRegKey Is Nothing Then
                QueryRegNames = strReturn
                Exit Function
            End If

            'if we got to here then all worked, return the value
            QueryRegNames = rkRegKey.GetValueNames
            rkRegKey.Close()
        Catch
            QueryRegNames = strReturn
        End Try

    End Function

    Public Shared Function QueryRegKeys(ByVal lngrootkey As Integer, _
                ByVal strKey As String) As String()
        Dim strReturn(0) As String
        Dim rkRegKey As RegistryKey
        rkRegKey = GetRegKey(lngrootkey)

        'open the key with read access, and read the value
        Try
            rkRegKey = rkRegKey.OpenSubKey(strKey)

            If rkRegKey Is Nothing Then
                QueryRegKeys = strReturn
                Exit Function
            End If

            QueryRegKeys = rkRegKey.GetSubKeyNames
            rkRegKey.Close()
        Catch
            QueryRegKeys = strReturn
        End Try
    End Function
    ''' <summary>
    ''' Returns the name of the first value whose data contains strVal, ignoring case, or "" when
    ''' nothing matches or the key cannot be read.
    ''' </summary>
    Public Shared Function FindRegValue(ByVal lngrootkey As Integer, _
            ByVal strKey As String, ByVal strVal As String) As String
        Dim rkRegKey As RegistryKey

        rkRegKey = GetRegKey(lngrootkey)

        FindRegValue = ""

        Dim strValue As String
        Dim strValue_IT As String

        Try
            rkRegKey = rkRegKey.OpenSubKey(strKey)

            If rkRegKey Is Nothing Then
                Exit Function
            End If

            For Each strValue_IT In rkRegKey.GetValueNames
                strValue = ""
                ' Both sides are lower-cased, so strVal "music" matches data "C:\MUSIC\App". An
                ' empty strVal matches the first value listed.
                If LCase$(TryCast(rkRegKey.GetValue(strValue_IT, strValue), String) & "").Contains(LCase$(strVal)) Then
                    FindRegValue = strValue_IT
                    Exit For
                End If
            Next

            rkRegKey.Close()
            rkRegKey = Nothing
        Catch
        End Try
    End Function
End Class
