Namespace VMMSHOW
Module modReg
	''' <summary>
	''' These values only select the root branch in the Select Case blocks below.
	''' </summary>
	Enum enRegRoot
		HKEY_LOCAL_MACHINE = &H80000002
		HKEY_CURRENT_USER = &H80000001
	End Enum

	''' <summary>
	''' Does a case-insensitive linear scan that stops at the first match. A key with no subkeys
	''' returns False without entering the loop.
	''' </summary>
	Private Function fnSubKeyExist(regKey As Microsoft.Win32.RegistryKey, strSubKey As String) As Boolean
		Dim blnRes As Boolean = False
		Dim i As Integer = 0
		Dim intCount As Integer = regKey.SubKeyCount
		Do Until blnRes Or i = intCount ' Subkey exist
			If regKey.GetSubKeyNames(i).ToLower = strSubKey.ToLower Then blnRes = True
			i += 1
		Loop
		Return blnRes
	End Function

	''' <summary>
	''' Uses the same case-insensitive scan as fnSubKeyExist, applied to value names.
	''' </summary>
	Private Function fnValueExist(regKey As Microsoft.Win32.RegistryKey, strValueName As String) As Boolean
		Dim blnRes As Boolean = False
		Dim i As Integer = 0
		Dim intCount As Integer = regKey.ValueCount
		Do Until blnRes Or i = intCount ' Value exist
			If regKey.GetValueNames(i).ToLower = strValueName.ToLower Then blnRes = True
			i += 1
		Loop
		Return blnRes
	End Function

	''' <summary>
	''' Splits at the first backslash, opens that level read-only and recurses on the rest, closing
	''' each intermediate key. For "Software\A\B" it opens Software, then A, and returns B. A
	''' missing level yields Nothing. The caller must close the key returned.
	''' </summary>
	Private Function fnGetSubKey(regKey As Microsoft.Win32.RegistryKey, strKey As String) As Microsoft.Win32.RegistryKey
		Dim RK1 As Microsoft.Win32.RegistryKey = Nothing
		' if strKey consist \ means hierarchy, then do recursive function
		If InStr(strKey, "\") > 0 Then
			Dim RK0 As Microsoft.Win32.RegistryKey = regKey.OpenSubKey(Left(strKey, InStr(strKey, "\") - 1))
			If RK0 IsNot Nothing Then
				RK1 = fnGetSubKey(RK0, Mid(strKey, InStr(strKey, "\") + 1))
				RK0.Close()
			End If
		Else
			RK1 = regKey.OpenSubKey(strKey)
		End If
		Return RK1
	End Function

	''' <summary>
	''' Works like fnGetSubKey but opens each level writable and creates missing levels, so the
	''' whole path exists afterwards.
	''' </summary>
	Private Function fnGetAddSubKey(regKey As Microsoft.Win32.RegistryKey, strKey As String) As Microsoft.Win32.RegistryKey
		Dim RK1 As Microsoft.Win32.RegistryKey
		' if strKey consist \ means hierarchy, then do recursive function
		If InStr(strKey, "\") > 0 Then
			If fnSubKeyExist(regKey, Left(strKey, InStr(strKey, "\") - 1)) Then
				' Each parent is opened writable so that CreateSubKey on a deeper level can
				' succeed.
				Dim RK0 As Microsoft.Win32.RegistryKey = regKey.OpenSubKey(Left(strKey, InStr(strKey, "\") - 1), True) ' open the key, open all subkey need writable
				RK1 = fnGetAddSubKey(RK0, Mid(strKey, InStr(strKey, "\") + 1))
				RK0.Close()
			Else
				Dim RK0 As Microsoft.Win32.RegistryKey = regKey.CreateSubKey(Left(strKey, InStr(strKey, "\") - 1))
				RK1 = fnGetAddSubKey(RK0, Mid(strKey, InStr(strKey, "\") + 1))
				RK0.Close()
			End If
		Else
			If fnSubKeyExist(regKey, strKey) Then
				RK1 = regKey.OpenSubKey(strKey, True)
			Else
				RK1 = regKey.CreateSubKey(strKey)
			End If
		End If
		Return RK1
	End Function

	Public Function fnGetRegKey(enRoot As enRegRoot, strKey As String _
		, strItem As String, strDef As String) As String
		Dim RK1 As Microsoft.Win32.RegistryKey = Nothing
		Select Case enRoot
			Case enRegRoot.HKEY_CURRENT_USER
				RK1 = fnGetSubKey(Microsoft.Win32.Registry.CurrentUser, strKey) ' open the key

			Case enRegRoot.HKEY_LOCAL_MACHINE
				RK1 = fnGetSubKey(Microsoft.Win32.Registry.LocalMachine, strKey) ' open the key
		End Select
		' A missing key path returns the default.
		If RK1 Is Nothing Then Return strDef
		Dim strVal As String = RK1.GetValue(strItem)
		RK1.Close()
		' A missing value makes strVal Nothing, which VB compares equal to "". So both an absent
		' value and an empty value return strDef.
		If strVal = "" Then strVal = strDef
		Return strVal
	End Function

	Public Sub fnSaveRegKey(enRoot As enRegRoot, strKey As String _
		, strItem As String, strVal As String)
		Dim RK1 As Microsoft.Win32.RegistryKey = Nothing
		Select Case enRoot
			Case enRegRoot.HKEY_CURRENT_USER
				RK1 = fnGetAddSubKey(Microsoft.Win32.Registry.CurrentUser, strKey) ' open the key

			Case enRegRoot.HKEY_LOCAL_MACHINE
				RK1 = fnGetAddSubKey(Microsoft.Win32.Registry.LocalMachine, strKey) ' open the key

		End Select
		' Writes the value as a string under the key created or opened above.
		RK1.SetValue(strItem, strVal)
		RK1.Close()
	End Sub

End Module
End Namespace
