Namespace DataAccess
Partial Friend Class DatabaseWriter
    ''' <summary>
    ''' The constructor runs the shared Initialize step before passing the new instance to mvd.
    ''' Because Initialize is shared, it runs again on every construction.
    ''' </summary>
    Public Sub New()
        Initialize()
        mvd(Me)
    End Sub

#Region "公共数据库操作"
    ''' <summary>
    ''' Runs three commands in order on one connection. First is a stored procedure given the
    ''' configured database name. Second is a stored procedure given a resource-supplied value, the
    ''' database name and the caller's value. Third is a text statement built around the database
    ''' name. Returns True only when the second and third commands both finish without throwing.
    ''' </summary>
    Public Shared Function SaveRecord(ByVal value As Object) As Boolean
        Dim connection As SqlClient.SqlConnection
        Dim dbName As String
        Dim stampName As String
        Dim procName As String
        Dim procCommand As SqlClient.SqlCommand
        Dim command As SqlClient.SqlCommand
        Dim sql As String
        Dim textCommand As SqlClient.SqlCommand
        Dim param_det As SqlClient.SqlParameter

        ' The database name is read from a settings file under the startup folder, using the same
        ' key as Para(7) in BuildConnectionString. With the empty default, a missing key yields an
        ' empty name.
        dbName = CStr(ReadSetting(JoinText(GetStartupPath(), Resources2.ResourceStrings.zuo(17020)), Resources2.ResourceStrings.zuo(17544), Resources2.ResourceStrings.zuo(17600), ""))
        stampName = CStr(JoinText(dbName, GetCurrentTime().ToString(Resources2.ResourceStrings.zuo(31250))))
        ' The connection string is rebuilt from settings on each call. OpenConnection sits outside
        ' any Try, so a bad setting or an unreachable server throws to the caller before any
        ' command runs.
        connection = New SqlClient.SqlConnection(CStr(GetConnectionString()))
        OpenConnection(connection)

        procName = Resources2.ResourceStrings.zuo(31282)
        procCommand = New SqlClient.SqlCommand(procName, connection)
        SetCommandType(procCommand, CommandType.StoredProcedure)
        param_det = New SqlClient.SqlParameter()
        param_det = DirectCast(AddParameter(GetParameters(procCommand), Resources2.ResourceStrings.zuo(31312), SqlDbType.VarChar, 20), SqlClient.SqlParameter)
        SetDirection(param_det, ParameterDirection.Input)
        SetParameterValue(param_det, dbName)
        ' Any exception from this first procedure is caught and discarded, so execution always
        ' continues to the second command.
        Try
            ExecuteCommand(procCommand)
        Catch ex As Exception
        End Try

        procName = Resources2.ResourceStrings.zuo(31340)
        command = New SqlClient.SqlCommand(procName, connection)
        SetCommandType(command, CommandType.StoredProcedure)
        param_det = DirectCast(AddParameter(GetParameters(command), Resources2.ResourceStrings.zuo(31374), SqlDbType.VarChar, 20), SqlClient.SqlParameter)
        SetDirection(param_det, ParameterDirection.Input)
        SetParameterValue(param_det, Resources2.ResourceStrings.zuo(31394))
        param_det = DirectCast(AddParameter(GetParameters(command), Resources2.ResourceStrings.zuo(31312), SqlDbType.VarChar, 20), SqlClient.SqlParameter)
        SetDirection(param_det, ParameterDirection.Input)
        SetParameterValue(param_det, dbName)
        param_det = DirectCast(AddParameter(GetParameters(command), Resources2.ResourceStrings.zuo(31406), SqlDbType.NVarChar, 260), SqlClient.SqlParameter)
        SetDirection(param_det, ParameterDirection.Input)
        ' The caller's value is passed as an Object without conversion, so turning it into
        ' NVarChar is left to SqlClient at execution time.
        SetParameterValue(param_det, value)
        Try
            Dim m As Integer = ExecuteCommand(command)
        Catch ex As Exception
            ' On failure the connection is closed and False is returned, so the text statement
            ' below never runs after this procedure fails.
            Dim Filee As String = CStr(GetExceptionMessage(ex))
            CloseConnection(connection)
            SaveRecord = False
            Exit Function
        End Try

        ' The statement is assembled as fragment, name, fragment, name, fragment. For example,
        ' with the name "X" it reads first fragment & "X" & middle fragment & "X" & last fragment.
        sql = CStr(JoinThreeText(ToText(JoinThreeText(ToText(Resources2.ResourceStrings.zuo(31436)), dbName, Resources2.ResourceStrings.zuo(31472))), dbName, Resources2.ResourceStrings.zuo(31484)))
        textCommand = New SqlClient.SqlCommand(sql, connection)
        SetCommandType(textCommand, CommandType.Text)
        Try
            ExecuteCommand(textCommand)
        Catch ex As Exception
            Dim Filee As String = CStr(GetExceptionMessage(ex))
            CloseConnection(connection)
            SaveRecord = False
            Exit Function
        End Try
        ' Reached only after both later commands succeeded. The connection is closed before
        ' reporting True.
        CloseConnection(connection)
        SaveRecord = True
    End Function

    ''' <summary>
    ''' Builds one statement from a resource format string and runs it. Format positions 0 and 1
    ''' receive the configured database name, and position 2 receives the caller's value. Returns
    ''' True when it runs without throwing; otherwise it closes the connection and returns False.
    ''' </summary>
    Public Shared Function ExecuteTextCommand(ByVal value As Object) As Boolean
        Dim connection As SqlClient.SqlConnection
        Dim dbName As String
        Dim sql As String
        Dim command As SqlClient.SqlCommand

        dbName = CStr(ReadSetting(JoinText(GetStartupPath(), Resources2.ResourceStrings.zuo(17020)), Resources2.ResourceStrings.zuo(17544), Resources2.ResourceStrings.zuo(17600), ""))
        connection = New SqlClient.SqlConnection(CStr(GetConnectionString()))
        sql = CStr(FormatText(Resources2.ResourceStrings.zuo(31508), dbName, dbName, value))
        command = New SqlClient.SqlCommand(sql, connection)
        SetCommandType(command, CommandType.Text)
        ' The connection is opened after the command is built and outside the Try, so a failure to
        ' open throws to the caller instead of returning False.
        OpenConnection(connection)
        Try
            ExecuteCommand(command)
        Catch ex As Exception
            Dim Filee As String = CStr(GetExceptionMessage(ex))
            CloseConnection(connection)
            ExecuteTextCommand = False
            Exit Function
        End Try
        CloseConnection(connection)
        ExecuteTextCommand = True
    End Function

    ''' <summary>
    ''' Builds the connection string by concatenating eight pieces with no added separators. ReDim
    ''' Para(7) gives slots 0 to 7: fixed resource fragments sit at even indices, each followed by a
    ''' setting from the same file and section at the next odd index.
    ''' </summary>
    Private Shared Function BuildConnectionString() As String
        Dim Para() As String

        ReDim Para(7)
        Para(0) = Resources2.ResourceStrings.zuo(32064)
        Para(1) = CStr(ReadSetting(JoinText(GetStartupPath(), Resources2.ResourceStrings.zuo(17020)), Resources2.ResourceStrings.zuo(17544), Resources2.ResourceStrings.zuo(17560), ""))
        Para(2) = Resources2.ResourceStrings.zuo(32082)
        Para(3) = CStr(ReadSetting(JoinText(GetStartupPath(), Resources2.ResourceStrings.zuo(17020)), Resources2.ResourceStrings.zuo(17544), Resources2.ResourceStrings.zuo(17580), ""))
        Para(4) = Resources2.ResourceStrings.zuo(32096)
        ' Unlike the other three settings, this one passes through ResolveValue with a second
        ' resource string before it is used.
        Para(5) = CStr(ResolveValue(ReadSetting(JoinText(GetStartupPath(), Resources2.ResourceStrings.zuo(17020)), Resources2.ResourceStrings.zuo(17544), Resources2.ResourceStrings.zuo(17620), ""), Resources2.ResourceStrings.zuo(17632)))
        Para(6) = Resources2.ResourceStrings.zuo(32110)
        ' Uses the same key as the database name in SaveRecord and ExecuteTextCommand, so the
        ' connection and those commands refer to the same configured name.
        Para(7) = CStr(ReadSetting(JoinText(GetStartupPath(), Resources2.ResourceStrings.zuo(17020)), Resources2.ResourceStrings.zuo(17544), Resources2.ResourceStrings.zuo(17600), ""))

        ' JoinLines inserts no line breaks despite its name, so any separators must come from the
        ' fragments themselves.
        Dim newString As String = CStr(JoinLines(Para))
        Return newString
    End Function
