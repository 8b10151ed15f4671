' Wraps three database back ends (SQL Server, MySQL and an OLE DB connector) behind one object
' whose connection type, fixed in the constructor, decides which back end every call reaches. The
' constructor creates all three link objects up front. TryConnect, TryOpen, TryClose, IsConnected
' and the Get*Connection methods then dispatch on connectionType through small shared helpers that
' cast the Object-typed link to its concrete class. Configure reads five resource strings, passes
' each through Combine with one shared key string, and gives the results to the MySQL link only.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports App.Data.MySql
Imports App.Data.SqlServer
Imports OleDbAccess

Namespace App.Sales.Connections
    Partial Friend Class DatabaseConnector
#Region "连接字符串及所需变量声明"
        ''' <summary>
        ''' connectionValue1 to connectionValue5 start as empty strings in the constructor and are
        ''' replaced in Configure, which forwards them in this order to the MySQL link.
        ''' </summary>
        Private connectionValue1 As Object
        Private connectionValue2 As Object
        Private connectionValue3 As Object
        Private connectionValue4 As Object
        Private connectionValue5 As Object
        Private connectionValue6 As Object
        '连接类型：1-SQLServer数据库;2-MySQL数据库;3-MSAccess数据库
        Private connectionType As Long
        '连接SQLServer数据库
        Public SqlLink As Object
        '连接MySQL数据库
        Public MySqlLink As Object
        '连接MSAccess数据库
        Public OleDbLink As Object
#End Region

        ''' <summary>
        ''' The default converts 1 to LoadMode, so a connector built without an argument takes the
        ''' SQL Server branch. Any stored type other than 1, 2 or 3 sends every dispatch to its Case
        ''' Else, which returns False or Nothing. All three links are created whichever type is
        ''' chosen.
        ''' </summary>
        Public Sub New(Optional ByVal table_type As cw.ln.LoadMode = CType(1, cw.ln.LoadMode))
            Initialize()
            mwu(Me)
            Me.connectionValue1 = ""
            Me.connectionValue2 = ""
            Me.connectionValue3 = ""
            Me.connectionValue4 = ""
            Me.connectionValue5 = ""
            Me.SqlLink = New SqlServerDatabase()
            Me.MySqlLink = New MySqlDatabase()
            Me.OleDbLink = New OleDbConnector()
            '设置数据库连接类型
            Me.connectionType = table_type
        End Sub

#Region "设置数据库连接参数"
        ''' <summary>
        ''' This is the only step in this class that hands settings to the MySQL link, so for type 2
        ''' it must run before TryOpen or TryConnect.
        ''' </summary>
        Public Sub Configure()
            '读取连接参数
            Me.connectionValue1 = Resources2.ResourceStrings.zuo(32134)
            Me.connectionValue2 = Resources2.ResourceStrings.zuo(32554)
            Me.connectionValue3 = Resources2.ResourceStrings.zuo(32686)
            Me.connectionValue4 = Resources2.ResourceStrings.zuo(32850)
            Me.connectionValue5 = Resources2.ResourceStrings.zuo(33046)

            ' Each raw resource string is passed to AppStorage.LocalStorage.Decrypt with the same
            ' key resource, and the result overwrites it. The five calls are independent, so their
            ' order does not matter.
            Me.connectionValue1 = Combine(Me.connectionValue1, Resources2.ResourceStrings.zuo(30592))
            Me.connectionValue2 = Combine(Me.connectionValue2, Resources2.ResourceStrings.zuo(30592))
            Me.connectionValue3 = Combine(Me.connectionValue3, Resources2.ResourceStrings.zuo(30592))
            Me.connectionValue5 = Combine(Me.connectionValue5, Resources2.ResourceStrings.zuo(30592))
            Me.connectionValue4 = Combine(Me.connectionValue4, Resources2.ResourceStrings.zuo(30592))

            ' The SQL Server and OLE DB links get nothing here, so Configure has no effect on
            ' connection types 1 and 3.
            ConfigureMySql(Me.MySqlLink, Me.connectionValue1, Me.connectionValue2, Me.connectionValue3, Me.connectionValue4, Me.connectionValue5)
        End Sub
#End Region

#Region "打开、关闭及判断数据库连接"
        '按连接类型打开数据库（Access数据库使用指定路径和密码）
        Public Function TryConnect(ByVal Database_App_Path As String, ByVal password As String) As Boolean
            Dim iktrue As Boolean
            ' The path and password are used only for type 3, where they build a one-off OLE DB
            ' connection string; types 1 and 2 ignore them and behave exactly like TryOpen.
            Select Case Me.connectionType
                Case 1
                    iktrue = OpenSql(Me.SqlLink)
                Case 2
                    iktrue = OpenMySql(Me.MySqlLink)
                Case 3
                    iktrue = TryOpenOleDb(Me.OleDbLink, Database_App_Path, password)
                Case Else
                    iktrue = False
            End Select
            Return iktrue
        End Function

        '按连接类型打开数据库
        Public Function TryOpen() As Boolean
            Dim iktrue As Boolean
            ' For type 3 this opens with the connection string the OLE DB link stored in
            ' SetCredentials. This class never calls SetCredentials, so a caller must do so on
            ' OleDbLink first.
            Select Case Me.connectionType
                Case 1
                    iktrue = OpenSql(Me.SqlLink)
                Case 2
                    iktrue = OpenMySql(Me.MySqlLink)
                Case 3
                    iktrue = OpenOleDb(Me.OleDbLink)
                Case Else
                    iktrue = False
            End Select
            Return iktrue
        End Function

        '按连接类型关闭数据库连接
        Public Function TryClose() As Boolean
            Dim iktrue As Boolean
            ' Types 1 and 2 return whatever TryCloseConnection reports. Type 3 returns True only when
            ' an open connection was closed.
            Select Case Me.connectionType
                Case 1
                    iktrue = CloseSql(Me.SqlLink)
                Case 2
                    iktrue = CloseMySql(Me.MySqlLink)
                Case 3
                    iktrue = CloseOleDb(Me.OleDbLink)
                Case Else
                    iktrue = False
            End Select
            Return iktrue
        End Function

        '判断数据库连接是否已打开
        Public Function IsConnected() As Boolean
            Dim iktrue As Boolean
            ' Only the link that matches connectionType is checked, so a connection opened on
            ' another link through the public fields is not reported.
            Select Case Me.connectionType
                Case 1
                    iktrue = HasSqlOpen(Me.SqlLink)
                Case 2
                    iktrue = HasMySqlOpen(Me.MySqlLink)
                Case 3
                    iktrue = HasOleDbOpen(Me.OleDbLink)
                Case Else
                    iktrue = False
            End Select
            Return iktrue
        End Function
