Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports AppStorage
Imports App.Sales.Records
Imports Resources2
Imports ap

Namespace App.Sales
    ''' <summary>
    ''' Reads and writes delivery records in a MySQL database using command text built from
    ''' ResourceStrings fragments, caller-supplied values and, in the reflective methods, the
    ''' DeliveryRecord label tables. Some methods take their connection from
    ''' LocalStorage.SecondaryBuffer and others take it as an argument; none opens or closes a
    ''' connection, so the caller must supply one that can already run commands. The date-range
    ''' methods format both DateTimePicker values with one shared format string and splice them into
    ''' the text. LoadDataTable and BuildSearchTable go through FillDataTable, and the reflective
    ''' methods pair LabelTableOne column names, LabelTableTwo property names and LabelTableThree
    ''' type tags by index.
    ''' </summary>
    Friend Class SalesData

        ''' <summary>
        ''' Joins five pieces into one statement: a fixed prefix, the start date, a middle fragment,
        ''' the end date and a closing fragment. Both arguments must be DateTimePicker instances, or
        ''' CType throws InvalidCastException. The result table name comes from the same resource
        ''' entry that BuildSearchTable uses.
        ''' </summary>
        Public Shared Function LoadDataTable(ByVal startPicker As Object, ByVal endPicker As Object) As DataTable
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim dt As DataTable
            Dim sql As String
            Dim tableName As String
            Dim parts() As String

            '准备语句
            ReDim parts(4)
            ' ReDim parts(4) gives five slots, indices 0 to 4, and the assignments below fill each
            ' one once before String.Concat joins them in index order.
            parts(0) = ResourceStrings.GetString(40598)
            ' Resource 6256 is the single date format used by every date-range method here, so
            ' changing that entry changes all of their queries at once.
            parts(1) = Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
            parts(2) = ResourceStrings.GetString(6990)
            parts(3) = Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
            parts(4) = ResourceStrings.GetString(7008)
            sql = String.Concat(parts)
            tableName = ResourceStrings.GetString(7014)

            ' FillDataTable swallows query errors, so a failure here reaches the caller as an
            ' empty table rather than an exception.
            dt = FillDataTable(sql, tableName, conn)

            Return dt
        End Function

        ''' <summary>
        ''' Fills a new DataSet under tableName and returns the table of that name. If any step
        ''' throws, the exception is discarded and the empty DataTable created at the start is
        ''' returned, so a failed query and a query that matched no rows look the same to the
        ''' caller.
        ''' </summary>
        Public Shared Function FillDataTable(ByVal sql As Object, ByVal tableName As Object, ByVal connection As Object) As DataTable
            Dim adapter As New MySqlDataAdapter()
            Dim ds As New DataSet()
            ' Created up front so that the Catch branch always has a non-null table to return.
            Dim table As New DataTable()
            Dim result As DataTable
            Dim commandText As String = CStr(sql)
            Dim cmd As New MySqlCommand(commandText, CType(connection, MySqlConnection))
            Try
                adapter.SelectCommand = cmd
                adapter.Fill(ds, CStr(tableName))
                table = ds.Tables(CStr(tableName))
                result = table
            Catch ex As Exception
                result = table
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Returns True when the command yields at least one row; only the first row is read. There
        ''' is no Try block, so connection or syntax errors reach the caller. The reader is closed
        ''' on both branches before returning, because a MySqlConnection allows only one open reader
        ''' at a time and the shared connection is reused by later calls.
        ''' </summary>
        Public Shared Function ExistsRecord(ByVal key As Object) As Boolean
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sql As String = ResourceStrings.GetString(40856) & CStr(key) & ResourceStrings.GetString(7008)
            Dim cmd As New MySqlCommand(sql, conn)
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
        ''' Maps columns 0 to 16 of the first row, by ordinal, onto the DeliveryRecord properties.
        ''' When no row matches, the freshly constructed record is returned unchanged, so callers
        ''' can only tell "not found" from the field values. A database NULL in any column makes the
        ''' CInt, CStr, CDate or CDec conversion throw.
        ''' </summary>
        Public Shared Function ReadRecord(ByVal key As Object) As DeliveryRecord
            Dim record As New DeliveryRecord
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sql As String = ResourceStrings.GetString(40920) & CStr(key) & ResourceStrings.GetString(7008)
            Dim cmd As New MySqlCommand(sql, conn)
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                ' Ordinals are fixed, so the select list in resource 40920 must keep exactly this
                ' column order; adding or reordering columns there shifts every mapping below.
                record.SerialNumber = CInt(reader.GetValue(0))
                record.WaybillNumber = CStr(reader.GetValue(1))
                record.PaiJianRiQi = CDate(reader.GetValue(2))
                record.ZhongLiang = CDec(reader.GetValue(3))
                record.DaiShouJinE = CDec(reader.GetValue(4))
                record.FreightCollectAmount = CDec(reader.GetValue(5))
                record.DeliveryFee = CDec(reader.GetValue(6))
                record.ShangYiWangDianDaiMa = CStr(reader.GetValue(7))
                record.ShangYiWangDianMingCheng = CStr(reader.GetValue(8))
                record.CaoZuoWangDianDaiMa = CStr(reader.GetValue(9))
                record.CaoZuoWangDianMingCheng = CStr(reader.GetValue(10))
                record.YeWuYuanGongHao = CStr(reader.GetValue(11))
                record.YeWuYuanXingMing = CStr(reader.GetValue(12))
                record.YeWuYuanDianHua = CStr(reader.GetValue(13))
                record.CaoZuoYuanGongHao = CStr(reader.GetValue(14))
                record.CaoZuoYuanXingMing = CStr(reader.GetValue(15))
                record.CaoZuoDianNaoIP = CStr(reader.GetValue(16))
                reader.Close()
                Return record
            Else
                reader.Close()
                Return record
            End If
        End Function

        ''' <summary>
        ''' Binds sixteen typed parameters, WaybillNumber through CaoZuoDianNaoIP, to the command
        ''' text in resource 41162. SerialNumber, which ReadRecord reads at ordinal 0, is not bound.
        ''' The parameter names come from resource entries and must match the placeholders in that
        ''' text. Returns True when ExecuteNonQuery reports at least one affected row; database
        ''' errors propagate.
        ''' </summary>
        Public Shared Function SaveRecord(ByVal record As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(41162)
            Dim parameters() As MySqlParameter = { _
                New MySqlParameter(ResourceStrings.GetString(7908), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(7918), MySqlDbType.DateTime), _
                New MySqlParameter(ResourceStrings.GetString(7932), MySqlDbType.Decimal), _
                New MySqlParameter(ResourceStrings.GetString(7942), MySqlDbType.Decimal), _
                New MySqlParameter(ResourceStrings.GetString(7956), MySqlDbType.Decimal), _
                New MySqlParameter(ResourceStrings.GetString(41604), MySqlDbType.Decimal), _
                New MySqlParameter(ResourceStrings.GetString(8044), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8062), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8080), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8098), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8116), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8132), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(28294), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8148), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8164), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8180), MySqlDbType.VarChar)}
            ' The shared connection is fetched only after the parameter array is built, and the
            ' command is created on it directly.
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, conn)
            If Not parameters Is Nothing Then
                ' AddRange stores these same parameter objects, which are reference types, so the
                ' values assigned in the With block afterwards still reach the command.
                cmd.Parameters.AddRange(parameters)
            End If
            ' record must be a DeliveryRecord, or CType throws. Each array index matches one
            ' declaration position above, so the property order here must follow the order of the
            ' parameter list.
            With CType(record, DeliveryRecord)
                parameters(0).Value = .WaybillNumber
                parameters(1).Value = .PaiJianRiQi
                parameters(2).Value = .ZhongLiang
                parameters(3).Value = .DaiShouJinE
                parameters(4).Value = .FreightCollectAmount
                parameters(5).Value = .DeliveryFee
                parameters(6).Value = .ShangYiWangDianDaiMa
                parameters(7).Value = .ShangYiWangDianMingCheng
                parameters(8).Value = .CaoZuoWangDianDaiMa
                parameters(9).Value = .CaoZuoWangDianMingCheng
                parameters(10).Value = .YeWuYuanGongHao
                parameters(11).Value = .YeWuYuanXingMing
                parameters(12).Value = .YeWuYuanDianHua
                parameters(13).Value = .CaoZuoYuanGongHao
                parameters(14).Value = .CaoZuoYuanXingMing
                parameters(15).Value = .CaoZuoDianNaoIP
            End With
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Binds exactly the same sixteen names, types and properties as SaveRecord but runs the
        ''' text in resource 41614. There is no separate key argument, so the rows it affects are
        ''' decided only by that text and the sixteen bound values. Any change to the parameter list
        ''' has to be made in both methods.
        ''' </summary>
        Public Shared Function UpdateRecord(ByVal record As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(41614)
            Dim parameters() As MySqlParameter = { _
                New MySqlParameter(ResourceStrings.GetString(7908), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(7918), MySqlDbType.DateTime), _
                New MySqlParameter(ResourceStrings.GetString(7932), MySqlDbType.Decimal), _
                New MySqlParameter(ResourceStrings.GetString(7942), MySqlDbType.Decimal), _
                New MySqlParameter(ResourceStrings.GetString(7956), MySqlDbType.Decimal), _
                New MySqlParameter(ResourceStrings.GetString(41604), MySqlDbType.Decimal), _
                New MySqlParameter(ResourceStrings.GetString(8044), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8062), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8080), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8098), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8116), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8132), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(28294), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8148), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8164), MySqlDbType.VarChar), _
                New MySqlParameter(ResourceStrings.GetString(8180), MySqlDbType.VarChar)}
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, conn)
            If Not parameters Is Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            With CType(record, DeliveryRecord)
                parameters(0).Value = .WaybillNumber
                parameters(1).Value = .PaiJianRiQi
                parameters(2).Value = .ZhongLiang
                parameters(3).Value = .DaiShouJinE
                parameters(4).Value = .FreightCollectAmount
                parameters(5).Value = .DeliveryFee
                parameters(6).Value = .ShangYiWangDianDaiMa
                parameters(7).Value = .ShangYiWangDianMingCheng
                parameters(8).Value = .CaoZuoWangDianDaiMa
                parameters(9).Value = .CaoZuoWangDianMingCheng
                parameters(10).Value = .YeWuYuanGongHao
                parameters(11).Value = .YeWuYuanXingMing
                parameters(12).Value = .YeWuYuanDianHua
                parameters(13).Value = .CaoZuoYuanGongHao
                parameters(14).Value = .CaoZuoYuanXingMing
                parameters(15).Value = .CaoZuoDianNaoIP
            End With
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Splices key between resource 42064 and the closing fragment 7008 that ExistsRecord and
        ''' ReadRecord also use. Returns True when at least one row is affected; errors propagate.
        ''' </summary>
        Public Shared Function ExecuteUpdate(ByVal key As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(42064) & CStr(key) & ResourceStrings.GetString(7008)
            Dim conn As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, conn)
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Replaces the caller's array through ByRef with column 0 of every returned row, converted
        ''' to String. The return value is True when there was at least one row. With no rows it
        ''' returns False and leaves values as a one-element array holding Nothing, not an empty
        ''' array.
        ''' </summary>
        Public Shared Function FetchStringRow(ByRef values() As String, ByVal startPicker As Object, ByVal endPicker As Object, ByVal connection As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(64312) & _
                Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & _
                ResourceStrings.GetString(6990) & _
                Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & _
                ResourceStrings.GetString(9962)
            Dim cmd As New MySqlCommand(sql, CType(connection, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            ' Starts at -1 so that the first increment lands on index 0. For example, three rows
            ' take index to 0, 1 and 2, leaving values with three elements.
            Dim index As Long = -1
            ' This makes sure the caller never receives the previous contents of its array, even
            ' when the query returns nothing.
            ReDim values(0)
            If reader.HasRows Then
                While reader.Read()
                    index = index + 1
                    ' ReDim Preserve grows the array by one slot per row and keeps the values
                    ' already read.
                    ReDim Preserve values(CInt(index))
                    values(CInt(index)) = CStr(reader.GetValue(0))
                End While
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Puts the caller's column text after resource 64422 and then the date range. It reads a
        ''' count as Int32 from ordinal 0 and a total as Double from ordinal 1 of the first row.
        ''' Every exception is caught, and the result is returned with whatever was set before the
        ''' failure. For example, if GetInt32 succeeds but CDbl fails on a NULL, RecordCount is
        ''' filled and TotalValue keeps its default.
        ''' </summary>
        Public Shared Function FindSummary(ByVal column As Object, ByVal startPicker As Object, ByVal endPicker As Object, ByVal connection As Object) As QueryResult
            Dim reader As MySqlDataReader = Nothing
            Dim result As New QueryResult
            Try
                Dim sql As String = ResourceStrings.GetString(64422) & CStr(column) & _
                    ResourceStrings.GetString(9918) & _
                    Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & _
                    ResourceStrings.GetString(6990) & _
                    Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & _
                    ResourceStrings.GetString(7008)
                Dim cmd As New MySqlCommand(sql, CType(connection, MySqlConnection))
                reader = cmd.ExecuteReader()
                ' When the query returns no row, both fields keep their defaults from New
                ' QueryResult.
                If reader.Read() Then
                    result.RecordCount = reader.GetInt32(0)
                    result.TotalValue = CDbl(reader.GetValue(1))
                    reader.Close()
                    Return result
                End If
                reader.Close()
                Return result
            Catch ex As Exception
                ' reader is still Nothing if ExecuteReader itself threw, so Close raises
                ' NullReferenceException here; the inner Catch absorbs it and the method still
                ' returns result.
                Try
                    reader.Close()
                Catch closeEx As Exception
                End Try
                Return result
            End Try
        End Function

        ''' <summary>
        ''' Appends the caller's condition directly after resource 42358, with no closing fragment,
        ''' so the caller supplies the whole remainder of the statement. Reading, defaults and
        ''' failure handling follow FindSummary: Int32 count at ordinal 0, Double total at ordinal
        ''' 1, and a default or partly filled result on any exception.
        ''' </summary>
        Public Shared Function FindSummaryByQuery(ByVal condition As Object, ByVal connection As Object) As QueryResult
            Dim reader As MySqlDataReader = Nothing
            Dim result As New QueryResult
            Try
                Dim cmd As MySqlCommand
                Dim sql As String = ResourceStrings.GetString(42358) & CStr(condition)
                cmd = New MySqlCommand(sql, CType(connection, MySqlConnection))
                reader = cmd.ExecuteReader()
                If reader.Read() Then
                    result.RecordCount = reader.GetInt32(0)
                    result.TotalValue = CDbl(reader.GetValue(1))
                    reader.Close()
                    Return result
                End If
                reader.Close()
                Return result
            Catch ex As Exception
                Try
                    reader.Close()
                Catch closeEx As Exception
                End Try
                Return result
            End Try
        End Function

        ''' <summary>
        ''' Builds the column list from LabelTableOne starting at index 1, so entry 0 is left out,
        ''' unlike in MapRecordByReflection. Names are joined with the 9302 separator and no
        ''' separator follows the last one. For a four-entry table A, B, C, D, lastIndex is 3 and
        ''' the list is B, sep, C, sep, D. A one-entry table leaves the list empty because the loop
        ''' never runs.
        ''' </summary>
        Public Shared Function BuildSearchTable(ByVal startPicker As Object, ByVal endPicker As Object, ByVal connection As Object) As DataTable
            Dim tableName As String = ""
            Dim sql As String = ""
            Dim columns As String = ""
            ' lastIndex is the highest valid index; the loop compares against it to decide whether
            ' a separator is needed.
            Dim lastIndex As Integer = DeliveryRecord.LabelTableOne.Length - 1
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    columns = columns & CStr(DeliveryRecord.LabelTableOne(i)) & ResourceStrings.GetString(9302)
                Else
                    columns = columns & CStr(DeliveryRecord.LabelTableOne(i))
                End If
            Next
            sql = ResourceStrings.GetString(9308) & columns & _
                ResourceStrings.GetString(42460) & _
                Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & _
                ResourceStrings.GetString(6990) & _
                Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & _
                ResourceStrings.GetString(7008)
            ' Uses the same table name as LoadDataTable, and errors are again turned into an empty
            ' table by FillDataTable.
            tableName = ResourceStrings.GetString(7014)
            Return FillDataTable(sql, tableName, connection)
        End Function

        ''' <summary>
        ''' Works like ExistsRecord but uses the caller's connection and resource 42528 as the
        ''' prefix. The reader is closed before returning so that the connection can run the next
        ''' command.
        ''' </summary>
        Public Shared Function HasRows(ByVal key As Object, ByVal connection As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(42528) & CStr(key) & ResourceStrings.GetString(7008)
            Dim cmd As New MySqlCommand(sql, CType(connection, MySqlConnection))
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
        ''' Uses the same 42528 prefix as HasRows, followed by column, fragment 8612, value and the
        ''' closing fragment 7008. Calling HasRows with the key built from column, the 8612 fragment
        ''' and value therefore produces identical command text.
        ''' </summary>
        Public Shared Function ContainsValue(ByVal column As Object, ByVal value As Object, ByVal connection As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(42528) & CStr(column) & _
                ResourceStrings.GetString(8612) & CStr(value) & _
                ResourceStrings.GetString(7008)
            Dim cmd As New MySqlCommand(sql, CType(connection, MySqlConnection))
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
        ''' Selects every LabelTableOne column, including entry 0, and writes reader ordinal j into
        ''' the property named by LabelTableTwo(j). The two tables must be aligned index by index,
        ''' and LabelTableTwo must be at least as long as LabelTableOne. An unknown property name
        ''' makes GetProperty return Nothing, which throws. When no row matches, the default record
        ''' is returned.
        ''' </summary>
        Public Shared Function MapRecordByReflection(ByVal column As Object, ByVal value As Object, ByVal connection As Object) As DeliveryRecord
            Dim record As New DeliveryRecord
            Dim recordType As Type = GetType(DeliveryRecord)
            Dim columns As String = ""
            Dim lastIndex As Integer = DeliveryRecord.LabelTableOne.Length - 1
            For i As Integer = 0 To lastIndex
                If i <> lastIndex Then
                    columns = columns & CStr(DeliveryRecord.LabelTableOne(i)) & ResourceStrings.GetString(9302)
                Else
                    columns = columns & CStr(DeliveryRecord.LabelTableOne(i))
                End If
            Next
            Dim sql As String = ResourceStrings.GetString(9308) & columns & _
                ResourceStrings.GetString(42592) & CStr(column) & _
                ResourceStrings.GetString(8612) & CStr(value) & _
                ResourceStrings.GetString(7008)
            Dim cmd As New MySqlCommand(sql, CType(connection, MySqlConnection))
            Dim reader As MySqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                For j As Integer = 0 To lastIndex
                    ' SetValue receives the raw reader value without conversion, so the column's
                    ' .NET type must be assignable to the property type; a DBNull or a different
                    ' numeric type throws.
                    recordType.GetProperty(CStr(DeliveryRecord.LabelTableTwo(j))).SetValue(record, reader.GetValue(j), Nothing)
                Next
                reader.Close()
                Return record
            Else
                reader.Close()
                Return record
            End If
        End Function

        ''' <summary>
        ''' Builds two parallel lists from entries 1 to lastIndex: the bare column names, and the
        ''' same names with the 9518 prefix. It wraps them with fragments 42640, 9566 and 3112. One
        ''' parameter per entry is then typed from its LabelTableThree tag and filled from the
        ''' matching LabelTableTwo property by reflection. Returns True when at least one row is
        ''' affected.
        ''' </summary>
        Public Shared Function BuildParameters(ByVal record As Object, ByVal connection As Object) As Boolean
            Dim fieldNames As String = ""
            Dim valueNames As String = ""
            Dim lastIndex As Integer = DeliveryRecord.LabelTableOne.Length - 1
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    fieldNames = fieldNames & CStr(DeliveryRecord.LabelTableOne(i)) & ResourceStrings.GetString(9302)
                    valueNames = valueNames & ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i)) & ResourceStrings.GetString(9302)
                Else
                    fieldNames = fieldNames & CStr(DeliveryRecord.LabelTableOne(i))
                    valueNames = valueNames & ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i))
                End If
            Next
            Dim sql As String = ResourceStrings.GetString(42640) & fieldNames & _
                ResourceStrings.GetString(9566) & valueNames & _
                ResourceStrings.GetString(3112)
            ' The upper bound is lastIndex - 1, which gives lastIndex slots, one per entry from 1
            ' to lastIndex shifted down by one. For example, a five-entry LabelTableOne gives
            ' lastIndex 4 and slots 0 to 3.
            Dim parameters(lastIndex - 1) As MySqlParameter
            For i As Integer = 1 To lastIndex
                ' The tag is compared against five resource values in turn. A tag that matches
                ' none leaves its slot Nothing, and the assignment of the value below then throws
                ' NullReferenceException for that entry.
                If CStr(DeliveryRecord.LabelTableThree(i)) = ResourceStrings.GetString(6238) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i)), MySqlDbType.DateTime)
                ElseIf CStr(DeliveryRecord.LabelTableThree(i)) = ResourceStrings.GetString(6230) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i)), MySqlDbType.VarChar)
                ElseIf CStr(DeliveryRecord.LabelTableThree(i)) = ResourceStrings.GetString(9588) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i)), MySqlDbType.Int32)
                ElseIf CStr(DeliveryRecord.LabelTableThree(i)) = ResourceStrings.GetString(6246) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i)), MySqlDbType.Decimal)
                ElseIf CStr(DeliveryRecord.LabelTableThree(i)) = ResourceStrings.GetString(9598) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i)), MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As New MySqlCommand(sql, CType(connection, MySqlConnection))
            If Not parameters Is Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            Dim recordType As Type = GetType(DeliveryRecord)
            For i As Integer = 1 To lastIndex
                ' Reads the value from the property named in LabelTableTwo at the same index as
                ' the column name, so all three label tables must stay aligned from index 1
                ' upward.
                parameters(i - 1).Value = recordType.GetProperty(CStr(DeliveryRecord.LabelTableTwo(i))).GetValue(record, Nothing)
            Next
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds one list pairing each column name from index 1 onward with itself around fragment
        ''' 9606, joined with 9302. It then adds the key column and key value between fragments
        ''' 9660, 8612 and 7008. Parameter typing and the filling of values by reflection are
        ''' identical to BuildParameters, including the skipped entry 0 and the failure on an
        ''' unmatched tag.
        ''' </summary>
        Public Shared Function FillParameters(ByVal record As Object, ByVal keyColumn As Object, ByVal keyValue As Object, ByVal connection As Object) As Boolean
            Dim setList As String = ""
            Dim lastIndex As Integer = DeliveryRecord.LabelTableOne.Length - 1
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    setList = setList & CStr(DeliveryRecord.LabelTableOne(i)) & ResourceStrings.GetString(9606) & CStr(DeliveryRecord.LabelTableOne(i)) & ResourceStrings.GetString(9302)
                Else
                    setList = setList & CStr(DeliveryRecord.LabelTableOne(i)) & ResourceStrings.GetString(9606) & CStr(DeliveryRecord.LabelTableOne(i))
                End If
            Next
            Dim sql As String = ResourceStrings.GetString(42678) & setList & _
                ResourceStrings.GetString(9660) & CStr(keyColumn) & _
                ResourceStrings.GetString(8612) & CStr(keyValue) & _
                ResourceStrings.GetString(7008)
            ' Same sizing rule as in BuildParameters: lastIndex slots for entries 1 to lastIndex.
            Dim parameters(lastIndex - 1) As MySqlParameter
            For i As Integer = 1 To lastIndex
                If CStr(DeliveryRecord.LabelTableThree(i)) = ResourceStrings.GetString(6238) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i)), MySqlDbType.DateTime)
                ElseIf CStr(DeliveryRecord.LabelTableThree(i)) = ResourceStrings.GetString(6230) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i)), MySqlDbType.VarChar)
                ElseIf CStr(DeliveryRecord.LabelTableThree(i)) = ResourceStrings.GetString(9588) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i)), MySqlDbType.Int32)
                ElseIf CStr(DeliveryRecord.LabelTableThree(i)) = ResourceStrings.GetString(6246) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i)), MySqlDbType.Decimal)
                ElseIf CStr(DeliveryRecord.LabelTableThree(i)) = ResourceStrings.GetString(9598) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & CStr(DeliveryRecord.LabelTableOne(i)), MySqlDbType.MediumBlob)
                End If
            Next
            Dim cmd As New MySqlCommand(sql, CType(connection, MySqlConnection))
            If Not parameters Is Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            Dim recordType As Type = GetType(DeliveryRecord)
            For i As Integer = 1 To lastIndex
                ' The key column is matched only through the spliced keyValue, so no parameter
                ' here carries the key.
                parameters(i - 1).Value = recordType.GetProperty(CStr(DeliveryRecord.LabelTableTwo(i))).GetValue(record, Nothing)
            Next
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Splices key between resource 42720 and the closing fragment 7008 and runs the result on
        ''' the caller's connection. Returns True when at least one row is affected and False when
        ''' none are; database errors propagate to the caller.
        ''' </summary>
        Public Shared Function RunDeleteCommand(ByVal key As Object, ByVal connection As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(42720) & CStr(key) & ResourceStrings.GetString(7008)
            Dim cmd As New MySqlCommand(sql, CType(connection, MySqlConnection))
            If cmd.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