#End Region

    Friend Shared Sub Initialize()
        Platform.AppBootstrap.zwy()
    End Sub

    Friend Shared Function AlwaysTrue() As Boolean
        Return True
    End Function

    Friend Shared Function AlwaysFalse() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Every settings read builds its file path by appending a resource string to this folder.
    ''' </summary>
    Friend Shared Function GetStartupPath() As Object
        Return Application.StartupPath
    End Function

    ''' <summary>
    ''' A Nothing argument converts to a null string, which String.Concat treats as empty, so it
    ''' adds nothing to the result.
    ''' </summary>
    Friend Shared Function JoinText(ByVal first As Object, ByVal second As Object) As Object
        Return String.Concat(CStr(first), CStr(second))
    End Function

    ''' <summary>
    ''' Returns whatever fcq gives for the path, section, key and default. Callers convert the
    ''' result with CStr.
    ''' </summary>
    Friend Shared Function ReadSetting(ByVal path As Object, ByVal section As Object, ByVal key As Object, ByVal defaultValue As Object) As Object
        Return App.Ini.IniFile.fcq(path, section, key, defaultValue)
    End Function

    Friend Shared Function GetCurrentTime() As DateTime
        Return DateTime.Now
    End Function

    ''' <summary>
    ''' Nothing is cached: each call rereads the settings file and rebuilds the whole string.
    ''' </summary>
    Friend Shared Function GetConnectionString() As Object
        Return BuildConnectionString()
    End Function

    Friend Shared Sub OpenConnection(ByVal connection As Object)
        DirectCast(connection, SqlClient.SqlConnection).Open()
    End Sub

    Friend Shared Sub SetCommandType(ByVal command As Object, ByVal type As CommandType)
        DirectCast(command, SqlClient.SqlCommand).CommandType = type
    End Sub

    Friend Shared Function GetParameters(ByVal command As Object) As Object
        Return DirectCast(command, SqlClient.SqlCommand).Parameters
    End Function

    Friend Shared Function AddParameter(ByVal parameters As Object, ByVal name As Object, ByVal dbType As SqlDbType, ByVal size As Integer) As Object
        Return DirectCast(parameters, SqlClient.SqlParameterCollection).Add(CStr(name), dbType, size)
    End Function

    Friend Shared Sub SetDirection(ByVal parameter As Object, ByVal direction As ParameterDirection)
        DirectCast(parameter, SqlClient.SqlParameter).Direction = direction
    End Sub

    Friend Shared Sub SetParameterValue(ByVal parameter As Object, ByVal value As Object)
        DirectCast(parameter, SqlClient.SqlParameter).Value = value
    End Sub

    ''' <summary>
    ''' Returns the affected-row count from ExecuteNonQuery. Exceptions from the server are not
    ''' caught here and reach the caller's Try.
    ''' </summary>
    Friend Shared Function ExecuteCommand(ByVal command As Object) As Integer
        Return DirectCast(command, SqlClient.SqlCommand).ExecuteNonQuery()
    End Function

    Friend Shared Function GetExceptionMessage(ByVal ex As Object) As Object
        Return DirectCast(ex, Exception).Message
    End Function

    Friend Shared Function ToText(ByVal value As Object) As Object
        Return Convert.ToString(CStr(value))
    End Function

    ''' <summary>
    ''' Behaves like JoinText, but for three values.
    ''' </summary>
    Friend Shared Function JoinThreeText(ByVal first As Object, ByVal second As Object, ByVal third As Object) As Object
        Return String.Concat(CStr(first), CStr(second), CStr(third))
    End Function

    Friend Shared Sub CloseConnection(ByVal connection As Object)
        DirectCast(connection, SqlClient.SqlConnection).Close()
    End Sub

    ''' <summary>
    ''' String.Format throws a FormatException if the format string refers to an index above 2,
    ''' since only three arguments are supplied.
    ''' </summary>
    Friend Shared Function FormatText(ByVal format As Object, ByVal arg0 As Object, ByVal arg1 As Object, ByVal arg2 As Object) As Object
        Return String.Format(CStr(format), arg0, arg1, arg2)
    End Function

    ''' <summary>
    ''' Hands both values to Decrypt and returns its result without change.
    ''' </summary>
    Friend Shared Function ResolveValue(ByVal value As Object, ByVal key As Object) As Object
        Return AppStorage.LocalStorage.Decrypt(value, key)
    End Function

    ''' <summary>
    ''' The argument must be a String array. Any other type makes the DirectCast throw an
    ''' InvalidCastException.
    ''' </summary>
    Friend Shared Function JoinLines(ByVal parts As Object) As Object
        Return String.Concat(DirectCast(parts, String()))
    End Function

End Class
End Namespace
