' Runs report queries and ShipmentRecord reads and writes against MySQL, building the SQL text
' from fixed ResourceStrings fragments around picker dates, key strings and record values. Methods
' declared before QueryTableByFields fetch their connection from LocalStorage.SecondaryBuffer,
' while QueryTableByFields and the methods after it use a connection passed in by the caller. The
' fixed-column methods map ShipmentRecord members by hand. The table-driven methods build field
' lists from the parallel arrays ShipmentRecord.StringTableA, StringTableB and StringTableC and
' move values through reflection. Key and condition strings are escaped with
' MySqlHelper.EscapeString and spliced into the text, while record values travel as typed
' MySqlParameter objects.
Imports AppStorage
Imports Delivery
Imports MySql.Data.MySqlClient
Imports Resources2

Namespace App.Reports
    ''' <summary>
    ''' Holds only Shared functions and no fields, so each call depends only on its arguments, the
    ''' resource fragments and the connection it uses.
    ''' </summary>
    Friend Class ReportDataAccess

        ''' <summary>
        ''' Both picker values are formatted with the same resource format string, so the two bounds
        ''' share one textual date shape; the time-of-day part of DateTimePicker.Value is kept only
        ''' if that format includes it.
        ''' </summary>
        Public Shared Function QueryReportTable(startPicker As Object, endPicker As Object) As DataTable
            Dim connection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sql As String = ResourceStrings.GetString(45328) & Format(DirectCast(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(6990) & Format(DirectCast(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(7008)
            Dim tableName As String = ResourceStrings.GetString(7014)
            ' Delegates execution to FillDataTable, so an error during the query yields an empty
            ' table instead of an exception.
            Return FillDataTable(sql, tableName, connection)
        End Function

        ''' <summary>
        ''' On success it returns the DataTable that Fill created in the DataSet under tableName. If
        ''' anything in the Try throws, the catch returns the freshly constructed DataTable, which
        ''' has no columns and no rows, so callers cannot tell a failed query from the absence of
        ''' data.
        ''' </summary>
        Public Shared Function FillDataTable(sql As Object, tableName As Object, connection As Object) As DataTable
            Dim adapter As New MySqlDataAdapter()
            Dim dataSet As New DataSet()
            Dim table As New DataTable()
            Dim commandText As String = DirectCast(sql, String)
            Dim command As New MySqlCommand(commandText, DirectCast(connection, MySqlConnection))
            Try
                adapter.SelectCommand = command
                ' MySqlDataAdapter.Fill opens and closes the connection itself when it is closed,
                ' so this path, unlike the ExecuteReader paths, does not need an already open
                ' connection.
                adapter.Fill(dataSet, DirectCast(tableName, String))
                ' The table is looked up by the same name passed to Fill; a different name here
                ' would return Nothing from the Tables collection.
                table = dataSet.Tables(DirectCast(tableName, String))
                Return table
            Catch ex As Exception
                Return table
            End Try
        End Function

        ''' <summary>
        ''' Returns True as soon as the query yields at least one row and never reads further than
        ''' the first one.
        ''' </summary>
        Public Shared Function HasRecords(keyValue As Object) As Boolean
            Dim connection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            ' EscapeString escapes quote and backslash characters in the key, so the key cannot
            ' end the quoted literal it is placed in; the text must be a String or DirectCast
            ' throws.
            Dim sql As String = ResourceStrings.GetString(45592) & MySqlHelper.EscapeString(DirectCast(keyValue, String)) & ResourceStrings.GetString(7008)
            Dim command As New MySqlCommand(sql, connection)
            ' ExecuteReader needs an open connection, and MySQL allows one open reader per
            ' connection, which is why both branches close the reader before returning.
            Dim reader As MySqlDataReader = command.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Reads only the first matching row into a new ShipmentRecord. When no row matches, the
        ''' same freshly constructed record is returned with its default member values, so callers
        ''' must check HasRecords or inspect the result to detect a miss.
        ''' </summary>
        Public Shared Function ReadRecord(keyValue As Object) As ShipmentRecord
            Dim record As New ShipmentRecord()
            Dim connection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sql As String = ResourceStrings.GetString(45658) & MySqlHelper.EscapeString(DirectCast(keyValue, String)) & ResourceStrings.GetString(7008)
            Dim command As New MySqlCommand(sql, connection)
            Dim reader As MySqlDataReader = command.ExecuteReader()
            If reader.Read() Then
                ' Columns are taken by position, 0 to 16, so the select text must return them in
                ' exactly this order. Every column must be non-null, because CInt, CStr, CDate and
                ' CDec all throw on DBNull.
                record.SequenceNumber = CInt(reader.GetValue(0))
                record.OrderNumber = CStr(reader.GetValue(1))
                record.ShangBaoRiQi = CDate(reader.GetValue(2))
                record.ZhongLiang = CDec(reader.GetValue(3))
                record.DaiShouJinE = CDec(reader.GetValue(4))
                record.ArrivalPayAmount = CDec(reader.GetValue(5))
                record.WenTiMiaoShu = CStr(reader.GetValue(6))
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
                ' Closing the reader frees the connection for the next command, because the
                ' connection is shared and MySQL allows one open reader on it at a time.
                reader.Close()
                Return record
            Else
                reader.Close()
                Return record
            End If
        End Function

        ''' <summary>
        ''' Binds sixteen typed parameters by position. Parameter i receives the member that
        ''' ReadRecord reads from column i + 1, so SequenceNumber is never sent. For example,
        ''' params(0) carries OrderNumber, which ReadRecord takes from column 1.
        ''' </summary>
        Public Shared Function SaveRecord(record As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(45906)
            ' The declared types must agree with the members assigned below: index 1 is DateTime
            ' for ShangBaoRiQi, indices 2 to 4 are Decimal for the three amounts, and the rest are
            ' VarChar.
            Dim params As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.GetString(7908), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(46358), MySqlDbType.DateTime),
                New MySqlParameter(ResourceStrings.GetString(7932), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(7942), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(7956), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(46372), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8044), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8062), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8080), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8098), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8116), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8132), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28294), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8148), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8164), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8180), MySqlDbType.VarChar)}
            Dim connection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim command As New MySqlCommand(sql, connection)
            If params IsNot Nothing Then
                ' The parameters are added before their values are set; this works because the
                ' command holds the same MySqlParameter objects that the With block fills in
                ' afterward.
                command.Parameters.AddRange(params)
            End If
            ' DirectCast throws InvalidCastException unless the argument really is a
            ' ShipmentRecord.
            With DirectCast(record, ShipmentRecord)
                params(0).Value = .OrderNumber
                params(1).Value = .ShangBaoRiQi
                params(2).Value = .ZhongLiang
                params(3).Value = .DaiShouJinE
                params(4).Value = .ArrivalPayAmount
                params(5).Value = .WenTiMiaoShu
                params(6).Value = .ShangYiWangDianDaiMa
                params(7).Value = .ShangYiWangDianMingCheng
                params(8).Value = .CaoZuoWangDianDaiMa
                params(9).Value = .CaoZuoWangDianMingCheng
                params(10).Value = .YeWuYuanGongHao
                params(11).Value = .YeWuYuanXingMing
                params(12).Value = .YeWuYuanDianHua
                params(13).Value = .CaoZuoYuanGongHao
                params(14).Value = .CaoZuoYuanXingMing
                params(15).Value = .CaoZuoDianNaoIP
            End With
            ' Returns True when at least one row is affected and False when none is. Database
            ' errors are not caught and reach the caller as exceptions.
            If command.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Uses the same sixteen-parameter layout and value mapping as SaveRecord with different
        ''' statement text, so any change to the parameter list must be made in both methods to keep
        ''' the positions aligned.
        ''' </summary>
        Public Shared Function UpdateRecord(record As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(46386)
            Dim params As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.GetString(7908), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(46358), MySqlDbType.DateTime),
                New MySqlParameter(ResourceStrings.GetString(7932), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(7942), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(7956), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.GetString(46372), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8044), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8062), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8080), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8098), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8116), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8132), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(28294), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8148), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8164), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(8180), MySqlDbType.VarChar)}
            Dim connection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim command As New MySqlCommand(sql, connection)
            If params IsNot Nothing Then
                command.Parameters.AddRange(params)
            End If
            With DirectCast(record, ShipmentRecord)
                params(0).Value = .OrderNumber
                params(1).Value = .ShangBaoRiQi
                params(2).Value = .ZhongLiang
                params(3).Value = .DaiShouJinE
                params(4).Value = .ArrivalPayAmount
                params(5).Value = .WenTiMiaoShu
                params(6).Value = .ShangYiWangDianDaiMa
                params(7).Value = .ShangYiWangDianMingCheng
                params(8).Value = .CaoZuoWangDianDaiMa
                params(9).Value = .CaoZuoWangDianMingCheng
                params(10).Value = .YeWuYuanGongHao
                params(11).Value = .YeWuYuanXingMing
                params(12).Value = .YeWuYuanDianHua
                params(13).Value = .CaoZuoYuanGongHao
                params(14).Value = .CaoZuoYuanXingMing
                params(15).Value = .CaoZuoDianNaoIP
            End With
            If command.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Splices the escaped key after a fixed fragment and reports whether any row was affected;
        ''' the connection comes from the shared buffer, as in the methods above.
        ''' </summary>
        Public Shared Function ExecuteStatement(keyValue As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(46846) & MySqlHelper.EscapeString(DirectCast(keyValue, String)) & ResourceStrings.GetString(7008)
            Dim connection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim command As New MySqlCommand(sql, connection)
            If command.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds its select list from StringTableA entries 1 to the last, skipping entry 0, and
        ''' joins them with the 9302 fragment. For example, with five entries the loop runs i = 1 to
        ''' 4, and entry 4 is appended without a trailing separator.
        ''' </summary>
        Public Shared Function QueryTableByFields(startPicker As Object, endPicker As Object, connection As Object) As DataTable
            Dim tableName As String = ""
            Dim sql As String = ""
            Dim fields As String = ""
            Dim lastIndex As Integer = ShipmentRecord.StringTableA.Length - 1
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    fields = fields & ShipmentRecord.StringTableA(i) & ResourceStrings.GetString(9302)
                Else
                    fields = fields & ShipmentRecord.StringTableA(i)
                End If
            Next
            ' The date range is formatted exactly as in QueryReportTable; only the select list and
            ' the fragment after it differ.
            sql = ResourceStrings.GetString(9308) & fields & ResourceStrings.GetString(46906) & Format(DirectCast(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(6990) & Format(DirectCast(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(7008)
            tableName = ResourceStrings.GetString(7014)
            Return FillDataTable(sql, tableName, connection)
        End Function

        ''' <summary>
        ''' Behaves like HasRecords but runs on the caller's connection, which must already be open
        ''' for ExecuteReader.
        ''' </summary>
        Public Shared Function CheckExists(keyValue As Object, connection As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(46976) & MySqlHelper.EscapeString(DirectCast(keyValue, String)) & ResourceStrings.GetString(7008)
            Dim command As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            Dim reader As MySqlDataReader = command.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                Return True
            Else
                reader.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Unlike the other table-driven methods, this one starts at index 0, so the select list
        ''' includes StringTableA(0). Reader column j is then copied into the property named
        ''' StringTableB(j), which keeps StringTableA and StringTableB aligned index for index.
        ''' </summary>
        Public Shared Function FindRecord(condition As Object, connection As Object) As ShipmentRecord
            Dim record As New ShipmentRecord()
            Dim recordType As Type = GetType(ShipmentRecord)
            Dim fields As String = ""
            Dim lastIndex As Integer = ShipmentRecord.StringTableA.Length - 1
            For i As Integer = 0 To lastIndex
                If i <> lastIndex Then
                    fields = fields & ShipmentRecord.StringTableA(i) & ResourceStrings.GetString(9302)
                Else
                    fields = fields & ShipmentRecord.StringTableA(i)
                End If
            Next
            Dim sql As String = ResourceStrings.GetString(9308) & fields & ResourceStrings.GetString(47042) & MySqlHelper.EscapeString(DirectCast(condition, String)) & ResourceStrings.GetString(7008)
            Dim command As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            Dim reader As MySqlDataReader = command.ExecuteReader()
            If reader.Read() Then
                For j As Integer = 0 To lastIndex
                    ' PropertyInfo.SetValue does not convert types, so each column's runtime type
                    ' must match its property type exactly, and a DBNull value fails on any
                    ' non-Object property.
                    recordType.GetProperty(ShipmentRecord.StringTableB(j)).SetValue(record, reader.GetValue(j), Nothing)
                Next
                reader.Close()
                Return record
            Else
                reader.Close()
                Return record
            End If
        End Function

        ''' <summary>
        ''' Builds matching field and placeholder lists from StringTableA indices 1 to the last,
        ''' where each placeholder is the 9518 fragment followed by the field name. The same prefix
        ''' and name form each parameter's name, which is what pairs placeholders with parameters.
        ''' </summary>
        Public Shared Function InsertWithParameters(record As Object, connection As Object) As Boolean
            Dim fields As String = ""
            Dim values As String = ""
            Dim lastIndex As Integer = ShipmentRecord.StringTableA.Length - 1
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    fields = fields & ShipmentRecord.StringTableA(i) & ResourceStrings.GetString(9302)
                    values = values & ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i) & ResourceStrings.GetString(9302)
                Else
                    fields = fields & ShipmentRecord.StringTableA(i)
                    values = values & ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i)
                End If
            Next
            Dim sql As String = ResourceStrings.GetString(47092) & fields & ResourceStrings.GetString(9566) & values & ResourceStrings.GetString(3112)
            ' Dim params(lastIndex - 1) creates lastIndex slots, indexed 0 to lastIndex - 1, one
            ' for each table index 1 to lastIndex. For example, with five entries, lastIndex is 4,
            ' giving slots 0 to 3 for table indices 1 to 4.
            Dim params(lastIndex - 1) As MySqlParameter
            For i As Integer = 1 To lastIndex
                ' The tag in StringTableC(i) picks the MySQL type. Only the five compared tags
                ' create a parameter; a tag that matches none of them leaves that slot Nothing.
                If ShipmentRecord.StringTableC(i) = ResourceStrings.GetString(6238) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i), MySqlDbType.DateTime)
                ElseIf ShipmentRecord.StringTableC(i) = ResourceStrings.GetString(6230) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i), MySqlDbType.VarChar)
                ElseIf ShipmentRecord.StringTableC(i) = ResourceStrings.GetString(9588) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i), MySqlDbType.Int32)
                ElseIf ShipmentRecord.StringTableC(i) = ResourceStrings.GetString(6246) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i), MySqlDbType.Decimal)
                ElseIf ShipmentRecord.StringTableC(i) = ResourceStrings.GetString(9598) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim command As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            If params IsNot Nothing Then
                command.Parameters.AddRange(params)
            End If
            Dim recordType As Type = GetType(ShipmentRecord)
            ' Values are read by reflection from the property named StringTableB(i), so the three
            ' tables must have the same length and share index meaning.
            For i As Integer = 1 To lastIndex
                params(i - 1).Value = recordType.GetProperty(ShipmentRecord.StringTableB(i)).GetValue(record, Nothing)
            Next
            ' Returns True when the insert affects at least one row; database errors propagate to
            ' the caller uncaught.
            If command.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds one assignment per field from StringTableA indices 1 to the last by joining the
        ''' name, the 9606 fragment and the name again. For example, with three fields the text
        ''' reads name1, fragment, name1, separator, and so on up to name3 with no trailing
        ''' separator. The escaped condition is appended after the 9660 fragment.
        ''' </summary>
        Public Shared Function UpdateWithParameters(record As Object, condition As Object, connection As Object) As Boolean
            Dim fields As String = ""
            Dim lastIndex As Integer = ShipmentRecord.StringTableA.Length - 1
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    fields = fields & ShipmentRecord.StringTableA(i) & ResourceStrings.GetString(9606) & ShipmentRecord.StringTableA(i) & ResourceStrings.GetString(9302)
                Else
                    fields = fields & ShipmentRecord.StringTableA(i) & ResourceStrings.GetString(9606) & ShipmentRecord.StringTableA(i)
                End If
            Next
            Dim sql As String = ResourceStrings.GetString(47132) & fields & ResourceStrings.GetString(9660) & MySqlHelper.EscapeString(DirectCast(condition, String)) & ResourceStrings.GetString(7008)
            ' Parameter creation and value binding repeat InsertWithParameters exactly, including
            ' the lastIndex sizing and the five type tags, so changes to the type mapping belong
            ' in both methods.
            Dim params(lastIndex - 1) As MySqlParameter
            For i As Integer = 1 To lastIndex
                If ShipmentRecord.StringTableC(i) = ResourceStrings.GetString(6238) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i), MySqlDbType.DateTime)
                ElseIf ShipmentRecord.StringTableC(i) = ResourceStrings.GetString(6230) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i), MySqlDbType.VarChar)
                ElseIf ShipmentRecord.StringTableC(i) = ResourceStrings.GetString(9588) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i), MySqlDbType.Int32)
                ElseIf ShipmentRecord.StringTableC(i) = ResourceStrings.GetString(6246) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i), MySqlDbType.Decimal)
                ElseIf ShipmentRecord.StringTableC(i) = ResourceStrings.GetString(9598) Then
                    params(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShipmentRecord.StringTableA(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim command As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            If params IsNot Nothing Then
                command.Parameters.AddRange(params)
            End If
            Dim recordType As Type = GetType(ShipmentRecord)
            For i As Integer = 1 To lastIndex
                params(i - 1).Value = recordType.GetProperty(ShipmentRecord.StringTableB(i)).GetValue(record, Nothing)
            Next
            ' True means at least one row was affected; a condition that matches nothing returns
            ' False without an error.
            If command.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Prefixes the escaped key with the 47176 fragment and runs it on the caller's connection,
        ''' returning whether any row was affected.
        ''' </summary>
        Public Shared Function ExecuteCommandText(keyValue As Object, connection As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(47176) & MySqlHelper.EscapeString(DirectCast(keyValue, String)) & ResourceStrings.GetString(7008)
            Dim command As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            If command.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Starts from the same 47176 fragment as ExecuteCommandText, then appends two escaped
        ''' strings and a date formatted with the report date format. Both values must be Strings
        ''' for the DirectCasts to succeed.
        ''' </summary>
        Public Shared Function InsertRecordLog(firstValue As Object, secondValue As Object, recordDate As DateTime, connection As Object) As Boolean
            Dim sql As String = ResourceStrings.GetString(47176) & MySqlHelper.EscapeString(DirectCast(firstValue, String)) & ResourceStrings.GetString(8612) & MySqlHelper.EscapeString(DirectCast(secondValue, String)) & ResourceStrings.GetString(47236) & Format(recordDate, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(7008)
            Dim command As New MySqlCommand(sql, DirectCast(connection, MySqlConnection))
            ' A zero affected-row count returns False; exceptions from the server are not caught
            ' here.
            If command.ExecuteNonQuery() > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
