''' <summary>
''' Wraps Microsoft.Win32 registry access behind integer root codes, so callers can test, create and
''' delete keys and write, read, list and search string values. Each public function first maps the
''' code to a hive through GetRegKey and then opens the subkey path relative to that hive.
''' CreateValue and DeleteRegKey call DoesRegKeyExist first, and CreateValue falls back to
''' CreateRegKey when the key is missing. Most functions catch exceptions and report failure as
''' False, an empty string or a one-element array instead of throwing.
''' </summary>
Module clsELVIVEXRegistry

''' <summary>
''' Codes 3, 4 and any other unmatched value fall through to LocalMachine, so both 4 and -1 give
''' HKEY_LOCAL_MACHINE.
''' </summary>
Private Function GetRegKey(ByVal lngRoot As Integer) As Microsoft.Win32.RegistryKey

    Select Case lngRoot

        Case 0
            Return Microsoft.Win32.Registry.ClassesRoot

        Case 1
            Return Microsoft.Win32.Registry.CurrentConfig

        Case 2
            Return Microsoft.Win32.Registry.CurrentUser

        Case 5
            Return Microsoft.Win32.Registry.PerformanceData

        Case 6
            Return Microsoft.Win32.Registry.Users

        Case Else
            Return Microsoft.Win32.Registry.LocalMachine

    End Select

End Function

Public Function DoesRegKeyExist(ByVal lngRootKey As Integer, ByVal strKey As String) As Boolean

    Dim regkey As Microsoft.Win32.RegistryKey

    regkey = GetRegKey(lngRootKey)

    Try
        ' The key is opened read-only. A missing path gives Nothing, and a caught access error is
        ' also treated as absent, so False can mean unreadable as well as not present.
        regkey = regkey.OpenSubKey(strKey, False)
    Catch
        regkey = Nothing
    End Try

    If (regkey Is Nothing) Then

        DoesRegKeyExist = False

    Else

        DoesRegKeyExist = True

    End If

    If (regkey IsNot Nothing) Then

        regkey.Close()
        regkey = Nothing

    End If

End Function

Public Function CreateRegKey(ByVal lngrootkey As Integer, ByVal strKey As String) As Boolean

    Dim regkey As Microsoft.Win32.RegistryKey
    regkey = GetRegKey(lngrootkey)

    Try
        ' CreateSubKey also opens an existing key and creates missing parent keys, so True does
        ' not mean the key is new.
        regkey = regkey.CreateSubKey(strKey)
    Catch
        regkey = Nothing
    End Try

    If (regkey Is Nothing) Then

        CreateRegKey = False

    Else

        CreateRegKey = True

        regkey.Close()
        regkey = Nothing

    End If

End Function

Public Function CreateValue(ByVal lngrootkey As Integer, ByVal strKey As String, ByVal strValName As String, ByVal objVal As String) As Boolean

    Dim regkey As Microsoft.Win32.RegistryKey

    ' The key must exist before it can be opened writable. If creating it fails, the function
    ' exits with its default False.
    If DoesRegKeyExist(lngrootkey, strKey) = False Then

        If CreateRegKey(lngrootkey, strKey) = False Then

            Exit Function

        End If

    End If

    regkey = GetRegKey(lngrootkey)

    Try
        regkey = regkey.OpenSubKey(strKey, True)
    Catch
        regkey = Nothing
        CreateValue = False
    End Try

    If (regkey IsNot Nothing) Then

        ' objVal is typed String, so the data is always stored as a string value.
        regkey.SetValue(strValName, objVal)
        regkey.Flush()
        CreateValue = True
        regkey.Close()
        regkey = Nothing

    Else

        CreateValue = False

    End If

End Function

Public Function DeleteRegKey(ByVal lngrootkey As Integer, ByVal strKey As String, Optional ByVal bRecursive As Boolean = False) As Boolean

    Dim regkey As Microsoft.Win32.RegistryKey

    If DoesRegKeyExist(lngrootkey, strKey) = False Then

        Return False

    End If

    regkey = GetRegKey(lngrootkey)

    Dim intCount As Integer
    ' The key is reopened only to count its children. DeleteSubKey throws when subkeys exist, so
    ' any key with children is removed as a tree. Exceptions from either delete reach the caller.
    With regkey.OpenSubKey(strKey)
        intCount = .SubKeyCount
        .Close()
    End With
    If intCount > 0 Then

        regkey.DeleteSubKeyTree(strKey)

    Else

        regkey.DeleteSubKey(strKey)

    End If

    regkey.Close()
    regkey = Nothing

    Return True

