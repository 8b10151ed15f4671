' Reads and writes shop records in a MySQL database through MySqlCommand objects, returning
' DataTables, a ShopInfo filled from one row, a string array, or a Boolean that reports whether a
' row was found or affected. All SQL text is assembled from fragments fetched by number from
' ResourceStrings. Free-form values are passed through EscapeValue and spliced into that text,
' while the write methods bind shop fields as MySqlParameter objects. Some methods take their
' connection from LocalStorage.SecondaryBuffer and others take one from the caller, and none of
' them opens or closes it. The label-driven methods build column lists, parameter names and types
' from ShopInfo.PrimaryLabels, SecondaryLabels and TertiaryLabels, and use reflection to move
' values between rows and ShopInfo properties, so those arrays must stay aligned index for index.
Imports AppStorage
Imports App.Shops
Imports MySql.Data.MySqlClient
Imports Resources2

Namespace ShopData
    ''' <summary>
    ''' Holds only Shared functions and no fields, so each call depends only on its arguments and
    ''' the connection it uses.
    ''' </summary>
    Friend Class ShopQueries

        ''' <summary>
        ''' Formats each picker's date with the pattern from resource 6256, splices both dates
        ''' between three fixed fragments, and fills a table named by resource 7014 through
        ''' FillTable. Both arguments must be DateTimePicker controls or the casts throw
        ''' InvalidCastException, and the dates travel as formatted text rather than as parameters.
        ''' </summary>
        Public Shared Function QueryTable(ByVal startPicker As Object, ByVal endPicker As Object) As DataTable
            Dim conn As MySqlConnection
            Dim result As DataTable
            Dim tableName As String
            Dim sql As String
            ' The connection comes from the shared LocalStorage.SecondaryBuffer and is left as it
            ' is afterwards.
            conn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            sql = ResourceStrings.GetString(56010) & Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(6990) & Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(7008)
            tableName = ResourceStrings.GetString(7014)
            result = FillTable(sql, tableName, conn)
            Return result
        End Function

        ''' <summary>
        ''' Runs the query through a MySqlDataAdapter into a new DataSet and returns the table the
        ''' adapter created under tableName. The arguments arrive as Object and are converted with
        ''' CStr and CType, so connection must really be a MySqlConnection.
        ''' </summary>
        Public Shared Function FillTable(ByVal sqlText As Object, ByVal tableName As Object, ByVal connection As Object) As DataTable
            Dim command As MySqlCommand
            Dim adapter As MySqlDataAdapter
            Dim dataSet As DataSet
            Dim table As DataTable
            Dim result As DataTable
            Dim sql As String
            adapter = New MySqlDataAdapter
            dataSet = New DataSet
            ' Created before the Try so that a failed Fill still returns this empty table rather
            ' than Nothing; a caller sees an empty table both when the query fails and when it
            ' matches no rows.
            table = New DataTable
            sql = CStr(sqlText)
            command = New MySqlCommand(sql, CType(connection, MySqlConnection))
            Try
                adapter.SelectCommand = command
                ' A DbDataAdapter opens a closed connection for the duration of Fill and returns
                ' it to its earlier state afterwards.
                adapter.Fill(dataSet, CStr(tableName))
                table = dataSet.Tables(CStr(tableName))
                result = table
            Catch ex As Exception
                result = table
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Reports whether the query built from resource 56146 and the escaped code yields at least
        ''' one row; only the presence of a first row is tested, and none of its columns is read.
        ''' </summary>
        Public Shared Function RecordExists(ByVal code As Object) As Boolean
            Dim command As MySqlCommand
            Dim conn As MySqlConnection
            Dim reader As MySqlDataReader
            Dim result As Boolean
            Dim sql As String
            conn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            sql = ResourceStrings.GetString(56146) & EscapeValue(code) & ResourceStrings.GetString(7008)
            command = New MySqlCommand(sql, conn)
            ' ExecuteReader needs an open connection. The reader is closed in both branches
            ' because Connector/NET allows only one open reader per connection, and the next
            ' command on the shared connection would fail while this one stayed open.
            reader = command.ExecuteReader
            If reader.Read Then
                reader.Close()
                result = True
            Else
                reader.Close()
                result = False
            End If
            Return result
        End Function

        ''' <summary>
        ''' Fills a ShopInfo from the first row of the resource 56210 query, mapping columns 0 to 7
        ''' by position to the fields in the order assigned below. When no row matches, a new
        ''' ShopInfo with default field values comes back instead of Nothing, so callers must
        ''' inspect a field to tell the two cases apart.
        ''' </summary>
        Public Shared Function ReadShopInfo(ByVal code As Object) As ShopInfo
            Dim command As MySqlCommand
            Dim conn As MySqlConnection
            Dim reader As MySqlDataReader
            Dim result As ShopInfo
            Dim info As ShopInfo
            Dim sql As String
            info = New ShopInfo
            conn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            sql = ResourceStrings.GetString(56210) & EscapeValue(code) & ResourceStrings.GetString(7008)
            command = New MySqlCommand(sql, conn)
            reader = command.ExecuteReader
            Try
            If reader.Read Then
                ' CInt and CStr throw InvalidCastException on a DBNull column, so all eight
                ' columns must be non-null in the matched row, and the query's select order must
                ' match these positions.
                info.XuHao = CInt(reader.GetValue(0))
                info.WangDianDaiMa = CStr(reader.GetValue(1))
                info.WangDianMingCheng = CStr(reader.GetValue(2))
                info.ShengFen = CStr(reader.GetValue(3))
                info.DiZhi = CStr(reader.GetValue(4))
                info.FuZeRen = CStr(reader.GetValue(5))
                info.LianXiDianHua = CStr(reader.GetValue(6))
                info.QiYong = CStr(reader.GetValue(7))
                result = info
            Else
                result = info
            End If
            Finally
                ' Closing in Finally frees the connection for its next reader even when one of the
                ' conversions above throws.
                reader.Close()
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Executes the statement from resource 56330 with seven VarChar parameters filled from the
        ''' ShopInfo, and returns True when at least one row was affected. XuHao is not sent, and
        ''' shop must be a ShopInfo or the CType casts throw.
        ''' </summary>
        Public Shared Function SaveShopInfo(ByVal shop As Object) As Boolean
            Dim command As MySqlCommand
            Dim conn As MySqlConnection
            Dim parameters() As MySqlParameter
            Dim sql As String
            sql = ResourceStrings.GetString(56330)
            ' Array position fixes which ShopInfo field each named parameter receives below, from
            ' WangDianDaiMa at index 0 to QiYong at index 6; UpdateShopInfo builds the same list,
            ' so names and order have to change in both together.
            parameters = New MySqlParameter() {
                New MySqlParameter(ResourceStrings.GetString(56510), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(55258), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(54166), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(56524), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(56534), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(56546), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(56560), MySqlDbType.VarChar)}
            conn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            command = New MySqlCommand(sql, conn)
            If parameters IsNot Nothing Then
                command.Parameters.AddRange(parameters)
            End If
            ' Values are assigned after AddRange through the same parameter objects the command
            ' now holds, so this order of steps works.
            parameters(0).Value = CType(shop, ShopInfo).WangDianDaiMa
            parameters(1).Value = CType(shop, ShopInfo).WangDianMingCheng
            parameters(2).Value = CType(shop, ShopInfo).ShengFen
            parameters(3).Value = CType(shop, ShopInfo).DiZhi
            parameters(4).Value = CType(shop, ShopInfo).FuZeRen
            parameters(5).Value = CType(shop, ShopInfo).LianXiDianHua
            parameters(6).Value = CType(shop, ShopInfo).QiYong
            Return command.ExecuteNonQuery > 0
        End Function

        ''' <summary>
        ''' Binds the same seven parameters as SaveShopInfo but runs the statement from resource
        ''' 56570. No separate key argument is taken, so any row selection comes only from that text
        ''' and the bound values. Returns True when at least one row changed.
        ''' </summary>
        Public Shared Function UpdateShopInfo(ByVal shop As Object) As Boolean
            Dim command As MySqlCommand
            Dim conn As MySqlConnection
            Dim parameters() As MySqlParameter
            Dim sql As String
            sql = ResourceStrings.GetString(56570)
            parameters = New MySqlParameter() {
                New MySqlParameter(ResourceStrings.GetString(56510), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(55258), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(54166), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(56524), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(56534), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(56546), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.GetString(56560), MySqlDbType.VarChar)}
            conn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            command = New MySqlCommand(sql, conn)
            If parameters IsNot Nothing Then
                command.Parameters.AddRange(parameters)
            End If
            parameters(0).Value = CType(shop, ShopInfo).WangDianDaiMa
            parameters(1).Value = CType(shop, ShopInfo).WangDianMingCheng
            parameters(2).Value = CType(shop, ShopInfo).ShengFen
            parameters(3).Value = CType(shop, ShopInfo).DiZhi
            parameters(4).Value = CType(shop, ShopInfo).FuZeRen
            parameters(5).Value = CType(shop, ShopInfo).LianXiDianHua
            parameters(6).Value = CType(shop, ShopInfo).QiYong
            Return command.ExecuteNonQuery > 0
        End Function

        ''' <summary>
        ''' Splices the escaped code between resource 56758 and the shared closing fragment 7008,
        ''' runs it on the stored connection, and returns True when at least one row was affected;
        ''' zero affected rows gives False rather than an exception.
        ''' </summary>
        Public Shared Function DeleteRecord(ByVal code As Object) As Boolean
            Dim command As MySqlCommand
            Dim conn As MySqlConnection
            Dim sql As String
            sql = ResourceStrings.GetString(56758) & EscapeValue(code) & ResourceStrings.GetString(7008)
            conn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            command = New MySqlCommand(sql, conn)
            Return command.ExecuteNonQuery > 0
        End Function

        ''' <summary>
        ''' Collects column 0 of each row of the resource 56816 query into values as strings,
        ''' growing the array by one slot per row, and returns True when rows existed. With no rows
        ''' it returns False and leaves values untouched. For example, three rows move index from -1
        ''' to 2 and leave values with exactly three elements, whatever its length was before.
        ''' </summary>
        Public Shared Function LoadFirstColumn(ByRef values() As String, ByVal connection As Object) As Boolean
            Dim command As MySqlCommand
            Dim reader As MySqlDataReader
            Dim result As Boolean
            Dim index As Long
            Dim sql As String
            sql = ResourceStrings.GetString(56816)
            command = New MySqlCommand(sql, CType(connection, MySqlConnection))
            reader = command.ExecuteReader
            ' Starting at -1 lets the first increment land on slot 0.
            index = -1
            Try
            If reader.HasRows Then
                Do While reader.Read
                    index = index + 1
                    ' Preserve keeps the entries already read while the upper bound is moved to
                    ' the current index; CStr on a DBNull value in column 0 throws.
                    ReDim Preserve values(CInt(index))
                    values(CInt(index)) = CStr(reader.GetValue(0))
                Loop
                result = True
            Else
                result = False
            End If
            Finally
                ' Finally closes the reader even when a conversion in the loop throws.
                reader.Close()
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Collects rows into values the same way as LoadFirstColumn, but for the resource 56882
        ''' query, and it closes the reader in each branch instead of in a Finally block.
        ''' </summary>
        Public Shared Function LoadFirstColumnSafe(ByRef values() As String, ByVal connection As Object) As Boolean
            Dim command As MySqlCommand
            Dim reader As MySqlDataReader
            Dim result As Boolean
            Dim index As Long
            Dim sql As String
            sql = ResourceStrings.GetString(56882)
            command = New MySqlCommand(sql, CType(connection, MySqlConnection))
            reader = command.ExecuteReader
            index = -1
            If reader.HasRows Then
                Do While reader.Read
                    index = index + 1
                    ReDim Preserve values(CInt(index))
                    values(CInt(index)) = CStr(reader.GetValue(0))
                Loop
                reader.Close()
                result = True
            Else
                reader.Close()
                result = False
            End If
            Return result
        End Function

        ''' <summary>
        ''' Builds a select list from PrimaryLabels starting at index 1, so the label at index 0 is
        ''' left out, wraps it in resources 9308 and 56948, and fills a table through FillTable
        ''' under the same table name as QueryTable.
        ''' </summary>
        Public Shared Function QueryByFilter(ByVal connection As Object) As DataTable
            Dim result As DataTable
            Dim lastIndex As Integer
            Dim tableName As String
            Dim columns As String
            Dim sql As String
            Dim i As Integer
            tableName = ""
            sql = ""
            columns = ""
            lastIndex = ShopInfo.PrimaryLabels.Length - 1
            ' With four labels lastIndex is 3: i = 1 and 2 append the label followed by the
            ' resource 9302 string, and i = 3 appends the label alone. With only one label the
            ' loop does not run and columns stays empty.
            For i = 1 To lastIndex
                If i <> lastIndex Then
                    columns = columns & ShopInfo.PrimaryLabels(i) & ResourceStrings.GetString(9302)
                Else
                    columns = columns & ShopInfo.PrimaryLabels(i)
                End If
            Next
            sql = ResourceStrings.GetString(9308) & columns & ResourceStrings.GetString(56948)
            tableName = ResourceStrings.GetString(7014)
            result = FillTable(sql, tableName, connection)
            Return result
        End Function

        ''' <summary>
        ''' Runs the same first-row existence test as RecordExists, using the resource 56978 prefix
        ''' on a caller-supplied connection that must already be an open MySqlConnection.
        ''' </summary>
        Public Shared Function CheckRecordExists(ByVal code As Object, ByVal connection As Object) As Boolean
            Dim result As Boolean
            Dim command As MySqlCommand
            Dim reader As MySqlDataReader
            Dim sql As String
            sql = ResourceStrings.GetString(56978) & EscapeValue(code) & ResourceStrings.GetString(7008)
            command = New MySqlCommand(sql, CType(connection, MySqlConnection))
            reader = command.ExecuteReader
            If reader.Read Then
                reader.Close()
                result = True
            Else
                reader.Close()
                result = False
            End If
            Return result
        End Function

        ''' <summary>
        ''' Extends the CheckRecordExists text with a second escaped value joined by the resource
        ''' 57046 fragment, so True means some row matched the text built from both values.
        ''' </summary>
        Public Shared Function HasDuplicate(ByVal firstValue As Object, ByVal secondValue As Object, ByVal connection As Object) As Boolean
            Dim result As Boolean
            Dim command As MySqlCommand
            Dim reader As MySqlDataReader
            Dim sql As String
            sql = ResourceStrings.GetString(56978) & EscapeValue(firstValue) & ResourceStrings.GetString(57046) & EscapeValue(secondValue) & ResourceStrings.GetString(7008)
            command = New MySqlCommand(sql, CType(connection, MySqlConnection))
            reader = command.ExecuteReader
            If reader.Read Then
                reader.Close()
                result = True
            Else
                reader.Close()
                result = False
            End If
            Return result
        End Function

        ''' <summary>
        ''' Selects every PrimaryLabels column, index 0 included, with the condition formed from
        ''' resource 57072 and the escaped code, then copies column j into the ShopInfo property
        ''' named by SecondaryLabels(j). When no row matches, a default ShopInfo is returned.
        ''' </summary>
        Public Shared Function MapShopRecord(ByVal code As Object, ByVal connection As Object) As ShopInfo
            Dim result As ShopInfo
            Dim command As MySqlCommand
            Dim reader As MySqlDataReader
            Dim lastIndex As Integer
            Dim info As ShopInfo
            Dim columns As String
            Dim sql As String
            Dim shopType As Type
            Dim i As Integer
            Dim j As Integer
            info = New ShopInfo
            shopType = GetType(ShopInfo)
            columns = ""
            lastIndex = ShopInfo.PrimaryLabels.Length - 1
            For i = 0 To lastIndex
                If i <> lastIndex Then
                    columns = columns & ShopInfo.PrimaryLabels(i) & ResourceStrings.GetString(9302)
                Else
                    columns = columns & ShopInfo.PrimaryLabels(i)
                End If
            Next
            sql = ResourceStrings.GetString(9308) & columns & ResourceStrings.GetString(57072) & EscapeValue(code) & ResourceStrings.GetString(7008)
            command = New MySqlCommand(sql, CType(connection, MySqlConnection))
            reader = command.ExecuteReader
            Try
            If reader.Read Then
                For j = 0 To lastIndex
                    ' The raw reader value is assigned without conversion, so each column's
                    ' runtime type, DBNull included, must be assignable to the property or
                    ' SetValue throws. A SecondaryLabels name with no matching public property
                    ' makes GetProperty return Nothing, and this call then throws.
                    shopType.GetProperty(ShopInfo.SecondaryLabels(j)).SetValue(info, reader.GetValue(j), Nothing)
                Next
                result = info
            Else
                result = info
            End If
            Finally
                reader.Close()
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Works exactly like MapShopRecord except that the condition fragment comes from resource
        ''' 57124.
        ''' </summary>
        Public Shared Function MapShopRecordFromRow(ByVal code As Object, ByVal connection As Object) As ShopInfo
            Dim result As ShopInfo
            Dim command As MySqlCommand
            Dim reader As MySqlDataReader
            Dim lastIndex As Integer
            Dim info As ShopInfo
            Dim columns As String
            Dim sql As String
            Dim shopType As Type
            Dim i As Integer
            Dim j As Integer
            info = New ShopInfo
            shopType = GetType(ShopInfo)
            columns = ""
            lastIndex = ShopInfo.PrimaryLabels.Length - 1
            For i = 0 To lastIndex
                If i <> lastIndex Then
                    columns = columns & ShopInfo.PrimaryLabels(i) & ResourceStrings.GetString(9302)
                Else
                    columns = columns & ShopInfo.PrimaryLabels(i)
                End If
            Next
            sql = ResourceStrings.GetString(9308) & columns & ResourceStrings.GetString(57124) & EscapeValue(code) & ResourceStrings.GetString(7008)
            command = New MySqlCommand(sql, CType(connection, MySqlConnection))
            reader = command.ExecuteReader
            Try
            If reader.Read Then
                For j = 0 To lastIndex
                    shopType.GetProperty(ShopInfo.SecondaryLabels(j)).SetValue(info, reader.GetValue(j), Nothing)
                Next
                result = info
            Else
                result = info
            End If
            Finally
                reader.Close()
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Works exactly like MapShopRecord except that the condition fragment comes from resource
        ''' 57176.
        ''' </summary>
        Public Shared Function MapShopRecordAlt(ByVal code As Object, ByVal connection As Object) As ShopInfo
            Dim result As ShopInfo
            Dim command As MySqlCommand
            Dim reader As MySqlDataReader
            Dim lastIndex As Integer
            Dim info As ShopInfo
            Dim columns As String
            Dim sql As String
            Dim shopType As Type
            Dim i As Integer
            Dim j As Integer
            info = New ShopInfo
            shopType = GetType(ShopInfo)
            columns = ""
            lastIndex = ShopInfo.PrimaryLabels.Length - 1
            For i = 0 To lastIndex
                If i <> lastIndex Then
                    columns = columns & ShopInfo.PrimaryLabels(i) & ResourceStrings.GetString(9302)
                Else
                    columns = columns & ShopInfo.PrimaryLabels(i)
                End If
            Next
            sql = ResourceStrings.GetString(9308) & columns & ResourceStrings.GetString(57176) & EscapeValue(code) & ResourceStrings.GetString(7008)
            command = New MySqlCommand(sql, CType(connection, MySqlConnection))
            reader = command.ExecuteReader
            Try
            If reader.Read Then
                For j = 0 To lastIndex
                    shopType.GetProperty(ShopInfo.SecondaryLabels(j)).SetValue(info, reader.GetValue(j), Nothing)
                Next
                result = info
            Else
                result = info
            End If
            Finally
                reader.Close()
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Builds a statement from the labels at indexes 1 to lastIndex: a column list, a matching
        ''' list of parameter names made by prefixing each label with the resource 9518 string, one
        ''' MySqlParameter per label typed from TertiaryLabels, and values read by reflection from
        ''' the ShopInfo properties named in SecondaryLabels. Returns True when a row was affected.
        ''' </summary>
        Public Shared Function BuildShopParameters(ByVal shop As Object, ByVal connection As Object) As Boolean
            Dim command As MySqlCommand
            Dim lastIndex As Integer
            Dim columns As String
            Dim values As String
            Dim parameters() As MySqlParameter
            Dim sql As String
            Dim shopType As Type
            Dim i As Integer
            columns = ""
            values = ""
            lastIndex = ShopInfo.PrimaryLabels.Length - 1
            For i = 1 To lastIndex
                If i <> lastIndex Then
                    columns = columns & ShopInfo.PrimaryLabels(i) & ResourceStrings.GetString(9302)
                    ' values grows in step with columns, so the nth parameter name pairs with the
                    ' nth column.
                    values = values & ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i) & ResourceStrings.GetString(9302)
                Else
                    columns = columns & ShopInfo.PrimaryLabels(i)
                    values = values & ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i)
                End If
            Next
            ' The column list and the name list are joined by resources 57228, 9566 and 3112.
            sql = ResourceStrings.GetString(57228) & columns & ResourceStrings.GetString(9566) & values & ResourceStrings.GetString(3112)
            ' With lastIndex 3 the array has indexes 0 to 2, and label i fills slot i - 1 because
            ' label 0 is skipped.
            ReDim parameters(lastIndex - 1)
            For i = 1 To lastIndex
                ' Each TertiaryLabels entry is compared with five resource strings to choose
                ' DateTime, VarChar, Int32, Decimal or MediumBlob, and the parameter name is built
                ' with the same prefix that was spliced into values above.
                If ShopInfo.TertiaryLabels(i) = ResourceStrings.GetString(6238) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i), MySqlDbType.DateTime)
                ElseIf ShopInfo.TertiaryLabels(i) = ResourceStrings.GetString(6230) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i), MySqlDbType.VarChar)
                ElseIf ShopInfo.TertiaryLabels(i) = ResourceStrings.GetString(9588) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i), MySqlDbType.Int32)
                ElseIf ShopInfo.TertiaryLabels(i) = ResourceStrings.GetString(6246) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i), MySqlDbType.Decimal)
                ElseIf ShopInfo.TertiaryLabels(i) = ResourceStrings.GetString(9598) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i), MySqlDbType.MediumBlob)
                End If
            Next
            command = New MySqlCommand(sql, CType(connection, MySqlConnection))
            If parameters IsNot Nothing Then
                command.Parameters.AddRange(parameters)
            End If
            shopType = GetType(ShopInfo)
            For i = 1 To lastIndex
                ' Reads the property named by SecondaryLabels(i) from shop by reflection, so shop
                ' must expose every such property. The parameters were already added to the
                ' command, so setting Value here is enough before execution.
                parameters(i - 1).Value = shopType.GetProperty(ShopInfo.SecondaryLabels(i)).GetValue(shop, Nothing)
            Next
            Return command.ExecuteNonQuery > 0
        End Function

        ''' <summary>
        ''' Uses the same label-driven parameter typing and reflective value copy as
        ''' BuildShopParameters. Its text is one entry per label from index 1, made of the label,
        ''' the resource 9606 string and the label again, followed by a condition built from
        ''' resource 57308 and the escaped key. The key is spliced in as text, while the other
        ''' values are bound as parameters.
        ''' </summary>
        Public Shared Function BuildUpdateParameters(ByVal shop As Object, ByVal key As Object, ByVal connection As Object) As Boolean
            Dim command As MySqlCommand
            Dim lastIndex As Integer
            Dim setList As String
            Dim parameters() As MySqlParameter
            Dim sql As String
            Dim shopType As Type
            Dim i As Integer
            setList = ""
            lastIndex = ShopInfo.PrimaryLabels.Length - 1
            ' Entries are separated by the resource 9302 string, and none follows the last,
            ' matching the column lists built elsewhere in this class.
            For i = 1 To lastIndex
                If i <> lastIndex Then
                    setList = setList & ShopInfo.PrimaryLabels(i) & ResourceStrings.GetString(9606) & ShopInfo.PrimaryLabels(i) & ResourceStrings.GetString(9302)
                Else
                    setList = setList & ShopInfo.PrimaryLabels(i) & ResourceStrings.GetString(9606) & ShopInfo.PrimaryLabels(i)
                End If
            Next
            sql = ResourceStrings.GetString(57266) & setList & ResourceStrings.GetString(57308) & EscapeValue(key) & ResourceStrings.GetString(7008)
            ReDim parameters(lastIndex - 1)
            For i = 1 To lastIndex
                If ShopInfo.TertiaryLabels(i) = ResourceStrings.GetString(6238) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i), MySqlDbType.DateTime)
                ElseIf ShopInfo.TertiaryLabels(i) = ResourceStrings.GetString(6230) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i), MySqlDbType.VarChar)
                ElseIf ShopInfo.TertiaryLabels(i) = ResourceStrings.GetString(9588) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i), MySqlDbType.Int32)
                ElseIf ShopInfo.TertiaryLabels(i) = ResourceStrings.GetString(6246) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i), MySqlDbType.Decimal)
                ElseIf ShopInfo.TertiaryLabels(i) = ResourceStrings.GetString(9598) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & ShopInfo.PrimaryLabels(i), MySqlDbType.MediumBlob)
                End If
            Next
            command = New MySqlCommand(sql, CType(connection, MySqlConnection))
            If parameters IsNot Nothing Then
                command.Parameters.AddRange(parameters)
            End If
            shopType = GetType(ShopInfo)
            For i = 1 To lastIndex
                parameters(i - 1).Value = shopType.GetProperty(ShopInfo.SecondaryLabels(i)).GetValue(shop, Nothing)
            Next
            Return command.ExecuteNonQuery > 0
        End Function

        ''' <summary>
        ''' Mirrors DeleteRecord with resource 57338 and a caller-supplied connection, returning
        ''' True when at least one row was affected.
        ''' </summary>
        Public Shared Function RunNonQuery(ByVal code As Object, ByVal connection As Object) As Boolean
            Dim command As MySqlCommand
            Dim sql As String
            sql = ResourceStrings.GetString(57338) & EscapeValue(code) & ResourceStrings.GetString(7008)
            command = New MySqlCommand(sql, CType(connection, MySqlConnection))
            Return command.ExecuteNonQuery > 0
        End Function

        ''' <summary>
        ''' Converts the value with CStr and hands it to MySqlHelper.EscapeString, which
        ''' backslash-escapes quotes and other special characters. Nothing comes back unchanged, and
        ''' VB string concatenation then adds no text for it.
        ''' </summary>
        Private Shared Function EscapeValue(ByVal value As Object) As String
            If value Is Nothing Then
                Return Nothing
            End If
            Return MySqlHelper.EscapeString(CStr(value))
        End Function

    End Class
End Namespace
