' Reads and writes waybill rows in a MySQL database through shared functions. Each function either
' takes its connection from LocalStorage.SecondaryBuffer or receives one from the caller, and none
' of them opens or closes it, so it must already be usable when a command runs. Statement text is
' built from ResourceStrings.zuo fragments, joined with DateTimePicker values formatted by
' zuo(6256) or with values run through EscapeValue; record inserts and updates bind their values
' as typed MySqlParameter objects instead. Some functions map Waybill2 properties by fixed
' position. Others walk Waybill2.TextTableA (column names), TextTableB (property names) and
' TextTableC (type tags) and rely on those three arrays matching index by index.
Imports MySql.Data.MySqlClient
Imports AppStorage
Imports Resources2
Imports Dispatch

Namespace DeliveryData
    ''' <summary>
    ''' Every member is Shared and the class declares no fields, so all state between calls lives in
    ''' the connection and in the Waybill2 tables it reads.
    ''' </summary>
    Friend Class DataAccess7

        '获取查询语句返回的datatable
        Public Shared Function BuildQueryTable(ByVal startPicker As Object, ByVal endPicker As Object) As DataTable
            '获取数据库连接
            Dim sql As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            '拼查询语句
            Dim strsql As String = ResourceStrings.zuo(42944) & _
                        Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & _
                        Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
            ' FillDataTable uses this name both to create the table inside its DataSet and to
            ' fetch it back, so one value serves both purposes.
            Dim df As String = ResourceStrings.zuo(7014)
            ' FillDataTable catches its own errors, so a failed query comes back as an empty
            ' DataTable, not an exception. A failure in GetMySqlConnection still propagates from
            ' here.
            Dim mytable As DataTable = FillDataTable(strsql, df, sql)
            Return mytable
        End Function

        '获取语句返回的datatable
        Public Shared Function FillDataTable(ByVal query As Object, ByVal tableName As Object, ByVal connection As Object) As DataTable
            ' Connection and statement arrive as Object; CStr turns a Nothing query or table name
            ' into an empty string, not a null reference.
            Dim adapter As New MySqlDataAdapter
            Dim ds As New DataSet
            ' The table is created empty up front so that the Catch branch always has a non-null
            ' DataTable to return.
            Dim dst As New DataTable
            Dim strsql As String = CStr(query)
            Dim com As New MySqlCommand(strsql, CType(connection, MySqlConnection))
            Dim result As DataTable
            Try
                adapter.SelectCommand = com
                ' Fill creates a table named tableName inside ds. The next line looks it up by the
                ' same name, so the two strings must stay identical.
                adapter.Fill(ds, CStr(tableName))
                dst = ds.Tables(CStr(tableName))
                result = dst
            Catch ex As Exception
                ' If Fill throws, the lookup in the Try block never runs, so the result is the
                ' empty table created above.
                result = dst
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Returns True when the query yields at least one row. No column is read, so only the
        ''' presence of a match matters.
        ''' </summary>
        Public Shared Function RecordExists(ByVal orderNumber As Object) As Boolean
            '获取数据库连接
            Dim sql As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            ' The order number is escaped and placed between two fragments. zuo(7008) ends every
            ' statement in this class that is built by concatenation.
            Dim strsql As String = ResourceStrings.zuo(43220) & EscapeValue(orderNumber) & ResourceStrings.zuo(7008)
            Dim com As New MySqlCommand(strsql, sql)
            ' Both branches close the reader before returning. The connection is shared, and MySQL
            ' Connector/NET allows only one open reader per connection, so a reader left open
            ' would block the next command.
            Dim reader As MySqlDataReader = com.ExecuteReader()
            Dim ret As Boolean
            If reader.Read() Then
                reader.Close()
                ret = True
            Else
                reader.Close()
                ret = False
            End If
            Return ret
        End Function

        '用单号获取运单
        Public Shared Function ReadDeliveryRecord(ByVal orderNumber As Object) As Waybill2
            ' With no matching row the blank Waybill2 is returned, not Nothing. Callers that need
            ' to tell "missing" from "empty" can call RecordExists first.
            Dim tmpao As New Waybill2
            '获取数据库连接
            Dim sql As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim strsql As String = ResourceStrings.zuo(43284) & EscapeValue(orderNumber) & ResourceStrings.zuo(7008)
            Dim com As New MySqlCommand(strsql, sql)
            Dim reader As MySqlDataReader = com.ExecuteReader()
            If reader.Read() Then
                ' Fields are read by ordinal 0 to 18, so the column order in the zuo(43284)
                ' statement must match these positions. CInt, CStr, CDec and CDate raise
                ' InvalidCastException on a DBNull column, so every selected column needs a value.
                tmpao.SerialNumber = CInt(reader.GetValue(0))
                tmpao.OrderNumber = CStr(reader.GetValue(1))
                tmpao.QianShouRiQi = CDate(reader.GetValue(2))
                tmpao.QianShouZhuangTai = CStr(reader.GetValue(3))
                tmpao.QianShouRen = CStr(reader.GetValue(4))
                tmpao.ZhongLiang = CDec(reader.GetValue(5))
                tmpao.DaiShouJinE = CDec(reader.GetValue(6))
                tmpao.DestinationPaymentAmount = CDec(reader.GetValue(7))
                tmpao.DispatchFee = CDec(reader.GetValue(8))
                tmpao.ShangYiWangDianDaiMa = CStr(reader.GetValue(9))
                tmpao.ShangYiWangDianMingCheng = CStr(reader.GetValue(10))
                tmpao.CaoZuoWangDianDaiMa = CStr(reader.GetValue(11))
                tmpao.CaoZuoWangDianMingCheng = CStr(reader.GetValue(12))
                tmpao.YeWuYuanGongHao = CStr(reader.GetValue(13))
                tmpao.YeWuYuanXingMing = CStr(reader.GetValue(14))
                tmpao.YeWuYuanDianHua = CStr(reader.GetValue(15))
                tmpao.CaoZuoYuanGongHao = CStr(reader.GetValue(16))
                tmpao.CaoZuoYuanXingMing = CStr(reader.GetValue(17))
                tmpao.CaoZuoDianNaoIP = CStr(reader.GetValue(18))
            End If
            reader.Close()
            Return tmpao
        End Function

        '保存新运单
        Public Shared Function InsertDeliveryRecord(ByVal record As Object) As Boolean
            ' The statement text comes whole from zuo(43544). The values reach it only through the
            ' 18 named parameters below.
            Dim strsql As String = ResourceStrings.zuo(43544)
            ' An upper bound of 17 gives 18 slots. SerialNumber, read at ordinal 0 in
            ' ReadDeliveryRecord, has no slot here, so par(k) carries the field that
            ' ReadDeliveryRecord reads at ordinal k+1; for example, par(0) carries OrderNumber,
            ' which is ordinal 1 there.
            Dim par(17) As MySqlParameter
            par(0) = New MySqlParameter(ResourceStrings.zuo(7908), MySqlDbType.VarChar)
            par(1) = New MySqlParameter(ResourceStrings.zuo(44026), MySqlDbType.DateTime)
            par(2) = New MySqlParameter(ResourceStrings.zuo(44040), MySqlDbType.VarChar)
            par(3) = New MySqlParameter(ResourceStrings.zuo(44054), MySqlDbType.VarChar)
            par(4) = New MySqlParameter(ResourceStrings.zuo(7932), MySqlDbType.Decimal)
            par(5) = New MySqlParameter(ResourceStrings.zuo(7942), MySqlDbType.Decimal)
            par(6) = New MySqlParameter(ResourceStrings.zuo(7956), MySqlDbType.Decimal)
            par(7) = New MySqlParameter(ResourceStrings.zuo(41604), MySqlDbType.Decimal)
            par(8) = New MySqlParameter(ResourceStrings.zuo(8044), MySqlDbType.VarChar)
            par(9) = New MySqlParameter(ResourceStrings.zuo(8062), MySqlDbType.VarChar)
            par(10) = New MySqlParameter(ResourceStrings.zuo(8080), MySqlDbType.VarChar)
            par(11) = New MySqlParameter(ResourceStrings.zuo(8098), MySqlDbType.VarChar)
            par(12) = New MySqlParameter(ResourceStrings.zuo(8116), MySqlDbType.VarChar)
            par(13) = New MySqlParameter(ResourceStrings.zuo(8132), MySqlDbType.VarChar)
            par(14) = New MySqlParameter(ResourceStrings.zuo(28294), MySqlDbType.VarChar)
            par(15) = New MySqlParameter(ResourceStrings.zuo(8148), MySqlDbType.VarChar)
            par(16) = New MySqlParameter(ResourceStrings.zuo(8164), MySqlDbType.VarChar)
            par(17) = New MySqlParameter(ResourceStrings.zuo(8180), MySqlDbType.VarChar)
            '获取数据库连接
            Dim sql As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim com As New MySqlCommand(strsql, sql)
            If Not par Is Nothing Then
                com.Parameters.AddRange(par)
            End If
            ' CType raises InvalidCastException when record is not a Waybill2, before any
            ' statement runs.
            Dim waybill As Waybill2 = CType(record, Waybill2)
            par(0).Value = waybill.OrderNumber
            par(1).Value = waybill.QianShouRiQi
            par(2).Value = waybill.QianShouZhuangTai
            par(3).Value = waybill.QianShouRen
            par(4).Value = waybill.ZhongLiang
            par(5).Value = waybill.DaiShouJinE
            par(6).Value = waybill.DestinationPaymentAmount
            par(7).Value = waybill.DispatchFee
            par(8).Value = waybill.ShangYiWangDianDaiMa
            par(9).Value = waybill.ShangYiWangDianMingCheng
            par(10).Value = waybill.CaoZuoWangDianDaiMa
            par(11).Value = waybill.CaoZuoWangDianMingCheng
            par(12).Value = waybill.YeWuYuanGongHao
            par(13).Value = waybill.YeWuYuanXingMing
            par(14).Value = waybill.YeWuYuanDianHua
            par(15).Value = waybill.CaoZuoYuanGongHao
            par(16).Value = waybill.CaoZuoYuanXingMing
            par(17).Value = waybill.CaoZuoDianNaoIP
            ' True only when at least one row is affected. Database errors surface as exceptions,
            ' not as a False result.
            If com.ExecuteNonQuery() > 0 Then
                Return True
            End If
            Return False
        End Function

        '更新一条运单数据
        Public Shared Function UpdateDeliveryRecord(ByVal record As Object) As Boolean
            ' Uses the same 18 parameter names and types as InsertDeliveryRecord and differs only
            ' in the statement from zuo(44066), so a change to one list must be repeated in the
            ' other.
            Dim strsql As String = ResourceStrings.zuo(44066)
            Dim par(17) As MySqlParameter
            par(0) = New MySqlParameter(ResourceStrings.zuo(7908), MySqlDbType.VarChar)
            par(1) = New MySqlParameter(ResourceStrings.zuo(44026), MySqlDbType.DateTime)
            par(2) = New MySqlParameter(ResourceStrings.zuo(44040), MySqlDbType.VarChar)
            par(3) = New MySqlParameter(ResourceStrings.zuo(44054), MySqlDbType.VarChar)
            par(4) = New MySqlParameter(ResourceStrings.zuo(7932), MySqlDbType.Decimal)
            par(5) = New MySqlParameter(ResourceStrings.zuo(7942), MySqlDbType.Decimal)
            par(6) = New MySqlParameter(ResourceStrings.zuo(7956), MySqlDbType.Decimal)
            par(7) = New MySqlParameter(ResourceStrings.zuo(41604), MySqlDbType.Decimal)
            par(8) = New MySqlParameter(ResourceStrings.zuo(8044), MySqlDbType.VarChar)
            par(9) = New MySqlParameter(ResourceStrings.zuo(8062), MySqlDbType.VarChar)
            par(10) = New MySqlParameter(ResourceStrings.zuo(8080), MySqlDbType.VarChar)
            par(11) = New MySqlParameter(ResourceStrings.zuo(8098), MySqlDbType.VarChar)
            par(12) = New MySqlParameter(ResourceStrings.zuo(8116), MySqlDbType.VarChar)
            par(13) = New MySqlParameter(ResourceStrings.zuo(8132), MySqlDbType.VarChar)
            par(14) = New MySqlParameter(ResourceStrings.zuo(28294), MySqlDbType.VarChar)
            par(15) = New MySqlParameter(ResourceStrings.zuo(8148), MySqlDbType.VarChar)
            par(16) = New MySqlParameter(ResourceStrings.zuo(8164), MySqlDbType.VarChar)
            par(17) = New MySqlParameter(ResourceStrings.zuo(8180), MySqlDbType.VarChar)
            '获取数据库连接
            Dim sql As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim com As New MySqlCommand(strsql, sql)
            If Not par Is Nothing Then
                com.Parameters.AddRange(par)
            End If
            Dim waybill As Waybill2 = CType(record, Waybill2)
            par(0).Value = waybill.OrderNumber
            par(1).Value = waybill.QianShouRiQi
            par(2).Value = waybill.QianShouZhuangTai
            par(3).Value = waybill.QianShouRen
            par(4).Value = waybill.ZhongLiang
            par(5).Value = waybill.DaiShouJinE
            par(6).Value = waybill.DestinationPaymentAmount
            par(7).Value = waybill.DispatchFee
            par(8).Value = waybill.ShangYiWangDianDaiMa
            par(9).Value = waybill.ShangYiWangDianMingCheng
            par(10).Value = waybill.CaoZuoWangDianDaiMa
            par(11).Value = waybill.CaoZuoWangDianMingCheng
            par(12).Value = waybill.YeWuYuanGongHao
            par(13).Value = waybill.YeWuYuanXingMing
            par(14).Value = waybill.YeWuYuanDianHua
            par(15).Value = waybill.CaoZuoYuanGongHao
            par(16).Value = waybill.CaoZuoYuanXingMing
            par(17).Value = waybill.CaoZuoDianNaoIP
            ' False when the statement affected no row, for example when nothing in the table
            ' matched the bound values.
            If com.ExecuteNonQuery() > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Runs a non-query from zuo(44556) with one escaped value, on the SecondaryBuffer
        ''' connection. True when any row is affected.
        ''' </summary>
        Public Shared Function ExecuteStatement(ByVal value As Object) As Boolean
            Dim strsql As String = ResourceStrings.zuo(44556) & EscapeValue(value) & ResourceStrings.zuo(7008)
            '获取数据库连接
            Dim sql As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim com As New MySqlCommand(strsql, sql)
            If com.ExecuteNonQuery() > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns the first column of every row through the ByRef array. The statement is joined
        ''' from five pieces: two fragments around the formatted start date, then the end date and
        ''' the closing fragment.
        ''' </summary>
        Public Shared Function ReadRowValues(ByRef values() As String, ByVal startPicker As Object, ByVal endPicker As Object, ByVal connection As Object) As Boolean
            Dim sa(4) As String
            sa(0) = ResourceStrings.zuo(64552)
            sa(1) = Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
            sa(2) = ResourceStrings.zuo(6990)
            sa(3) = Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
            sa(4) = ResourceStrings.zuo(7008)
            Dim sql As String = String.Concat(sa)
            Dim com As New MySqlCommand(sql, CType(connection, MySqlConnection))
            Dim reader As MySqlDataReader = com.ExecuteReader()
            Dim zep As Long = -1
            ' values is reset to a single slot first, so with no rows the caller gets a
            ' one-element array holding Nothing, and the function returns False.
            ReDim values(0)
            If reader.HasRows Then
                While reader.Read()
                    zep += 1
                    ' zep starts at -1, so three rows take it to 0, 1 and 2. The array then has
                    ' upper bound 2 and holds three strings, and slot 0 is overwritten by the
                    ' first row.
                    ReDim Preserve values(CInt(zep))
                    values(CInt(zep)) = CStr(reader.GetValue(0))
                End While
                reader.Close()
                Return True
            End If
            reader.Close()
            Return False
        End Function

        ''' <summary>
        ''' Returns an ap.QueryResult whose fyw and fza come from the first row. With no row or on
        ''' any exception, the result is returned as freshly constructed.
        ''' </summary>
        Public Shared Function LookupAccount(ByVal field As Object, ByVal startPicker As Object, ByVal endPicker As Object, ByVal connection As Object) As ap.QueryResult
            ' reader starts as Nothing so the Catch can try to close it. If the failure came
            ' before ExecuteReader, Close fails on Nothing, and the inner Try swallows that error.
            Dim reader As MySqlDataReader = Nothing
            Dim ret As New ap.QueryResult
            Try
                '拼sql语句
                Dim se(6) As String
                ' The escaped field value goes between zuo(64662) and zuo(44850), and the two
                ' formatted picker dates follow, as in ReadRowValues.
                se(0) = ResourceStrings.zuo(64662)
                se(1) = EscapeValue(field)
                se(2) = ResourceStrings.zuo(44850)
                se(3) = Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
                se(4) = ResourceStrings.zuo(6990)
                se(5) = Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
                se(6) = ResourceStrings.zuo(7008)
                Dim sql As String = String.Concat(se)
                Dim com As New MySqlCommand(sql, CType(connection, MySqlConnection))
                reader = com.ExecuteReader()
                If reader.Read() Then
                    ' Column 0 must be readable as Int32. If CDbl then fails on column 1, the
                    ' Catch returns ret with fyw already set and fza left at its default.
                    ret.fyw = reader.GetInt32(0)
                    ret.fza = CDbl(reader.GetValue(1))
                    reader.Close()
                    Return ret
                End If
                reader.Close()
                Return ret
            Catch ex As Exception
                Try
                    reader.Close()
                Catch ex2 As Exception
                End Try
                Return ret
            End Try
        End Function

        '获取查询语句返回的datatable
        Public Shared Function BuildColumnQuery(ByVal startPicker As Object, ByVal endPicker As Object, ByVal connection As Object) As DataTable
            Dim df As String = ""
            Dim strsql As String = ""
            Dim fields As String = ""
            ' Column names start at index 1, so TextTableA(0) is left out of this query. With a
            ' four-entry TextTableA, su is 3, and fields becomes A(1), A(2) and A(3) joined by
            ' zuo(9302). With a one-entry table the loop never runs and fields stays empty.
            Dim su As Integer = Waybill2.TextTableA.Length - 1
            For k As Integer = 1 To su
                If k = su Then
                    fields = fields & Waybill2.TextTableA(k)
                Else
                    fields = fields & Waybill2.TextTableA(k) & ResourceStrings.zuo(9302)
                End If
            Next
            '拼查询语句
            strsql = ResourceStrings.zuo(9308) & fields & ResourceStrings.zuo(44894) & _
                    Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & _
                    Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
            ' Same table name as BuildQueryTable, read back by FillDataTable under that name. This
            ' overload runs on the caller's connection.
            df = ResourceStrings.zuo(7014)
            Dim mytable As DataTable = FillDataTable(strsql, df, connection)
            Return mytable
        End Function

        ''' <summary>
        ''' Same existence test as RecordExists, but with the zuo(44962) statement and the caller's
        ''' connection.
        ''' </summary>
        Public Shared Function ExecuteCheck(ByVal value As Object, ByVal connection As Object) As Boolean
            Dim ret As Boolean
            Dim tmpstr As String = ResourceStrings.zuo(44962) & EscapeValue(value) & ResourceStrings.zuo(7008)
            Dim com As New MySqlCommand(tmpstr, CType(connection, MySqlConnection))
            Dim reader As MySqlDataReader = com.ExecuteReader()
            If reader.Read() Then
                reader.Close()
                ret = True
            Else
                reader.Close()
                ret = False
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Builds its column list from index 0 upward, unlike BuildColumnQuery. It then copies
        ''' column i into the Waybill2 property named TextTableB(i), so TextTableB must hold at
        ''' least as many entries as TextTableA, in the same order.
        ''' </summary>
        Public Shared Function MapRecord(ByVal orderNumber As Object, ByVal connection As Object) As Waybill2
            Dim ret As New Waybill2
            Dim waybillType As Type = GetType(Waybill2)
            Dim tmpstr As String = ""
            Dim ss As Integer = Waybill2.TextTableA.Length - 1
            For zep As Integer = 0 To ss
                If zep = ss Then
                    tmpstr = tmpstr & Waybill2.TextTableA(zep)
                Else
                    tmpstr = tmpstr & Waybill2.TextTableA(zep) & ResourceStrings.zuo(9302)
                End If
            Next
            Dim te(4) As String
            te(0) = ResourceStrings.zuo(9308)
            te(1) = tmpstr
            te(2) = ResourceStrings.zuo(45026)
            te(3) = EscapeValue(orderNumber)
            te(4) = ResourceStrings.zuo(7008)
            Dim sql As String = String.Concat(te)
            Dim com As New MySqlCommand(sql, CType(connection, MySqlConnection))
            Dim reader As MySqlDataReader = com.ExecuteReader()
            If reader.Read() Then
                For i As Integer = 0 To ss
                    ' No conversion is applied here, unlike in ReadDeliveryRecord. The reader
                    ' value must already fit the property type, or SetValue throws. If a
                    ' TextTableB name is not a Waybill2 property, GetProperty returns Nothing and
                    ' the call fails on it.
                    waybillType.GetProperty(Waybill2.TextTableB(i)).SetValue(ret, reader.GetValue(i), Nothing)
                Next
            End If
            reader.Close()
            Return ret
        End Function

        ''' <summary>
        ''' Builds an insert-style statement from TextTableA(1..last). Each placeholder is zuo(9518)
        ''' followed by the column name, which must equal the parameter names created below.
        ''' </summary>
        Public Shared Function BindAndExecute(ByVal record As Object, ByVal connection As Object) As Boolean
            Dim columns As String = ""
            Dim values As String = ""
            Dim last As Integer = Waybill2.TextTableA.Length - 1
            For k As Integer = 1 To last
                If k <> last Then
                    columns = columns & Waybill2.TextTableA(k) & ResourceStrings.zuo(9302)
                    values = values & ResourceStrings.zuo(9518) & Waybill2.TextTableA(k) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & Waybill2.TextTableA(k)
                    values = values & ResourceStrings.zuo(9518) & Waybill2.TextTableA(k)
                End If
            Next
            ' Assembled as zuo(45074), the columns, zuo(9566), the placeholders, then zuo(3112).
            Dim strsql As String = ResourceStrings.zuo(45074) & columns & ResourceStrings.zuo(9566) & values & ResourceStrings.zuo(3112)
            ' last-1 as the upper bound gives one slot per column 1..last, with column k in slot
            ' k-1. For example, last = 3 gives slots 0 to 2.
            Dim par(last - 1) As MySqlParameter
            For k As Integer = 1 To last
                ' The parameter type follows the tag in TextTableC(k), checked against five
                ' resource strings. A tag matching none of them leaves the slot as Nothing, and
                ' assigning its Value below then fails, so every tag from index 1 on must be one
                ' of the five.
                If Waybill2.TextTableC(k) = ResourceStrings.zuo(6238) Then
                    par(k - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & Waybill2.TextTableA(k), MySqlDbType.DateTime)
                ElseIf Waybill2.TextTableC(k) = ResourceStrings.zuo(6230) Then
                    par(k - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & Waybill2.TextTableA(k), MySqlDbType.VarChar)
                ElseIf Waybill2.TextTableC(k) = ResourceStrings.zuo(9588) Then
                    par(k - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & Waybill2.TextTableA(k), MySqlDbType.Int32)
                ElseIf Waybill2.TextTableC(k) = ResourceStrings.zuo(6246) Then
                    par(k - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & Waybill2.TextTableA(k), MySqlDbType.Decimal)
                ElseIf Waybill2.TextTableC(k) = ResourceStrings.zuo(9598) Then
                    par(k - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & Waybill2.TextTableA(k), MySqlDbType.MediumBlob)
                End If
            Next
            Dim com As New MySqlCommand(strsql, CType(connection, MySqlConnection))
            If Not par Is Nothing Then
                com.Parameters.AddRange(par)
            End If
            Dim waybillType As Type = GetType(Waybill2)
            For k As Integer = 1 To last
                ' The property is found on Waybill2 and read from record, so record must be a
                ' Waybill2 or a derived instance, or GetValue throws.
                par(k - 1).Value = waybillType.GetProperty(Waybill2.TextTableB(k)).GetValue(record, Nothing)
            Next
            If com.ExecuteNonQuery() > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Builds an update-style statement. Each column k from 1 to last contributes
        ''' TextTableA(k), zuo(9606) and TextTableA(k), joined by zuo(9302), and the escaped key is
        ''' placed after zuo(9660).
        ''' </summary>
        Public Shared Function BindParameters(ByVal record As Object, ByVal key As Object, ByVal connection As Object) As Boolean
            Dim setList As String = ""
            Dim last As Integer = Waybill2.TextTableA.Length - 1
            For k As Integer = 1 To last
                If k <> last Then
                    setList = setList & Waybill2.TextTableA(k) & ResourceStrings.zuo(9606) & Waybill2.TextTableA(k) & ResourceStrings.zuo(9302)
                Else
                    setList = setList & Waybill2.TextTableA(k) & ResourceStrings.zuo(9606) & Waybill2.TextTableA(k)
                End If
            Next
            Dim strsql As String = ResourceStrings.zuo(45112) & setList & ResourceStrings.zuo(9660) & EscapeValue(key) & ResourceStrings.zuo(7008)
            ' Creates the same parameters as BindAndExecute, with the same slot offset and the
            ' same five type tags, so a new tag must be added in both places.
            Dim par(last - 1) As MySqlParameter
            For k As Integer = 1 To last
                If Waybill2.TextTableC(k) = ResourceStrings.zuo(6238) Then
                    par(k - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & Waybill2.TextTableA(k), MySqlDbType.DateTime)
                ElseIf Waybill2.TextTableC(k) = ResourceStrings.zuo(6230) Then
                    par(k - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & Waybill2.TextTableA(k), MySqlDbType.VarChar)
                ElseIf Waybill2.TextTableC(k) = ResourceStrings.zuo(9588) Then
                    par(k - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & Waybill2.TextTableA(k), MySqlDbType.Int32)
                ElseIf Waybill2.TextTableC(k) = ResourceStrings.zuo(6246) Then
                    par(k - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & Waybill2.TextTableA(k), MySqlDbType.Decimal)
                ElseIf Waybill2.TextTableC(k) = ResourceStrings.zuo(9598) Then
                    par(k - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & Waybill2.TextTableA(k), MySqlDbType.MediumBlob)
                End If
            Next
            Dim com As New MySqlCommand(strsql, CType(connection, MySqlConnection))
            If Not par Is Nothing Then
                com.Parameters.AddRange(par)
            End If
            Dim waybillType As Type = GetType(Waybill2)
            For k As Integer = 1 To last
                ' Reads each bound value by reflection through TextTableB(k), with the same rule
                ' that record must be a Waybill2.
                par(k - 1).Value = waybillType.GetProperty(Waybill2.TextTableB(k)).GetValue(record, Nothing)
            Next
            If com.ExecuteNonQuery() > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Like ExecuteStatement, but runs the zuo(45154) statement on the caller's connection.
        ''' </summary>
        Public Shared Function ExecuteCommand(ByVal value As Object, ByVal connection As Object) As Boolean
            Dim strsql As String = ResourceStrings.zuo(45154) & EscapeValue(value) & ResourceStrings.zuo(7008)
            Dim com As New MySqlCommand(strsql, CType(connection, MySqlConnection))
            If com.ExecuteNonQuery() > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Every method that splices a caller value into statement text passes it through here.
        ''' CStr of Nothing yields Nothing, and appending an empty string turns that into a non-null
        ''' string before EscapeString runs. A DBNull value still makes CStr throw.
        ''' </summary>
        Private Shared Function EscapeValue(ByVal value As Object) As String
            Return MySqlHelper.EscapeString(CStr(value) & "")
        End Function

    End Class
End Namespace