#End Region

#Region "获取数据库连接对象"
        '连接SQLServer数据库
        Public Function GetSqlConnection() As SqlConnection
            Dim iktrue As SqlConnection
            ' For any other type this returns Nothing instead of throwing, so callers must test
            ' the result; the MySQL and OLE DB getters below follow the same pattern.
            If Me.connectionType = 1 Then
                iktrue = DirectCast(DirectCast(Me.SqlLink, SqlServerDatabase).Connection, SqlConnection)
            Else
                iktrue = Nothing
            End If
            Return iktrue
        End Function

        '连接MySQL数据库
        Public Function GetMySqlConnection() As MySqlConnection
            Dim iktrue As MySqlConnection
            If Me.connectionType = 2 Then
                iktrue = DirectCast(DirectCast(Me.MySqlLink, MySqlDatabase).Connection, MySqlConnection)
            Else
                iktrue = Nothing
            End If
            Return iktrue
        End Function

        '连接ACCESS数据库
        Public Function GetOleDbConnection() As OleDbConnection
            Dim iktrue As OleDbConnection
            ' OleDbConnector.Connection stays Nothing until one of its open methods runs, and
            ' DirectCast passes that Nothing through unchanged.
            If Me.connectionType = 3 Then
                iktrue = DirectCast(DirectCast(Me.OleDbLink, OleDbConnector).Connection, OleDbConnection)
            Else
                iktrue = Nothing
            End If
            Return iktrue
        End Function
#End Region

        Friend Shared Sub Initialize()
            Platform.AppBootstrap.zwy()
        End Sub

        ''' <summary>
        ''' The value and key go straight to AppStorage.LocalStorage.Decrypt, and its result is
        ''' returned as Object; nothing is concatenated.
        ''' </summary>
        Friend Shared Function Combine(ByVal value As Object, ByVal key As Object) As Object
            Return AppStorage.LocalStorage.Decrypt(value, key)
        End Function

        ''' <summary>
        ''' The five values are converted with CStr and passed on in the order they arrive, so the
        ''' argument order in Configure decides which setting each one becomes.
        ''' </summary>
        Friend Shared Sub ConfigureMySql(ByVal link As Object, ByVal value1 As Object, ByVal value2 As Object, ByVal value3 As Object, ByVal value4 As Object, ByVal value5 As Object)
            DirectCast(link, MySqlDatabase).ConfigureConnection(CStr(value1), CStr(value2), CStr(value3), CStr(value4), CStr(value5))
        End Sub

        ''' <summary>
        ''' Each helper casts with DirectCast, so a public link field replaced by an object of
        ''' another class throws InvalidCastException instead of returning False.
        ''' </summary>
        Friend Shared Function OpenSql(ByVal link As Object) As Boolean
            Return DirectCast(link, SqlServerDatabase).TryOpenConnection()
        End Function

        Friend Shared Function OpenMySql(ByVal link As Object) As Boolean
            Return DirectCast(link, MySqlDatabase).TryOpenConnection()
        End Function

        ''' <summary>
        ''' Unlike OpenOleDb, this builds the connection string from the given path and password
        ''' without storing it on the link.
        ''' </summary>
        Friend Shared Function TryOpenOleDb(ByVal link As Object, ByVal path As Object, ByVal password As Object) As Boolean
            Return DirectCast(link, OleDbConnector).TryOpenWithCredentials(CStr(path), CStr(password))
        End Function

        Friend Shared Function OpenOleDb(ByVal link As Object) As Boolean
            Return DirectCast(link, OleDbConnector).TryOpenConnection()
        End Function

        Friend Shared Function CloseSql(ByVal link As Object) As Boolean
            Return DirectCast(link, SqlServerDatabase).TryCloseConnection()
        End Function

        Friend Shared Function CloseMySql(ByVal link As Object) As Boolean
            Return DirectCast(link, MySqlDatabase).TryCloseConnection()
        End Function

        Friend Shared Function CloseOleDb(ByVal link As Object) As Boolean
            Return DirectCast(link, OleDbConnector).TryCloseConnection()
        End Function

        Friend Shared Function HasSqlOpen(ByVal link As Object) As Boolean
            Return DirectCast(link, SqlServerDatabase).IsConnectionOpen()
        End Function

        Friend Shared Function HasMySqlOpen(ByVal link As Object) As Boolean
            Return DirectCast(link, MySqlDatabase).IsConnectionOpen()
        End Function

        Friend Shared Function HasOleDbOpen(ByVal link As Object) As Boolean
            Return DirectCast(link, OleDbConnector).HasOpenConnection()
        End Function
    End Class
End Namespace
