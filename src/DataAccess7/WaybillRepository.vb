' Reads and writes waybill rows in a MySQL database as SalesSlip objects. Every SQL text is
' assembled from ResourceStrings.zuo fragments. Values get into the statements in three ways:
' spliced in after EscapeSqlValue, formatted from the dates of two DateTimePicker controls, or
' bound as MySqlParameter values. Methods without a conn argument get their connection from
' LocalStorage.SecondaryBuffer.GetMySqlConnection, and the others use the caller's connection.
' Apart from the adapter fill, every call runs ExecuteReader or ExecuteNonQuery directly, so the
' connection has to be open already. The reflection-driven methods depend on
' SalesSlip.StringTableOne (column names), StringTableTwo (property names) and StringTableThree
' (type tags) being aligned index by index.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports AppStorage
Imports Resources2
Imports SalesRecords

Namespace DataAccess7
''' <summary>
''' All members are Shared and no fields exist, so nothing is kept between calls apart from what the
''' supplied connections hold.
''' </summary>
Friend Class WaybillRepository

    '查询记录
    Public Shared Function FetchDataTable(ByVal startPicker As Object, ByVal endPicker As Object) As DataTable
        ' Gets every row whose date falls between the two pickers and returns them as a table
        ' named by zuo(7014).
        Dim conn As MySqlConnection
        Dim sql As String, dt As DataTable
        Dim tableName As String

        ' The shared-buffer connection is used as returned, without being opened or closed here.
        conn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        ' An upper bound of 4 gives five slots (0 to 4), which String.Concat joins in order:
        ' prefix, start date, middle fragment, end date, closing fragment.
        Dim myArgs(4) As String
        myArgs(0) = ResourceStrings.zuo(27096)
        ' Both ends go through the same format string zuo(6256), so the start and end dates are
        ' written the same way in the SQL.
        myArgs(1) = Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
        myArgs(2) = ResourceStrings.zuo(6990)
        myArgs(3) = Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
        myArgs(4) = ResourceStrings.zuo(7008)
        sql = String.Concat(myArgs)
        tableName = ResourceStrings.zuo(7014)
        ' The table name only labels the DataSet table, and FillDataTable reads the table back by
        ' that same name.
        dt = FillDataTable(sql, tableName, conn)
        Return dt
    End Function

    '查询记录 带表名
    Public Shared Function FillDataTable(ByVal sql As Object, ByVal tableName As Object, ByVal conn As Object) As DataTable
        Dim arsc As MySqlCommand
        Dim adapt As MySqlDataAdapter
        Dim myData As DataSet
        Dim dts As DataTable
        Dim sqlText As String

        ' The adapter, the DataSet and the result table are created before the Try, so the Catch
        ' always has a non-Nothing table to return.
        adapt = New MySqlDataAdapter()
        myData = New DataSet()
        dts = New DataTable()
        sqlText = CStr(sql)
        ' The cast is outside the Try, so passing anything other than a MySqlConnection throws
        ' InvalidCastException to the caller.
        arsc = New MySqlCommand(sqlText, CType(conn, MySqlConnection))

        Try
            adapt.SelectCommand = arsc
            ' DbDataAdapter.Fill opens a closed connection itself and closes it again afterwards,
            ' and it names the first result table after tableName.
            adapt.Fill(myData, CStr(tableName))

            ' A query that matches no rows still yields a table that has the result columns but no
            ' rows.
            dts = myData.Tables(CStr(tableName))
            Return dts
        Catch ex As Exception
            ' Any failure, such as bad SQL or a dropped connection, returns the empty table from
            ' the start, which has no columns and no rows, instead of raising an exception.
            Return dts
        End Try
    End Function

    '查询记录返回true 或false
    Public Shared Function HasRecord(ByVal dic As Object) As Boolean
        ' Checks whether the lookup built from zuo(27378) and the escaped dic value returns at
        ' least one row.
        Dim look_for_cmd As MySqlCommand
        Dim sconn As MySqlConnection
        Dim Records As MySqlDataReader
        Dim sql As String
        Dim has_record As Boolean

        sconn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        ' dic goes through EscapeSqlValue before being placed between the fixed prefix and the
        ' closing fragment.
        sql = ResourceStrings.zuo(27378) & EscapeSqlValue(dic) & ResourceStrings.zuo(7008)

        look_for_cmd = New MySqlCommand(sql, sconn)

        Records = look_for_cmd.ExecuteReader()

        ' Read returns True only when at least one row came back, and only the first row is ever
        ' looked at.
        has_record = Records.Read()

        ' The loop body returns immediately, so it runs at most once and works like an If.
        Do While has_record

            Records.Close()

            Return True
        Loop
        ' The reader is closed on both paths, because a MySqlConnection allows only one open
        ' reader, and leaving it open would block the next command on the shared connection.
        Records.Close()

        Return False '当没有数据的时候
    End Function

    '查询记录返回类型
    Public Shared Function LoadWaybill(ByVal dic As Object) As SalesSlip
        ' Loads the first row matching dic into a new SalesSlip, reading the columns by position.
        Dim look_for_cmd As MySqlCommand
        Dim sconn As MySqlConnection
        Dim Records As MySqlDataReader
        Dim sql As String
        Dim hasrecor As Boolean
        ' Creating the slip up front means the no-row case returns a SalesSlip with every property
        ' at its default value.
        Dim saq As New SalesSlip

        sconn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        sql = ResourceStrings.zuo(27442) & EscapeSqlValue(dic) & ResourceStrings.zuo(7008)
        look_for_cmd = New MySqlCommand(sql, sconn)
        Records = look_for_cmd.ExecuteReader()
        hasrecor = Records.Read()

        Try
        ' Runs at most once, because of the Return at the end of the body.
        Do While hasrecor
            ' Columns 0 to 18 map by position, so the query's column order must match this list.
            ' CInt, CDec, CDate and CStr throw on a DBNull column.
            saq.SequenceNumber = CInt(Records.GetValue(0))
            saq.ReceiptNumber = CStr(Records.GetValue(1))
            saq.LanShouRiQi = CDate(Records.GetValue(2))
            saq.ZhongLiang = CDec(Records.GetValue(3))
            saq.MuDeShengFen = CStr(Records.GetValue(4))
            saq.FreightAmount = CDec(Records.GetValue(5))
            saq.DaiShouJinE = CDec(Records.GetValue(6))
            saq.ArrivalPaymentAmount = CDec(Records.GetValue(7))
            saq.KuaiJianLeiXing = CStr(Records.GetValue(8))
            saq.XiaYiWangDianDaiMa = CStr(Records.GetValue(9))
            saq.XiaYiWangDianMingCheng = CStr(Records.GetValue(10))
            saq.CaoZuoWangDianDaiMa = CStr(Records.GetValue(11))
            saq.CaoZuoWangDianMingCheng = CStr(Records.GetValue(12))
            saq.YeWuYuanGongHao = CStr(Records.GetValue(13))
            saq.YeWuYuanXingMing = CStr(Records.GetValue(14))
            saq.YeWuYuanDianHua = CStr(Records.GetValue(15))
            saq.CaoZuoYuanGongHao = CStr(Records.GetValue(16))
            saq.CaoZuoYuanXingMing = CStr(Records.GetValue(17))
            saq.CaoZuoDianNaoIP = CStr(Records.GetValue(18))

            ' The Finally block still closes the reader after this Return.
            Return saq
        Loop
        Finally
        Records.Close()
        End Try

        ' Reached only when no row matched.
        Return saq
    End Function

    ''' <summary>
    ''' Runs the zuo(27708) statement with 18 typed parameters filled from a SalesSlip, and returns
    ''' True when at least one row was affected.
    ''' </summary>
    Public Shared Function SaveWaybill(ByVal dic As Object) As Boolean

        '接受成功与否的返回值
        Dim has_record As Integer

        Dim look_for_cmd As MySqlCommand
        Dim sconn As MySqlConnection
        Dim Params As MySqlParameter()
        Dim sql As String
        Dim slip As SalesSlip

        '连接到数据库中的表
        sql = ResourceStrings.zuo(27708)

        ' An upper bound of 17 gives 18 slots. LoadWaybill reads 19 columns, and this list omits
        ' SequenceNumber, so slots 0 to 17 match the properties from ReceiptNumber to
        ' CaoZuoDianNaoIP.
        Params = New MySqlParameter(17) {}

        ' Parameter names come from resources and must match the placeholders in the zuo(27708)
        ' text. The MySqlDbType of each slot has to suit the property assigned to it below.
        Params(0) = New MySqlParameter(ResourceStrings.zuo(7908), MySqlDbType.VarChar)
        Params(1) = New MySqlParameter(ResourceStrings.zuo(28202), MySqlDbType.DateTime)
        Params(2) = New MySqlParameter(ResourceStrings.zuo(7932), MySqlDbType.Decimal)
        Params(3) = New MySqlParameter(ResourceStrings.zuo(28216), MySqlDbType.VarChar)
        Params(4) = New MySqlParameter(ResourceStrings.zuo(28230), MySqlDbType.Decimal)
        Params(5) = New MySqlParameter(ResourceStrings.zuo(7942), MySqlDbType.Decimal)
        Params(6) = New MySqlParameter(ResourceStrings.zuo(7956), MySqlDbType.Decimal)
        Params(7) = New MySqlParameter(ResourceStrings.zuo(28244), MySqlDbType.VarChar)
        Params(8) = New MySqlParameter(ResourceStrings.zuo(28258), MySqlDbType.VarChar)
        Params(9) = New MySqlParameter(ResourceStrings.zuo(28276), MySqlDbType.VarChar)
        Params(10) = New MySqlParameter(ResourceStrings.zuo(8080), MySqlDbType.VarChar)
        Params(11) = New MySqlParameter(ResourceStrings.zuo(8098), MySqlDbType.VarChar)
        Params(12) = New MySqlParameter(ResourceStrings.zuo(8116), MySqlDbType.VarChar)
        Params(13) = New MySqlParameter(ResourceStrings.zuo(8132), MySqlDbType.VarChar)
        Params(14) = New MySqlParameter(ResourceStrings.zuo(28294), MySqlDbType.VarChar)
        Params(15) = New MySqlParameter(ResourceStrings.zuo(8148), MySqlDbType.VarChar)
        Params(16) = New MySqlParameter(ResourceStrings.zuo(8164), MySqlDbType.VarChar)
        Params(17) = New MySqlParameter(ResourceStrings.zuo(8180), MySqlDbType.VarChar)

        ' The connection is taken after the parameters are built, and is used as returned without
        ' being opened.
        sconn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        '创建命令对象
        look_for_cmd = New MySqlCommand(sql, sconn)

        '为命令对象添加值
        If Params IsNot Nothing Then
            ' Params has just been created, so this check is always true.
            look_for_cmd.Parameters.AddRange(Params)
        End If
        '为参数赋值
        slip = CType(dic, SalesSlip)
        ' dic must be a SalesSlip, or the CType above throws. Values are set after AddRange, and
        ' they only have to be in place before ExecuteNonQuery runs.
        Params(0).Value = slip.ReceiptNumber
        Params(1).Value = slip.LanShouRiQi
        Params(2).Value = slip.ZhongLiang
        Params(3).Value = slip.MuDeShengFen
        Params(4).Value = slip.FreightAmount
        Params(5).Value = slip.DaiShouJinE
        Params(6).Value = slip.ArrivalPaymentAmount
        Params(7).Value = slip.KuaiJianLeiXing
        Params(8).Value = slip.XiaYiWangDianDaiMa
        Params(9).Value = slip.XiaYiWangDianMingCheng
        Params(10).Value = slip.CaoZuoWangDianDaiMa
        Params(11).Value = slip.CaoZuoWangDianMingCheng
        Params(12).Value = slip.YeWuYuanGongHao
        Params(13).Value = slip.YeWuYuanXingMing
        Params(14).Value = slip.YeWuYuanDianHua
        Params(15).Value = slip.CaoZuoYuanGongHao
        Params(16).Value = slip.CaoZuoYuanXingMing
        Params(17).Value = slip.CaoZuoDianNaoIP

        ' ExecuteNonQuery returns the number of affected rows, so a statement that matches nothing
        ' gives 0 and the method returns False.
        has_record = look_for_cmd.ExecuteNonQuery()

        Return has_record > 0
    End Function

    ''' <summary>
    ''' Builds the same 18 parameters as SaveWaybill but runs the zuo(28310) statement. A change to
    ''' one parameter list has to be made in both methods.
    ''' </summary>
    Public Shared Function UpdateWaybill(ByVal dic As Object) As Boolean
        Dim Params As MySqlParameter()
        '接受成功与否的返回值
        Dim has_record As Integer

        Dim look_for_cmd As MySqlCommand
        Dim sconn As MySqlConnection
        Dim slip As SalesSlip

        Dim sql As String

        '连接到数据库中的表
        sql = ResourceStrings.zuo(28310)

        ' 18 slots, 0 to 17, with the same names and types as in SaveWaybill, so zuo(28310) has to
        ' use those placeholder names as well.
        Params = New MySqlParameter(17) {}

        Params(0) = New MySqlParameter(ResourceStrings.zuo(7908), MySqlDbType.VarChar)
        Params(1) = New MySqlParameter(ResourceStrings.zuo(28202), MySqlDbType.DateTime)
        Params(2) = New MySqlParameter(ResourceStrings.zuo(7932), MySqlDbType.Decimal)
        Params(3) = New MySqlParameter(ResourceStrings.zuo(28216), MySqlDbType.VarChar)
        Params(4) = New MySqlParameter(ResourceStrings.zuo(28230), MySqlDbType.Decimal)
        Params(5) = New MySqlParameter(ResourceStrings.zuo(7942), MySqlDbType.Decimal)
        Params(6) = New MySqlParameter(ResourceStrings.zuo(7956), MySqlDbType.Decimal)
        Params(7) = New MySqlParameter(ResourceStrings.zuo(28244), MySqlDbType.VarChar)
        Params(8) = New MySqlParameter(ResourceStrings.zuo(28258), MySqlDbType.VarChar)
        Params(9) = New MySqlParameter(ResourceStrings.zuo(28276), MySqlDbType.VarChar)
        Params(10) = New MySqlParameter(ResourceStrings.zuo(8080), MySqlDbType.VarChar)
        Params(11) = New MySqlParameter(ResourceStrings.zuo(8098), MySqlDbType.VarChar)
        Params(12) = New MySqlParameter(ResourceStrings.zuo(8116), MySqlDbType.VarChar)
        Params(13) = New MySqlParameter(ResourceStrings.zuo(8132), MySqlDbType.VarChar)
        Params(14) = New MySqlParameter(ResourceStrings.zuo(28294), MySqlDbType.VarChar)
        Params(15) = New MySqlParameter(ResourceStrings.zuo(8148), MySqlDbType.VarChar)
        Params(16) = New MySqlParameter(ResourceStrings.zuo(8164), MySqlDbType.VarChar)
        Params(17) = New MySqlParameter(ResourceStrings.zuo(8180), MySqlDbType.VarChar)

        sconn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        '创建命令对象
        look_for_cmd = New MySqlCommand(sql, sconn)

        '为命令对象添加值
        If Params IsNot Nothing Then
            look_for_cmd.Parameters.AddRange(Params)
        End If
        '为参数赋值
        slip = CType(dic, SalesSlip)
        ' The value order mirrors SaveWaybill exactly, and SequenceNumber is again not bound.
        Params(0).Value = slip.ReceiptNumber
        Params(1).Value = slip.LanShouRiQi
        Params(2).Value = slip.ZhongLiang
        Params(3).Value = slip.MuDeShengFen
        Params(4).Value = slip.FreightAmount
        Params(5).Value = slip.DaiShouJinE
        Params(6).Value = slip.ArrivalPaymentAmount
        Params(7).Value = slip.KuaiJianLeiXing
        Params(8).Value = slip.XiaYiWangDianDaiMa
        Params(9).Value = slip.XiaYiWangDianMingCheng
        Params(10).Value = slip.CaoZuoWangDianDaiMa
        Params(11).Value = slip.CaoZuoWangDianMingCheng
        Params(12).Value = slip.YeWuYuanGongHao
        Params(13).Value = slip.YeWuYuanXingMing
        Params(14).Value = slip.YeWuYuanDianHua
        Params(15).Value = slip.CaoZuoYuanGongHao
        Params(16).Value = slip.CaoZuoYuanXingMing
        Params(17).Value = slip.CaoZuoDianNaoIP

        has_record = look_for_cmd.ExecuteNonQuery()

        ' True only when the statement changed at least one row.
        Return has_record > 0
    End Function

    ''' <summary>
    ''' Runs the zuo(28812) statement built with the escaped dic value, and reports whether any row
    ''' was affected.
    ''' </summary>
    Public Shared Function HasAffectedRows(ByVal dic As Object) As Boolean

        Dim look_for_cmd As MySqlCommand
        Dim sconn As MySqlConnection
        Dim sql As String

        sql = ResourceStrings.zuo(28812) & EscapeSqlValue(dic) & ResourceStrings.zuo(7008)

        sconn = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        look_for_cmd = New MySqlCommand(sql, sconn)

        ' An exception from ExecuteNonQuery is not caught here and reaches the caller.
        If look_for_cmd.ExecuteNonQuery() > 0 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Fills codes, which is passed ByRef, with column 0 of every row in the date range on the
    ''' caller's connection. Returns True when at least one row came back.
    ''' </summary>
    Public Shared Function ReadCodeList(ByRef codes As String(), ByVal startPicker As Object, ByVal endPicker As Object, ByVal conn As Object) As Boolean
        Dim arsc As MySqlCommand
        Dim reader As MySqlDataReader
        Dim sql As String
        Dim index As Long

        Dim myArgs(4) As String
        myArgs(0) = ResourceStrings.zuo(64068)
        myArgs(1) = Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
        myArgs(2) = ResourceStrings.zuo(6990)
        myArgs(3) = Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
        myArgs(4) = ResourceStrings.zuo(7008)
        sql = String.Concat(myArgs)

        arsc = New MySqlCommand(sql, CType(conn, MySqlConnection))
        reader = arsc.ExecuteReader()
        ' index starts at -1, so the first row lands in slot 0. For three rows the array grows
        ' through codes(0), codes(1) and codes(2), ending with length 3.
        index = -1
        ' codes is reset to a one-element array even when there are no rows. In that case it holds
        ' a single Nothing entry and the method returns False.
        ReDim codes(0)
        If reader.HasRows Then
            Do While reader.Read()
                index = index + 1
                ' ReDim Preserve copies the array on every row while keeping the codes already
                ' read.
                ReDim Preserve codes(CInt(index))
                ' CStr throws on a DBNull value, which would leave the reader open on the caller's
                ' connection.
                codes(CInt(index)) = CStr(reader.GetValue(0))
            Loop
            reader.Close()
            Return True
        End If
        reader.Close()

        Return False
    End Function

    ''' <summary>
    ''' Returns a summary of fyw and fza for the escaped key within the date range. Any failure
    ''' gives back the default result.
    ''' </summary>
    Public Shared Function GetWaybillSummary(ByVal keyValue As Object, ByVal startPicker As Object, ByVal endPicker As Object, ByVal conn As Object) As ap.QueryResult
        Dim reader As MySqlDataReader
        Dim sql As String
        ' Created up front, so the no-row and exception paths return a result whose fields keep
        ' their default values.
        Dim result As New ap.QueryResult
        Dim cmd As MySqlCommand

        Try
            ' The key is escaped, while the two dates are formatted with zuo(6256) and placed
            ' between the fragments zuo(29110), zuo(6990) and zuo(7008).
            sql = ResourceStrings.zuo(64178) & EscapeSqlValue(keyValue) & ResourceStrings.zuo(29110) & _
                Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & _
                Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
            '创建命令对象
            cmd = New MySqlCommand(sql, CType(conn, MySqlConnection))
            '创建阅读器
            reader = cmd.ExecuteReader()

            If reader.Read() = True Then
                ' Column 0 must hold an integer for GetInt32, and column 1 is converted with CDbl.
                ' Only the first row is read.
                result.fyw = reader.GetInt32(0)
                result.fza = CDbl(reader.GetValue(1))
                reader.Close() '阅读器关闭
                Return result
            Else
                reader.Close() '阅读器关闭
                Return result
            End If
        Catch ex As Exception
            '阅读器关闭
            Try
                ' reader is still Nothing if the command or ExecuteReader threw, so Close would
                ' raise NullReferenceException; the inner Try discards that.
                reader.Close()
            Catch ex2 As Exception

            End Try
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Selects the columns listed in StringTableOne, except entry 0, for rows in the date range,
    ''' through FillDataTable.
    ''' </summary>
    Public Shared Function QueryWaybills(ByVal startPicker As Object, ByVal endPicker As Object, ByVal conn As Object) As DataTable
        Dim dt As DataTable
        Dim tableName As String
        Dim sql As String
        Dim columns As String
        Dim count As Integer
        Dim i As Integer

        tableName = ""
        sql = ""
        columns = ""
        ' count is the last index. The loop starts at 1, so entry 0 is left out; with four entries
        ' the list is entries 1, 2 and 3.
        count = SalesSlip.StringTableOne.Length - 1
        For i = 1 To count
            ' The separator zuo(9302) goes between names, never after the last one. With only one
            ' entry, count is 0, the loop never runs and the column list stays empty.
            If i <> count Then
                columns = columns & SalesSlip.StringTableOne(i) & ResourceStrings.zuo(9302)
            Else
                columns = columns & SalesSlip.StringTableOne(i)
            End If
        Next

        sql = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(29154) & _
            Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & _
            Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
        tableName = ResourceStrings.zuo(7014)
        ' Any SQL or connection error comes back as the empty table from FillDataTable rather than
        ' an exception.
        dt = FillDataTable(sql, tableName, conn)

        Return dt
    End Function

    ''' <summary>
    ''' Reports whether the zuo(29222) lookup finds a row for the escaped value on the caller's
    ''' connection.
    ''' </summary>
    Public Shared Function HasMatchingRow(ByVal value As Object, ByVal conn As Object) As Boolean
        Dim has_record As Boolean
        Dim check_cmd As MySqlCommand
        Dim Records As MySqlDataReader
        Dim sql As String

        '为避免信息的重复需要查询数据库
        sql = ResourceStrings.zuo(29222) & EscapeSqlValue(value) & ResourceStrings.zuo(7008)

        check_cmd = New MySqlCommand(sql, CType(conn, MySqlConnection))
        Records = check_cmd.ExecuteReader()
        has_record = Records.Read()

        ' Runs at most once, like an If, and the reader is closed before either return.
        Do While has_record
            Records.Close()
            Return True
        Loop
        Records.Close()
        Return False
    End Function

    ''' <summary>
    ''' The same lookup prefix as HasMatchingRow, narrowed by a second escaped value joined with
    ''' zuo(8612).
    ''' </summary>
    Public Shared Function IsRowPresent(ByVal firstValue As Object, ByVal secondValue As Object, ByVal conn As Object) As Boolean
        Dim check_cmd As MySqlCommand
        Dim Records As MySqlDataReader
        Dim sql As String
        Dim has_record As Boolean

        sql = ResourceStrings.zuo(29222) & EscapeSqlValue(firstValue) & ResourceStrings.zuo(8612) & _
            EscapeSqlValue(secondValue) & ResourceStrings.zuo(7008)

        check_cmd = New MySqlCommand(sql, CType(conn, MySqlConnection))
        Records = check_cmd.ExecuteReader()
        has_record = Records.Read()

        ' Closing before returning frees the caller's connection for the next command.
        If has_record Then
            Records.Close()
            Return True
        End If
        Records.Close()
        Return False
    End Function

    '返回查询的记录信息
    Public Shared Function MapRecordToWaybill(ByVal value As Object, ByVal conn As Object) As SalesSlip
        ' Loads one row for the escaped value into a SalesSlip, setting each property by
        ' reflection from StringTableTwo.
        Dim has_record As Boolean
        Dim look_for_cmd As MySqlCommand
        Dim Records As MySqlDataReader
        Dim sql As String
        Dim columns As String
        Dim count As Integer
        Dim i As Integer
        Dim j As Integer
        Dim t As Type

        Dim saq As New SalesSlip
        t = GetType(SalesSlip)

        columns = ""
        ' This loop starts at 0, unlike the list builders in QueryWaybills, InsertSlip and
        ' UpdateSlip, so entry 0 is also selected and mapped here.
        count = SalesSlip.StringTableOne.Length - 1
        For i = 0 To count
            If i <> count Then
                columns = columns & SalesSlip.StringTableOne(i) & ResourceStrings.zuo(9302)
            Else
                columns = columns & SalesSlip.StringTableOne(i)
            End If
        Next

        ' The column list is placed between zuo(9308) and zuo(29286), and the escaped value and
        ' closing fragment follow.
        sql = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(29286) & EscapeSqlValue(value) & ResourceStrings.zuo(7008)

        '创建命令对象
        look_for_cmd = New MySqlCommand(sql, CType(conn, MySqlConnection))
        Records = look_for_cmd.ExecuteReader()
        has_record = Records.Read()

        Try
        If has_record Then
            For j = 0 To count
                ' Column j is assigned to the property named StringTableTwo(j). A missing property
                ' name gives NullReferenceException, and a value of the wrong type, including
                ' DBNull, makes SetValue throw.
                t.GetProperty(CStr(SalesSlip.StringTableTwo(j))).SetValue(saq, Records.GetValue(j), Nothing)
            Next
            ' The Finally block still closes the reader on this Return and on any exception. With
            ' no row, the default slip is returned instead.
            Return saq
        End If
        Finally
        Records.Close()
        End Try

        Return saq
    End Function

    ''' <summary>
    ''' Adds the slip's entries 1 to count as a new row. The column list, placeholders, parameter
    ''' types and values all come from the three StringTable arrays.
    ''' </summary>
    Public Shared Function InsertSlip(ByVal slip As Object, ByVal conn As Object) As Boolean
        Dim mySql As String
        Dim columns As String
        Dim values As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim count As Integer
        Dim myParams As MySqlParameter()
        Dim t As Type
        Dim saq As MySqlCommand

        columns = ""
        values = ""
        count = SalesSlip.StringTableOne.Length - 1
        For i = 1 To count
            If i <> count Then
                columns = columns & SalesSlip.StringTableOne(i) & ResourceStrings.zuo(9302)
                ' Each placeholder is zuo(9518) followed by the column name. The parameters built
                ' below use the same prefix, which is how names and placeholders match.
                values = values & ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(i) & ResourceStrings.zuo(9302)
            Else
                columns = columns & SalesSlip.StringTableOne(i)
                values = values & ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(i)
            End If
        Next

        '字符串连接
        mySql = ResourceStrings.zuo(29334) & columns & ResourceStrings.zuo(9566) & values & ResourceStrings.zuo(3112)

        '为匹配的长度开辟空间
        ReDim myParams(count - 1)
        '构造带变量的语句
        For j = 1 To count
            ' The type tag picks one of five MySqlDbType values. Every entry from 1 to count must
            ' carry one of these tags, or its slot stays Nothing.
            If CStr(SalesSlip.StringTableThree(j)) = ResourceStrings.zuo(6238) Then
                myParams(j - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(j), MySqlDbType.DateTime)
            ElseIf CStr(SalesSlip.StringTableThree(j)) = ResourceStrings.zuo(6230) Then
                myParams(j - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(j), MySqlDbType.VarChar)
            ElseIf CStr(SalesSlip.StringTableThree(j)) = ResourceStrings.zuo(9588) Then
                myParams(j - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(j), MySqlDbType.Int32)
            ElseIf CStr(SalesSlip.StringTableThree(j)) = ResourceStrings.zuo(6246) Then
                myParams(j - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(j), MySqlDbType.Decimal)
            ElseIf CStr(SalesSlip.StringTableThree(j)) = ResourceStrings.zuo(9598) Then
                myParams(j - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(j), MySqlDbType.MediumBlob)
            End If
        Next

        saq = New MySqlCommand(mySql, CType(conn, MySqlConnection))

        ' myParams has just been sized by ReDim, so this check always passes.
        If myParams IsNot Nothing Then
            saq.Parameters.AddRange(myParams)
        End If

        '循环赋值
        t = GetType(SalesSlip)
        For k = 1 To count
            ' The value comes from the property named StringTableTwo(k) on slip. A name that does
            ' not exist on SalesSlip makes GetProperty return Nothing, and the call fails.
            myParams(k - 1).Value = t.GetProperty(CStr(SalesSlip.StringTableTwo(k))).GetValue(slip, Nothing)
        Next

        ' True when the statement affected at least one row.
        If saq.ExecuteNonQuery() > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Updates the row picked by the slip's escaped ReceiptNumber together with keyValue, binding
    ''' entries 1 to count as parameters.
    ''' </summary>
    Public Shared Function UpdateSlip(ByVal slip As Object, ByVal keyValue As Object, ByVal conn As Object) As Boolean
        Dim mySql As String
        Dim setArgs As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim count As Integer
        Dim myParams As MySqlParameter()
        Dim t As Type
        Dim yud As MySqlCommand

        setArgs = ""
        count = SalesSlip.StringTableOne.Length - 1
        For i = 1 To count
            If i <> count Then
                ' Each entry becomes the column name, then zuo(9606), then the same name again.
                ' Joined with the parameter names built from zuo(9518) below, this has to form a
                ' matching placeholder.
                setArgs = setArgs & SalesSlip.StringTableOne(i) & ResourceStrings.zuo(9606) & SalesSlip.StringTableOne(i) & ResourceStrings.zuo(9302)
            Else
                setArgs = setArgs & SalesSlip.StringTableOne(i) & ResourceStrings.zuo(9606) & SalesSlip.StringTableOne(i)
            End If
        Next

        '字符串连接
        mySql = ResourceStrings.zuo(29372) & setArgs & ResourceStrings.zuo(9660) & _
            EscapeSqlValue(CType(slip, SalesSlip).ReceiptNumber) & ResourceStrings.zuo(8612) & _
            EscapeSqlValue(keyValue) & ResourceStrings.zuo(7008)

        '为匹配的长度开辟空间
        ReDim myParams(count - 1)
        '构造带变量的语句
        For j = 1 To count
            ' Type tags are mapped exactly as in InsertSlip, and a change to one mapping has to be
            ' made in both methods.
            If CStr(SalesSlip.StringTableThree(j)) = ResourceStrings.zuo(6238) Then
                myParams(j - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(j), MySqlDbType.DateTime)
            ElseIf CStr(SalesSlip.StringTableThree(j)) = ResourceStrings.zuo(6230) Then
                myParams(j - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(j), MySqlDbType.VarChar)
            ElseIf CStr(SalesSlip.StringTableThree(j)) = ResourceStrings.zuo(9588) Then
                myParams(j - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(j), MySqlDbType.Int32)
            ElseIf CStr(SalesSlip.StringTableThree(j)) = ResourceStrings.zuo(6246) Then
                myParams(j - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(j), MySqlDbType.Decimal)
            ElseIf CStr(SalesSlip.StringTableThree(j)) = ResourceStrings.zuo(9598) Then
                myParams(j - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SalesSlip.StringTableOne(j), MySqlDbType.MediumBlob)
            End If
        Next

        yud = New MySqlCommand(mySql, CType(conn, MySqlConnection))

        If myParams IsNot Nothing Then
            yud.Parameters.AddRange(myParams)
        End If

        '循环赋值
        t = GetType(SalesSlip)
        For k = 1 To count
            ' Values are read by reflection in the same order as the parameters, so slot k - 1
            ' holds the property for entry k.
            myParams(k - 1).Value = t.GetProperty(CStr(SalesSlip.StringTableTwo(k))).GetValue(slip, Nothing)
        Next

        ' Returns False when no row matched the receipt number and key pair.
        If yud.ExecuteNonQuery() > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Runs the zuo(29414) statement for one escaped value. DeleteWaybill uses the same prefix with
    ''' a second value added.
    ''' </summary>
    Public Shared Function HasAnyAffectedRows(ByVal value As Object, ByVal conn As Object) As Boolean
        Dim cmd As MySqlCommand
        Dim sql As String

        sql = ResourceStrings.zuo(29414) & EscapeSqlValue(value) & ResourceStrings.zuo(7008)
        cmd = New MySqlCommand(sql, CType(conn, MySqlConnection))

        ' Any positive affected-row count gives True.
        If cmd.ExecuteNonQuery() > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Runs the zuo(29414) statement narrowed by two escaped values, and returns True when at least
    ''' one row was affected.
    ''' </summary>
    Public Shared Function DeleteWaybill(ByVal firstValue As Object, ByVal secondValue As Object, ByVal conn As Object) As Boolean
        Dim cmd As MySqlCommand
        Dim sql As String

        ' Five pieces, 0 to 4: prefix, first value, zuo(8612), second value, closing fragment.
        Dim updateArgs(4) As String

        updateArgs(0) = ResourceStrings.zuo(29414)
        updateArgs(1) = EscapeSqlValue(firstValue)
        updateArgs(2) = ResourceStrings.zuo(8612)
        updateArgs(3) = EscapeSqlValue(secondValue)
        updateArgs(4) = ResourceStrings.zuo(7008)

        '构造带变量的语句
        sql = String.Concat(updateArgs)

        '创建命令对象 并为其赋值
        cmd = New MySqlCommand(sql, CType(conn, MySqlConnection))

        If cmd.ExecuteNonQuery() > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing for Nothing. Any other value is first turned into text with CStr, which
    ''' formats numbers and dates in the current culture.
    ''' </summary>
    Private Shared Function EscapeSqlValue(ByVal value As Object) As String
        If value Is Nothing Then
            Return Nothing
        End If
        ' MySqlHelper.EscapeString escapes characters such as quotes and backslashes but adds no
        ' surrounding quotes, so the fragments around every call have to supply them.
        Return MySqlHelper.EscapeString(CStr(value))
    End Function

End Class

End Namespace
