' Carries extension, key name, description and command text between FileAssociation and the
' registry.
Namespace App.Settings
Class FileTypeInfo
	'1,注册表的路径,必填项
	Public Extension

	Public ProgIdName

	'3,文件图标
	Public Description

	Public CommandPath

	Public Sub New()
	End Sub

	Public Sub New(ByVal fileExtension As String)
		Extension = fileExtension
	End Sub

End Class
End Namespace
