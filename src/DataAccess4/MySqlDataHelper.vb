' Reads and writes waybill rows in a MySQL database through shared functions that build SQL text
' by joining fragments from Resources2.ResourceStrings.zuo with formatted DateTimePicker values
' and MySqlHelper.EscapeString-escaped keys. Some functions fetch their connection from
' AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection and others take it from the caller.
' Apart from the adapter fill, nothing here opens or closes that connection, so it must already be
' open. Set queries go through FillDataTable, and single-row reads fill a WaybillRecord either by
' fixed column position or by reflection over the parallel arrays StringTableA, StringTableB and
' StringTableC. Inserts and updates pass their values through MySqlParameter objects rather than
' through the SQL text.
Namespace DataAccess4
    ''' <summary>
    ''' The class has only shared functions and no fields, so nothing carries over between calls
    ''' except the connection object and the resource strings each call reads.
    ''' </summary>
    Class MySqlDataHelper

        ''' <summary>
        ''' 根据出单日期查询数据
        ''' </summary>
        ''' <param name="startPicker">出单日期</param>
        ''' <param name="endPicker">出单日期</param>
        ''' <remarks></remarks>
        Shared Function BuildSearchTable(ByVal startPicker, ByVal endPicker) As DataTable
            ' The connection comes from the shared buffer rather than from the caller, unlike
            ' BuildFilteredTable, which runs a similar date-range query on a connection it is
            ' given.
            Dim conn As MySql.Data.MySqlClient.MySqlConnection = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()
            ' Dim mySQLcmd(4) declares indexes 0 through 4, which is five slots, and String.Concat
            ' joins them in index order with nothing in between, so any spacing or quoting around
            ' the two dates must already be inside the resource fragments.
            Dim mySQLcmd(4) As String
            mySQLcmd(0) = Resources2.ResourceStrings.zuo(47306)
            ' The parameters are untyped and so arrive as Object; DirectCast throws
            ' InvalidCastException unless a DateTimePicker is passed. Both bounds are formatted
            ' with the same pattern zuo(6256), so the start and end dates share one textual form.
            mySQLcmd(1) = Format(DirectCast(startPicker, DateTimePicker).Value, Resources2.ResourceStrings.zuo(6256))
            mySQLcmd(2) = Resources2.ResourceStrings.zuo(6990)
            mySQLcmd(3) = Format(DirectCast(endPicker, DateTimePicker).Value, Resources2.ResourceStrings.zuo(6256))
            mySQLcmd(4) = Resources2.ResourceStrings.zuo(7008)
            Dim sqlcomm As String
            sqlcomm = String.Concat(mySQLcmd)
            ' The same table name zuo(7014) is used by BuildFilteredTable, so both results come
            ' back under one DataTable name.
            Dim tableName As String = Resources2.ResourceStrings.zuo(7014)
            Dim result As DataTable = FillDataTable(sqlcomm, tableName, conn)
            Return result
        End Function

        ''' <summary>
        ''' Fills a new DataSet through a MySqlDataAdapter and returns the table stored under
        ''' tableName. If anything in the Try throws, the exception is discarded and the column-less
        ''' DataTable created up front is returned instead. A caller therefore receives a table
        ''' whether the query failed or matched no rows, and must check the Columns or Rows count to
        ''' tell these cases apart.
        ''' </summary>
        Shared Function FillDataTable(ByVal sql, ByVal tableName, ByVal connection) As DataTable
            Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter
            Dim ds As DataSet = New DataSet
            Dim dt As New DataTable
            Dim sqlcomm As String = CStr(sql)
            ' connection arrives as Object and is converted implicitly to MySqlConnection here.
            ' Any other type throws before the Try block is reached, so that exception is not
            ' caught.
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sqlcomm, connection)
            Dim result As DataTable
            Try
                da.SelectCommand = cmd
                ' The adapter opens a closed connection for the fill and restores its earlier
                ' state afterwards. For that reason this path, unlike the reader-based functions,
                ' also works on a connection that is not yet open.
                da.Fill(ds, CStr(tableName))
                dt = ds.Tables(CStr(tableName))
                result = dt
            Catch ex As Exception
                result = dt
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Returns True when the statement built from zuo(47522), the escaped key and zuo(7008)
        ''' yields at least one row. It uses its own buffered connection and does not look at any
        ''' column value.
        ''' </summary>
        Shared Function ExistsRecord(ByVal keyValue) As Boolean
            Dim conn As MySql.Data.MySqlClient.MySqlConnection = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim mySQLcmd As String
            Dim reader As MySql.Data.MySqlClient.MySqlDataReader
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand
            ' EscapeString only escapes special characters inside the key and adds no quotes
            ' around it, so the surrounding fragments must supply whatever delimits the value in
            ' the SQL text.
            mySQLcmd = String.Concat(Resources2.ResourceStrings.zuo(47522), MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(keyValue)), Resources2.ResourceStrings.zuo(7008))
            cmd = New MySql.Data.MySqlClient.MySqlCommand(mySQLcmd, conn)
            reader = cmd.ExecuteReader
            Dim found As Boolean
            ' The reader is closed on both branches before returning. A MySQL connection allows
            ' only one open reader at a time, so a reader left open here would make the next
            ' command on the shared connection fail.
            If reader.Read = True Then
                reader.Close()
                found = True
            Else
                reader.Close()
                found = False
            End If
            Return found
        End Function

        ''' <summary>
        ''' Returns a new WaybillRecord every time. When no row matches, the record keeps its
        ''' default property values, so callers that need to know whether a row exists must check
        ''' ExistsRecord first.
        ''' </summary>
        Shared Function ReadRecord(ByVal keyValue) As Logistics.Waybill.WaybillRecord
            Dim record As New Logistics.Waybill.WaybillRecord
            Dim conn As MySql.Data.MySqlClient.MySqlConnection = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim mySQLcmd As String
            mySQLcmd = String.Concat(Resources2.ResourceStrings.zuo(47586), MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(keyValue)), Resources2.ResourceStrings.zuo(7008))
            Dim reader As MySql.Data.MySqlClient.MySqlDataReader
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand
            cmd = New MySql.Data.MySqlClient.MySqlCommand(mySQLcmd, conn)
            reader = cmd.ExecuteReader
            ' Columns are read by position 0 through 12, which means the SELECT text in zuo(47586)
            ' must list them in exactly this order. A NULL in any column yields DBNull, and the
            ' CInt, CDec, CDate or CStr conversion of that value throws.
            If reader.Read = True Then
                ' SerialNumber is read at position 0, but InsertRecord and UpdateRecord bind only
                ' the twelve fields from BillNumber onward and never write it.
                record.SerialNumber = CInt(reader.GetValue(0))
                record.BillNumber = CStr(reader.GetValue(1))
                record.DropOffDate = CDate(reader.GetValue(2))
                record.ZhongLiang = CDec(reader.GetValue(3))
                record.DaiShouJinE = CDec(reader.GetValue(4))
                record.CashOnArrivalAmount = CDec(reader.GetValue(5))
                record.ShangYiWangDianDaiMa = CStr(reader.GetValue(6))
                record.ShangYiWangDianMingCheng = CStr(reader.GetValue(7))
                record.CaoZuoWangDianDaiMa = CStr(reader.GetValue(8))
                record.CaoZuoWangDianMingCheng = CStr(reader.GetValue(9))
                record.CaoZuoYuanGongHao = CStr(reader.GetValue(10))
                record.CaoZuoYuanXingMing = CStr(reader.GetValue(11))
                record.CaoZuoDianNaoIP = CStr(reader.GetValue(12))
            End If
            reader.Close()
            Return record
        End Function

        ''' <summary>
        ''' record is untyped, and the assignment below converts it implicitly to WaybillRecord,
        ''' throwing InvalidCastException for any other type. The statement text zuo(47786) must
        ''' refer to the same twelve parameter names created below, otherwise the bound values do
        ''' not reach the SQL.
        ''' </summary>
        Shared Function InsertRecord(ByVal record) As Boolean
            Dim item As Logistics.Waybill.WaybillRecord = record
            Dim mySQLcmd As String = Resources2.ResourceStrings.zuo(47786)
            ' paramList(11) holds twelve parameters, indexes 0 through 11, and each index is
            ' paired with one record field in the assignments that follow. The DbType set here
            ' decides how the connector sends each value: a date-time, three decimals and eight
            ' strings.
            Dim paramList(11) As MySql.Data.MySqlClient.MySqlParameter
            paramList(0) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(7908), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(1) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(48136), MySql.Data.MySqlClient.MySqlDbType.DateTime)
            paramList(2) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(7932), MySql.Data.MySqlClient.MySqlDbType.Decimal)
            paramList(3) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(7942), MySql.Data.MySqlClient.MySqlDbType.Decimal)
            paramList(4) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(7956), MySql.Data.MySqlClient.MySqlDbType.Decimal)
            paramList(5) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8044), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(6) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8062), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(7) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8080), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(8) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8098), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(9) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8148), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(10) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8164), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(11) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8180), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            Dim parameters() As MySql.Data.MySqlClient.MySqlParameter = paramList
            Dim conn As MySql.Data.MySqlClient.MySqlConnection = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(mySQLcmd, conn)
            If parameters IsNot Nothing Then
                ' AddRange stores these same parameter objects in the command, so assigning Value
                ' afterwards still changes what the command sends.
                cmd.Parameters.AddRange(parameters)
            End If
            parameters(0).Value = item.BillNumber
            parameters(1).Value = item.DropOffDate
            parameters(2).Value = item.ZhongLiang
            parameters(3).Value = item.DaiShouJinE
            parameters(4).Value = item.CashOnArrivalAmount
            parameters(5).Value = item.ShangYiWangDianDaiMa
            parameters(6).Value = item.ShangYiWangDianMingCheng
            parameters(7).Value = item.CaoZuoWangDianDaiMa
            parameters(8).Value = item.CaoZuoWangDianMingCheng
            parameters(9).Value = item.CaoZuoYuanGongHao
            parameters(10).Value = item.CaoZuoYuanXingMing
            parameters(11).Value = item.CaoZuoDianNaoIP
            ' ExecuteNonQuery returns the affected-row count, and any value above zero counts as
            ' success. Exceptions from the database are not caught here and propagate to the
            ' caller.
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Binds exactly the same twelve parameter names and types as InsertRecord and differs only
        ''' in its statement text, zuo(48150). No separate key is passed, so which row is changed
        ''' depends entirely on how that text uses these parameters. Renaming a parameter resource
        ''' therefore affects both functions.
        ''' </summary>
        Shared Function UpdateRecord(ByVal record) As Boolean
            Dim item As Logistics.Waybill.WaybillRecord = record
            Dim mySQLcmd As String = Resources2.ResourceStrings.zuo(48150)
            Dim paramList(11) As MySql.Data.MySqlClient.MySqlParameter
            paramList(0) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(7908), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(1) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(48136), MySql.Data.MySqlClient.MySqlDbType.DateTime)
            paramList(2) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(7932), MySql.Data.MySqlClient.MySqlDbType.Decimal)
            paramList(3) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(7942), MySql.Data.MySqlClient.MySqlDbType.Decimal)
            paramList(4) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(7956), MySql.Data.MySqlClient.MySqlDbType.Decimal)
            paramList(5) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8044), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(6) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8062), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(7) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8080), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(8) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8098), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(9) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8148), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(10) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8164), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            paramList(11) = New MySql.Data.MySqlClient.MySqlParameter(Resources2.ResourceStrings.zuo(8180), MySql.Data.MySqlClient.MySqlDbType.VarChar)
            Dim parameters() As MySql.Data.MySqlClient.MySqlParameter = paramList
            Dim conn As MySql.Data.MySqlClient.MySqlConnection = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(mySQLcmd, conn)
            If parameters IsNot Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            parameters(0).Value = item.BillNumber
            parameters(1).Value = item.DropOffDate
            parameters(2).Value = item.ZhongLiang
            parameters(3).Value = item.DaiShouJinE
            parameters(4).Value = item.CashOnArrivalAmount
            parameters(5).Value = item.ShangYiWangDianDaiMa
            parameters(6).Value = item.ShangYiWangDianMingCheng
            parameters(7).Value = item.CaoZuoWangDianDaiMa
            parameters(8).Value = item.CaoZuoWangDianMingCheng
            parameters(9).Value = item.CaoZuoYuanGongHao
            parameters(10).Value = item.CaoZuoYuanXingMing
            parameters(11).Value = item.CaoZuoDianNaoIP
            ' Returns False when the statement reports zero affected rows, for example when no row
            ' satisfies its condition.
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Deletes using the escaped key between zuo(48508) and zuo(7008) on the buffered
        ''' connection. It returns True when at least one row was removed.
        ''' </summary>
        Shared Function DeleteByKey(ByVal keyValue) As Boolean
            Dim mySQLcmd As String
            mySQLcmd = String.Concat(Resources2.ResourceStrings.zuo(48508), MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(keyValue)), Resources2.ResourceStrings.zuo(7008))
            Dim conn As MySql.Data.MySqlClient.MySqlConnection = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(mySQLcmd, conn)
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Fills the caller's values array with column 0 of every row matching the date range and
        ''' filterValue. It returns True if there was at least one row. The connection comes from
        ''' the caller as Object and is converted implicitly when the command is built.
        ''' </summary>
        Shared Function ReadStringColumn(ByRef values() As String, ByVal startPicker As Object, ByVal endPicker As Object, ByVal filterValue As Object, ByVal connection As Object) As Boolean
            Dim mySQLcmd(6) As String
            mySQLcmd(0) = Resources2.ResourceStrings.zuo(48566)
            mySQLcmd(1) = Format(DirectCast(startPicker, DateTimePicker).Value, Resources2.ResourceStrings.zuo(6256))
            mySQLcmd(2) = Resources2.ResourceStrings.zuo(6990)
            mySQLcmd(3) = Format(DirectCast(endPicker, DateTimePicker).Value, Resources2.ResourceStrings.zuo(6256))
            mySQLcmd(4) = Resources2.ResourceStrings.zuo(8612)
            ' Of the inputs, only filterValue is escaped; the two dates enter the text through the
            ' format pattern, as in BuildSearchTable.
            mySQLcmd(5) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(filterValue))
            mySQLcmd(6) = Resources2.ResourceStrings.zuo(7008)
            Dim sqlcomd As String = String.Concat(mySQLcmd)
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand
            cmd = New MySql.Data.MySqlClient.MySqlCommand(sqlcomd, connection)
            Dim reader As MySql.Data.MySqlClient.MySqlDataReader
            reader = cmd.ExecuteReader
            Dim index As Long = -1
            ' values is reset before anything is read. With no rows, the caller gets a one-element
            ' array holding Nothing together with a False result, not an empty array.
            ReDim values(0)
            Dim hasRows As Boolean = reader.HasRows
            Dim result As Boolean
            If hasRows = False Then
                reader.Close()
                result = False
            Else
                ' index starts at -1, so the first row goes to values(0). For three rows the array
                ' grows to 1, 2 and then 3 elements. Each ReDim Preserve copies the whole array,
                ' so the cost grows with the square of the row count. A NULL in column 0 makes
                ' CStr throw.
                Do While reader.Read = True
                    index = index + 1
                    ReDim Preserve values(index)
                    values(index) = CStr(reader.GetValue(0))
                Loop
                reader.Close()
                result = True
            End If
            Return result
        End Function

        ''' <summary>
        ''' Returns the number read from the first column of the first row, or 0 when there is no
        ''' row. Any exception is caught and also yields 0, so a failed query cannot be told apart
        ''' from an empty result.
        ''' </summary>
        Shared Function GetRecordCount(ByVal tableName, ByVal startPicker, ByVal endPicker, ByVal filterValue, ByVal connection) As Long
            Dim count As Long
            Try
                Dim mySQLcmd(8) As String
                mySQLcmd(0) = Resources2.ResourceStrings.zuo(48676)
                ' tableName is placed in the text exactly as given, without EscapeString, between
                ' zuo(48676) and zuo(48778). After that come the same date range and filter
                ' fragments that ReadStringColumn uses.
                mySQLcmd(1) = CStr(tableName)
                mySQLcmd(2) = Resources2.ResourceStrings.zuo(48778)
                mySQLcmd(3) = Format(DirectCast(startPicker, DateTimePicker).Value, Resources2.ResourceStrings.zuo(6256))
                mySQLcmd(4) = Resources2.ResourceStrings.zuo(6990)
                mySQLcmd(5) = Format(DirectCast(endPicker, DateTimePicker).Value, Resources2.ResourceStrings.zuo(6256))
                mySQLcmd(6) = Resources2.ResourceStrings.zuo(8612)
                mySQLcmd(7) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(filterValue))
                mySQLcmd(8) = Resources2.ResourceStrings.zuo(7008)
                Dim sqlcomm As String = String.Concat(mySQLcmd)
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                cmd = New MySql.Data.MySqlClient.MySqlCommand(sqlcomm, connection)
                Dim reader As MySql.Data.MySqlClient.MySqlDataReader
                reader = cmd.ExecuteReader
                If reader.Read = True Then
                    ' GetInt32 reads the count as a 32-bit integer before it is widened to Long on
                    ' assignment.
                    count = reader.GetInt32(0)
                    reader.Close()
                Else
                    reader.Close()
                    count = 0
                End If
            Catch ex As Exception
                count = 0
            End Try
            Return count
        End Function

        ''' <summary>
        ''' Runs a date-range query on the caller's connection. The column list is built from
        ''' StringTableA and the result is loaded through FillDataTable.
        ''' </summary>
        Shared Function BuildFilteredTable(ByVal startPicker, ByVal endPicker, ByVal connection) As DataTable
            Dim tableName As String = ""
            Dim sqlcomm As String = ""
            Dim columns As String = ""
            Dim lastIndex As Integer = Logistics.Waybill.WaybillRecord.StringTableA.Length - 1
            ' The loop starts at index 1, so StringTableA(0) is left out of the list, and
            ' zuo(9302) separates the entries with none after the last. With four entries, i runs
            ' from 1 to 3 and gives A(1), separator, A(2), separator, A(3). With a single entry
            ' the loop does not run and the list is empty.
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    columns = columns & Logistics.Waybill.WaybillRecord.StringTableA(i) & Resources2.ResourceStrings.zuo(9302)
                Else
                    columns = columns & Logistics.Waybill.WaybillRecord.StringTableA(i)
                End If
            Next
            Dim mySQLcmd(6) As String
            mySQLcmd(0) = Resources2.ResourceStrings.zuo(9308)
            mySQLcmd(1) = columns
            mySQLcmd(2) = Resources2.ResourceStrings.zuo(48822)
            mySQLcmd(3) = Format(DirectCast(startPicker, DateTimePicker).Value, Resources2.ResourceStrings.zuo(6256))
            mySQLcmd(4) = Resources2.ResourceStrings.zuo(6990)
            mySQLcmd(5) = Format(DirectCast(endPicker, DateTimePicker).Value, Resources2.ResourceStrings.zuo(6256))
            mySQLcmd(6) = Resources2.ResourceStrings.zuo(7008)
            sqlcomm = String.Concat(mySQLcmd)
            tableName = Resources2.ResourceStrings.zuo(7014)
            Dim result As DataTable = FillDataTable(sqlcomm, tableName, connection)
            Return result
        End Function

        ''' <summary>
        ''' Works like ExistsRecord but runs on the caller's connection and starts from the prefix
        ''' zuo(48890). The reader is closed before returning for the same one-reader-per-connection
        ''' reason.
        ''' </summary>
        Shared Function ExistsByKey(ByVal keyValue, ByVal connection) As Boolean
            Dim mySQLcmd As String
            mySQLcmd = String.Concat(Resources2.ResourceStrings.zuo(48890), MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(keyValue)), Resources2.ResourceStrings.zuo(7008))
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(mySQLcmd, connection)
            Dim reader As MySql.Data.MySqlClient.MySqlDataReader
            reader = cmd.ExecuteReader
            Dim found As Boolean
            If reader.Read = True Then
                reader.Close()
                found = True
            Else
                reader.Close()
                found = False
            End If
            Return found
        End Function

        ''' <summary>
        ''' Uses the same prefix as ExistsByKey, with firstValue in the key position. It then adds
        ''' zuo(8612) and a second escaped value, so only rows meeting both conditions count as
        ''' found.
        ''' </summary>
        Shared Function ExistsByFields(ByVal firstValue, ByVal secondValue, ByVal connection) As Boolean
            Dim mySQLcmd(4) As String
            mySQLcmd(0) = Resources2.ResourceStrings.zuo(48890)
            mySQLcmd(1) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(firstValue))
            mySQLcmd(2) = Resources2.ResourceStrings.zuo(8612)
            mySQLcmd(3) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(secondValue))
            mySQLcmd(4) = Resources2.ResourceStrings.zuo(7008)
            Dim sqlcomm As String = String.Concat(mySQLcmd)
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sqlcomm, connection)
            Dim reader As MySql.Data.MySqlClient.MySqlDataReader
            reader = cmd.ExecuteReader
            Dim found As Boolean
            If reader.Read = True Then
                reader.Close()
                found = True
            Else
                reader.Close()
                found = False
            End If
            Return found
        End Function

        ''' <summary>
        ''' Loads one row into a new WaybillRecord through reflection. If no row matches, the record
        ''' keeps its default values.
        ''' </summary>
        Shared Function MapSingleRecord(ByVal keyValue, ByVal connection) As Logistics.Waybill.WaybillRecord
            Dim record As New Logistics.Waybill.WaybillRecord
            Dim recordType As Type = GetType(Logistics.Waybill.WaybillRecord)
            Dim columns As String = ""
            Dim lastIndex As Integer = Logistics.Waybill.WaybillRecord.StringTableA.Length - 1
            ' Unlike BuildFilteredTable, this loop starts at index 0, so every StringTableA entry
            ' is selected and reader positions 0 through lastIndex line up with those entries.
            For i As Integer = 0 To lastIndex
                If i <> lastIndex Then
                    columns = columns & Logistics.Waybill.WaybillRecord.StringTableA(i) & Resources2.ResourceStrings.zuo(9302)
                Else
                    columns = columns & Logistics.Waybill.WaybillRecord.StringTableA(i)
                End If
            Next
            Dim mySQLcmd(4) As String
            mySQLcmd(0) = Resources2.ResourceStrings.zuo(9308)
            mySQLcmd(1) = columns
            mySQLcmd(2) = Resources2.ResourceStrings.zuo(48954)
            mySQLcmd(3) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(keyValue))
            mySQLcmd(4) = Resources2.ResourceStrings.zuo(7008)
            Dim sqlcomm As String = String.Concat(mySQLcmd)
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sqlcomm, connection)
            Dim reader As MySql.Data.MySqlClient.MySqlDataReader
            reader = cmd.ExecuteReader
            If reader.Read = True Then
                For j As Integer = 0 To lastIndex
                    ' Column j is written to the property named StringTableB(j), so StringTableB
                    ' must have at least as many entries as StringTableA, in the same order. An
                    ' unknown name makes GetProperty return Nothing, and the SetValue call then
                    ' fails. Values are assigned without conversion, so the reader's type for each
                    ' column must match its property, and DBNull cannot be stored.
                    recordType.GetProperty(Logistics.Waybill.WaybillRecord.StringTableB(j)).SetValue(record, reader.GetValue(j), Nothing)
                Next
            End If
            reader.Close()
            Return record
        End Function

        ''' <summary>
        ''' Combines the mapping of MapSingleRecord with the two-value condition of ExistsByFields:
        ''' firstValue follows zuo(48954) and secondValue follows zuo(8612).
        ''' </summary>
        Shared Function MapRecordFromQuery(ByVal firstValue, ByVal secondValue, ByVal connection) As Logistics.Waybill.WaybillRecord
            Dim record As New Logistics.Waybill.WaybillRecord
            Dim recordType As Type = GetType(Logistics.Waybill.WaybillRecord)
            Dim columns As String = ""
            Dim lastIndex As Integer = Logistics.Waybill.WaybillRecord.StringTableA.Length - 1
            For i As Integer = 0 To lastIndex
                If i <> lastIndex Then
                    columns = columns & Logistics.Waybill.WaybillRecord.StringTableA(i) & Resources2.ResourceStrings.zuo(9302)
                Else
                    columns = columns & Logistics.Waybill.WaybillRecord.StringTableA(i)
                End If
            Next
            Dim mySQLcmd(6) As String
            mySQLcmd(0) = Resources2.ResourceStrings.zuo(9308)
            mySQLcmd(1) = columns
            mySQLcmd(2) = Resources2.ResourceStrings.zuo(48954)
            mySQLcmd(3) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(firstValue))
            mySQLcmd(4) = Resources2.ResourceStrings.zuo(8612)
            mySQLcmd(5) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(secondValue))
            mySQLcmd(6) = Resources2.ResourceStrings.zuo(7008)
            Dim sqlcomm As String = String.Concat(mySQLcmd)
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sqlcomm, connection)
            Dim reader As MySql.Data.MySqlClient.MySqlDataReader
            reader = cmd.ExecuteReader
            ' The Finally block closes the reader even when a SetValue call throws, so the
            ' caller's connection can still run the next reader.
            Try
            If reader.Read = True Then
                For j As Integer = 0 To lastIndex
                    recordType.GetProperty(Logistics.Waybill.WaybillRecord.StringTableB(j)).SetValue(record, reader.GetValue(j), Nothing)
                Next
            End If
            Finally
                reader.Close()
            End Try
            Return record
        End Function

        ''' <summary>
        ''' Despite collecting parameters, this function runs a statement built from zuo(49002), the
        ''' column list, zuo(9566), the placeholder list and zuo(3112). It returns True when a row
        ''' was affected. Entry 0 of each table is skipped throughout, as in BuildFilteredTable.
        ''' </summary>
        Shared Function BuildParameterList(ByVal record, ByVal connection) As Boolean
            Dim columns As String = ""
            Dim valueNames As String = ""
            Dim lastIndex As Integer = Logistics.Waybill.WaybillRecord.StringTableA.Length - 1
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    columns = columns & Logistics.Waybill.WaybillRecord.StringTableA(i) & Resources2.ResourceStrings.zuo(9302)
                    ' Each placeholder is zuo(9518) followed by the column entry, the same text
                    ' used as the parameter name below, so the placeholder and the parameter match
                    ' by construction.
                    valueNames = valueNames & Resources2.ResourceStrings.zuo(9518) & Logistics.Waybill.WaybillRecord.StringTableA(i) & Resources2.ResourceStrings.zuo(9302)
                Else
                    columns = columns & Logistics.Waybill.WaybillRecord.StringTableA(i)
                    valueNames = valueNames & Resources2.ResourceStrings.zuo(9518) & Logistics.Waybill.WaybillRecord.StringTableA(i)
                End If
            Next
            Dim mySQLcmd(4) As String
            mySQLcmd(0) = Resources2.ResourceStrings.zuo(49002)
            mySQLcmd(1) = columns
            mySQLcmd(2) = Resources2.ResourceStrings.zuo(9566)
            mySQLcmd(3) = valueNames
            mySQLcmd(4) = Resources2.ResourceStrings.zuo(3112)
            Dim sqlcomm As String = String.Concat(mySQLcmd)
            ' parameters(lastIndex - 1) gives lastIndex slots, and table index i maps to slot i -
            ' 1. With 13 StringTableA entries, lastIndex is 12, i runs from 1 to 12, and slots 0
            ' through 11 are filled.
            Dim parameters(lastIndex - 1) As MySql.Data.MySqlClient.MySqlParameter
            For i As Integer = 1 To lastIndex
                Dim paramName As String = Resources2.ResourceStrings.zuo(9518) & Logistics.Waybill.WaybillRecord.StringTableA(i)
                ' StringTableC(i) selects the DbType by comparing it with five resource strings.
                ' Every entry from index 1 on must equal one of them; otherwise its slot stays
                ' Nothing, and the Value assignment below cannot be made for it.
                If Logistics.Waybill.WaybillRecord.StringTableC(i) = Resources2.ResourceStrings.zuo(6238) Then
                    parameters(i - 1) = New MySql.Data.MySqlClient.MySqlParameter(paramName, MySql.Data.MySqlClient.MySqlDbType.DateTime)
                ElseIf Logistics.Waybill.WaybillRecord.StringTableC(i) = Resources2.ResourceStrings.zuo(6230) Then
                    parameters(i - 1) = New MySql.Data.MySqlClient.MySqlParameter(paramName, MySql.Data.MySqlClient.MySqlDbType.VarChar)
                ElseIf Logistics.Waybill.WaybillRecord.StringTableC(i) = Resources2.ResourceStrings.zuo(9588) Then
                    parameters(i - 1) = New MySql.Data.MySqlClient.MySqlParameter(paramName, MySql.Data.MySqlClient.MySqlDbType.Int32)
                ElseIf Logistics.Waybill.WaybillRecord.StringTableC(i) = Resources2.ResourceStrings.zuo(6246) Then
                    parameters(i - 1) = New MySql.Data.MySqlClient.MySqlParameter(paramName, MySql.Data.MySqlClient.MySqlDbType.Decimal)
                ElseIf Logistics.Waybill.WaybillRecord.StringTableC(i) = Resources2.ResourceStrings.zuo(9598) Then
                    parameters(i - 1) = New MySql.Data.MySqlClient.MySqlParameter(paramName, MySql.Data.MySqlClient.MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sqlcomm, connection)
            If parameters IsNot Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            Dim recordType As Type = GetType(Logistics.Waybill.WaybillRecord)
            For i As Integer = 1 To lastIndex
                ' Values are read from the properties named by StringTableB using the same index
                ' i, so StringTableA, StringTableB and StringTableC must line up entry by entry
                ' from index 1 onward.
                parameters(i - 1).Value = recordType.GetProperty(Logistics.Waybill.WaybillRecord.StringTableB(i)).GetValue(record, Nothing)
            Next
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds a statement with one assignment per StringTableA entry from index 1, followed by
        ''' the same two-value escaped condition as MapRecordFromQuery. It then binds the record's
        ''' properties exactly as BuildParameterList does and returns True when at least one row was
        ''' affected.
        ''' </summary>
        Shared Function BuildSearchParameters(ByVal record, ByVal firstValue, ByVal secondValue, ByVal connection) As Boolean
            Dim assignments As String = ""
            Dim lastIndex As Integer = Logistics.Waybill.WaybillRecord.StringTableA.Length - 1
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    ' Each piece is the column entry, zuo(9606) and the column entry again, and
                    ' zuo(9302) separates the pieces with none after the last, in the same pattern
                    ' as the column list elsewhere.
                    assignments = assignments & Logistics.Waybill.WaybillRecord.StringTableA(i) & Resources2.ResourceStrings.zuo(9606) & Logistics.Waybill.WaybillRecord.StringTableA(i) & Resources2.ResourceStrings.zuo(9302)
                Else
                    assignments = assignments & Logistics.Waybill.WaybillRecord.StringTableA(i) & Resources2.ResourceStrings.zuo(9606) & Logistics.Waybill.WaybillRecord.StringTableA(i)
                End If
            Next
            Dim mySQLcmd(6) As String
            mySQLcmd(0) = Resources2.ResourceStrings.zuo(49040)
            mySQLcmd(1) = assignments
            mySQLcmd(2) = Resources2.ResourceStrings.zuo(9660)
            mySQLcmd(3) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(firstValue))
            mySQLcmd(4) = Resources2.ResourceStrings.zuo(8612)
            mySQLcmd(5) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(secondValue))
            mySQLcmd(6) = Resources2.ResourceStrings.zuo(7008)
            Dim sqlcomm As String = String.Concat(mySQLcmd)
            ' Parameter creation and value binding below repeat BuildParameterList line for line.
            ' A change to the type tags or the index mapping has to be made in both functions.
            Dim parameters(lastIndex - 1) As MySql.Data.MySqlClient.MySqlParameter
            For i As Integer = 1 To lastIndex
                Dim paramName As String = Resources2.ResourceStrings.zuo(9518) & Logistics.Waybill.WaybillRecord.StringTableA(i)
                If Logistics.Waybill.WaybillRecord.StringTableC(i) = Resources2.ResourceStrings.zuo(6238) Then
                    parameters(i - 1) = New MySql.Data.MySqlClient.MySqlParameter(paramName, MySql.Data.MySqlClient.MySqlDbType.DateTime)
                ElseIf Logistics.Waybill.WaybillRecord.StringTableC(i) = Resources2.ResourceStrings.zuo(6230) Then
                    parameters(i - 1) = New MySql.Data.MySqlClient.MySqlParameter(paramName, MySql.Data.MySqlClient.MySqlDbType.VarChar)
                ElseIf Logistics.Waybill.WaybillRecord.StringTableC(i) = Resources2.ResourceStrings.zuo(9588) Then
                    parameters(i - 1) = New MySql.Data.MySqlClient.MySqlParameter(paramName, MySql.Data.MySqlClient.MySqlDbType.Int32)
                ElseIf Logistics.Waybill.WaybillRecord.StringTableC(i) = Resources2.ResourceStrings.zuo(6246) Then
                    parameters(i - 1) = New MySql.Data.MySqlClient.MySqlParameter(paramName, MySql.Data.MySqlClient.MySqlDbType.Decimal)
                ElseIf Logistics.Waybill.WaybillRecord.StringTableC(i) = Resources2.ResourceStrings.zuo(9598) Then
                    parameters(i - 1) = New MySql.Data.MySqlClient.MySqlParameter(paramName, MySql.Data.MySqlClient.MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sqlcomm, connection)
            If parameters IsNot Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            Dim recordType As Type = GetType(Logistics.Waybill.WaybillRecord)
            For i As Integer = 1 To lastIndex
                parameters(i - 1).Value = recordType.GetProperty(Logistics.Waybill.WaybillRecord.StringTableB(i)).GetValue(record, Nothing)
            Next
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Runs the text zuo(49082) with two escaped values through ExecuteNonQuery and returns
        ''' True only when the reported count is above zero. What that count means is decided by the
        ''' statement stored in zuo(49082).
        ''' </summary>
        Shared Function HasQueryRows(ByVal firstValue, ByVal secondValue, ByVal connection) As Boolean
            Dim mySQLcmd(4) As String
            mySQLcmd(0) = Resources2.ResourceStrings.zuo(49082)
            mySQLcmd(1) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(firstValue))
            mySQLcmd(2) = Resources2.ResourceStrings.zuo(8612)
            mySQLcmd(3) = MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(secondValue))
            mySQLcmd(4) = Resources2.ResourceStrings.zuo(7008)
            Dim sqlcomm As String = String.Concat(mySQLcmd)
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sqlcomm, connection)
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
