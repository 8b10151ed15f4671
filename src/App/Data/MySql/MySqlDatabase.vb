' Keeps MySQL connection settings, builds a connection string from them, and opens, closes and
' checks one public connection. ConfigureConnection or ApplySettings must run before
' TryOpenConnection, because the connection string starts empty.
Imports MySql.Data.MySqlClient

Namespace App.Data.MySql
Class MySqlDatabase
Public Connection As MySqlConnection

Dim ip As String = ""
Dim port As String = ""
Dim name As String = ""
Dim username As String = ""
Dim pwd As String = ""
Dim strcnn As String = ""

Public Sub New()

End Sub

Public Sub ConfigureConnection(ip As String, port As String, name As String, username As String, pwd As String)
Me.ip = ip
Me.port = port
Me.name = name
Me.username = username
Me.pwd = pwd
strcnn = "Server=" & Me.ip & ";pwd=" & Me.pwd & ";port=" & Me.port & ";database=" & Me.name & ";uid=" & Me.username & ";"
End Sub

''' <summary>
''' Copies five ResourceLoader properties into host, port, database, user and password, in that
''' order, and builds the same string as ConfigureConnection.
''' </summary>
Public Sub ApplySettings(ByVal info As Config.ResourceLoader)
Me.ip = info.TitleText
Me.port = info.PromptText
Me.name = info.HeaderText
Me.username = info.FooterText
Me.pwd = info.StatusText
strcnn = "Server=" & Me.ip & ";pwd=" & Me.pwd & ";port=" & Me.port & ";database=" & Me.name & ";uid=" & Me.username & ";"
End Sub

''' <summary>
''' Every call replaces Connection with a new object. If Open throws, it returns False and leaves
''' that unopened object assigned.
''' </summary>
Public Function TryOpenConnection() As Boolean
Connection = New MySqlConnection(strcnn)
Try
Connection.Open()
Return True
Catch ex As Exception
Return False
End Try
End Function

Public Function TryCloseConnection() As Boolean
If Connection Is Nothing Then
Return False
End If
If Connection.State = ConnectionState.Open Then
Connection.Close()
Return True
End If
Return False
End Function

Public Function IsConnectionOpen() As Boolean
If Connection Is Nothing Then
Return False
End If
If Connection.State = ConnectionState.Open Then
Return True
End If
Return False
End Function

End Class
End Namespace