End Function

Public Function DeleteValue(ByVal lngrootkey As Integer, ByVal strKey As String, ByVal strValName As String) As Boolean

    Dim regkey As Microsoft.Win32.RegistryKey

    ' An empty name would address the key's default value, so it is refused with False.
    If strValName = "" Then

        Return False

    End If

    regkey = GetRegKey(lngrootkey)

    Try
        regkey = regkey.OpenSubKey(strKey, True)
        If (regkey IsNot Nothing) Then
            ' Passing False stops DeleteValue from throwing on an absent name.
            regkey.DeleteValue(strValName, False)
            regkey.Flush()
            regkey.Close()
            regkey = Nothing

        End If
    Catch
    End Try

    ' True is returned even when the key was missing, the value was absent or an error was caught.
    Return True

End Function

Public Function QueryRegValue(ByVal lngrootkey As Integer, ByVal strKey As String, ByVal strValName As String, Optional ByVal objDefault As String = "") As String

    Dim regkey As Microsoft.Win32.RegistryKey

    regkey = GetRegKey(lngrootkey)
    Try
        regkey = regkey.OpenSubKey(strKey)
        If (regkey Is Nothing) Then
            ' A missing key gives "" rather than objDefault. objDefault applies only when the key
            ' exists but the value does not.
            Return ""
        End If

        ' Data that cannot convert to String raises an error, which the Catch turns into "".
        QueryRegValue = CType(regkey.GetValue(strValName, objDefault), String)

        regkey.Close()
        regkey = Nothing

    Catch
        Return ""
    End Try

End Function

Public Function QueryRegNames(ByVal lngrootkey As Integer, ByVal strKey As String) As String()

    Dim regVals() As String
    Dim regkey As Microsoft.Win32.RegistryKey

    ' On failure, callers get a one-element array holding Nothing, so Length is 1, not 0.
    ReDim regVals(0)

    regkey = GetRegKey(lngrootkey)

    Try
        regkey = regkey.OpenSubKey(strKey)
        If (regkey Is Nothing) Then
            Return regVals
        End If
        regVals = regkey.GetValueNames
        regkey.Close()
        Return regVals
    Catch
        Return regVals
    End Try

End Function

Public Function QueryRegKeys(ByVal lngrootkey As Integer, ByVal strKey As String) As String()

    Dim regVals() As String
    Dim regkey As Microsoft.Win32.RegistryKey

    ReDim regVals(0)

    regkey = GetRegKey(lngrootkey)

    Try
        regkey = regkey.OpenSubKey(strKey)
        If (regkey Is Nothing) Then

            Return regVals

        End If

        regVals = regkey.GetSubKeyNames
        regkey.Close()
        Return regVals

    Catch


        Return regVals

    End Try

End Function

Public Function FindRegValue(ByVal lngrootkey As Integer, ByVal strKey As String, ByVal strVal As String) As String

    Dim regkey As Microsoft.Win32.RegistryKey
    Dim strValue As String
    Dim strEntry As String

    regkey = GetRegKey(lngrootkey)

    ' Stays "" when the key is missing, nothing matches or an error is caught.
    FindRegValue = ""

    Try

        regkey = regkey.OpenSubKey(strKey)

        If (regkey Is Nothing) Then
            Exit Function
        End If

        For Each strEntry In regkey.GetValueNames

            strValue = ""

            ' Matching is a case-insensitive substring test on the data, and the first value name
            ' in enumeration order wins. For example, "mp3" matches data "Song.MP3". Non-string
            ' data becomes "" through TryCast and & "", so it matches only when strVal is empty.
            If LCase(TryCast(regkey.GetValue(strEntry, strValue), String) & "").Contains(LCase(strVal)) Then

                FindRegValue = strEntry
                Exit For

            End If

        Next

        regkey.Close()
        regkey = Nothing

    Catch

    End Try


End Function

End Module
