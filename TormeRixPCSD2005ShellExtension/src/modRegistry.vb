#Region "Namespaces"
Imports Microsoft.Win32
#End Region

#Region "Registry Class"
''' <summary>
'''   Module containing methods to handle Registry entries.
''' </summary>
#Region "Modules"
' ----------------------------------------------------------- MODULES
Friend Module modRegistry

#Region "Constants"
	' ================================================================ CONSTANTS
	''' <summary>
	''' Run key.
	''' </summary>
	''' <value>String Property</value>
	Friend ReadOnly Property RunRegKey() As String
		Get
			' Relative path. The same string works under HKCU or HKLM, depending on which
			' helper it is given.
			Return "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
		End Get
	End Property
	''' <summary>
	''' OS NT Version Key.
	''' </summary>
	''' <value>String Property</value>
	Friend ReadOnly Property OSInfoRegKey() As String
		Get
			Return "SOFTWARE\Microsoft\Windows NT\CurrentVersion"
		End Get
	End Property
	''' <summary>
	''' Shell Folders Key.
	''' </summary>
	''' <value>String Property</value>
	Friend ReadOnly Property ShellFoldersRegKey() As String
		Get
			Return "Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders"
		End Get
	End Property
	''' <summary>
	''' User's Application entry Key.
	''' </summary>
	''' <value>String Property</value>
	Friend ReadOnly Property AppRegKey() As String
		Get
			' Relative to the hive. The User helpers place this key under HKCU.
			Return "Software\PCSpeedDialer 2005"
		End Get
	End Property
#End Region

	''' <summary>Write a String Value to HKCU</summary>
	''' <param name="sKey">Registry Key to Get/Set item.</param>
	''' <param name="sItem">Registry Item to Get/Set.</param>
	''' <param name="sValue">Value to Write.</param>
	''' <returns>True if written OK, else False.</returns>
	Friend Function WriteUserRegValue(ByVal sKey As String, ByVal sItem As String, ByVal sValue As String) As Boolean
		Dim regKey As RegistryKey
		Try
			' CreateSubKey opens the key, or creates it along with any missing parents, so a
			' write never depends on the key existing first.
			regKey = Registry.CurrentUser.CreateSubKey(sKey)
			regKey.SetValue(sItem, sValue)
		Catch
			' Any exception, including lack of write access, ends as False. True is returned
			' only after SetValue has completed.
			Return False
		Finally
			' Closing saves the key at once and lets the next read see what another process
			' wrote.
			If Not regKey Is Nothing Then regKey.Close()
			regKey = Nothing
		End Try
		Return True
	End Function
	''' <summary>Read a String Value from HKCU</summary>
	''' <param name="sKey">Registry Key to Get/Set item.</param>
	''' <param name="sItem">Registry Item to Get/Set.</param>
	''' <returns>The requested value of Item from Key or "" on Error.</returns>
	Friend Function ReadUserRegValue(ByVal sKey As String, ByVal sItem As String) As String
		Dim regKey As RegistryKey
		Dim strValue As String
		Try
			' A missing key gives Nothing here, so GetValue throws and the caller gets ""
			' instead of an exception.
			regKey = Registry.CurrentUser.OpenSubKey(sKey)
			' Non-string values come back as text; for example, a DWORD value of 5 becomes
			' "5".
			strValue = Convert.ToString(regKey.GetValue(sItem))
		Catch
			Return ""
		Finally
			If Not regKey Is Nothing Then regKey.Close()
			regKey = Nothing
		End Try
		' A missing item also ends as "", so callers cannot tell a missing value from an empty
		' one.
		If strValue Is Nothing Then Return ""
		Return strValue
	End Function

	Friend Function WriteSystemRegValue(ByVal sKey As String, ByVal sItem As String, ByVal sValue As String) As Boolean
		Dim regKey As RegistryKey
		Try
			' Writing under HKLM needs write access to that hive. Without it the call throws
			' and False is returned.
			regKey = Registry.LocalMachine.CreateSubKey(sKey)
			regKey.SetValue(sItem, sValue)
		Catch
			Return False
		Finally
			If Not regKey Is Nothing Then regKey.Close()
			regKey = Nothing
		End Try
		Return True
	End Function
	Friend Function ReadSystemRegValue(ByVal sKey As String, ByVal sItem As String) As String
		Dim regKey As RegistryKey
		Dim strValue As String
		Try
			regKey = Registry.LocalMachine.OpenSubKey(sKey)
			strValue = Convert.ToString(regKey.GetValue(sItem))
		Catch
			Return ""
		Finally
			If Not regKey Is Nothing Then regKey.Close()
			regKey = Nothing
		End Try
		If strValue Is Nothing Then Return ""
		Return strValue
	End Function
	Friend Function DeleteUserRegValue(ByVal sKey As String, ByVal sItem As String) As Boolean
		Dim regKey As RegistryKey
		Try
			regKey = Registry.CurrentUser.OpenSubKey(sKey, True)
			' DeleteValue throws when the item does not exist, so deleting an absent value
			' returns False.
			regKey.DeleteValue(sItem)
		Catch
			Return False
		Finally
			If Not regKey Is Nothing Then regKey.Close()
			regKey = Nothing
		End Try
		Return True
	End Function
	Friend Function DeleteSystemRegValue(ByVal sKey As String, ByVal sItem As String) As Boolean
		Dim regKey As RegistryKey
		Try
			regKey = Registry.LocalMachine.OpenSubKey(sKey, True)
			regKey.DeleteValue(sItem)
		Catch
			Return False
		Finally
			If Not regKey Is Nothing Then regKey.Close()
			regKey = Nothing
		End Try
		Return True
	End Function
	Friend Function DeleteUserRegKey(ByVal sKey As String) As Boolean
		Try
			' DeleteSubKey fails on a missing key or on a key that still has subkeys. Both
			' cases return False.
			Registry.CurrentUser.DeleteSubKey(sKey)
		Catch
			Return False
		End Try
		Return True
	End Function
	Friend Function DeleteSystemRegKey(ByVal sKey As String) As Boolean
		Try
			Registry.LocalMachine.DeleteSubKey(sKey)
		Catch
			Return False
		End Try
		Return True
	End Function
	Friend Function ReadClassesRootRegValue(ByVal sKey As String, ByVal sItem As String) As String
		Dim regKey As RegistryKey
		Dim strValue As String
		Try
			regKey = Registry.ClassesRoot.OpenSubKey(sKey)
			strValue = Convert.ToString(regKey.GetValue(sItem))
		Catch
			Return ""
		Finally
			If Not regKey Is Nothing Then regKey.Close()
			regKey = Nothing
		End Try
		If strValue Is Nothing Then Return ""
		Return strValue
	End Function


End Module
#End Region
#End Region
