' Writes, rewrites and reads an open command for a file extension under HKEY_CLASSES_ROOT, with a
' FileTypeInfo carrying the values. Register and IsRegistered take it as Object and cast it, while
' Load builds one from the registry. All three derive the same key name from the extension and
' walk the same subkey chain. KeyExists is their shared presence check, so the derivation and the
' subkey names must stay identical across them.
Imports Microsoft.Win32
Imports App.Settings
Namespace App.Registration
Class FileAssociation
	'---添加右键菜单
	Public Shared Sub Register(ByVal info As Object)
		Dim fileType As FileTypeInfo = DirectCast(info, FileTypeInfo)
		Dim commandKey As RegistryKey
		Dim extensionKey As RegistryKey
		Dim iconKey As RegistryKey
		Dim openKey As RegistryKey
		Dim progIdKey As RegistryKey

		Dim progId As String
		Dim shellKey As RegistryKey

		Dim exists As Boolean
		'判断注册表是否存在键值
		exists = KeyExists(fileType.Extension)
		' An existing extension key ends the call, so an association already present, whether made
		' here or elsewhere, is never overwritten.
		If exists Then
			Return
		End If

		extensionKey = Registry.ClassesRoot.CreateSubKey(CStr(fileType.Extension))
		'注册表所用的键值
		progId = CStr(fileType.Extension).Substring(1, CStr(fileType.Extension).Length - 1).ToUpper() & Resources2.ResourceStrings.zuo(13784)
		' The key name drops the extension's first character, upper-cases the rest and adds a
		' fixed resource suffix, so ".abc" becomes "ABC" followed by that suffix.
		extensionKey.SetValue("", progId)
		extensionKey.Close()

		progIdKey = Registry.ClassesRoot.CreateSubKey(progId)
		progIdKey.SetValue("", fileType.ProgIdName)

		iconKey = progIdKey.CreateSubKey(Resources2.ResourceStrings.zuo(13806))
		iconKey.SetValue("", fileType.Description)

		shellKey = progIdKey.CreateSubKey(Resources2.ResourceStrings.zuo(13832))
		openKey = shellKey.CreateSubKey(Resources2.ResourceStrings.zuo(13846))
		commandKey = openKey.CreateSubKey(Resources2.ResourceStrings.zuo(13858))
		' Load strips exactly three characters from the end of this value to get the path back, so
		' this suffix and that count must agree.
		commandKey.SetValue("", CStr(fileType.CommandPath) & Resources2.ResourceStrings.zuo(13876))
		commandKey.Close()
		openKey.Close()
		shellKey.Close()
		iconKey.Close()
		progIdKey.Close()
		'注册表增加完毕.
	End Sub

	Public Shared Function IsRegistered(ByVal info As Object) As Boolean
		Dim fileType As FileTypeInfo = DirectCast(info, FileTypeInfo)
		Dim fileExtension As String
		Dim progId As String
		Dim progIdKey As RegistryKey
		Dim iconKey As RegistryKey
		Dim shellKey As RegistryKey
		Dim openKey As RegistryKey
		Dim commandKey As RegistryKey

		Dim result As Boolean
		Dim missing As Boolean

		' The extension key and this program's key are checked; a missing subkey makes the writes
		' below throw NullReferenceException.
		missing = Not KeyExists(fileType.Extension)
		If missing Then
			result = False
		Else
			fileExtension = CStr(fileType.Extension)
			'注册表所用的键值
			progId = fileExtension.Substring(1, fileExtension.Length - 1).ToUpper() & Resources2.ResourceStrings.zuo(13784)
			progIdKey = Registry.ClassesRoot.OpenSubKey(progId, True)
			' An extension key that exists without the derived program key, for example one made
			' by another program, gives False here.
			If progIdKey Is Nothing Then
				Return False
			End If
			' Whenever the program key exists, this rewrites the name, description and command
			' from info, so a True result also means the entries now match info.
			progIdKey.SetValue("", fileType.ProgIdName)

			iconKey = progIdKey.OpenSubKey(Resources2.ResourceStrings.zuo(13806), True)
			iconKey.SetValue("", fileType.Description)

			' The shell and open keys are opened read-only because only the command key below is
			' written.
			shellKey = progIdKey.OpenSubKey(Resources2.ResourceStrings.zuo(13832))
			openKey = shellKey.OpenSubKey(Resources2.ResourceStrings.zuo(13846))
			commandKey = openKey.OpenSubKey(Resources2.ResourceStrings.zuo(13858), True)
			commandKey.SetValue("", CStr(fileType.CommandPath) & Resources2.ResourceStrings.zuo(13876))
			commandKey.Close()
			openKey.Close()
			shellKey.Close()
			iconKey.Close()
			progIdKey.Close()
			result = True
		End If

		Return result
	End Function

	'---得到相关详细信息
	Public Shared Function Load(ByVal fileExtension As Object) As FileTypeInfo
		Dim result As FileTypeInfo
		Dim fileType As FileTypeInfo
		Dim progId As String
		Dim progIdKey As RegistryKey
		Dim iconKey As RegistryKey
		Dim shellKey As RegistryKey
		Dim openKey As RegistryKey
		Dim commandKey As RegistryKey
		Dim command As String
		Dim missing As Boolean

		missing = Not KeyExists(fileExtension)
		If missing Then
			result = Nothing
		Else
			fileType = New FileTypeInfo(CStr(fileExtension))
			progId = CStr(fileExtension).Substring(1, CStr(fileExtension).Length - 1).ToUpper() & Resources2.ResourceStrings.zuo(13784)
			progIdKey = Registry.ClassesRoot.OpenSubKey(progId)
			If progIdKey Is Nothing Then
				Return Nothing
			End If
			' GetValue("") returns Nothing when the default value is unset, and ToString then
			' throws.
			fileType.ProgIdName = progIdKey.GetValue("").ToString()

			iconKey = progIdKey.OpenSubKey(Resources2.ResourceStrings.zuo(13806))
			fileType.Description = iconKey.GetValue("").ToString()

			shellKey = progIdKey.OpenSubKey(Resources2.ResourceStrings.zuo(13832))
			openKey = shellKey.OpenSubKey(Resources2.ResourceStrings.zuo(13846))
			commandKey = openKey.OpenSubKey(Resources2.ResourceStrings.zuo(13858))
			command = commandKey.GetValue("").ToString()
			commandKey.Close()
			openKey.Close()
			shellKey.Close()
			iconKey.Close()
			progIdKey.Close()
			' Removes the last three characters added by Register, so a 20-character command
			' yields a 17-character path, and fewer than three characters makes Substring throw.
			fileType.CommandPath = command.Substring(0, command.Length - 3)
			result = fileType
		End If

		Return result
	End Function


	'通过注册表判断文件是否存在?
	Public Shared Function KeyExists(ByVal keyName As Object) As Boolean
		Dim result As Boolean
		Dim key As RegistryKey
		Dim found As Boolean

		key = Registry.ClassesRoot.OpenSubKey(CStr(keyName))
		' The key is opened read-only only to test for it and is closed at once.
		found = key IsNot Nothing
		If found Then
			key.Close()
			result = True
		Else
			result = False
		End If
		Return result
	End Function


End Class
End Namespace
