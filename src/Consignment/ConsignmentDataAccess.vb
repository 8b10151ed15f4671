Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports AppStorage
Imports Logistics.Waybill
Imports Resources2

Namespace Consignment
    ''' <summary>
    ''' Every member is Shared and stateless. Methods without a conn parameter get their connection
    ''' from LocalStorage.SecondaryBuffer.GetMySqlConnection(). The rest cast the caller's Object to
    ''' MySqlConnection, so passing anything else throws InvalidCastException. Each reader is closed
    ''' on both branches before returning, because a MySQL connection allows only one open reader at
    ''' a time and the next command on that connection would fail otherwise.
    ''' </summary>
    Friend Class ConsignmentDataAccess

        ''' <summary>
        ''' Both picker arguments must really be DateTimePicker controls; CType throws otherwise.
        ''' The query text is assembled here, and the actual fetch is delegated to FillDataTable
        ''' under the table name from zuo(7014).
        ''' </summary>
        Public Shared Function QueryRecordTable(ByVal startPicker As Object, ByVal endPicker As Object) As DataTable
            Dim conn As MySqlConnection
            Dim result As DataTable
            Dim sql As String
            Dim tableName As String
            conn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            ' The SQL is five pieces: a prefix, the start date, a middle piece, the end date and
            ' the shared suffix zuo(7008). Both dates are inlined as text using the same format
            ' pattern zuo(6256), not bound as parameters, so changing that pattern changes the
            ' literal the query compares against.
            sql = ResourceStrings.zuo(47306) & Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
            tableName = ResourceStrings.zuo(7014)
            result = FillDataTable(sql, tableName, conn)
            Return result
        End Function

        ''' <summary>
        ''' The adapter runs the text through cmd, loads the rows into a DataSet under tableName,
        ''' then takes the table back out by that same name. Callers such as QueryRecordTable and
        ''' SearchRecords rely on this to get a DataTable without handling exceptions themselves.
        ''' </summary>
        Public Shared Function FillDataTable(ByVal sql As Object, ByVal tableName As Object, ByVal conn As Object) As DataTable
            Dim adapter As New MySqlDataAdapter
            Dim ds As New DataSet
            Dim table As New DataTable
            Dim result As DataTable
            Dim sqlText As String = CStr(sql)
            Dim cmd As New MySqlCommand(sqlText, CType(conn, MySqlConnection))
            Try
                adapter.SelectCommand = cmd
                adapter.Fill(ds, CStr(tableName))
                ' The lookup must use exactly the name given to Fill; a different name would
                ' return Nothing instead of the loaded table.
                table = ds.Tables(CStr(tableName))
                result = table
            Catch ex As Exception
                ' If Fill throws, table still holds the fresh DataTable created on entry. A failed
                ' query therefore looks to the caller like an empty result with no columns, not an
                ' exception.
                result = table
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Returns True as soon as the query yields a first row; further rows are never read. The
        ''' bill number is escaped with MySqlHelper.EscapeString before being spliced between
        ''' zuo(47522) and the suffix zuo(7008).
        ''' </summary>
        Public Shared Function CheckRecordExists(ByVal billNumber As Object) As Boolean
            Dim conn As MySqlConnection
            Dim sql As String
            Dim cmd As MySqlCommand
            Dim reader As MySqlDataReader
            conn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            sql = ResourceStrings.zuo(47522) & MySqlHelper.EscapeString(CStr(billNumber)) & ResourceStrings.zuo(7008)
            cmd = New MySqlCommand(sql, conn)
            reader = cmd.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Fills a new WaybillRecord from the first row by column ordinal 0 to 12. When no row
        ''' matches, the same new record is returned with every field at its default, so callers
        ''' cannot tell "not found" from an empty record without checking fields.
        ''' </summary>
        Public Shared Function ReadConsignmentRecord(ByVal billNumber As Object) As WaybillRecord
            Dim record As New WaybillRecord
            Dim conn As MySqlConnection
            Dim sql As String
            Dim cmd As MySqlCommand
            Dim reader As MySqlDataReader
            conn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            sql = ResourceStrings.zuo(47586) & MySqlHelper.EscapeString(CStr(billNumber)) & ResourceStrings.zuo(7008)
            cmd = New MySqlCommand(sql, conn)
            reader = cmd.ExecuteReader()
            If reader.Read() Then
                ' Ordinals are positional: the SELECT list in zuo(47586) must keep this exact
                ' column order. A NULL in any column reaches CInt, CStr, CDate or CDec as DBNull
                ' and makes the conversion throw, leaving the reader open.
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
                reader.Close()
                Return record
            Else
                reader.Close()
                Return record
            End If
        End Function

        ''' <summary>
        ''' Binds twelve typed parameters from a WaybillRecord and executes zuo(47786), returning
        ''' True when at least one row was affected. SerialNumber is not among the bound fields.
        ''' record must be a WaybillRecord or the CType in the With block throws.
        ''' </summary>
        Public Shared Function InsertRecord(ByVal record As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(47786)
            ' Array position is the contract with the With block below: params(k) receives the
            ' k-th field assigned there. Each name comes from a resource string and must match a
            ' placeholder in the statement text.
            Dim params As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.zuo(7908), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(48136), MySqlDbType.DateTime),
                New MySqlParameter(ResourceStrings.zuo(7932), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(7942), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(7956), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(8044), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8062), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8080), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8098), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8148), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8164), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8180), MySqlDbType.VarChar)}
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, conn)
            If params IsNot Nothing Then
                cmd.Parameters.AddRange(params)
            End If
            ' Values are set after AddRange. This works because the collection holds these same
            ' parameter objects, so assigning .Value here is what the command sends.
            With CType(record, WaybillRecord)
                params(0).Value = .BillNumber
                params(1).Value = .DropOffDate
                params(2).Value = .ZhongLiang
                params(3).Value = .DaiShouJinE
                params(4).Value = .CashOnArrivalAmount
                params(5).Value = .ShangYiWangDianDaiMa
                params(6).Value = .ShangYiWangDianMingCheng
                params(7).Value = .CaoZuoWangDianDaiMa
                params(8).Value = .CaoZuoWangDianMingCheng
                params(9).Value = .CaoZuoYuanGongHao
                params(10).Value = .CaoZuoYuanXingMing
                params(11).Value = .CaoZuoDianNaoIP
            End With
            ' ExecuteNonQuery returns the affected row count; zero, for example when the statement
            ' inserts nothing, maps to False.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The parameter list and field mapping are identical to InsertRecord; only the statement
        ''' text zuo(48150) differs. Any change to the names, types or order must be made in both
        ''' methods to keep them consistent.
        ''' </summary>
        Public Shared Function UpdateRecord(ByVal record As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(48150)
            Dim params As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.zuo(7908), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(48136), MySqlDbType.DateTime),
                New MySqlParameter(ResourceStrings.zuo(7932), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(7942), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(7956), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(8044), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8062), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8080), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8098), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8148), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8164), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8180), MySqlDbType.VarChar)}
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, conn)
            If params IsNot Nothing Then
                cmd.Parameters.AddRange(params)
            End If
            With CType(record, WaybillRecord)
                params(0).Value = .BillNumber
                params(1).Value = .DropOffDate
                params(2).Value = .ZhongLiang
                params(3).Value = .DaiShouJinE
                params(4).Value = .CashOnArrivalAmount
                params(5).Value = .ShangYiWangDianDaiMa
                params(6).Value = .ShangYiWangDianMingCheng
                params(7).Value = .CaoZuoWangDianDaiMa
                params(8).Value = .CaoZuoWangDianMingCheng
                params(9).Value = .CaoZuoYuanGongHao
                params(10).Value = .CaoZuoYuanXingMing
                params(11).Value = .CaoZuoDianNaoIP
            End With
            ' False means no row was changed, which includes the case where nothing matched the
            ' statement's condition.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The escaped bill number is spliced into zuo(48508) on the shared connection. The result
        ''' is True when the server reports at least one deleted row.
        ''' </summary>
        Public Shared Function DeleteRecord(ByVal billNumber As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(48508) & MySqlHelper.EscapeString(CStr(billNumber)) & ResourceStrings.zuo(7008)
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, conn)
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Collects column 0 of every row into keys, which the caller receives ByRef. Example:
        ''' three rows give index values 0, 1, 2, so keys ends with length 3. With no rows, keys is
        ''' still replaced by a one-element array holding Nothing, and the function returns False.
        ''' </summary>
        Public Shared Function ReadRecordKeys(ByRef keys As String(), ByVal startPicker As Object, ByVal endPicker As Object, ByVal conn As Object) As Boolean
            Dim sql As String
            Dim cmd As MySqlCommand
            Dim reader As MySqlDataReader
            Dim index As Long
            sql = ResourceStrings.zuo(64792) & Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
            cmd = New MySqlCommand(sql, CType(conn, MySqlConnection))
            reader = cmd.ExecuteReader()
            index = -1
            ' keys is reset before any row is read, so whatever the caller passed in is always
            ' discarded, even when the query returns nothing.
            keys = New String(0) {}
            If reader.HasRows Then
                Do While reader.Read()
                    index += 1
                    ' ReDim Preserve grows the array to index+1 slots while keeping earlier
                    ' entries, so slot index is always valid for the write below.
                    ReDim Preserve keys(CInt(index))
                    keys(CInt(index)) = CStr(reader.GetValue(0))
                Loop
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' target is inserted verbatim, with no escaping, between zuo(64902) and zuo(48778),
        ''' followed by the same date range pattern used by QueryRecordTable. The first column of
        ''' the first row is read as Int32 and widened to Long.
        ''' </summary>
        Public Shared Function GetRecordCount(ByVal target As Object, ByVal startPicker As Object, ByVal endPicker As Object, ByVal conn As Object) As Long
            Dim count As Long
            Dim cmd As MySqlCommand
            Dim reader As MySqlDataReader
            Dim sql As String
            Try
                sql = ResourceStrings.zuo(64902) & CStr(target) & ResourceStrings.zuo(48778) & Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
                cmd = New MySqlCommand(sql, CType(conn, MySqlConnection))
                reader = cmd.ExecuteReader()
                If reader.Read() Then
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
        ''' Selects the columns named in WaybillRecord.StringTableA, skipping index 0, over the
        ''' picker date range, and returns them through FillDataTable.
        ''' </summary>
        Public Shared Function SearchRecords(ByVal startPicker As Object, ByVal endPicker As Object, ByVal conn As Object) As DataTable
            Dim result As DataTable
            Dim tableName As String = ""
            Dim sql As String = ""
            Dim columns As String = ""
            Dim upper As Integer = WaybillRecord.StringTableA.Length - 1
            ' Separator zuo(9302) goes after every entry except the last. Example: StringTableA of
            ' length 4 gives upper 3, so entries 1 and 2 get the separator and entry 3 does not.
            ' With length 1 the loop does not run and columns stays empty.
            For i As Integer = 1 To upper
                If i <> upper Then
                    columns = columns & WaybillRecord.StringTableA(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & WaybillRecord.StringTableA(i)
                End If
            Next
            sql = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(48822) & Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
            tableName = ResourceStrings.zuo(7014)
            result = FillDataTable(sql, tableName, conn)
            Return result
        End Function

        ''' <summary>
        ''' Despite reading through a data reader, this only reports whether the escaped bill number
        ''' yields a row from zuo(48890) on the caller's connection; no values are returned.
        ''' </summary>
        Public Shared Function ReadRecords(ByVal billNumber As Object, ByVal conn As Object) As Boolean
            Dim sql As String
            Dim cmd As MySqlCommand
            Dim reader As MySqlDataReader
            sql = ResourceStrings.zuo(48890) & MySqlHelper.EscapeString(CStr(billNumber)) & ResourceStrings.zuo(7008)
            cmd = New MySqlCommand(sql, CType(conn, MySqlConnection))
            reader = cmd.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Uses the same prefix as ReadRecords, with a second escaped value appended after
        ''' zuo(8612). The result is True only when the combined query returns a row.
        ''' </summary>
        Public Shared Function ExistsInDatabase(ByVal firstValue As Object, ByVal secondValue As Object, ByVal conn As Object) As Boolean
            Dim sql As String
            Dim cmd As MySqlCommand
            Dim reader As MySqlDataReader
            sql = ResourceStrings.zuo(48890) & MySqlHelper.EscapeString(CStr(firstValue)) & ResourceStrings.zuo(8612) & MySqlHelper.EscapeString(CStr(secondValue)) & ResourceStrings.zuo(7008)
            cmd = New MySqlCommand(sql, CType(conn, MySqlConnection))
            reader = cmd.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Unlike SearchRecords, the column list here includes index 0 of StringTableA. Row values
        ''' are copied by reflection: reader column j goes into the property named StringTableB(j).
        ''' StringTableA and StringTableB must therefore be parallel, with matching order and at
        ''' least the same length.
        ''' </summary>
        Public Shared Function MapRecordFromReader(ByVal billNumber As Object, ByVal conn As Object) As WaybillRecord
            Dim record As New WaybillRecord
            Dim recordType As Type = GetType(WaybillRecord)
            Dim columns As String = ""
            Dim upper As Integer = WaybillRecord.StringTableA.Length - 1
            For i As Integer = 0 To upper
                If i <> upper Then
                    columns = columns & WaybillRecord.StringTableA(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & WaybillRecord.StringTableA(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(48954) & MySqlHelper.EscapeString(CStr(billNumber)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, CType(conn, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                For j As Integer = 0 To upper
                    ' GetProperty returns Nothing for a name that is not a public property, and
                    ' SetValue then throws. SetValue also does no conversion, so each column's
                    ' runtime type, including DBNull, must be assignable to its property.
                    recordType.GetProperty(WaybillRecord.StringTableB(j)).SetValue(record, reader.GetValue(j), Nothing)
                Next
                reader.Close()
                Return record
            Else
                ' With no matching row the record comes back with default values, just like in
                ' ReadConsignmentRecord.
                reader.Close()
                Return record
            End If
        End Function

        ''' <summary>
        ''' Same reflective mapping as MapRecordFromReader. The only difference is the condition:
        ''' firstValue and secondValue are both escaped and joined by zuo(8612) after zuo(48954).
        ''' </summary>
        Public Shared Function LoadRecord(ByVal firstValue As Object, ByVal secondValue As Object, ByVal conn As Object) As WaybillRecord
            Dim record As New WaybillRecord
            Dim recordType As Type = GetType(WaybillRecord)
            Dim columns As String = ""
            Dim upper As Integer = WaybillRecord.StringTableA.Length - 1
            For i As Integer = 0 To upper
                If i <> upper Then
                    columns = columns & WaybillRecord.StringTableA(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & WaybillRecord.StringTableA(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(48954) & MySqlHelper.EscapeString(CStr(firstValue)) & ResourceStrings.zuo(8612) & MySqlHelper.EscapeString(CStr(secondValue)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, CType(conn, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                For j As Integer = 0 To upper
                    recordType.GetProperty(WaybillRecord.StringTableB(j)).SetValue(record, reader.GetValue(j), Nothing)
                Next
                reader.Close()
                Return record
            Else
                reader.Close()
                Return record
            End If
        End Function

        ''' <summary>
        ''' Builds and executes a statement from StringTableA, skipping index 0: zuo(49002), the
        ''' column list, zuo(9566), the placeholder list, then zuo(3112). Each placeholder is
        ''' zuo(9518) followed by the column name, and each parameter is created with that same name
        ''' so the two match.
        ''' </summary>
        Public Shared Function PrepareParameters(ByVal record As Object, ByVal conn As Object) As Boolean
            Dim columns As String = ""
            Dim values As String = ""
            Dim upper As Integer = WaybillRecord.StringTableA.Length - 1
            For i As Integer = 1 To upper
                If i <> upper Then
                    columns = columns & WaybillRecord.StringTableA(i) & ResourceStrings.zuo(9302)
                    values = values & ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & WaybillRecord.StringTableA(i)
                    values = values & ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(49002) & columns & ResourceStrings.zuo(9566) & values & ResourceStrings.zuo(3112)
            ' Column i maps to params(i - 1). Example: upper 3 gives a three-slot array, where
            ' params(0) holds column 1 and params(2) holds column 3.
            Dim params As MySqlParameter() = New MySqlParameter(upper - 1) {}
            For i As Integer = 1 To upper
                ' StringTableC(i) selects the MySqlDbType by comparing it with five resource
                ' strings. Every entry from 1 to upper must equal one of them; otherwise the slot
                ' stays Nothing and the later .Value assignment fails.
                If WaybillRecord.StringTableC(i) = ResourceStrings.zuo(6238) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i), MySqlDbType.DateTime)
                ElseIf WaybillRecord.StringTableC(i) = ResourceStrings.zuo(6230) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i), MySqlDbType.VarChar)
                ElseIf WaybillRecord.StringTableC(i) = ResourceStrings.zuo(9588) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i), MySqlDbType.Int32)
                ElseIf WaybillRecord.StringTableC(i) = ResourceStrings.zuo(6246) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i), MySqlDbType.Decimal)
                ElseIf WaybillRecord.StringTableC(i) = ResourceStrings.zuo(9598) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As New MySqlCommand(sql, CType(conn, MySqlConnection))
            If params IsNot Nothing Then
                cmd.Parameters.AddRange(params)
            End If
            Dim recordType As Type = GetType(WaybillRecord)
            For i As Integer = 1 To upper
                ' Values are read by reflection from the property named StringTableB(i).
                ' StringTableB must therefore line up index for index with StringTableA, or a
                ' value would be bound to the wrong column's parameter.
                params(i - 1).Value = recordType.GetProperty(WaybillRecord.StringTableB(i)).GetValue(record, Nothing)
            Next
            ' Returns True only when the server reports at least one affected row.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds one assignment per column from 1 to upper, each in the form column, zuo(9606),
        ''' column, joined by zuo(9302). These are followed by zuo(9660), keyColumn, zuo(8612) and
        ''' the escaped keyValue. Parameter creation and binding repeat PrepareParameters exactly,
        ''' so the type table in StringTableC has to satisfy the same rules here.
        ''' </summary>
        Public Shared Function BindParameters(ByVal record As Object, ByVal keyColumn As Object, ByVal keyValue As Object, ByVal conn As Object) As Boolean
            Dim assignments As String = ""
            Dim upper As Integer = WaybillRecord.StringTableA.Length - 1
            For i As Integer = 1 To upper
                If i <> upper Then
                    assignments = assignments & WaybillRecord.StringTableA(i) & ResourceStrings.zuo(9606) & WaybillRecord.StringTableA(i) & ResourceStrings.zuo(9302)
                Else
                    assignments = assignments & WaybillRecord.StringTableA(i) & ResourceStrings.zuo(9606) & WaybillRecord.StringTableA(i)
                End If
            Next
            ' keyColumn is concatenated as given, while keyValue goes through
            ' MySqlHelper.EscapeString. Callers must pass keyColumn in the exact form the
            ' statement needs.
            Dim sql As String = ResourceStrings.zuo(49040) & assignments & ResourceStrings.zuo(9660) & CStr(keyColumn) & ResourceStrings.zuo(8612) & MySqlHelper.EscapeString(CStr(keyValue)) & ResourceStrings.zuo(7008)
            Dim params As MySqlParameter() = New MySqlParameter(upper - 1) {}
            For i As Integer = 1 To upper
                If WaybillRecord.StringTableC(i) = ResourceStrings.zuo(6238) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i), MySqlDbType.DateTime)
                ElseIf WaybillRecord.StringTableC(i) = ResourceStrings.zuo(6230) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i), MySqlDbType.VarChar)
                ElseIf WaybillRecord.StringTableC(i) = ResourceStrings.zuo(9588) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i), MySqlDbType.Int32)
                ElseIf WaybillRecord.StringTableC(i) = ResourceStrings.zuo(6246) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i), MySqlDbType.Decimal)
                ElseIf WaybillRecord.StringTableC(i) = ResourceStrings.zuo(9598) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & WaybillRecord.StringTableA(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As New MySqlCommand(sql, CType(conn, MySqlConnection))
            If params IsNot Nothing Then
                cmd.Parameters.AddRange(params)
            End If
            Dim recordType As Type = GetType(WaybillRecord)
            For i As Integer = 1 To upper
                params(i - 1).Value = recordType.GetProperty(WaybillRecord.StringTableB(i)).GetValue(record, Nothing)
            Next
            ' False means the condition on keyColumn matched no row, or the server reported no
            ' changes.
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Mirrors DeleteRecord but uses statement zuo(49082) and the caller's connection instead
        ''' of the shared one. The result is True when at least one row is affected.
        ''' </summary>
        Public Shared Function DeleteRecordOn(ByVal billNumber As Object, ByVal conn As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(49082) & MySqlHelper.EscapeString(CStr(billNumber)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, CType(conn, MySqlConnection))
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
