' Holds SQL Server connection settings and manages one public connection the same way as the MySQL
' class. Only ConfigureConnection fills the connection string, so it must run before
' TryOpenConnection.
Imports System.Data.SqlClient
Namespace App.Data.SqlServer
Class SqlServerDatabase

Public Connection As SqlConnection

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
strcnn = "Server=" & Me.ip & "," & Me.port & ";pwd=" & Me.pwd & ";database=" & Me.name & ";uid=" & Me.username & ";"
End Sub

Public Function TryOpenConnection() As Boolean
Me.Connection = New SqlConnection(strcnn)
Try
Me.Connection.Open()
Return True
Catch ex As Exception
Return False
End Try
End Function

''' <summary>
''' Returns False both when no connection was ever created and when the connection is not open.
''' </summary>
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
