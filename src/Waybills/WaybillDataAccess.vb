Imports MySql.Data.MySqlClient
Imports AppStorage
Imports Resources2
Imports SalesRecords
Imports ap

Namespace Waybills
    ''' <summary>
    ''' Reads and writes waybill rows in MySQL, either as SalesSlip objects or as DataTables. Every
    ''' SQL text is joined from fragments fetched from ResourceStrings by number. Caller values go
    ''' in in one of three ways: through MySqlHelper.EscapeString, as raw condition text, or as
    ''' MySqlParameter values. Some methods get their connection from
    ''' LocalStorage.SecondaryBuffer.GetMySqlConnection and others take it from the caller, but no
    ''' method here opens or closes it, so the ExecuteReader and ExecuteNonQuery calls need it
    ''' already open. The later reflective methods build their SQL, parameters and property bindings
    ''' by index from the SalesSlip string tables, so those tables must stay aligned position by
    ''' position.
    ''' </summary>
    Friend Class WaybillDataAccess

        ''' <summary>
        ''' Joins five pieces into one query: an opening fragment, the start date, a joining
        ''' fragment, the end date and a closing fragment. It then hands the query to
        ''' FillWaybillTable. Only each picker's Value is used, and passing anything that is not a
        ''' DateTimePicker makes DirectCast throw InvalidCastException before any SQL runs.
        ''' </summary>
        Public Shared Function QueryWaybillsByDateRange(ByVal startPicker As Object, ByVal endPicker As Object) As DataTable
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sql(4) As String
            sql(0) = ResourceStrings.GetString(27096)
            ' Both dates use the same format fragment 6256, so the start and end dates reach the
            ' SQL in identical text form.
            sql(1) = Format(DirectCast(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
            sql(2) = ResourceStrings.GetString(6990)
            sql(3) = Format(DirectCast(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
            sql(4) = ResourceStrings.GetString(7008)
            ' String.Concat adds no separators, so any spacing or quoting around the dates must
            ' already be inside the fragments.
            Dim sqlstr As String = String.Concat(sql)
            Dim tableName As String = ResourceStrings.GetString(7014)
            ' Table name fragment 7014 is also used by QueryWaybillsByConditions, so both methods
            ' return tables with the same name.
            Dim table As DataTable = FillWaybillTable(sqlstr, tableName, conn)
            Return table
        End Function

        ''' <summary>
        ''' Runs a select through a MySqlDataAdapter into a new DataSet and returns the table stored
        ''' under tableName. Any exception is swallowed. In that case the caller gets the DataTable
        ''' created at the start, which has no rows and no columns.
        ''' </summary>
        Public Shared Function FillWaybillTable(ByVal sql As Object, ByVal tableName As Object, ByVal connection As Object) As DataTable
            Dim adapter As MySqlDataAdapter = New MySqlDataAdapter()
            Dim ds As DataSet = New DataSet()
            ' This placeholder is what the Catch branch returns.
            Dim table As DataTable = New DataTable()
            Dim sqlstr As String = DirectCast(sql, String)
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, DirectCast(connection, MySqlConnection))
            Try
                adapter.SelectCommand = cmd
                ' DbDataAdapter.Fill opens a closed connection itself and returns it to its former
                ' state afterwards, so this path, unlike the reader methods, also works on a
                ' closed connection.
                adapter.Fill(ds, DirectCast(tableName, String))
                ' The lookup uses the same name passed to Fill, which is where Fill stored the
                ' result.
                table = ds.Tables(DirectCast(tableName, String))
                Return table
            Catch ex As Exception
                Return table
            End Try
        End Function

        ''' <summary>
        ''' Escapes the receipt number and places it between fragment 27378 and closing fragment
        ''' 7008. It returns True as soon as the reader yields a first row and never reads that
        ''' row's content.
        ''' </summary>
        Public Shared Function WaybillExists(ByVal receiptNumber As Object) As Boolean
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            ' receiptNumber must be a String at run time, because DirectCast throws on any other
            ' type.
            Dim sqlstr As String = ResourceStrings.GetString(27378) & MySqlHelper.EscapeString(DirectCast(receiptNumber, String)) & ResourceStrings.GetString(7008)
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, conn)
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                ' The reader is closed on both branches because a MySqlConnection allows only one
                ' open reader, and later commands on this shared connection would fail otherwise.
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns a SalesSlip filled from the first matching row only. If no row matches, the
        ''' freshly constructed SalesSlip comes back unchanged, so callers cannot tell "not found"
        ''' from the returned object alone except by its default values.
        ''' </summary>
        Public Shared Function ReadWaybill(ByVal receiptNumber As Object) As SalesSlip
            Dim slip As SalesSlip = New SalesSlip()
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sqlstr As String = ResourceStrings.GetString(27442) & MySqlHelper.EscapeString(DirectCast(receiptNumber, String)) & ResourceStrings.GetString(7008)
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, conn)
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                ' Columns are read by position, from 0 into SequenceNumber through 18 into
                ' CaoZuoDianNaoIP. The select list in fragment 27442 must therefore return exactly
                ' this order. A DBNull in column 0, 2, 3, 5, 6 or 7 makes CInt, CDate or CDec
                ' throw.
                slip.SequenceNumber = CInt(reader.GetValue(0))
                slip.ReceiptNumber = CStr(reader.GetValue(1))
                slip.LanShouRiQi = CDate(reader.GetValue(2))
                slip.ZhongLiang = CDec(reader.GetValue(3))
                slip.MuDeShengFen = CStr(reader.GetValue(4))
                slip.FreightAmount = CDec(reader.GetValue(5))
                slip.DaiShouJinE = CDec(reader.GetValue(6))
                slip.ArrivalPaymentAmount = CDec(reader.GetValue(7))
                slip.KuaiJianLeiXing = CStr(reader.GetValue(8))
                slip.XiaYiWangDianDaiMa = CStr(reader.GetValue(9))
                slip.XiaYiWangDianMingCheng = CStr(reader.GetValue(10))
                slip.CaoZuoWangDianDaiMa = CStr(reader.GetValue(11))
                slip.CaoZuoWangDianMingCheng = CStr(reader.GetValue(12))
                slip.YeWuYuanGongHao = CStr(reader.GetValue(13))
                slip.YeWuYuanXingMing = CStr(reader.GetValue(14))
                slip.YeWuYuanDianHua = CStr(reader.GetValue(15))
                slip.CaoZuoYuanGongHao = CStr(reader.GetValue(16))
                slip.CaoZuoYuanXingMing = CStr(reader.GetValue(17))
                slip.CaoZuoDianNaoIP = CStr(reader.GetValue(18))
                reader.Close()
                Return slip
            End If
            reader.Close()
            Return slip
        End Function

        ''' <summary>
        ''' Runs command text 27708 with 18 typed parameters whose values are taken from the slip in
        ''' a fixed order. It returns True when at least one row was affected. SequenceNumber, which
        ''' ReadWaybill reads as column 0, is not bound here.
        ''' </summary>
        Public Shared Function SaveWaybill(ByVal slip As Object) As Boolean
            Dim sqlstr As String = ResourceStrings.GetString(27708)
            ' Types by position: 0 is VarChar, 1 is DateTime, 2, 4, 5 and 6 are Decimal, and 7
            ' through 17 are VarChar. The value assignments in the With block must keep this same
            ' index order.
            Dim parameters As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.GetString(7908), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28202), MySqlDbType.DateTime),
                New MySqlParameter(ResourceStrings.GetString(7932), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(28216), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28230), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(7942), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(7956), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(28244), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28258), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28276), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8080), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8098), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8116), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8132), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28294), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8148), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8164), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8180), MySqlDbType.VarChar)}
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, conn)
            If parameters IsNot Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            ' Values are set after AddRange and still take effect, because the command holds these
            ' same parameter objects and reads their values only when it executes.
            With DirectCast(slip, SalesSlip)
                parameters(0).Value = .ReceiptNumber
                parameters(1).Value = .LanShouRiQi
                parameters(2).Value = .ZhongLiang
                parameters(3).Value = .MuDeShengFen
                parameters(4).Value = .FreightAmount
                parameters(5).Value = .DaiShouJinE
                parameters(6).Value = .ArrivalPaymentAmount
                parameters(7).Value = .KuaiJianLeiXing
                parameters(8).Value = .XiaYiWangDianDaiMa
                parameters(9).Value = .XiaYiWangDianMingCheng
                parameters(10).Value = .CaoZuoWangDianDaiMa
                parameters(11).Value = .CaoZuoWangDianMingCheng
                parameters(12).Value = .YeWuYuanGongHao
                parameters(13).Value = .YeWuYuanXingMing
                parameters(14).Value = .YeWuYuanDianHua
                parameters(15).Value = .CaoZuoYuanGongHao
                parameters(16).Value = .CaoZuoYuanXingMing
                parameters(17).Value = .CaoZuoDianNaoIP
            End With
            ' ExecuteNonQuery returns the affected-row count, so zero gives False. Database errors
            ' surface as exceptions rather than as a False result.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Uses the same 18 parameter names, types and slip-to-index mapping as SaveWaybill, but
        ''' runs fragment 28310. The two parameter lists are separate copies, so a change to one
        ''' must be repeated in the other.
        ''' </summary>
        Public Shared Function UpdateWaybill(ByVal slip As Object) As Boolean
            Dim sqlstr As String = ResourceStrings.GetString(28310)
            Dim parameters As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.GetString(7908), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28202), MySqlDbType.DateTime),
                New MySqlParameter(ResourceStrings.GetString(7932), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(28216), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28230), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(7942), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(7956), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(28244), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28258), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28276), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8080), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8098), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8116), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8132), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28294), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8148), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8164), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8180), MySqlDbType.VarChar)}
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, conn)
            If parameters IsNot Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            With DirectCast(slip, SalesSlip)
                parameters(0).Value = .ReceiptNumber
                parameters(1).Value = .LanShouRiQi
                parameters(2).Value = .ZhongLiang
                parameters(3).Value = .MuDeShengFen
                parameters(4).Value = .FreightAmount
                parameters(5).Value = .DaiShouJinE
                parameters(6).Value = .ArrivalPaymentAmount
                parameters(7).Value = .KuaiJianLeiXing
                parameters(8).Value = .XiaYiWangDianDaiMa
                parameters(9).Value = .XiaYiWangDianMingCheng
                parameters(10).Value = .CaoZuoWangDianDaiMa
                parameters(11).Value = .CaoZuoWangDianMingCheng
                parameters(12).Value = .YeWuYuanGongHao
                parameters(13).Value = .YeWuYuanXingMing
                parameters(14).Value = .YeWuYuanDianHua
                parameters(15).Value = .CaoZuoYuanGongHao
                parameters(16).Value = .CaoZuoYuanXingMing
                parameters(17).Value = .CaoZuoDianNaoIP
            End With
            ' A statement that matches no row returns False rather than throwing.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Places the escaped receipt number between fragment 28812 and closing fragment 7008 and
        ''' runs it on the shared connection. It returns True only if at least one row was affected.
        ''' </summary>
        Public Shared Function DeleteWaybill(ByVal receiptNumber As Object) As Boolean
            Dim sqlstr As String = ResourceStrings.GetString(28812) & MySqlHelper.EscapeString(DirectCast(receiptNumber, String)) & ResourceStrings.GetString(7008)
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, conn)
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds the date-range query with fragment 8612 and the caller's condition appended, then
        ''' copies column 0 of every returned row into codes. codes is replaced on every call. With
        ''' no rows it is left as a one-element array holding Nothing and the method returns False,
        ''' so callers should test the return value, not codes.Length.
        ''' </summary>
        Public Shared Function CollectWaybillCodes(ByRef codes As String(), ByVal startPicker As Object, ByVal endPicker As Object, ByVal condition As Object, ByVal connection As Object) As Boolean
            Dim sql(6) As String
            sql(0) = ResourceStrings.GetString(28870)
            sql(1) = Format(DirectCast(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
            sql(2) = ResourceStrings.GetString(6990)
            sql(3) = Format(DirectCast(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
            sql(4) = ResourceStrings.GetString(8612)
            ' The condition text is inserted as is, without escaping, so the caller must supply
            ' text that is already valid SQL for this position.
            sql(5) = DirectCast(condition, String)
            sql(6) = ResourceStrings.GetString(7008)
            Dim sqlstr As String = String.Concat(sql)
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, DirectCast(connection, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            ' Starting at -1 makes the first increment produce index 0. For example, with three
            ' rows the index goes 0, 1, 2 and the array grows to sizes 1, 2 and 3.
            Dim index As Long = -1
            codes = New String(0) {}
            If reader.HasRows Then
                Do While reader.Read()
                    index += 1
                    ' ReDim Preserve keeps the codes already stored while extending the array by
                    ' one slot.
                    ReDim Preserve codes(CInt(index))
                    codes(CInt(index)) = CStr(reader.GetValue(0))
                Loop
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Inserts the caller's field text raw after fragment 28978, then adds the date range,
        ''' fragment 8612, the raw condition and the closing fragment. From the first row it takes
        ''' column 0 as RecordCount via GetInt32 and column 1 as TotalAmount via CDbl. Any exception
        ''' is swallowed and the QueryResult is returned as filled so far.
        ''' </summary>
        Public Shared Function GetWaybillSummary(ByVal field As Object, ByVal startPicker As Object, ByVal endPicker As Object, ByVal condition As Object, ByVal connection As Object) As QueryResult
            ' reader is declared outside the Try so the Catch can close it. If the failure happens
            ' before ExecuteReader, reader is still Nothing and the inner Catch absorbs the
            ' resulting NullReferenceException.
            Dim reader As MySqlDataReader = Nothing
            Dim summary As QueryResult = New QueryResult()
            Try
                Dim sql(8) As String
                sql(0) = ResourceStrings.GetString(28978)
                sql(1) = DirectCast(field, String)
                sql(2) = ResourceStrings.GetString(29110)
                sql(3) = Format(DirectCast(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
                sql(4) = ResourceStrings.GetString(6990)
                sql(5) = Format(DirectCast(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
                sql(6) = ResourceStrings.GetString(8612)
                sql(7) = DirectCast(condition, String)
                sql(8) = ResourceStrings.GetString(7008)
                Dim sqlstr As String = String.Concat(sql)
                Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, DirectCast(connection, MySqlConnection))
                reader = cmd.ExecuteReader()
                If reader.Read() Then
                    summary.RecordCount = reader.GetInt32(0)
                    ' A DBNull here makes CDbl throw. The Catch then returns summary with
                    ' RecordCount already set and TotalAmount as the new QueryResult had it.
                    summary.TotalAmount = CDbl(reader.GetValue(1))
                    reader.Close()
                    Return summary
                End If
                reader.Close()
                Return summary
            Catch ex As Exception
                ' Closing can itself fail, so it is wrapped to make sure the summary is still
                ' returned.
                Try
                    reader.Close()
                Catch closeEx As Exception
                End Try
                Return summary
            End Try
        End Function

        ''' <summary>
        ''' Builds the select list from SalesSlip.StringTableOne starting at index 1, so entry 0 is
        ''' left out. It adds the date range and fills a table through FillWaybillTable with the
        ''' caller's connection.
        ''' </summary>
        Public Shared Function QueryWaybillsByConditions(ByVal startPicker As Object, ByVal endPicker As Object, ByVal connection As Object) As DataTable
            Dim tableName As String = ""
            Dim sqlstr As String = ""
            Dim columns As String = ""
            Dim lastIndex As Integer = SalesSlip.StringTableOne.Length - 1
            Dim i As Integer
            ' For a table of length 4, lastIndex is 3, and the loop yields "c1", fragment 9302,
            ' "c2", fragment 9302, "c3", with no separator after the last column. With a single
            ' entry the loop does not run and the column list is empty.
            For i = 1 To lastIndex
                If i <> lastIndex Then
                    columns = columns & SalesSlip.StringTableOne(i) & ResourceStrings.GetString(9302)
                Else
                    columns = columns & SalesSlip.StringTableOne(i)
                End If
            Next
            Dim sql(6) As String
            sql(0) = ResourceStrings.GetString(9308)
            sql(1) = columns
            sql(2) = ResourceStrings.GetString(29154)
            sql(3) = Format(DirectCast(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
            sql(4) = ResourceStrings.GetString(6990)
            sql(5) = Format(DirectCast(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
            sql(6) = ResourceStrings.GetString(7008)
            sqlstr = String.Concat(sql)
            tableName = ResourceStrings.GetString(7014)
            Dim table As DataTable = FillWaybillTable(sqlstr, tableName, connection)
            Return table
        End Function

        ''' <summary>
        ''' Performs the same existence test as WaybillExists but with fragment 29222 and the
        ''' caller's connection. It returns True when a first row exists.
        ''' </summary>
        Public Shared Function HasWaybillRecords(ByVal value As Object, ByVal connection As Object) As Boolean
            Dim sqlstr As String = ResourceStrings.GetString(29222) & MySqlHelper.EscapeString(DirectCast(value, String)) & ResourceStrings.GetString(7008)
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, DirectCast(connection, MySqlConnection))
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
        ''' Uses the same 29222 lookup as HasWaybillRecords, but appends fragment 8612 and the
        ''' caller's raw condition before the closing fragment, so only rows that also pass that
        ''' text count.
        ''' </summary>
        Public Shared Function IsWaybillNoUsed(ByVal value As Object, ByVal condition As Object, ByVal connection As Object) As Boolean
            Dim sql(4) As String
            sql(0) = ResourceStrings.GetString(29222)
            sql(1) = MySqlHelper.EscapeString(DirectCast(value, String))
            sql(2) = ResourceStrings.GetString(8612)
            sql(3) = DirectCast(condition, String)
            sql(4) = ResourceStrings.GetString(7008)
            Dim sqlstr As String = String.Concat(sql)
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, DirectCast(connection, MySqlConnection))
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
        ''' Unlike the other list builders, this one starts at index 0, so it also selects the entry
        ''' the other builders skip. It copies each column of the first row into the SalesSlip
        ''' property named at the same index in StringTableTwo, using reflection. If no row matches,
        ''' it returns an empty new SalesSlip.
        ''' </summary>
        Public Shared Function CreateWaybillFromInput(ByVal value As Object, ByVal connection As Object) As SalesSlip
            Dim slip As SalesSlip = New SalesSlip()
            Dim slipType As Type = GetType(SalesSlip)
            Dim columns As String = ""
            Dim lastIndex As Integer = SalesSlip.StringTableOne.Length - 1
            Dim i As Integer
            For i = 0 To lastIndex
                If i <> lastIndex Then
                    columns = columns & SalesSlip.StringTableOne(i) & ResourceStrings.GetString(9302)
                Else
                    columns = columns & SalesSlip.StringTableOne(i)
                End If
            Next
            Dim sql(4) As String
            sql(0) = ResourceStrings.GetString(9308)
            sql(1) = columns
            sql(2) = ResourceStrings.GetString(29286)
            sql(3) = MySqlHelper.EscapeString(DirectCast(value, String))
            sql(4) = ResourceStrings.GetString(7008)
            Dim sqlstr As String = String.Concat(sql)
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, DirectCast(connection, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                Dim j As Integer
                For j = 0 To lastIndex
                    ' Reader column j is the j-th name in the list built above, so position alone
                    ' ties a column to its property. GetProperty returns Nothing for an unknown
                    ' name, which throws here, and SetValue throws ArgumentException when the
                    ' value, such as DBNull, does not fit the property type.
                    slipType.GetProperty(SalesSlip.StringTableTwo(j)).SetValue(slip, reader.GetValue(j), Nothing)
                Next
                reader.Close()
                Return slip
            Else
                reader.Close()
                Return slip
            End If
        End Function

        ''' <summary>
        ''' Builds a statement from fragment 29334, the column list, fragment 9566, a matching list
        ''' of placeholders and fragment 3112. It creates one typed parameter per column, fills each
        ''' one from the slip by reflection, executes the statement and reports whether any row was
        ''' affected. Index 0 of the string tables is skipped throughout.
        ''' </summary>
        Public Shared Function PrepareWaybillParameters(ByVal slip As Object, ByVal connection As Object) As Boolean
            Dim columns As String = ""
            Dim values As String = ""
            Dim lastIndex As Integer = SalesSlip.StringTableOne.Length - 1
            Dim i As Integer
            For i = 1 To lastIndex
                If i <> lastIndex Then
                    columns = columns & SalesSlip.StringTableOne(i) & ResourceStrings.GetString(9302)
                    ' Each placeholder is prefix fragment 9518 followed by the column name, the
                    ' same text used as the parameter name, so placeholders and parameters match
                    ' by name.
                    values = values & ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(i) & ResourceStrings.GetString(9302)
                Else
                    columns = columns & SalesSlip.StringTableOne(i)
                    values = values & ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(i)
                End If
            Next
            Dim sql(4) As String
            sql(0) = ResourceStrings.GetString(29334)
            sql(1) = columns
            sql(2) = ResourceStrings.GetString(9566)
            sql(3) = values
            sql(4) = ResourceStrings.GetString(3112)
            Dim sqlstr As String = String.Concat(sql)
            ' The array has lastIndex slots, from 0 to lastIndex-1, one for each column 1 to
            ' lastIndex. For example, a table length of 4 gives parameters(0..2) for columns 1..3,
            ' hence the j - 1 below.
            Dim parameters(lastIndex - 1) As MySqlParameter
            Dim j As Integer
            For j = 1 To lastIndex
                ' The type is picked by comparing StringTableThree(j) against five type fragments.
                ' An entry that matches none of them leaves parameters(j - 1) as Nothing, and the
                ' value assignment further down then throws NullReferenceException.
                If SalesSlip.StringTableThree(j) = ResourceStrings.GetString(6238) Then
                    parameters(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(j), MySqlDbType.DateTime)
                ElseIf SalesSlip.StringTableThree(j) = ResourceStrings.GetString(6230) Then
                    parameters(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(j), MySqlDbType.VarChar)
                ElseIf SalesSlip.StringTableThree(j) = ResourceStrings.GetString(9588) Then
                    parameters(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(j), MySqlDbType.Int32)
                ElseIf SalesSlip.StringTableThree(j) = ResourceStrings.GetString(6246) Then
                    parameters(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(j), MySqlDbType.Decimal)
                ElseIf SalesSlip.StringTableThree(j) = ResourceStrings.GetString(9598) Then
                    parameters(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(j), MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, DirectCast(connection, MySqlConnection))
            If parameters IsNot Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            Dim slipType As Type = GetType(SalesSlip)
            Dim k As Integer
            For k = 1 To lastIndex
                ' The value comes from the property named in StringTableTwo at the same index k.
                ' The k - 1 offset mirrors the j - 1 used when the parameters were created.
                parameters(k - 1).Value = slipType.GetProperty(SalesSlip.StringTableTwo(k)).GetValue(slip, Nothing)
            Next
            ' A zero affected-row count gives False; database errors are thrown instead.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds an assignment list of the form column, fragment 9606, column for entries 1 to
        ''' lastIndex. After fragment 9660 it adds the slip's escaped ReceiptNumber, then fragment
        ''' 8612 and the raw condition. Parameters are then created, typed and filled exactly as in
        ''' PrepareWaybillParameters.
        ''' </summary>
        Public Shared Function PrepareWaybillUpdateParameters(ByVal slip As Object, ByVal condition As Object, ByVal connection As Object) As Boolean
            Dim assignments As String = ""
            Dim lastIndex As Integer = SalesSlip.StringTableOne.Length - 1
            Dim i As Integer
            For i = 1 To lastIndex
                If i <> lastIndex Then
                    assignments = assignments & SalesSlip.StringTableOne(i) & ResourceStrings.GetString(9606) & SalesSlip.StringTableOne(i) & ResourceStrings.GetString(9302)
                Else
                    assignments = assignments & SalesSlip.StringTableOne(i) & ResourceStrings.GetString(9606) & SalesSlip.StringTableOne(i)
                End If
            Next
            Dim sql(6) As String
            sql(0) = ResourceStrings.GetString(29372)
            sql(1) = assignments
            sql(2) = ResourceStrings.GetString(9660)
            ' The receipt number comes from the slip itself, so the slip passed in determines
            ' which receipt the statement names. The slip must be a SalesSlip, or DirectCast
            ' throws.
            sql(3) = MySqlHelper.EscapeString(DirectCast(slip, SalesSlip).ReceiptNumber)
            sql(4) = ResourceStrings.GetString(8612)
            sql(5) = DirectCast(condition, String)
            sql(6) = ResourceStrings.GetString(7008)
            Dim sqlstr As String = String.Concat(sql)
            Dim parameters(lastIndex - 1) As MySqlParameter
            Dim j As Integer
            For j = 1 To lastIndex
                ' The same five type fragments decide each parameter's MySqlDbType here. An
                ' unmatched StringTableThree entry leaves a Nothing slot that makes the value loop
                ' throw.
                If SalesSlip.StringTableThree(j) = ResourceStrings.GetString(6238) Then
                    parameters(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(j), MySqlDbType.DateTime)
                ElseIf SalesSlip.StringTableThree(j) = ResourceStrings.GetString(6230) Then
                    parameters(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(j), MySqlDbType.VarChar)
                ElseIf SalesSlip.StringTableThree(j) = ResourceStrings.GetString(9588) Then
                    parameters(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(j), MySqlDbType.Int32)
                ElseIf SalesSlip.StringTableThree(j) = ResourceStrings.GetString(6246) Then
                    parameters(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(j), MySqlDbType.Decimal)
                ElseIf SalesSlip.StringTableThree(j) = ResourceStrings.GetString(9598) Then
                    parameters(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & SalesSlip.StringTableOne(j), MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, DirectCast(connection, MySqlConnection))
            If parameters IsNot Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            Dim slipType As Type = GetType(SalesSlip)
            Dim k As Integer
            For k = 1 To lastIndex
                parameters(k - 1).Value = slipType.GetProperty(SalesSlip.StringTableTwo(k)).GetValue(slip, Nothing)
            Next
            ' Returns False when no row was affected.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Places the escaped value between fragment 29414 and the closing fragment and runs it on
        ''' the caller's connection. It returns True if any row was affected.
        ''' </summary>
        Public Shared Function DeleteWaybillItem(ByVal value As Object, ByVal connection As Object) As Boolean
            Dim sqlstr As String = ResourceStrings.GetString(29414) & MySqlHelper.EscapeString(DirectCast(value, String)) & ResourceStrings.GetString(7008)
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, DirectCast(connection, MySqlConnection))
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Uses the same 29414 statement as DeleteWaybillItem, but adds fragment 8612 and the
        ''' caller's raw condition before the closing fragment. Only rows that also satisfy that
        ''' text are affected.
        ''' </summary>
        Public Shared Function DeleteOutletWaybillItem(ByVal value As Object, ByVal condition As Object, ByVal connection As Object) As Boolean
            Dim sql(4) As String
            sql(0) = ResourceStrings.GetString(29414)
            sql(1) = MySqlHelper.EscapeString(DirectCast(value, String))
            sql(2) = ResourceStrings.GetString(8612)
            sql(3) = DirectCast(condition, String)
            sql(4) = ResourceStrings.GetString(7008)
            Dim sqlstr As String = String.Concat(sql)
            Dim cmd As MySqlCommand = New MySqlCommand(sqlstr, DirectCast(connection, MySqlConnection))
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
