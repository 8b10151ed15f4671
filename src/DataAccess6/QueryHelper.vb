Imports MySql.Data.MySqlClient
Imports AppStorage
Imports Dispatch2
Imports Resources2

Namespace DataAccess6
    ''' <summary>
    ''' Shared helpers that build MySQL command text from ResourceStrings.zuo pieces plus either
    ''' escaped caller values or named parameters, then run it on the connection from
    ''' LocalStorage.SecondaryBuffer.GetMySqlConnection() or on one the caller passes in as Object.
    ''' The reader-based methods expect that connection to be open already, while FillDataSet leaves
    ''' opening and closing to the data adapter.
    ''' </summary>
    Friend Class QueryHelper
        ''' <summary>
        ''' Both arguments must be DateTimePicker controls or the CType casts throw
        ''' InvalidCastException; each picker's Value is formatted with the same format string and
        ''' placed between fixed text pieces, and the query then runs through FillDataSet, so it
        ''' shares that method's error handling.
        ''' </summary>
        Public Shared Function QueryDataTable(ByVal dateStart As Object, ByVal dateEnd As Object) As DataTable
            Dim mysqlConn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sql As String = ResourceStrings.zuo(57570) & Format(CType(dateStart, DateTimePicker).Value, ResourceStrings.zuo(6256)) &
                ResourceStrings.zuo(6990) & Format(CType(dateEnd, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
            Dim tableName As String = ResourceStrings.zuo(7014)
            Return FillDataSet(sql, tableName, mysqlConn)
        End Function

        ''' <summary>
        ''' MySqlDataAdapter.Fill opens a closed connection and closes it again afterward, so unlike
        ''' the reader-based methods this one works whether or not the passed MySqlConnection is
        ''' open.
        ''' </summary>
        Public Shared Function FillDataSet(ByVal sqlText As Object, ByVal tableName As Object, ByVal mysqlConnection As Object) As DataTable
            Dim adp As New MySqlDataAdapter()
            Dim ds As New DataSet()
            Dim dt As New DataTable()
            Dim sql As String = CStr(sqlText)
            Dim cmd As New MySqlCommand(sql, CType(mysqlConnection, MySqlConnection))
            Try
                adp.SelectCommand = cmd
                ' Fill creates the table named tableName inside ds, and the next line takes that
                ' same table back out by name, so both CStr(tableName) conversions must give the
                ' same string.
                adp.Fill(ds, CStr(tableName))
                dt = ds.Tables(CStr(tableName))
                Return dt
            Catch ex As Exception
                ' Any exception is swallowed here, from a bad command to a lost connection, and
                ' the DataTable created at the start is returned with no rows and no columns, so
                ' callers get an empty table instead of an error.
                Return dt
            End Try
        End Function

        ''' <summary>
        ''' 查看该员工在数据库中是否存在
        ''' </summary>
        ''' <returns>存在为True, 不存在为False</returns>
        Public Shared Function ExistsRecord(ByVal gonghao As Object) As Boolean
            Dim mysqlConnection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            ' The employee value goes through CStr and MySqlHelper.EscapeString before being
            ' joined into the text; the method answers True as soon as one row comes back and
            ' never reads a column.
            Dim cmdText As String = ResourceStrings.zuo(57712) & MySqlHelper.EscapeString(CStr(gonghao)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(cmdText, mysqlConnection)
            Dim dataReader As MySqlDataReader = cmd.ExecuteReader()
            If dataReader.Read() Then
                ' The reader is closed on both branches before returning, because a
                ' MySqlConnection allows only one open reader at a time and the same shared
                ' connection is reused by the other methods.
                dataReader.Close()
                Return True
            Else
                dataReader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' 通过员工ID获得员工信息
        ''' </summary>
        ''' <returns>员工信息实体</returns>
        Public Shared Function ReadDispatchRecord(ByVal gonghao As Object) As DispatchRecord
            Dim ent As New DispatchRecord()
            Dim mysqlConnection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            ' Columns are read back by position, so the select list behind zuo(57774) must return
            ' at least nine columns in exactly the order mapped below.
            Dim cmdText As String = ResourceStrings.zuo(57774) & MySqlHelper.EscapeString(CStr(gonghao)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(cmdText, mysqlConnection)
            Dim dataReader As MySqlDataReader = cmd.ExecuteReader()
            If dataReader.Read() Then
                ' CInt, CStr and CDec throw on a NULL column value, so all nine columns must be
                ' non-NULL for the row to be read.
                ent.SequenceNumber = CInt(dataReader.GetValue(0))
                ent.GongHao = CStr(dataReader.GetValue(1))
                ent.XingMing = CStr(dataReader.GetValue(2))
                ent.DispatchAmount = CDec(dataReader.GetValue(3))
                ent.DispatchTemplate = CStr(dataReader.GetValue(4))
                ent.LianXiDianHua = CStr(dataReader.GetValue(5))
                ent.PaiJianQuYu = CStr(dataReader.GetValue(6))
                ent.QiYong = CStr(dataReader.GetValue(7))
                ent.WangDianDaiMa = CStr(dataReader.GetValue(8))
                dataReader.Close()
                Return ent
            Else
                ' When no row matches, the freshly constructed DispatchRecord is returned with its
                ' constructor defaults, so the result alone does not show whether the employee was
                ' found; ExistsRecord answers that separately.
                dataReader.Close()
                Return ent
            End If
        End Function

        ''' <summary>
        ''' arrEnt must be a DispatchRecord. Eight of its properties are bound as parameters, and
        ''' SequenceNumber is not among them. The result is True when the command changes at least
        ''' one row and False when it runs but affects none.
        ''' </summary>
        Public Shared Function SaveDispatchRecord(ByVal arrEnt As Object) As Boolean
            Dim cmdText As String = ResourceStrings.zuo(57900)
            Dim pas() As MySqlParameter = {
                New MySqlParameter(ResourceStrings.zuo(58096), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(58106), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(41604), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(58116), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56546), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(58130), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56560), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56510), MySqlDbType.VarChar)}
            Dim mysqlConnection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(cmdText, mysqlConnection)
            If Not pas Is Nothing Then
                ' The parameters go into the command before their values are set. This still works
                ' because the collection holds the same MySqlParameter objects as pas, so
                ' assigning pas(i).Value below changes what the command sends.
                cmd.Parameters.AddRange(pas)
            End If
            Dim ent As DispatchRecord = CType(arrEnt, DispatchRecord)
            ' Index order must follow the declarations above, where index 2 is the only Decimal
            ' parameter and receives DispatchAmount, and every other slot is VarChar.
            pas(0).Value = ent.GongHao
            pas(1).Value = ent.XingMing
            pas(2).Value = ent.DispatchAmount
            pas(3).Value = ent.DispatchTemplate
            pas(4).Value = ent.LianXiDianHua
            pas(5).Value = ent.PaiJianQuYu
            pas(6).Value = ent.QiYong
            pas(7).Value = ent.WangDianDaiMa
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Binds the same eight parameter names, types and properties as SaveDispatchRecord and
        ''' differs only in the command text from zuo(58144), so a change to the parameter list must
        ''' be made in both methods together.
        ''' </summary>
        Public Shared Function InsertDispatchRecord(ByVal arrEnt As Object) As Boolean
            Dim cmdText As String = ResourceStrings.zuo(58144)
            Dim pas() As MySqlParameter = {
                New MySqlParameter(ResourceStrings.zuo(58096), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(58106), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(41604), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(58116), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56546), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(58130), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56560), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(56510), MySqlDbType.VarChar)}
            Dim mysqlConnection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(cmdText, mysqlConnection)
            If Not pas Is Nothing Then
                cmd.Parameters.AddRange(pas)
            End If
            Dim ent As DispatchRecord = CType(arrEnt, DispatchRecord)
            pas(0).Value = ent.GongHao
            pas(1).Value = ent.XingMing
            pas(2).Value = ent.DispatchAmount
            pas(3).Value = ent.DispatchTemplate
            pas(4).Value = ent.LianXiDianHua
            pas(5).Value = ent.PaiJianQuYu
            pas(6).Value = ent.QiYong
            pas(7).Value = ent.WangDianDaiMa
            ' ExecuteNonQuery returns the affected-row count; any positive count, not just one, is
            ' reported as success.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Runs a single non-query built from the escaped gonghao value on the shared connection. A
        ''' value that matches nothing returns False rather than raising an error.
        ''' </summary>
        Public Shared Function ExecuteUpdate(ByVal gonghao As Object) As Boolean
            Dim cmdText As String = ResourceStrings.zuo(58348) & MySqlHelper.EscapeString(CStr(gonghao)) & ResourceStrings.zuo(7008)
            Dim mysqlConnection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(cmdText, mysqlConnection)
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Fills values with the first column of every returned row, converted by CStr, and returns
        ''' True if there was at least one row. When there are none, values is left exactly as the
        ''' caller passed it and False is returned.
        ''' </summary>
        Public Shared Function ReadStringRows(ByRef values() As String, ByVal condition As Object, ByVal mysqlConnection As Object) As Boolean
            Dim cmdText As String = ResourceStrings.zuo(58404) & MySqlHelper.EscapeString(CStr(condition)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(cmdText, CType(mysqlConnection, MySqlConnection))
            Dim dataReader As MySqlDataReader = cmd.ExecuteReader()
            Dim lonC As Long = -1
            If dataReader.HasRows Then
                While dataReader.Read()
                    ' lonC starts at -1 so the first row lands at index 0; for three rows it
                    ' becomes 0, 1 and 2, and values ends with length 3. Because ReDim Preserve
                    ' sets the upper bound to lonC on each pass, a longer array passed in by the
                    ' caller is cut down to the row count.
                    lonC += 1
                    ReDim Preserve values(lonC)
                    values(lonC) = CStr(dataReader.GetValue(0))
                End While
                dataReader.Close()
                Return True
            Else
                dataReader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Same loop and return rules as ReadStringRows; only the command text prefix zuo(58488)
        ''' differs, so a change to the loop belongs in both methods.
        ''' </summary>
        Public Shared Function ReadStringRowsOrdered(ByRef values() As String, ByVal condition As Object, ByVal mysqlConnection As Object) As Boolean
            Dim cmdText As String = ResourceStrings.zuo(58488) & MySqlHelper.EscapeString(CStr(condition)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(cmdText, CType(mysqlConnection, MySqlConnection))
            Dim dataReader As MySqlDataReader = cmd.ExecuteReader()
            Dim lonC As Long = -1
            If dataReader.HasRows Then
                While dataReader.Read()
                    lonC += 1
                    ReDim Preserve values(lonC)
                    values(lonC) = CStr(dataReader.GetValue(0))
                End While
                dataReader.Close()
                Return True
            Else
                dataReader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Runs the fixed command text zuo(58572) with no caller value and collects the first
        ''' column of each row into values, using the same growth and return rules as
        ''' ReadStringRows.
        ''' </summary>
        Public Shared Function LoadStringRows(ByRef values() As String, ByVal mysqlConnection As Object) As Boolean
            Dim cmdText As String = ResourceStrings.zuo(58572)
            Dim cmd As New MySqlCommand(cmdText, CType(mysqlConnection, MySqlConnection))
            Dim dr As MySqlDataReader = cmd.ExecuteReader()
            Dim lonC As Long = -1
            If dr.HasRows Then
                While dr.Read()
                    lonC += 1
                    ReDim Preserve values(lonC)
                    values(lonC) = CStr(dr.GetValue(0))
                End While
                dr.Close()
                Return True
            Else
                dr.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds a column list from DispatchRecord.StaticTableA starting at index 1, so entry 0 is
        ''' left out, and returns whatever FillDataSet gives back for table name zuo(7014),
        ''' including its empty table on failure.
        ''' </summary>
        Public Shared Function BuildColumnTable(ByVal mysqlConnection As Object) As DataTable
            Dim tableName As String = ""
            Dim sql As String = ""
            Dim col As String = ""
            Dim maxCur As Integer = DispatchRecord.StaticTableA.Length - 1
            ' zuo(9302) goes between entries but not after the last. With five entries maxCur is
            ' 4, and col becomes entries 1 to 4 joined by three separators; with a single entry
            ' maxCur is 0, the loop does not run and col stays empty.
            For i As Integer = 1 To maxCur
                If i <> maxCur Then
                    col = col & DispatchRecord.StaticTableA(i) & ResourceStrings.zuo(9302)
                Else
                    col = col & DispatchRecord.StaticTableA(i)
                End If
            Next
            sql = ResourceStrings.zuo(9308) & col & ResourceStrings.zuo(58632)
            tableName = ResourceStrings.zuo(7014)
            Return FillDataSet(sql, tableName, mysqlConnection)
        End Function

        ''' <summary>
        ''' Returns True when the command built from zuo(58656) and the escaped condition yields at
        ''' least one row. CheckRecordExists uses the same prefix and adds a second value.
        ''' </summary>
        Public Shared Function HasMatchingRows(ByVal condition As Object, ByVal mysqlConnection As Object) As Boolean
            Dim cmdText As String = ResourceStrings.zuo(58656) & MySqlHelper.EscapeString(CStr(condition)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(cmdText, CType(mysqlConnection, MySqlConnection))
            Dim dataReader As MySqlDataReader = cmd.ExecuteReader()
            If dataReader.Read() Then
                dataReader.Close()
                Return True
            Else
                dataReader.Close()
                Return False
            End If
        End Function

        Public Shared Function CheckRecordExists(ByVal firstValue As Object, ByVal secondValue As Object, ByVal mysqlConnection As Object) As Boolean
            ' Each value is escaped on its own, and zuo(58718) joins the two inside the command
            ' text.
            Dim cmdText As String = ResourceStrings.zuo(58656) & MySqlHelper.EscapeString(CStr(firstValue)) & ResourceStrings.zuo(58718) & MySqlHelper.EscapeString(CStr(secondValue)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(cmdText, CType(mysqlConnection, MySqlConnection))
            Dim dataReader As MySqlDataReader = cmd.ExecuteReader()
            If dataReader.Read() Then
                dataReader.Close()
                Return True
            Else
                dataReader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Reads one DispatchRecord by copying each selected column, through reflection, into the
        ''' property named by the matching StaticTableB entry. If no row matches, the
        ''' default-constructed record is returned, so the return value alone does not show whether
        ''' a row was found.
        ''' </summary>
        Public Shared Function BuildRecordFromReader(ByVal condition As Object, ByVal mysqlConnection As Object) As DispatchRecord
            Dim ent As New DispatchRecord()
            Dim proC As Type = GetType(DispatchRecord)
            Dim col As String = ""
            Dim maxCur As Integer = DispatchRecord.StaticTableA.Length - 1
            ' Starts at 0, unlike BuildColumnTable, so every StaticTableA entry is selected and
            ' reader column l lines up with table entry l.
            For i As Integer = 0 To maxCur
                If i <> maxCur Then
                    col = col & DispatchRecord.StaticTableA(i) & ResourceStrings.zuo(9302)
                Else
                    col = col & DispatchRecord.StaticTableA(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(9308) & col & ResourceStrings.zuo(58740) & MySqlHelper.EscapeString(CStr(condition)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, CType(mysqlConnection, MySqlConnection))
            Dim dataReader As MySqlDataReader = cmd.ExecuteReader()
            If dataReader.Read() Then
                For l As Integer = 0 To maxCur
                    ' StaticTableB needs at least as many entries as StaticTableA, and each must
                    ' name a public property of DispatchRecord. GetProperty returns Nothing for an
                    ' unknown name and SetValue does no conversion, so a column value whose type
                    ' differs from the property type, DBNull included, makes this call throw.
                    proC.GetProperty(DispatchRecord.StaticTableB(l)).SetValue(ent, dataReader.GetValue(l), Nothing)
                Next
                dataReader.Close()
                Return ent
            Else
                dataReader.Close()
                Return ent
            End If
        End Function

        ''' <summary>
        ''' Identical to BuildRecordFromReader except that zuo(58786) replaces zuo(58740) before the
        ''' escaped condition; the column list and the reflection mapping follow the same rules.
        ''' </summary>
        Public Shared Function BuildRecordFromReaderAlt(ByVal condition As Object, ByVal mysqlConnection As Object) As DispatchRecord
            Dim ent As New DispatchRecord()
            Dim proC As Type = GetType(DispatchRecord)
            Dim col As String = ""
            Dim maxCur As Integer = DispatchRecord.StaticTableA.Length - 1
            For i As Integer = 0 To maxCur
                If i <> maxCur Then
                    col = col & DispatchRecord.StaticTableA(i) & ResourceStrings.zuo(9302)
                Else
                    col = col & DispatchRecord.StaticTableA(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(9308) & col & ResourceStrings.zuo(58786) & MySqlHelper.EscapeString(CStr(condition)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, CType(mysqlConnection, MySqlConnection))
            Dim dataReader As MySqlDataReader = cmd.ExecuteReader()
            If dataReader.Read() Then
                For l As Integer = 0 To maxCur
                    proC.GetProperty(DispatchRecord.StaticTableB(l)).SetValue(ent, dataReader.GetValue(l), Nothing)
                Next
                dataReader.Close()
                Return ent
            Else
                dataReader.Close()
                Return ent
            End If
        End Function

        ''' <summary>
        ''' Builds a parameterized command for a record described entirely by the DispatchRecord
        ''' tables. Entries 1 through maxCur of StaticTableA give the column names, StaticTableC
        ''' gives each value's database type and StaticTableB gives the property to read, and entry
        ''' 0 of all three is skipped.
        ''' </summary>
        Public Shared Function ExecuteRecordCommand(ByVal arrEnt As Object, ByVal mysqlConnection As Object) As Boolean
            Dim col As String = ""
            Dim vals As String = ""
            Dim maxCur As Integer = DispatchRecord.StaticTableA.Length - 1
            For i As Integer = 1 To maxCur
                If i <> maxCur Then
                    col = col & DispatchRecord.StaticTableA(i) & ResourceStrings.zuo(9302)
                    ' Each placeholder is zuo(9518) followed by the column name, the same string
                    ' used as the parameter name below, which is how each value is matched to its
                    ' place in the text.
                    vals = vals & ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i) & ResourceStrings.zuo(9302)
                Else
                    col = col & DispatchRecord.StaticTableA(i)
                    vals = vals & ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i)
                End If
            Next
            Dim sqlText As String = ResourceStrings.zuo(58832) & col & ResourceStrings.zuo(9566) & vals & ResourceStrings.zuo(3112)
            ' pas has maxCur slots, 0 through maxCur-1, because table index 0 is skipped, and
            ' entry i fills slot i-1. With four table entries maxCur is 3, so entries 1, 2 and 3
            ' go to pas(0), pas(1) and pas(2).
            Dim pas(maxCur - 1) As MySqlParameter
            For i As Integer = 1 To maxCur
                ' Each StaticTableC entry from index 1 on must equal one of these five strings;
                ' otherwise its slot stays Nothing and the value assignment further down throws a
                ' NullReferenceException.
                If DispatchRecord.StaticTableC(i) = ResourceStrings.zuo(6238) Then
                    pas(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i), MySqlDbType.DateTime)
                ElseIf DispatchRecord.StaticTableC(i) = ResourceStrings.zuo(6230) Then
                    pas(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i), MySqlDbType.VarChar)
                ElseIf DispatchRecord.StaticTableC(i) = ResourceStrings.zuo(9588) Then
                    pas(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i), MySqlDbType.Int32)
                ElseIf DispatchRecord.StaticTableC(i) = ResourceStrings.zuo(6246) Then
                    pas(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i), MySqlDbType.Decimal)
                ElseIf DispatchRecord.StaticTableC(i) = ResourceStrings.zuo(9598) Then
                    pas(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As New MySqlCommand(sqlText, CType(mysqlConnection, MySqlConnection))
            If Not pas Is Nothing Then
                cmd.Parameters.AddRange(pas)
            End If
            Dim typ As Type = GetType(DispatchRecord)
            For l As Integer = 1 To maxCur
                ' GetValue is called on arrEnt through the DispatchRecord type, so arrEnt must be
                ' a DispatchRecord instance. Values are passed as they are, and each parameter's
                ' MySqlDbType governs how they are sent.
                pas(l - 1).Value = typ.GetProperty(DispatchRecord.StaticTableB(l)).GetValue(arrEnt, Nothing)
            Next
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Uses the same index-1-onward tables, parameter types and reflected values as
        ''' ExecuteRecordCommand, but builds each text part from a column name repeated around
        ''' zuo(9606). The command is limited by the escaped condition placed after zuo(58908).
        ''' </summary>
        Public Shared Function ExecuteRecordQuery(ByVal arrEnt As Object, ByVal condition As Object, ByVal mysqlConnection As Object) As Boolean
            Dim s As String = ""
            Dim maxCur As Integer = DispatchRecord.StaticTableA.Length - 1
            For i As Integer = 1 To maxCur
                If i <> maxCur Then
                    ' For entries 1 to 3 the text becomes entry 1, zuo(9606), entry 1, zuo(9302),
                    ' entry 2 and so on, and no separator follows the last pair.
                    s = s & DispatchRecord.StaticTableA(i) & ResourceStrings.zuo(9606) & DispatchRecord.StaticTableA(i) & ResourceStrings.zuo(9302)
                Else
                    s = s & DispatchRecord.StaticTableA(i) & ResourceStrings.zuo(9606) & DispatchRecord.StaticTableA(i)
                End If
            Next
            Dim sqlText As String = ResourceStrings.zuo(58868) & s & ResourceStrings.zuo(58908) & MySqlHelper.EscapeString(CStr(condition)) & ResourceStrings.zuo(7008)
            Dim pas(maxCur - 1) As MySqlParameter
            For i As Integer = 1 To maxCur
                If DispatchRecord.StaticTableC(i) = ResourceStrings.zuo(6238) Then
                    pas(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i), MySqlDbType.DateTime)
                ElseIf DispatchRecord.StaticTableC(i) = ResourceStrings.zuo(6230) Then
                    pas(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i), MySqlDbType.VarChar)
                ElseIf DispatchRecord.StaticTableC(i) = ResourceStrings.zuo(9588) Then
                    pas(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i), MySqlDbType.Int32)
                ElseIf DispatchRecord.StaticTableC(i) = ResourceStrings.zuo(6246) Then
                    pas(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i), MySqlDbType.Decimal)
                ElseIf DispatchRecord.StaticTableC(i) = ResourceStrings.zuo(9598) Then
                    pas(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & DispatchRecord.StaticTableA(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As New MySqlCommand(sqlText, CType(mysqlConnection, MySqlConnection))
            If Not pas Is Nothing Then
                cmd.Parameters.AddRange(pas)
            End If
            Dim typ As Type = GetType(DispatchRecord)
            For l As Integer = 1 To maxCur
                pas(l - 1).Value = typ.GetProperty(DispatchRecord.StaticTableB(l)).GetValue(arrEnt, Nothing)
            Next
            ' True means at least one row was affected, so a condition that matches no row returns
            ' False.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Runs one non-query built from zuo(58934) and the escaped condition on the passed
        ''' connection, returning True only when at least one row is affected.
        ''' </summary>
        Public Shared Function ExecuteCommandText(ByVal condition As Object, ByVal mysqlConnection As Object) As Boolean
            Dim cmdText As String = ResourceStrings.zuo(58934) & MySqlHelper.EscapeString(CStr(condition)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(cmdText, CType(mysqlConnection, MySqlConnection))
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function
    End Class
End Namespace
