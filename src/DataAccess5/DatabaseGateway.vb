' Static helpers that read and write CodeRecord data through MySQL, either on the connection held
' in LocalStorage.SecondaryBuffer (cast to DatabaseConnector) or on one passed in by the caller.
' SQL text is built by joining ResourceStrings.zuo fragments. Lookup keys are spliced into that
' text only after EscapeValue, while record field values go through MySqlParameter objects. The
' reflection-based methods depend on CodeRecord.CodeTemplates, LabelTemplates and HintTemplates
' lining up index by index as column name, property name and type hint. Readers are closed before
' each method returns, so the same connection can run the next command.
Imports MySql.Data.MySqlClient
Imports App.Sales.Connections
Imports AppStorage
Imports Records
Imports Resources2

Namespace DataAccess5
    ''' <summary>
    ''' Has only Shared members and keeps no state of its own; each call builds its own command,
    ''' reader or adapter.
    ''' </summary>
    Friend Class DatabaseGateway

        ''' <summary>
        ''' Casts both arguments to DateTimePicker and formats each Value with the same format
        ''' string. The two dates are placed between the fixed fragments, and the read is handed to
        ''' FillDataTable under the table name that BuildTable also uses.
        ''' </summary>
        Public Shared Function QueryTable(ByVal startPicker As Object, ByVal endPicker As Object) As DataTable
            ' The shared connector supplies the connection. Fill can work with a closed
            ' connection, but the reader-based methods below need it already open.
            Dim connection As MySqlConnection = CType(CType(LocalStorage.SecondaryBuffer, DatabaseConnector).GetMySqlConnection(), MySqlConnection)
            Dim sql As String = ResourceStrings.zuo(53852) & Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
            Dim tableName As String = ResourceStrings.zuo(7014)
            Return FillDataTable(sql, tableName, connection)
        End Function

        Public Shared Function FillDataTable(ByVal sql As Object, ByVal tableName As Object, ByVal connection As Object) As DataTable
            Dim adapter As New MySqlDataAdapter()
            Dim data As New DataSet()
            Dim table As New DataTable()
            Dim commandText As String = CStr(sql)
            Dim command As New MySqlCommand(commandText, CType(connection, MySqlConnection))
            Dim result As DataTable = Nothing
            Try
                adapter.SelectCommand = command
                adapter.Fill(data, CStr(tableName))
                ' Fill stores its rows under the name it was given, so the lookup must use the
                ' same name.
                table = data.Tables(CStr(tableName))
                result = table
            Catch ex As Exception
                result = table
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Returns True when the keyed query yields at least one row; only the first row is looked
        ''' at.
        ''' </summary>
        Public Shared Function RecordExists(ByVal key As Object) As Boolean
            Dim exists As Boolean
            Dim connection As MySqlConnection = CType(CType(LocalStorage.SecondaryBuffer, DatabaseConnector).GetMySqlConnection(), MySqlConnection)
            Dim sql As String = ResourceStrings.zuo(53944) & EscapeValue(key) & ResourceStrings.zuo(7008)
            Dim command As New MySqlCommand(sql, connection)
            Dim reader As MySqlDataReader = command.ExecuteReader()
            ' The reader is closed on both branches before returning. A MySQL connection allows
            ' only one open reader, so later commands on the shared connection depend on this.
            If reader.Read() Then
                reader.Close()
                exists = True
            Else
                reader.Close()
                exists = False
            End If
            Return exists
        End Function

        ''' <summary>
        ''' Copies columns 0, 1 and 2 of the first row, by position, into SequenceNumber, ShengFen
        ''' and Code. With no row, the new CodeRecord comes back with its default values.
        ''' </summary>
        Public Shared Function LoadRegion(ByVal key As Object) As CodeRecord
            Dim record As New CodeRecord()
            Dim connection As MySqlConnection = CType(CType(LocalStorage.SecondaryBuffer, DatabaseConnector).GetMySqlConnection(), MySqlConnection)
            Dim sql As String = ResourceStrings.zuo(54008) & EscapeValue(key) & ResourceStrings.zuo(7008)
            Dim command As New MySqlCommand(sql, connection)
            Dim reader As MySqlDataReader = command.ExecuteReader()
            Try
                If reader.Read() Then
                    ' A NULL column makes CInt or CStr throw on DBNull; the Finally still closes
                    ' the reader.
                    record.SequenceNumber = CInt(reader.GetValue(0))
                    record.ShengFen = CStr(reader.GetValue(1))
                    record.Code = CStr(reader.GetValue(2))
                End If
            Finally
                reader.Close()
            End Try
            Return record
        End Function

        ''' <summary>
        ''' Sends ShengFen and Code as two VarChar parameters and returns True when at least one row
        ''' is affected. UpdateWithParameters differs only in its statement text.
        ''' </summary>
        Public Shared Function ExecuteWithParameters(ByVal record As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(54084)
            Dim parameterList(1) As MySqlParameter
            parameterList(0) = New MySqlParameter(ResourceStrings.zuo(54166), MySqlDbType.VarChar)
            parameterList(1) = New MySqlParameter(ResourceStrings.zuo(54176), MySqlDbType.VarChar)
            Dim parameters As MySqlParameter() = parameterList
            Dim connection As MySqlConnection = CType(CType(LocalStorage.SecondaryBuffer, DatabaseConnector).GetMySqlConnection(), MySqlConnection)
            Dim command As New MySqlCommand(sql, connection)
            If parameters IsNot Nothing Then
                command.Parameters.AddRange(parameters)
            End If
            ' Setting values after AddRange works because the command's collection holds these
            ' same parameter objects.
            parameters(0).Value = CType(record, CodeRecord).ShengFen
            parameters(1).Value = CType(record, CodeRecord).Code
            If command.ExecuteNonQuery() > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Uses the same parameter names and values as ExecuteWithParameters, so both statements
        ''' must use the same placeholders.
        ''' </summary>
        Public Shared Function UpdateWithParameters(ByVal record As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(54186)
            Dim parameterList(1) As MySqlParameter
            parameterList(0) = New MySqlParameter(ResourceStrings.zuo(54166), MySqlDbType.VarChar)
            parameterList(1) = New MySqlParameter(ResourceStrings.zuo(54176), MySqlDbType.VarChar)
            Dim parameters As MySqlParameter() = parameterList
            Dim connection As MySqlConnection = CType(CType(LocalStorage.SecondaryBuffer, DatabaseConnector).GetMySqlConnection(), MySqlConnection)
            Dim command As New MySqlCommand(sql, connection)
            If parameters IsNot Nothing Then
                command.Parameters.AddRange(parameters)
            End If
            parameters(0).Value = CType(record, CodeRecord).ShengFen
            parameters(1).Value = CType(record, CodeRecord).Code
            If command.ExecuteNonQuery() > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Runs a keyed non-query on the shared connection; the result is True only when the server
        ''' reports more than zero affected rows.
        ''' </summary>
        Public Shared Function RunCommand(ByVal key As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(54276) & EscapeValue(key) & ResourceStrings.zuo(7008)
            Dim connection As MySqlConnection = CType(CType(LocalStorage.SecondaryBuffer, DatabaseConnector).GetMySqlConnection(), MySqlConnection)
            Dim command As New MySqlCommand(sql, connection)
            If command.ExecuteNonQuery() > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Collects column 0 of every row into values, growing the array by one slot per row. With
        ''' no rows it returns False and leaves values as it was.
        ''' </summary>
        Public Shared Function ReadIntoArray(ByRef values As String(), ByVal connection As Object) As Boolean
            Dim result As Boolean
            Dim sql As String = ResourceStrings.zuo(54334)
            Dim command As New MySqlCommand(sql, CType(connection, MySqlConnection))
            Dim reader As MySqlDataReader = command.ExecuteReader()
            ' Starting at -1 puts the first row at index 0. For 3 rows, values ends with length 3
            ' (indices 0 to 2). ReDim Preserve also trims any longer array passed in: 5 old
            ' entries and 2 rows leave a length of 2.
            Dim index As Long = -1
            If reader.HasRows Then
                While reader.Read()
                    index += 1
                    ReDim Preserve values(CInt(index))
                    values(CInt(index)) = CStr(reader.GetValue(0))
                End While
                reader.Close()
                result = True
            Else
                reader.Close()
                result = False
            End If
            Return result
        End Function

        ''' <summary>
        ''' Builds the column list from CodeTemplates starting at index 1, so index 0 is left out of
        ''' this table. For example, with 4 templates, columns 1, 2 and 3 are joined with the
        ''' separator after 1 and 2 only. With a single template the list stays empty.
        ''' </summary>
        Public Shared Function BuildTable(ByVal connection As Object) As DataTable
            Dim tableName As String = ""
            Dim sql As String = ""
            Dim columns As String = ""
            Dim lastIndex As Integer = CodeRecord.CodeTemplates.Length - 1
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    columns = columns & CodeRecord.CodeTemplates(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & CodeRecord.CodeTemplates(i)
                End If
            Next
            sql = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(54396)
            tableName = ResourceStrings.zuo(7014)
            Return FillDataTable(sql, tableName, connection)
        End Function

        ''' <summary>
        ''' Same check as RecordExists, but with two escaped values and a caller-supplied
        ''' connection.
        ''' </summary>
        Public Shared Function HasRowsFor(ByVal firstValue As Object, ByVal secondValue As Object, ByVal connection As Object) As Boolean
            Dim found As Boolean
            Dim sql As String = ResourceStrings.zuo(54426) & EscapeValue(firstValue) & ResourceStrings.zuo(54490) & EscapeValue(secondValue) & ResourceStrings.zuo(7008)
            Dim command As New MySqlCommand(sql, CType(connection, MySqlConnection))
            Dim reader As MySqlDataReader = command.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                found = True
            Else
                reader.Close()
                found = False
            End If
            Return found
        End Function

        ''' <summary>
        ''' Selects every template column including index 0, filtered by the escaped key. Reader
        ''' column j is then written through reflection to the CodeRecord property named
        ''' LabelTemplates(j).
        ''' </summary>
        Public Shared Function MapFromObject(ByVal key As Object, ByVal connection As Object) As CodeRecord
            Dim record As New CodeRecord()
            Dim recordType As Type = GetType(CodeRecord)
            Dim columns As String = ""
            Dim lastIndex As Integer = CodeRecord.CodeTemplates.Length - 1
            For i As Integer = 0 To lastIndex
                If i <> lastIndex Then
                    columns = columns & CodeRecord.CodeTemplates(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & CodeRecord.CodeTemplates(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(54512) & EscapeValue(key) & ResourceStrings.zuo(7008)
            Dim command As New MySqlCommand(sql, CType(connection, MySqlConnection))
            Dim reader As MySqlDataReader = command.ExecuteReader()
            Try
                If reader.Read() Then
                    ' Reader column j must match LabelTemplates(j) in position and type. An
                    ' unknown name makes GetProperty return Nothing, and a NULL column hands
                    ' DBNull to SetValue; either makes this line throw, though the reader still
                    ' closes.
                    For j As Integer = 0 To lastIndex
                        recordType.GetProperty(CStr(CodeRecord.LabelTemplates(j))).SetValue(record, reader.GetValue(j), Nothing)
                    Next
                End If
            Finally
                reader.Close()
            End Try
            Return record
        End Function

        ''' <summary>
        ''' Same mapping as MapFromObject; only the filter fragment before the key differs.
        ''' </summary>
        Public Shared Function MapToObject(ByVal key As Object, ByVal connection As Object) As CodeRecord
            Dim record As New CodeRecord()
            Dim recordType As Type = GetType(CodeRecord)
            Dim columns As String = ""
            Dim lastIndex As Integer = CodeRecord.CodeTemplates.Length - 1
            For i As Integer = 0 To lastIndex
                If i <> lastIndex Then
                    columns = columns & CodeRecord.CodeTemplates(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & CodeRecord.CodeTemplates(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(54560) & EscapeValue(key) & ResourceStrings.zuo(7008)
            Dim command As New MySqlCommand(sql, CType(connection, MySqlConnection))
            Dim reader As MySqlDataReader = command.ExecuteReader()
            Try
                If reader.Read() Then
                    For j As Integer = 0 To lastIndex
                        recordType.GetProperty(CStr(CodeRecord.LabelTemplates(j))).SetValue(record, reader.GetValue(j), Nothing)
                    Next
                End If
            Finally
                reader.Close()
            End Try
            Return record
        End Function

        ''' <summary>
        ''' Builds a statement with one column and one placeholder for each template from index 1
        ''' on. Each placeholder is zuo(9518) plus the column name, the same name given to the
        ''' matching parameter, so they bind by name.
        ''' </summary>
        Public Shared Function BuildParameters(ByVal record As Object, ByVal connection As Object) As Boolean
            Dim columns As String = ""
            Dim values As String = ""
            Dim lastIndex As Integer = CodeRecord.CodeTemplates.Length - 1
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    columns = columns & CodeRecord.CodeTemplates(i) & ResourceStrings.zuo(9302)
                    values = values & ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & CodeRecord.CodeTemplates(i)
                    values = values & ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(54608) & columns & ResourceStrings.zuo(9566) & values & ResourceStrings.zuo(3112)
            ' Parameters are offset by one: template i goes into slot i - 1. With lastIndex 3, the
            ' array holds slots 0 to 2 for templates 1 to 3. With lastIndex 0 it is empty.
            Dim parameters(lastIndex - 1) As MySqlParameter
            For i As Integer = 1 To lastIndex
                If CodeRecord.HintTemplates(i) = ResourceStrings.zuo(6238) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i), MySqlDbType.DateTime)
                ElseIf CodeRecord.HintTemplates(i) = ResourceStrings.zuo(6230) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i), MySqlDbType.VarChar)
                ElseIf CodeRecord.HintTemplates(i) = ResourceStrings.zuo(9588) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i), MySqlDbType.Int32)
                ElseIf CodeRecord.HintTemplates(i) = ResourceStrings.zuo(6246) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i), MySqlDbType.Decimal)
                ElseIf CodeRecord.HintTemplates(i) = ResourceStrings.zuo(9598) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim command As New MySqlCommand(sql, CType(connection, MySqlConnection))
            If parameters IsNot Nothing Then
                command.Parameters.AddRange(parameters)
            End If
            Dim recordType As Type = GetType(CodeRecord)
            For i As Integer = 1 To lastIndex
                ' Each value is read by reflection from the property named in LabelTemplates(i),
                ' so labels and columns must share an index.
                parameters(i - 1).Value = recordType.GetProperty(CStr(CodeRecord.LabelTemplates(i))).GetValue(record, Nothing)
            Next
            If command.ExecuteNonQuery() > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Updates the row picked by the escaped key, setting every template column from index 1 on
        ''' from the record's properties. Index 0 is never written, just as in BuildParameters.
        ''' </summary>
        Public Shared Function BindParameters(ByVal record As Object, ByVal key As Object, ByVal connection As Object) As Boolean
            Dim assignments As String = ""
            Dim lastIndex As Integer = CodeRecord.CodeTemplates.Length - 1
            For i As Integer = 1 To lastIndex
                If i <> lastIndex Then
                    ' Each column name appears on both sides of zuo(9606). The parameter names
                    ' built below are zuo(9518) plus the column name and must match the
                    ' placeholders this text forms.
                    assignments = assignments & CodeRecord.CodeTemplates(i) & ResourceStrings.zuo(9606) & CodeRecord.CodeTemplates(i) & ResourceStrings.zuo(9302)
                Else
                    assignments = assignments & CodeRecord.CodeTemplates(i) & ResourceStrings.zuo(9606) & CodeRecord.CodeTemplates(i)
                End If
            Next
            Dim sql As String = ResourceStrings.zuo(54646) & assignments & ResourceStrings.zuo(54688) & EscapeValue(key) & ResourceStrings.zuo(7008)
            Dim parameters(lastIndex - 1) As MySqlParameter
            For i As Integer = 1 To lastIndex
                ' Same hint-to-type choice as BuildParameters; every hint must match one of the
                ' five strings.
                If CodeRecord.HintTemplates(i) = ResourceStrings.zuo(6238) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i), MySqlDbType.DateTime)
                ElseIf CodeRecord.HintTemplates(i) = ResourceStrings.zuo(6230) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i), MySqlDbType.VarChar)
                ElseIf CodeRecord.HintTemplates(i) = ResourceStrings.zuo(9588) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i), MySqlDbType.Int32)
                ElseIf CodeRecord.HintTemplates(i) = ResourceStrings.zuo(6246) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i), MySqlDbType.Decimal)
                ElseIf CodeRecord.HintTemplates(i) = ResourceStrings.zuo(9598) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & CodeRecord.CodeTemplates(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim command As New MySqlCommand(sql, CType(connection, MySqlConnection))
            If parameters IsNot Nothing Then
                command.Parameters.AddRange(parameters)
            End If
            Dim recordType As Type = GetType(CodeRecord)
            For i As Integer = 1 To lastIndex
                parameters(i - 1).Value = recordType.GetProperty(CStr(CodeRecord.LabelTemplates(i))).GetValue(record, Nothing)
            Next
            ' Inverted test with the same outcome as the other methods: True only when at least
            ' one row was affected.
            If command.ExecuteNonQuery() <= 0 Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Keyed non-query on the caller's connection, returning True when the server reports any
        ''' affected row.
        ''' </summary>
        Public Shared Function DeleteRecord(ByVal key As Object, ByVal connection As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(54714) & EscapeValue(key) & ResourceStrings.zuo(7008)
            Dim command As New MySqlCommand(sql, CType(connection, MySqlConnection))
            If command.ExecuteNonQuery() > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Used for every key spliced into SQL text. Nothing becomes empty text before escaping, so
        ''' EscapeString never receives Nothing. A DBNull argument makes CStr throw.
        ''' </summary>
        Private Shared Function EscapeValue(ByVal value As Object) As String
            Return MySqlHelper.EscapeString(If(CStr(value), String.Empty))
        End Function

    End Class
End Namespace
