' Manages one OLE DB connection opened from a database path and password. The connection string is
' built by joining five parts, three resource strings around the path and password. SetCredentials
' builds and keeps it for TryOpenConnection, while TryOpenWithCredentials builds it again on each
' call. Both open methods first close any open connection, then replace Connection with a new
' object, and the close and state checks read that same field.
Imports System.Data.OleDb

Namespace OleDbAccess
    Partial Friend Class OleDbConnector
        ''' <summary>
        ''' Nothing until an open method runs. After that it holds the last connection created, even
        ''' if opening it failed.
        ''' </summary>
        Public Connection As Object
        Private databasePath As Object
        Private databasePassword As Object
        Private connectionString As Object

        Public Sub New()
            Initialize()
            mxt(Me)
        End Sub

        '设置数据库路径及密码
        Public Sub SetCredentials(ByVal Database_App_Path As String, ByVal pwd As String)
            Me.databasePath = Database_App_Path
            Me.databasePassword = pwd
            ' strlist(4) declares five elements, indices 0 to 4, and all of them are filled before
            ' String.Concat joins them.
            Dim strlist(4) As String
            strlist(0) = Resources2.ResourceStrings.zuo(33242)
            strlist(1) = CStr(Me.databasePath)
            strlist(2) = Resources2.ResourceStrings.zuo(33336)
            strlist(3) = CStr(Me.databasePassword)
            strlist(4) = Resources2.ResourceStrings.zuo(7008)
            Me.connectionString = JoinStrings(strlist)
        End Sub

        '连接数据库
        Public Function TryOpenConnection() As Boolean
            Dim iktrue As Boolean

            ' Closing first means the previous connection is not left open when the next line
            ' overwrites Connection. If Connection is Nothing or already closed, the close is
            ' skipped.
            TryCloseConnection()
            Me.Connection = New OleDbConnection(CStr(Me.connectionString))
            ' Any exception from Open is caught and reported only as False, and the unopened
            ' object stays in Connection.
            Try
                OpenConnection(Me.Connection)
                iktrue = True
            Catch ex As Exception
                iktrue = False
            End Try
            Return iktrue
        End Function

        '使用指定路径及密码连接数据库
        Public Function TryOpenWithCredentials(ByVal Database_App_Path As String, ByVal password As String) As Boolean
            Dim iktrue As Boolean
            Dim pwdstr As String = ""
            Dim strlist(4) As String
            strlist(0) = Resources2.ResourceStrings.zuo(33242)
            strlist(1) = Database_App_Path
            strlist(2) = Resources2.ResourceStrings.zuo(33336)
            strlist(3) = password
            strlist(4) = Resources2.ResourceStrings.zuo(7008)
            ' This string is local and is never stored, so a later TryOpenConnection still uses
            ' what SetCredentials last set.
            pwdstr = CStr(JoinStrings(strlist))

            TryCloseConnection()
            Me.Connection = New OleDbConnection(pwdstr)
            Try
                OpenConnection(Me.Connection)
                iktrue = True
            Catch ex As Exception
                iktrue = False
            End Try
            Return iktrue
        End Function

        '关闭已打开的数据库连接
        Public Function TryCloseConnection() As Boolean
            Dim iktrue As Boolean, ij As Boolean, ik As Boolean
            ' False here only means no open connection existed, not that closing failed.
            ij = Not Me.Connection Is Nothing
            If ij Then
                ik = GetState(Me.Connection) = ConnectionState.Open
                If ik Then
                    CloseConnection(Me.Connection)
                    iktrue = True
                Else
                    iktrue = False
                End If
            Else
                iktrue = False
            End If
            Return iktrue
        End Function

        '判断数据库连接是否已打开
        Public Function HasOpenConnection() As Boolean
            Dim iktrue As Boolean, ij As Boolean, ik As Boolean
            ij = Not Me.Connection Is Nothing
            If ij Then
                ik = GetState(Me.Connection) = ConnectionState.Open
                If ik Then
                    iktrue = True
                Else
                    iktrue = False
                End If
            Else
                iktrue = False
            End If
            Return iktrue
        End Function

        Friend Shared Sub Initialize()
            Platform.AppBootstrap.zwy()
        End Sub

        Friend Shared Function JoinStrings(ByVal parts As Object) As Object
            Return String.Concat(DirectCast(parts, String()))
        End Function

        Friend Shared Sub OpenConnection(ByVal connection As Object)
            DirectCast(connection, OleDbConnection).Open()
        End Sub

        ''' <summary>
        ''' These shared helpers cast Object to OleDbConnection, so Connection must only ever hold
        ''' that type.
        ''' </summary>
        Friend Shared Function GetState(ByVal connection As Object) As ConnectionState
            Return DirectCast(connection, OleDbConnection).State
        End Function

        Friend Shared Sub CloseConnection(ByVal connection As Object)
            DirectCast(connection, OleDbConnection).Close()
        End Sub
    End Class
End Namespace
