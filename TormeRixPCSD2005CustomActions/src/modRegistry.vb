''' <summary>
''' Paths are relative to a hive root, and the User or System function chosen decides between
''' CurrentUser and LocalMachine. Writing under LocalMachine needs administrative rights;
''' without them these functions return False or "" instead of throwing.
''' </summary>
Friend Module modRegistry

    'Registry key paths
    Friend ReadOnly Property RunRegKey() As String
        Get
            Return "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
        End Get
    End Property
    Friend ReadOnly Property OSInfoRegKey() As String
        Get
            Return "SOFTWARE\Microsoft\Windows NT\CurrentVersion"
        End Get
    End Property
    Friend ReadOnly Property ShellFoldersRegKey() As String
        Get
            Return "Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders"
        End Get
    End Property
    Friend ReadOnly Property AppRegKey() As String
        Get
            Return "Software\PCSpeedDialer 2005"
        End Get
    End Property

    '***
    'Writes a value within the registry for the current user
    '***
    Friend Function WriteUserRegValue(ByVal sKey As String, ByVal sItem As String, ByVal sValue As String) As Boolean
        Dim oReg As Microsoft.Win32.RegistryKey

        ' CreateSubKey builds any missing parent keys, and the value is stored as a string.
        ' Any failure, such as access denied, returns False.
        Try
            'Create the key structure if it does not exist
            'Then set the item's value
            oReg = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKey)
            oReg.SetValue(sItem, sValue)

        Catch
            Return False
        Finally
            If Not oReg Is Nothing Then oReg.Close()
            oReg = Nothing
        End Try

        Return True
    End Function

    '***
    'Reads a value from within the registry for the current user
    '***
    Friend Function ReadUserRegValue(ByVal sKey As String, ByVal sItem As String) As String
        Dim oReg As Microsoft.Win32.RegistryKey
        Dim sReturnValue As String

        ' A missing key makes OpenSubKey return Nothing, and the next call throws, so the
        ' catch returns "". A missing value also converts to "". Callers therefore cannot tell
        ' a missing key, a missing value and an empty value apart.
        Try
            'Open key to extract value
            oReg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKey)
            sReturnValue = Convert.ToString(oReg.GetValue(sItem))
        Catch
            Return ""
        Finally
            If Not oReg Is Nothing Then oReg.Close()
            oReg = Nothing
        End Try

        'Return reg item value
        If sReturnValue Is Nothing Then
            Return ""
        Else
            Return sReturnValue
        End If

    End Function

    '***
    'Writes a value within the registry for the local machine
    '***
    Friend Function WriteSystemRegValue(ByVal sKey As String, ByVal sItem As String, ByVal sValue As String) As Boolean
        Dim oReg As Microsoft.Win32.RegistryKey

        ' Same rules as WriteUserRegValue, applied to LocalMachine.
        Try
            'Create the key structure if it does not exist
            'Then set the item's value
            oReg = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(sKey)
            oReg.SetValue(sItem, sValue)

        Catch
            Return False
        Finally
            'Dispose registry items
            If Not oReg Is Nothing Then oReg.Close()
            oReg = Nothing
        End Try

        Return True
    End Function

    '***
    'Reads a value from within the registry for the local machine
    '***
    Friend Function ReadSystemRegValue(ByVal sKey As String, ByVal sItem As String) As String
        Dim oReg As Microsoft.Win32.RegistryKey
        Dim sReturnValue As String

        'Open key to extract value
        Try
            ' Same empty-string rules as ReadUserRegValue.
            oReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(sKey)
            sReturnValue = Convert.ToString(oReg.GetValue(sItem))
        Catch
            Return ""
        Finally
            If Not oReg Is Nothing Then oReg.Close()
            oReg = Nothing
        End Try

        'Return reg item value
        If sReturnValue Is Nothing Then
            Return ""
        Else
            Return sReturnValue
        End If

    End Function

    '***
    'Deletes a value from within the registry for the current user
    '***
    Friend Function DeleteUserRegValue(ByVal sKey As String, ByVal sItem As String) As Boolean
        Dim oReg As Microsoft.Win32.RegistryKey

        ' The key is opened writable. A missing key or a missing value both end in the catch
        ' and return False.
        Try
            'Delete the specific registry value
            oReg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKey, True)
            oReg.DeleteValue(sItem)

        Catch
            Return False
        Finally
            If Not oReg Is Nothing Then oReg.Close()
            oReg = Nothing
        End Try

        Return True
    End Function

    '***
    'Deletes a value from within the registry for the local machine
    '***
    Friend Function DeleteSystemRegValue(ByVal sKey As String, ByVal sItem As String) As Boolean
        Dim oReg As Microsoft.Win32.RegistryKey

        ' A missing key or value returns False, as in DeleteUserRegValue.
        Try
            'Delete the specific registry value
            oReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(sKey, True)
            oReg.DeleteValue(sItem)
        Catch
            Return False
        Finally
            If Not oReg Is Nothing Then oReg.Close()
            oReg = Nothing
        End Try

        Return True
    End Function

    '***
    'Deletes a key from within the registry for the current user
    '***
    Friend Function DeleteUserRegKey(ByVal sKey As String) As Boolean
        ' DeleteSubKeyTree removes the key with all its subkeys and values. A key that does
        ' not exist throws, so this returns False when there was nothing to delete.
        Try
            'Delete the specific registry key
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(sKey)

        Catch
            Return False
        End Try

        Return True
    End Function

    '***
    'Deletes a key from within the registry for the local machine
    '***
    Friend Function DeleteSystemRegKey(ByVal sKey As String) As Boolean
        ' Same behaviour as DeleteUserRegKey, under LocalMachine.
        Try
            'Delete the specific registry key
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(sKey)
        Catch
            Return False
        End Try

        Return True
    End Function

End Module
