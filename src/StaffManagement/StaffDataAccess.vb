Imports MySql.Data.MySqlClient
Imports AppStorage
Imports Resources2
Imports StoreManagement

Namespace StaffManagement
    ''' <summary>
    ''' Static data-access helpers for staff accounts stored in MySQL. Each method builds SQL text
    ''' from ResourceStrings.zuo fragments, runs it with a MySqlCommand, and turns the outcome into
    ''' a Boolean, a DataTable, a string array or a UserAccount. Some methods get their connection
    ''' from LocalStorage.SecondaryBuffer.GetMySqlConnection, while others receive it as an Object
    ''' and cast it; none of them opens or closes a connection, so it must already be open. Keys and
    ''' free-text values are escaped by EscapeSqlValue and joined into the SQL text, while account
    ''' fields are bound as MySqlParameter values. The reflection-based record methods read
    ''' UserAccount.LabelTable, LabelTableB and LabelTableC by the same index, so those three tables
    ''' must stay aligned position by position.
    ''' </summary>
    Friend Class StaffDataAccess

        '按日期范围查询
        Public Shared Function QueryByDateRange(ByVal startPicker As Object, ByVal endPicker As Object) As DataTable
            ' Uses the shared connection rather than one supplied by the caller, so this query
            ' runs on whatever connection LocalStorage.SecondaryBuffer hands out.
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            ' Both arguments must really be DateTimePicker controls, or DirectCast throws
            ' InvalidCastException. Each picker's Value is formatted with the same resource
            ' pattern, so both dates reach the SQL text in one layout. They are placed between
            ' fixed resource fragments without going through EscapeSqlValue.
            Dim sql As String = ResourceStrings.zuo(59296) & Format(DirectCast(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(DirectCast(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
            ' The table name is the same resource string that QueryFiltered uses, so both results
            ' arrive as DataTables with the same TableName.
            Dim tableName As String = ResourceStrings.zuo(7014)
            ' Any failure in the query is absorbed by FillDataTable, so the caller receives an
            ' empty table rather than an exception.
            Return FillDataTable(sql, tableName, con)
        End Function

        '查询
        Public Shared Function FillDataTable(ByVal sql As Object, ByVal tableName As Object, ByVal connection As Object) As DataTable
            ' The adapter fills a DataSet under the given table name. The table is then taken back
            ' out by that name, which is why both the DataSet and the standalone dt exist.
            Dim da As New MySqlDataAdapter()
            Dim ds As New DataSet()
            ' dt starts as an empty table so there is still a result to return if Fill throws.
            Dim dt As New DataTable()
            ' sql and tableName must be Strings, and connection must be a MySqlConnection. These
            ' casts sit outside the Try, so a wrong type throws to the caller instead of being
            ' absorbed.
            Dim text As String = DirectCast(sql, String)
            Dim cmd As New MySqlCommand(text, DirectCast(connection, MySqlConnection))
            Dim result As DataTable
            Try
                da.SelectCommand = cmd
                da.Fill(ds, DirectCast(tableName, String))
                ' Fill creates the table named tableName inside ds. Looking it up by that same
                ' name returns the filled rows.
                dt = ds.Tables(DirectCast(tableName, String))
                result = dt
            Catch ex As Exception
                ' Every exception inside the Try, including a closed connection or bad SQL, ends
                ' here. The result is then the empty table from the start, so callers cannot tell
                ' "no rows" from "query failed".
                result = dt
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Answers whether the escaped key produces at least one row. No column value is examined;
        ''' only whether Read succeeds.
        ''' </summary>
        Public Shared Function HasRecord(ByVal key As Object) As Boolean
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sql As String = ResourceStrings.zuo(59440) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, con)
            ' The reader is closed in both branches before returning. A MySqlConnection allows
            ' only one open reader at a time, so leaving it open would block the next command on
            ' the shared connection.
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        '读取用户
        Public Shared Function LoadStaff(ByVal key As Object) As UserAccount
            ' A fresh UserAccount is returned even when no row matches, so callers get a default
            ' object rather than Nothing and must check its fields to detect "not found".
            Dim account As New UserAccount()
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sql As String = ResourceStrings.zuo(59504) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, con)
            ' Only the first row is read. If the key matches several rows, the rest are ignored.
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                ' The columns are read by position 0 to 9, so the resource SQL must select them in
                ' exactly this order. A DBNull in any of them makes CInt, CStr or CDate throw, and
                ' the reader is then left open.
                account.SerialNumber = CInt(reader.GetValue(0))
                account.GongHao = CStr(reader.GetValue(1))
                account.XingMing = CStr(reader.GetValue(2))
                account.Password = CStr(reader.GetValue(3))
                account.GuanLiYuan = CStr(reader.GetValue(4))
                account.WangDianDaiMa = CStr(reader.GetValue(5))
                account.QuanXian = CStr(reader.GetValue(6))
                account.QiYong = CStr(reader.GetValue(7))
                account.DianNaoDuan = CDate(reader.GetValue(8))
                account.YiDongDuan = CDate(reader.GetValue(9))
                reader.Close()
                Return account
            Else
                reader.Close()
                Return account
            End If
        End Function

        '添加用户
        Public Shared Function InsertStaff(ByVal account As Object) As Boolean
            ' The statement text comes wholly from the resource, and the nine parameter names
            ' below must match its placeholders.
            Dim sql As String = ResourceStrings.zuo(59632)
            ' The order of this array is significant. Index 0 to 8 receive GongHao, XingMing,
            ' Password, GuanLiYuan, WangDianDaiMa, QuanXian, QiYong, DianNaoDuan and YiDongDuan
            ' below, and the last two are typed DateTime.
            Dim parameters As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.zuo(58096), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(58106), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(59832), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(59842), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56510), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(59854), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56560), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(59864), MySqlDbType.DateTime),
                New MySqlParameter(ResourceStrings.zuo(59876), MySqlDbType.DateTime)}
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, con)
            If Not parameters Is Nothing Then
                ' The parameters are added before their values are set. This works because the
                ' collection holds these same parameter objects, so the later Value assignments
                ' are what gets sent.
                cmd.Parameters.AddRange(parameters)
            End If
            ' account must be a UserAccount, or DirectCast throws before anything is executed.
            Dim staff As UserAccount = DirectCast(account, UserAccount)
            parameters(0).Value = staff.GongHao
            parameters(1).Value = staff.XingMing
            parameters(2).Value = staff.Password
            parameters(3).Value = staff.GuanLiYuan
            parameters(4).Value = staff.WangDianDaiMa
            parameters(5).Value = staff.QuanXian
            parameters(6).Value = staff.QiYong
            parameters(7).Value = staff.DianNaoDuan
            parameters(8).Value = staff.YiDongDuan
            ' Success means the server reported at least one affected row, so a statement that
            ' matches nothing returns False rather than throwing.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        '修改用户
        Public Shared Function UpdateStaff(ByVal account As Object) As Boolean
            ' Same parameter set and value mapping as InsertStaff, but with a different resource
            ' statement. No key is joined into the text, so which rows change is decided by the
            ' statement and its parameters alone.
            Dim sql As String = ResourceStrings.zuo(59888)
            Dim parameters As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.zuo(58096), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(58106), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(59832), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(59842), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56510), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(59854), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56560), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(59864), MySqlDbType.DateTime),
                New MySqlParameter(ResourceStrings.zuo(59876), MySqlDbType.DateTime)}
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, con)
            If Not parameters Is Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            Dim staff As UserAccount = DirectCast(account, UserAccount)
            parameters(0).Value = staff.GongHao
            parameters(1).Value = staff.XingMing
            parameters(2).Value = staff.Password
            parameters(3).Value = staff.GuanLiYuan
            parameters(4).Value = staff.WangDianDaiMa
            parameters(5).Value = staff.QuanXian
            parameters(6).Value = staff.QiYong
            parameters(7).Value = staff.DianNaoDuan
            parameters(8).Value = staff.YiDongDuan
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Shared Function RemoveStaff(ByVal account As Object, ByVal key As Object, ByVal connection As Object) As Boolean
            ' The key is escaped and joined into the text, while seven account fields are also
            ' bound as parameters. The two DateTime fields bound by InsertStaff are left out here.
            Dim sql As String = ResourceStrings.zuo(60096) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            Dim parameters As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.zuo(58096), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(58106), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(59832), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(59842), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56510), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(59854), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56560), MySqlDbType.VarChar)}
            ' Runs on the caller's connection rather than the shared one.
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            If Not parameters Is Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            Dim staff As UserAccount = DirectCast(account, UserAccount)
            parameters(0).Value = staff.GongHao
            parameters(1).Value = staff.XingMing
            parameters(2).Value = staff.Password
            parameters(3).Value = staff.GuanLiYuan
            parameters(4).Value = staff.WangDianDaiMa
            parameters(5).Value = staff.QuanXian
            parameters(6).Value = staff.QiYong
            ' True only when at least one row was affected, so a key that matches nothing yields
            ' False.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Shared Function SaveWithTimestamp(ByVal key As Object, ByVal time As DateTime, ByVal value As Object, ByVal connection As Object) As Boolean
            ' The key goes into the SQL text, and the timestamp and value are bound as parameters.
            ' The timestamp uses the same parameter name as the eighth parameter in InsertStaff.
            Dim sql As String = ResourceStrings.zuo(60268) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            Dim parameters As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.zuo(59864), MySqlDbType.DateTime),
                New MySqlParameter(ResourceStrings.zuo(60374), MySqlDbType.VarChar)}
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            If Not parameters Is Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            parameters(0).Value = time
            ' value is passed through as an Object and sent as VarChar, with no cast or escaping
            ' in this method.
            parameters(1).Value = value
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' A one-parameter form of SaveWithTimestamp that binds only the timestamp against the
        ''' escaped key.
        ''' </summary>
        Public Shared Function UpdateWithTimestamp(ByVal key As Object, ByVal time As DateTime, ByVal connection As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(60390) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            Dim parameters As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.zuo(59864), MySqlDbType.DateTime)}
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            If Not parameters Is Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            parameters(0).Value = time
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Shared Function ExecuteCommand(ByVal key As Object) As Boolean
            ' No parameters are bound, and the escaped key is the only variable part. Uses the
            ' shared connection.
            Dim sql As String = ResourceStrings.zuo(60470) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, con)
            ' Returns True when at least one row is reported as affected.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Collects column 0 of every returned row into values, growing the array by one slot per
        ''' row. For example, three rows give values(0) to values(2), with length 3.
        ''' </summary>
        Public Shared Function ReadRowsToArray(ByRef values As String(), ByVal key As Object, ByVal connection As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(60528) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            ' index starts at -1 so the first row's increment makes it 0. ReDim Preserve then
            ' sizes the array to exactly index + 1 elements, and this works even when values comes
            ' in as Nothing.
            Dim index As Long = -1
            If reader.HasRows Then
                While reader.Read()
                    index += 1
                    ' Preserve keeps the earlier rows' strings while the array grows. Because the
                    ' array is resized to the row count, any extra elements a caller passed in are
                    ' dropped.
                    ReDim Preserve values(index)
                    ' CStr throws if column 0 is DBNull.
                    values(index) = CStr(reader.GetValue(0))
                End While
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Same row-to-array loop as ReadRowsToArray, but the whole query comes from one resource
        ''' string with no key.
        ''' </summary>
        Public Shared Function ReadColumnList(ByRef values As String(), ByVal connection As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(60614)
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            Dim index As Long = -1
            If reader.HasRows Then
                While reader.Read()
                    index += 1
                    ReDim Preserve values(index)
                    values(index) = CStr(reader.GetValue(0))
                End While
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Shares its leading resource fragment with ExecuteCheck and CheckLogin. Two escaped
        ''' values are placed around a middle fragment, and True means at least one row came back.
        ''' </summary>
        Public Shared Function ValidateInput(ByVal first As Object, ByVal second As Object, ByVal connection As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(60676) & EscapeSqlValue(first) & ResourceStrings.zuo(60740) & EscapeSqlValue(second) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds a column list from LabelTable starting at index 1, so entry 0 is never selected.
        ''' For example, if LabelTable has four entries, last is 3 and the list is LabelTable(1),
        ''' LabelTable(2) and LabelTable(3) joined by the 9302 separator.
        ''' </summary>
        Public Shared Function QueryFiltered(ByVal connection As Object) As DataTable
            Dim tableName As String = ""
            Dim sql As String = ""
            Dim columns As String = ""
            ' If LabelTable has only one entry, last is 0 and the loop does not run, leaving
            ' columns empty.
            Dim last As Integer = UserAccount.LabelTable.Length - 1
            For i As Integer = 1 To last
                ' The separator is added after every entry except the last, so the list has no
                ' trailing separator.
                If i <> last Then
                    columns = columns & UserAccount.LabelTable(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & UserAccount.LabelTable(i)
                End If
            Next
            sql = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(60764)
            tableName = ResourceStrings.zuo(7014)
            ' The result goes through FillDataTable, so a failed query comes back as an empty
            ' table.
            Return FillDataTable(sql, tableName, connection)
        End Function

        ''' <summary>
        ''' Uses the same leading fragment as ValidateInput but with a single escaped value. It
        ''' reports only whether a row exists.
        ''' </summary>
        Public Shared Function ExecuteCheck(ByVal key As Object, ByVal connection As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(60676) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        '登录验证
        Public Shared Function CheckLogin(ByVal jobNo As Object, ByVal password As Object, ByVal connection As Object) As Boolean
            ' Job number and password are each escaped and joined into the text around resource
            ' fragments. The check passes when at least one row is returned; no column is compared
            ' in code.
            Dim sql As String = ResourceStrings.zuo(60676) & EscapeSqlValue(jobNo) & ResourceStrings.zuo(58718) & EscapeSqlValue(password) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' The Boolean result is row existence, not the value of any column.
        ''' </summary>
        Public Shared Function ReadFlag(ByVal key As Object, ByVal connection As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(60794) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Unlike QueryFiltered, this loop starts at index 0, so every LabelTable column is
        ''' selected. That lets reader column j line up with LabelTableB(j).
        ''' </summary>
        Public Shared Function LoadStaffRecord(ByVal key As Object, ByVal connection As Object) As UserAccount
            Dim account As New UserAccount()
            Dim accountType As Type = GetType(UserAccount)
            Dim columns As String = ""
            Dim last As Integer = UserAccount.LabelTable.Length - 1
            For i As Integer = 0 To last
                If i <> last Then
                    columns = columns & UserAccount.LabelTable(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & UserAccount.LabelTable(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(60862) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            ' Each reader column j is written by reflection to the UserAccount property named
            ' LabelTableB(j). This needs LabelTableB to have at least as many entries as
            ' LabelTable, each naming an existing property whose type accepts the reader value, or
            ' GetProperty/SetValue throws. With no matching row, a default account is returned.
            If reader.Read() Then
                For j As Integer = 0 To last
                    accountType.GetProperty(UserAccount.LabelTableB(j)).SetValue(account, reader.GetValue(j), Nothing)
                Next
                reader.Close()
                Return account
            Else
                reader.Close()
                Return account
            End If
        End Function

        ''' <summary>
        ''' Inserts one account generically. Columns 1 to last of LabelTable form the column list,
        ''' and each gets a placeholder made of the 9518 prefix plus its label. Index 0 is skipped
        ''' throughout, the same way QueryFiltered skips it.
        ''' </summary>
        Public Shared Function SaveStaffRecord(ByVal account As Object, ByVal connection As Object) As Boolean
            Dim columns As String = ""
            Dim names As String = ""
            Dim last As Integer = UserAccount.LabelTable.Length - 1
            For i As Integer = 1 To last
                If i <> last Then
                    columns = columns & UserAccount.LabelTable(i) & ResourceStrings.zuo(9302)
                    ' The placeholder text uses the same 9518 prefix as the parameter names built
                    ' below, so each placeholder and its parameter share one name.
                    names = names & ResourceStrings.zuo(9518) & UserAccount.LabelTable(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & UserAccount.LabelTable(i)
                    names = names & ResourceStrings.zuo(9518) & UserAccount.LabelTable(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(60910) & columns & ResourceStrings.zuo(9566) & names & ResourceStrings.zuo(3112)
            ' The array has last elements (indices 0 to last-1), because column i is stored at i -
            ' 1. For example, with last = 3, columns 1, 2 and 3 land in parameters(0), (1) and
            ' (2).
            Dim parameters(last - 1) As MySqlParameter
            For i As Integer = 1 To last
                ' LabelTableC(i) selects the MySqlDbType. Every entry from 1 to last must match
                ' one of these five codes; otherwise that slot stays Nothing and the Value
                ' assignment below throws NullReferenceException.
                If UserAccount.LabelTableC(i) = ResourceStrings.zuo(6238) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & UserAccount.LabelTable(i), MySqlDbType.DateTime)
                ElseIf UserAccount.LabelTableC(i) = ResourceStrings.zuo(6230) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & UserAccount.LabelTable(i), MySqlDbType.VarChar)
                ElseIf UserAccount.LabelTableC(i) = ResourceStrings.zuo(9588) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & UserAccount.LabelTable(i), MySqlDbType.Int32)
                ElseIf UserAccount.LabelTableC(i) = ResourceStrings.zuo(6246) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & UserAccount.LabelTable(i), MySqlDbType.Decimal)
                ElseIf UserAccount.LabelTableC(i) = ResourceStrings.zuo(9598) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & UserAccount.LabelTable(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            If Not parameters Is Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            Dim accountType As Type = GetType(UserAccount)
            For k As Integer = 1 To last
                ' Values are read by reflection from the property named LabelTableB(k), so
                ' LabelTableB must line up index for index with LabelTable and LabelTableC.
                parameters(k - 1).Value = accountType.GetProperty(UserAccount.LabelTableB(k)).GetValue(account, Nothing)
            Next
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Update form of SaveStaffRecord. It builds one assignment per label 1 to last, in the
        ''' form label, 9606 fragment, label, joined by the 9302 separator, and limits the update
        ''' with the escaped key. Parameters are typed and filled exactly as in SaveStaffRecord.
        ''' </summary>
        Public Shared Function SaveStaffParameters(ByVal account As Object, ByVal key As Object, ByVal connection As Object) As Boolean
            Dim assignments As String = ""
            Dim last As Integer = UserAccount.LabelTable.Length - 1
            For i As Integer = 1 To last
                If i <> last Then
                    assignments = assignments & UserAccount.LabelTable(i) & ResourceStrings.zuo(9606) & UserAccount.LabelTable(i) & ResourceStrings.zuo(9302)
                Else
                    assignments = assignments & UserAccount.LabelTable(i) & ResourceStrings.zuo(9606) & UserAccount.LabelTable(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(60948) & assignments & ResourceStrings.zuo(58908) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            ' Same indexing as SaveStaffRecord: column i uses parameters(i - 1), and each
            ' LabelTableC code must match one of the five branches.
            Dim parameters(last - 1) As MySqlParameter
            For i As Integer = 1 To last
                If UserAccount.LabelTableC(i) = ResourceStrings.zuo(6238) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & UserAccount.LabelTable(i), MySqlDbType.DateTime)
                ElseIf UserAccount.LabelTableC(i) = ResourceStrings.zuo(6230) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & UserAccount.LabelTable(i), MySqlDbType.VarChar)
                ElseIf UserAccount.LabelTableC(i) = ResourceStrings.zuo(9588) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & UserAccount.LabelTable(i), MySqlDbType.Int32)
                ElseIf UserAccount.LabelTableC(i) = ResourceStrings.zuo(6246) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & UserAccount.LabelTable(i), MySqlDbType.Decimal)
                ElseIf UserAccount.LabelTableC(i) = ResourceStrings.zuo(9598) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & UserAccount.LabelTable(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            If Not parameters Is Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            Dim accountType As Type = GetType(UserAccount)
            For k As Integer = 1 To last
                parameters(k - 1).Value = accountType.GetProperty(UserAccount.LabelTableB(k)).GetValue(account, Nothing)
            Next
            ' True when at least one row was affected. An unmatched key gives False, not an
            ' exception.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Shared Function CheckExists(ByVal key As Object, ByVal connection As Object) As Boolean
            ' Runs the statement with ExecuteNonQuery and treats a positive affected-row count as
            ' True. It reads no rows.
            Dim sql As String = ResourceStrings.zuo(60990) & EscapeSqlValue(key) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Every escaped key and value goes through here. The argument must be a String or Nothing,
        ''' or DirectCast throws InvalidCastException.
        ''' </summary>
        Private Shared Function EscapeSqlValue(ByVal value As Object) As String
            Dim text As String = DirectCast(value, String)
            ' Nothing is returned unchanged, because MySqlHelper.EscapeString is given only
            ' non-null text.
            If text Is Nothing Then
                Return Nothing
            End If
            ' MySqlHelper.EscapeString backslash-escapes quote and backslash characters, so the
            ' text can be embedded inside a string literal in the SQL.
            Return MySqlHelper.EscapeString(text)
        End Function

    End Class
End Namespace
