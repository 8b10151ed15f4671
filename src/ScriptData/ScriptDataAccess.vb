Imports App.Textbooks
Imports AppStorage
Imports MySql.Data.MySqlClient
Imports Resources2

Namespace ScriptData
    ''' <summary>
    ''' Every method is Shared and either takes a MySqlConnection from the caller or fetches one
    ''' from LocalStorage.SecondaryBuffer. Nothing here opens or disposes that connection, so the
    ''' reader and non-query calls expect it to be usable already. Query text is assembled from
    ''' ResourceStrings.zuo fragments.
    ''' </summary>
    Friend Class ScriptDataAccess

        '按两个日期选择框的日期查询
        Public Shared Function GetRecordsByDateRange(ByVal startPicker As Object, ByVal endPicker As Object) As DataTable
            ' The connection comes from the shared buffer, not from the caller, unlike the methods
            ' further down.
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sql As String
            Dim sqlTemp() As String
            ' Five slots (0 to 4): a prefix, the start date, a middle fragment, the end date and a
            ' closing fragment. String.Concat joins them in that order.
            ReDim sqlTemp(4)
            sqlTemp(0) = ResourceStrings.zuo(52740)
            ' Both picker values are formatted with the same zuo(6256) pattern, so the two dates
            ' reach the query in one text form. Passing anything other than a DateTimePicker makes
            ' CType throw InvalidCastException.
            sqlTemp(1) = Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
            sqlTemp(2) = ResourceStrings.zuo(6990)
            sqlTemp(3) = Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
            sqlTemp(4) = ResourceStrings.zuo(7008)

            sql = String.Concat(sqlTemp)

            ' SearchScripts uses the same zuo(7014) table name, so both results come back as
            ' DataTables under one name.
            Dim tableName As String = ResourceStrings.zuo(7014)
            Return FillTable(sql, tableName, con)
        End Function

        ''' <summary>
        ''' Runs a select through a MySqlDataAdapter and returns the single table it filled. Fill
        ''' opens a closed connection itself and restores it afterwards, so this method, unlike the
        ''' reader-based ones, does not depend on the connection's open state.
        ''' </summary>
        Public Shared Function FillTable(ByVal sql As Object, ByVal tableName As Object, ByVal con As Object) As DataTable
            Dim cmd As MySqlCommand
            Dim adp As MySqlDataAdapter
            Dim ds As DataSet
            Dim dt, dt1 As DataTable
            Dim str As String
            adp = New MySqlDataAdapter
            ds = New DataSet
            dt = New DataTable
            str = sql
            cmd = New MySqlCommand(str, con)
            Try
                adp.SelectCommand = cmd
                ' The table is filled under the caller's name so the next line can find it again
                ' by that exact name.
                adp.Fill(ds, CStr(tableName))   'b为指定的表名
                dt = ds.Tables.Item(CStr(tableName))  'ds.tables可以包括多张表，指定选择的表名 dt只是一张表
                dt1 = dt
            Catch ex As Exception
                ' Throw with no argument passes the original exception and its stack up to the
                ' caller unchanged.
                Throw
            End Try
            Return dt1
        End Function

        Public Shared Function RecordExists(ByVal key As Object) As Boolean
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            ' The key is escaped with MySqlHelper.EscapeString before it is placed between the two
            ' fragments. It is still concatenated into the text, not bound as a parameter.
            Dim sql As String = ResourceStrings.zuo(52840) & MySqlHelper.EscapeString(CStr(key)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, con)
            Dim dr As MySqlDataReader = cmd.ExecuteReader

            ' Only the presence of a first row matters; its columns are never read. The reader is
            ' closed on both branches before returning.
            If dr.Read Then
                dr.Close()
                Return True  '读到数据
            Else
                dr.Close()
                Return False   '若没有读到数据
            End If
        End Function

        ''' <summary>
        ''' Reads the first matching row into a TextbookInfo by position: column 0 to SequenceNo, 1
        ''' to JiaoBenMingCheng, 2 to JiaoBenNeiRong. If no row matches, it returns a fresh,
        ''' unfilled TextbookInfo rather than Nothing, so callers cannot detect a miss by a null
        ''' check.
        ''' </summary>
        Public Shared Function ReadScriptRecord(ByVal key As Object) As TextbookInfo
            Dim p As TextbookInfo
            p = New TextbookInfo
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sql As String = ResourceStrings.zuo(52904) & MySqlHelper.EscapeString(CStr(key)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, con)
            Dim dr As MySqlDataReader = cmd.ExecuteReader

            ' The Finally closes the reader on every exit, including when CInt or CStr throws on a
            ' DBNull column.
            Try
            If dr.Read Then
                p.SequenceNo = CInt(dr.GetValue(0))
                p.JiaoBenMingCheng = CStr(dr.GetValue(1))
                p.JiaoBenNeiRong = CStr(dr.GetValue(2))
                Return p
            Else
                Return p
            End If
            Finally
                dr.Close()
            End Try
        End Function

        Public Shared Function InsertScriptRecord(ByVal info As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(52988)
            ' Two VarChar parameters are bound in this order: index 0 gets JiaoBenMingCheng and
            ' index 1 gets JiaoBenNeiRong.
            Dim parms() As MySqlParameter = {New MySqlParameter(ResourceStrings.zuo(53086), MySqlDbType.VarChar), New MySqlParameter(ResourceStrings.zuo(53100), MySqlDbType.VarChar)}
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, con)
            If parms IsNot Nothing Then
                cmd.Parameters.AddRange(parms)
            End If
            ' Values are set after AddRange; this works because the collection holds these same
            ' parameter objects.
            parms(0).Value = CType(info, TextbookInfo).JiaoBenMingCheng
            parms(1).Value = CType(info, TextbookInfo).JiaoBenNeiRong
            ' Returns True when at least one row was affected, and False when none was.
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Binds the same two parameters, with the same names and order, as InsertScriptRecord;
        ''' only the statement text from zuo(53114) differs.
        ''' </summary>
        Public Shared Function UpdateScriptRecord(ByVal info As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(53114)
            Dim parms() As MySqlParameter = {New MySqlParameter(ResourceStrings.zuo(53086), MySqlDbType.VarChar), New MySqlParameter(ResourceStrings.zuo(53100), MySqlDbType.VarChar)}
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, con)
            If parms IsNot Nothing Then
                cmd.Parameters.AddRange(parms)
            End If
            parms(0).Value = CType(info, TextbookInfo).JiaoBenMingCheng
            parms(1).Value = CType(info, TextbookInfo).JiaoBenNeiRong
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns True only if the statement affected at least one row; a key that matches nothing
        ''' gives False, not an error.
        ''' </summary>
        Public Shared Function DeleteScriptRecord(ByVal key As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(53220) & MySqlHelper.EscapeString(CStr(key)) & ResourceStrings.zuo(7008)
            Dim con As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim cmd As New MySqlCommand(sql, con)
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The ByRef array is grown one slot per row with ReDim Preserve, so on success its length
        ''' equals the row count. For example, three rows give indices 0 to 2 and drop any extra
        ''' slots the caller's array had. With no rows, the array is left untouched and False is
        ''' returned.
        ''' </summary>
        Public Shared Function LoadScriptNames(ByRef selectObject() As String, ByVal con As Object) As Boolean
            '输出一维数组（string）
            Dim sql As String = ResourceStrings.zuo(53278)
            Dim cmd As New MySqlCommand(sql, con)
            Dim dr As MySqlDataReader = cmd.ExecuteReader
            Dim size As Long
            ' Starting at -1 makes the first increment land on index 0.
            size = -1
            If dr.HasRows Then
                Do While dr.Read
                    size = size + 1
                    ReDim Preserve selectObject(size)
                    ' Only column 0 of each row is kept.
                    selectObject(size) = CStr(dr.GetValue(0))
                Loop
                dr.Close()
                Return True
            Else
                dr.Close()
                Return False  '若没有读到数据
            End If
        End Function

        ''' <summary>
        ''' Same growth scheme as LoadScriptNames, but the escaped filter text sits between
        ''' zuo(53344) and zuo(53446) to narrow the rows.
        ''' </summary>
        Public Shared Function LoadFilteredNames(ByRef selectObject() As String, ByVal filter As Object, ByVal con As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(53344) & MySqlHelper.EscapeString(CStr(filter)) & ResourceStrings.zuo(53446)
            Dim cmd As New MySqlCommand(sql, con)
            Dim dr As MySqlDataReader = cmd.ExecuteReader
            Dim size As Long
            size = -1
            If dr.HasRows Then
                Do While dr.Read
                    size = size + 1
                    ReDim Preserve selectObject(size)
                    selectObject(size) = CStr(dr.GetValue(0))
                Loop
                dr.Close()
                Return True
            Else
                dr.Close()
                Return False  '若没有读到数据
            End If
        End Function

        ''' <summary>
        ''' Joins SetupLabels from index 1 to the end with the zuo(9302) separator, leaving out
        ''' entry 0. For example, labels A, B, C and D give n = 3 and the list B, C, D with
        ''' separators only between them. The result goes through FillTable.
        ''' </summary>
        Public Shared Function SearchScripts(ByVal con As Object) As DataTable
            Dim tableName As String = ""
            Dim sql As String = ""
            Dim fields As String = ""
            ' If SetupLabels has a single entry, n is 0, the loop does not run and the field list
            ' stays empty.
            Dim n As Integer = TextbookInfo.SetupLabels.Length - 1
            For i As Integer = 1 To n
                If i <> n Then
                    fields = fields & TextbookInfo.SetupLabels(i) & ResourceStrings.zuo(9302)
                Else
                    fields = fields & TextbookInfo.SetupLabels(i)
                End If
            Next
            sql = ResourceStrings.zuo(9308) & fields & ResourceStrings.zuo(53454)
            tableName = ResourceStrings.zuo(7014)
            Return FillTable(sql, tableName, con)
        End Function

        ''' <summary>
        ''' Same pattern as RecordExists, but it runs on the caller's connection and uses a
        ''' different statement prefix, zuo(53482).
        ''' </summary>
        Public Shared Function ScriptExists(ByVal key As Object, ByVal con As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(53482) & MySqlHelper.EscapeString(CStr(key)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, con)
            Dim dr As MySqlDataReader = cmd.ExecuteReader
            If dr.Read Then
                dr.Close()
                Return True
            Else
                dr.Close()
                Return False
            End If
        End Function

        ''' <summary>
        ''' Unlike SearchScripts, this loop starts at 0, so every label is selected. Column j of the
        ''' row is then written to the property named TitleLabels(j) by reflection. SetupLabels and
        ''' TitleLabels must therefore be parallel arrays of the same order and length.
        ''' </summary>
        Public Shared Function FindScriptRecord(ByVal key As Object, ByVal con As Object) As TextbookInfo
            Dim p As New TextbookInfo
            Dim infoType As Type = GetType(TextbookInfo)
            Dim fields As String = ""
            Dim n As Integer = TextbookInfo.SetupLabels.Length - 1
            For i As Integer = 0 To n
                If i <> n Then
                    fields = fields & TextbookInfo.SetupLabels(i) & ResourceStrings.zuo(9302)
                Else
                    fields = fields & TextbookInfo.SetupLabels(i)
                End If
            Next

            Dim sqlTemp() As String
            ReDim sqlTemp(4)
            sqlTemp(0) = ResourceStrings.zuo(9308)
            sqlTemp(1) = fields
            sqlTemp(2) = ResourceStrings.zuo(53550)
            sqlTemp(3) = MySqlHelper.EscapeString(CStr(key))
            sqlTemp(4) = ResourceStrings.zuo(7008)
            Dim sql As String = String.Concat(sqlTemp)

            Dim cmd As New MySqlCommand(sql, con)
            Dim dr As MySqlDataReader = cmd.ExecuteReader
            If dr.Read Then
                For j As Integer = 0 To n
                    ' GetProperty returns Nothing for a name TextbookInfo lacks, and SetValue
                    ' needs the column value to match the property type. A mismatch throws here,
                    ' before the reader is closed.
                    infoType.GetProperty(TextbookInfo.TitleLabels(j)).SetValue(p, dr.GetValue(j), Nothing)
                Next
                dr.Close()
                Return p
            Else
                dr.Close()
                ' With no match, an unfilled TextbookInfo is returned, as in ReadScriptRecord.
                Return p
            End If
        End Function

        ''' <summary>
        ''' Builds a column list and a matching placeholder list from SetupLabels 1 to n. Each
        ''' placeholder is zuo(9518) plus the label, the same text used as the parameter name, so
        ''' the placeholders and parameters line up by name.
        ''' </summary>
        Public Shared Function SaveEntity(ByVal entity As Object, ByVal con As Object) As Boolean
            Dim fields As String = ""
            Dim values As String = ""
            Dim n As Integer = TextbookInfo.SetupLabels.Length - 1
            For i As Integer = 1 To n
                If i <> n Then
                    fields = fields & TextbookInfo.SetupLabels(i) & ResourceStrings.zuo(9302)
                    values = values & ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i) & ResourceStrings.zuo(9302)
                Else
                    fields = fields & TextbookInfo.SetupLabels(i)
                    values = values & ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i)
                End If
            Next

            Dim sqlTemp() As String
            ReDim sqlTemp(4)
            sqlTemp(0) = ResourceStrings.zuo(53602)
            sqlTemp(1) = fields
            sqlTemp(2) = ResourceStrings.zuo(9566)
            sqlTemp(3) = values
            sqlTemp(4) = ResourceStrings.zuo(3112)
            Dim sql As String = String.Concat(sqlTemp)

            ' n parameters, indices 0 to n-1, cover labels 1 to n, hence the i - 1 offset. For
            ' example, n = 3 fills parms(0) to parms(2) for labels 1 to 3.
            Dim parms(n - 1) As MySqlParameter
            For i As Integer = 1 To n
                ' The MySqlDbType is chosen by comparing RowLabels(i) with five fixed strings. An
                ' entry matching none of them leaves that slot Nothing, so each RowLabels entry
                ' from 1 to n is expected to match one.
                If TextbookInfo.RowLabels(i) = ResourceStrings.zuo(6238) Then
                    parms(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i), MySqlDbType.DateTime)
                ElseIf TextbookInfo.RowLabels(i) = ResourceStrings.zuo(6230) Then
                    parms(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i), MySqlDbType.VarChar)
                ElseIf TextbookInfo.RowLabels(i) = ResourceStrings.zuo(9588) Then
                    parms(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i), MySqlDbType.Int32)
                ElseIf TextbookInfo.RowLabels(i) = ResourceStrings.zuo(6246) Then
                    parms(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i), MySqlDbType.Decimal)
                ElseIf TextbookInfo.RowLabels(i) = ResourceStrings.zuo(9598) Then
                    parms(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i), MySqlDbType.MediumBlob)
                End If
            Next

            Dim cmd As New MySqlCommand(sql, con)
            If parms IsNot Nothing Then
                cmd.Parameters.AddRange(parms)
            End If
            Dim infoType As Type = GetType(TextbookInfo)
            For i As Integer = 1 To n
                ' Each value is read by reflection from the property named TitleLabels(i), the
                ' same index as the column label. This relies on the parallel-array order
                ' described above.
                parms(i - 1).Value = infoType.GetProperty(TextbookInfo.TitleLabels(i)).GetValue(entity, Nothing)
            Next
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Pairs each SetupLabels entry from 1 to n with its own placeholder through zuo(9606).
        ''' Parameters are built exactly as in SaveEntity, and the escaped key selects the row.
        ''' </summary>
        Public Shared Function UpdateEntity(ByVal entity As Object, ByVal key As Object, ByVal con As Object) As Boolean
            Dim assignments As String = ""
            Dim n As Integer = TextbookInfo.SetupLabels.Length - 1
            For i As Integer = 1 To n
                If i <> n Then
                    assignments = assignments & TextbookInfo.SetupLabels(i) & ResourceStrings.zuo(9606) & TextbookInfo.SetupLabels(i) & ResourceStrings.zuo(9302)
                Else
                    assignments = assignments & TextbookInfo.SetupLabels(i) & ResourceStrings.zuo(9606) & TextbookInfo.SetupLabels(i)
                End If
            Next

            Dim sqlTemp() As String
            ReDim sqlTemp(4)
            sqlTemp(0) = ResourceStrings.zuo(53640)
            sqlTemp(1) = assignments
            sqlTemp(2) = ResourceStrings.zuo(53682)
            sqlTemp(3) = MySqlHelper.EscapeString(CStr(key))
            sqlTemp(4) = ResourceStrings.zuo(7008)
            Dim sql As String = String.Concat(sqlTemp)

            Dim parms(n - 1) As MySqlParameter
            For i As Integer = 1 To n
                If TextbookInfo.RowLabels(i) = ResourceStrings.zuo(6238) Then
                    parms(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i), MySqlDbType.DateTime)
                ElseIf TextbookInfo.RowLabels(i) = ResourceStrings.zuo(6230) Then
                    parms(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i), MySqlDbType.VarChar)
                ElseIf TextbookInfo.RowLabels(i) = ResourceStrings.zuo(9588) Then
                    parms(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i), MySqlDbType.Int32)
                ElseIf TextbookInfo.RowLabels(i) = ResourceStrings.zuo(6246) Then
                    parms(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i), MySqlDbType.Decimal)
                ElseIf TextbookInfo.RowLabels(i) = ResourceStrings.zuo(9598) Then
                    parms(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & TextbookInfo.SetupLabels(i), MySqlDbType.MediumBlob)
                End If
            Next

            Dim cmd As New MySqlCommand(sql, con)
            If parms IsNot Nothing Then
                cmd.Parameters.AddRange(parms)
            End If
            Dim infoType As Type = GetType(TextbookInfo)
            For i As Integer = 1 To n
                parms(i - 1).Value = infoType.GetProperty(TextbookInfo.TitleLabels(i)).GetValue(entity, Nothing)
            Next
            ' True means at least one row changed. A key that matches nothing returns False
            ' without raising an error.
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Runs the escaped-key statement from zuo(53712) and reports only whether any row was
        ''' affected.
        ''' </summary>
        Public Shared Function ExecuteNonQueryCheck(ByVal key As Object, ByVal con As Object) As Boolean
            Dim sql As String = ResourceStrings.zuo(53712) & MySqlHelper.EscapeString(CStr(key)) & ResourceStrings.zuo(7008)
            Dim cmd As New MySqlCommand(sql, con)
            If cmd.ExecuteNonQuery > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
