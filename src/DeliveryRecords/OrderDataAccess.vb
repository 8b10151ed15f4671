' Shared helpers run parcel-scan record statements against MySQL. Each one builds its statement
' text from resource-string fragments, then reads a row, fills a DataTable or executes a
' non-query. Values spliced into the text pass through EscapeValue. Record writes instead bind
' ParcelScanRecord properties as MySqlParameter objects. Methods without a connection argument
' fetch one from LocalStorage.SecondaryBuffer, and the rest cast the caller's object to
' MySqlConnection. The reflection-based methods need ParcelScanRecord.PrimaryTexts, SecondaryTexts
' and TertiaryTexts to line up index by index.
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports Logistics
Imports AppStorage
Imports Resources2

Namespace DeliveryRecords
''' <summary>
''' Holds no state of its own and every member is Shared. A connection passed in stays owned by the
''' caller, who is responsible for its state.
''' </summary>
Friend Class OrderDataAccess

#Region "使用DataTable和MySqlDataAdapter查询数据方法"
    ''' <summary>
    ''' 按日期范围查询包裹类基本信息列表datatable
    ''' </summary>
    ''' <param name="时间1">开始日期控件</param>
    ''' <param name="时间2">结束日期控件</param>
    Public Shared Function QueryDataTable(ByVal 时间1 As Object, ByVal 时间2 As Object) As DataTable
        Dim sqlConnection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        ' The date range is formatted into the statement text, not bound as parameters, and both
        ' ends use the same format fragment zuo(6256). A caller passing anything but a
        ' DateTimePicker gets InvalidCastException here.
        Dim 条件 As String = ResourceStrings.zuo(49254) & Format(DirectCast(时间1, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(DirectCast(时间2, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008) '查询表达式
        ' Only the name given to the filled table; FillDataTable looks the result up under that
        ' same name.
        Dim 数据处理 As String = ResourceStrings.zuo(7014)
        ' Errors are not raised here, because FillDataTable returns an empty table on failure. An
        ' empty result can therefore mean either no rows or a failed query.
        Dim DataTable = FillDataTable(条件, 数据处理, sqlConnection) '调用查询函数查询数据
        Return DataTable '返回数据
    End Function
#End Region

#Region "参考"
    ''' <summary>
    ''' 查询（使用DataAdapter方法）
    ''' </summary>
    ''' <param name="Sql">查询语句</param>
    ''' <param name="数据处理">表名</param>
    ''' <param name="sqlConnection">MySqlConnection对象</param>
    Public Shared Function FillDataTable(ByVal Sql As Object, ByVal 数据处理 As Object, ByVal sqlConnection As Object) As DataTable
        Dim MySqlCommand As MySqlCommand '声明一个MySqlCommand对象
        Dim MySqlDataAdapter As MySqlDataAdapter '声明一个MySqlDataAdapter对象
        '创建dataset对象
        Dim DataSet As DataSet
        Dim DataTable As DataTable
        MySqlDataAdapter = New MySqlDataAdapter
        DataSet = New DataSet '创建实例
        ' Created up front so the Catch branch has a table to return. A failure inside the Try
        ' yields this empty, unnamed table instead of an exception.
        DataTable = New DataTable
        ' Sql and the connection are cast before the Try, so a non-String statement or a
        ' non-MySqlConnection object throws InvalidCastException to the caller instead of
        ' returning the empty table.
        Dim str语句 As String = DirectCast(Sql, String)
        MySqlCommand = New MySqlCommand(str语句, DirectCast(sqlConnection, MySqlConnection)) '实例化SqlCommand
        Try
            MySqlDataAdapter.SelectCommand = MySqlCommand '设置数据适配器要使用的SQL选择命令
            ' Fill opens a closed connection for the call and closes it again afterwards, leaving
            ' an already open one open. The rows land in a table named 数据处理, which the next line
            ' reads back by that same name.
            MySqlDataAdapter.Fill(DataSet, DirectCast(数据处理, String)) '调用mySqlDataAdapter对象的Fill()方法，向DataSet填充数据。
            DataTable = DataSet.Tables(DirectCast(数据处理, String))
            Return DataTable
        Catch ex As Exception
            Return DataTable
        End Try
    End Function
#End Region

#Region "数据库基本语句处理"
#Region "查"
    ''' <summary>
    ''' 判断记录是否存在
    ''' </summary>
    ''' <param name="查询值">查询条件值</param>
    Public Shared Function RecordExists(ByVal 查询值 As Object) As Boolean
        ' Uses the shared connection from LocalStorage.SecondaryBuffer rather than one from the
        ' caller, unlike CheckRecordPresent further down.
        Dim sqlConnection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        ' The escaped value sits between two resource fragments. Every condition value in this
        ' class is closed with the same fragment zuo(7008).
        Dim str语句 As String = ResourceStrings.zuo(49572) & EscapeValue(查询值) & ResourceStrings.zuo(7008)
        Dim sqlCommand As MySqlCommand = New MySqlCommand(str语句, sqlConnection) '实例化SqlCommand类
        Dim Reader As MySqlDataReader = sqlCommand.ExecuteReader()
        ' Only whether the reader yields a first row decides the result; no column value is read.
        If Reader.Read Then
            Reader.Close()
            Return True
        End If
        Reader.Close()
        Return False
    End Function

    ''' <summary>
    ''' 读取一条包裹信息
    ''' </summary>
    ''' <param name="查询值">查询条件值</param>
    Public Shared Function ReadDeliveryOrder(ByVal 查询值 As Object) As ParcelScanRecord
        ' Created before the query so that, when no row matches, the caller gets a record with
        ' default property values rather than Nothing.
        Dim mh_ls As ParcelScanRecord = New ParcelScanRecord
        Dim sqlConnection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        Dim str语句 As String = ResourceStrings.zuo(49636) & EscapeValue(查询值) & ResourceStrings.zuo(7008)
        Dim sqlCommand As MySqlCommand = New MySqlCommand(str语句, sqlConnection) '实例化SqlCommand类
        Dim Reader As MySqlDataReader = sqlCommand.ExecuteReader()
        ' The reader is closed on every path, a failed conversion too: the shared connection
        ' takes no other command while it is open.
        Try
        If Reader.Read Then
            ' Columns are read by position, 0 through 21, so the select order in statement
            ' zuo(49636) must match this mapping. Each conversion also needs a non-null value of a
            ' compatible type.
            mh_ls.SequenceNo = CInt(Reader.GetValue(0)) '序号
            mh_ls.OrderNo = CStr(Reader.GetValue(1)) '单号
            mh_ls.OperationDate = CDate(Reader.GetValue(2)) '操作日期
            mh_ls.CaoZuoLeiXing = CStr(Reader.GetValue(3)) '操作类型
            mh_ls.ZhongLiang = CDec(Reader.GetValue(4)) '重量
            mh_ls.DaiShouJinE = CDec(Reader.GetValue(5)) '代收金额
            mh_ls.AmountDue = CDec(Reader.GetValue(6)) '到付金额
            mh_ls.QianShouZhuangTai = CStr(Reader.GetValue(7)) '签收状态
            mh_ls.QianShouRen = CStr(Reader.GetValue(8)) '签收人
            mh_ls.ShangYiWangDianDaiMa = CStr(Reader.GetValue(9)) '上一网点代码
            mh_ls.ShangYiWangDianMingCheng = CStr(Reader.GetValue(10)) '上一网点名称
            mh_ls.XiaYiWangDianDaiMa = CStr(Reader.GetValue(11)) '下一网点代码
            mh_ls.XiaYiWangDianMingCheng = CStr(Reader.GetValue(12)) '下一网点名称
            mh_ls.CaoZuoWangDianDaiMa = CStr(Reader.GetValue(13)) '操作网点代码
            mh_ls.CaoZuoWangDianMingCheng = CStr(Reader.GetValue(14)) '操作网点名称
            mh_ls.YeWuYuanGongHao = CStr(Reader.GetValue(15)) '业务员工号
            mh_ls.YeWuYuanXingMing = CStr(Reader.GetValue(16)) '业务员姓名
            mh_ls.YeWuYuanDianHua = CStr(Reader.GetValue(17)) '业务员电话
            mh_ls.CaoZuoYuanGongHao = CStr(Reader.GetValue(18)) '操作员工号
            mh_ls.CaoZuoYuanXingMing = CStr(Reader.GetValue(19)) '操作员姓名
            mh_ls.CaoZuoDianNaoIP = CStr(Reader.GetValue(20)) '操作电脑IP
            mh_ls.WenTiMiaoShu = CStr(Reader.GetValue(21)) '问题描述
            Return mh_ls
        End If
        ' Reached only when no row matched.
        Return mh_ls
        Finally
            Reader.Close()
        End Try
    End Function
#End Region

#Region "增"
    ''' <summary>
    ''' 添加物流信息
    ''' </summary>
    ''' <param name="mh_qp">包裹信息</param>
    Public Shared Function InsertDeliveryOrder(ByVal mh_qp As Object) As Boolean
        Dim sqlCommand As MySqlCommand
        Dim str语句 As String
        str语句 = ResourceStrings.zuo(49938)
        ' Twenty-one parameters, indexes 0 to 20, cover the record from OrderNo to WenTiMiaoShu.
        ' SequenceNo, which ReadDeliveryOrder takes from column 0, is not bound.
        Dim myParameter(20) As MySql.Data.MySqlClient.MySqlParameter
        ' Parameter names come from resource strings and must match the placeholders in statement
        ' zuo(49938). Index order here must match the Value assignments below.
        myParameter(0) = New MySqlParameter(ResourceStrings.zuo(7908), MySqlDbType.VarChar)
        myParameter(1) = New MySqlParameter(ResourceStrings.zuo(50510), MySqlDbType.DateTime)
        myParameter(2) = New MySqlParameter(ResourceStrings.zuo(50524), MySqlDbType.VarChar)
        myParameter(3) = New MySqlParameter(ResourceStrings.zuo(7932), MySqlDbType.Decimal)
        myParameter(4) = New MySqlParameter(ResourceStrings.zuo(7942), MySqlDbType.Decimal)
        myParameter(5) = New MySqlParameter(ResourceStrings.zuo(7956), MySqlDbType.Decimal)
        myParameter(6) = New MySqlParameter(ResourceStrings.zuo(44040), MySqlDbType.VarChar)
        myParameter(7) = New MySqlParameter(ResourceStrings.zuo(44054), MySqlDbType.VarChar)
        myParameter(8) = New MySqlParameter(ResourceStrings.zuo(8044), MySqlDbType.VarChar)
        myParameter(9) = New MySqlParameter(ResourceStrings.zuo(8062), MySqlDbType.VarChar)
        myParameter(10) = New MySqlParameter(ResourceStrings.zuo(28258), MySqlDbType.VarChar)
        myParameter(11) = New MySqlParameter(ResourceStrings.zuo(28276), MySqlDbType.VarChar)
        myParameter(12) = New MySqlParameter(ResourceStrings.zuo(8080), MySqlDbType.VarChar)
        myParameter(13) = New MySqlParameter(ResourceStrings.zuo(8098), MySqlDbType.VarChar)
        myParameter(14) = New MySqlParameter(ResourceStrings.zuo(8116), MySqlDbType.VarChar)
        myParameter(15) = New MySqlParameter(ResourceStrings.zuo(8132), MySqlDbType.VarChar)
        myParameter(16) = New MySqlParameter(ResourceStrings.zuo(28294), MySqlDbType.VarChar)
        myParameter(17) = New MySqlParameter(ResourceStrings.zuo(8148), MySqlDbType.VarChar)
        myParameter(18) = New MySqlParameter(ResourceStrings.zuo(8164), MySqlDbType.VarChar)
        myParameter(19) = New MySqlParameter(ResourceStrings.zuo(8180), MySqlDbType.VarChar)
        myParameter(20) = New MySqlParameter(ResourceStrings.zuo(46372), MySqlDbType.VarChar)
        Dim sqlConnection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        sqlCommand = New MySqlCommand(str语句, sqlConnection) '实例化SqlCommand类
        If myParameter IsNot Nothing Then
            ' AddRange puts these same objects into the command, so setting Value on the array
            ' entries afterwards still reaches the command.
            sqlCommand.Parameters.AddRange(myParameter)
        End If
        ' An argument that is not a ParcelScanRecord throws InvalidCastException here, after the
        ' command is built but before anything runs.
        Dim 包裹 As ParcelScanRecord = DirectCast(mh_qp, ParcelScanRecord)
        myParameter(0).Value = 包裹.OrderNo
        myParameter(1).Value = 包裹.OperationDate
        myParameter(2).Value = 包裹.CaoZuoLeiXing
        myParameter(3).Value = 包裹.ZhongLiang
        myParameter(4).Value = 包裹.DaiShouJinE
        myParameter(5).Value = 包裹.AmountDue
        myParameter(6).Value = 包裹.QianShouZhuangTai
        myParameter(7).Value = 包裹.QianShouRen
        myParameter(8).Value = 包裹.ShangYiWangDianDaiMa
        myParameter(9).Value = 包裹.ShangYiWangDianMingCheng
        myParameter(10).Value = 包裹.XiaYiWangDianDaiMa
        myParameter(11).Value = 包裹.XiaYiWangDianMingCheng
        myParameter(12).Value = 包裹.CaoZuoWangDianDaiMa
        myParameter(13).Value = 包裹.CaoZuoWangDianMingCheng
        myParameter(14).Value = 包裹.YeWuYuanGongHao
        myParameter(15).Value = 包裹.YeWuYuanXingMing
        myParameter(16).Value = 包裹.YeWuYuanDianHua
        myParameter(17).Value = 包裹.CaoZuoYuanGongHao
        myParameter(18).Value = 包裹.CaoZuoYuanXingMing
        myParameter(19).Value = 包裹.CaoZuoDianNaoIP
        myParameter(20).Value = 包裹.WenTiMiaoShu
        ' True if at least one row was affected and False for zero. A database error propagates as
        ' an exception instead of returning False.
        Dim i As Integer = sqlCommand.ExecuteNonQuery()
        If i > 0 Then Return True
        Return False
    End Function
#End Region

#Region "更"
    ''' <summary>
    ''' 修改包裹信息
    ''' </summary>
    ''' <param name="mh_qp">包裹信息</param>
    Public Shared Function UpdateDeliveryOrder(ByVal mh_qp As Object) As Boolean
        Dim sqlCommand As MySqlCommand
        Dim str语句 As String
        str语句 = ResourceStrings.zuo(50538)
        ' Same 21 parameters, names and order as InsertDeliveryOrder; only the statement text
        ' zuo(50538) differs. A change to one parameter list has to be made in both.
        Dim myParameter(20) As MySql.Data.MySqlClient.MySqlParameter
        myParameter(0) = New MySqlParameter(ResourceStrings.zuo(7908), MySqlDbType.VarChar)
        myParameter(1) = New MySqlParameter(ResourceStrings.zuo(50510), MySqlDbType.DateTime)
        myParameter(2) = New MySqlParameter(ResourceStrings.zuo(50524), MySqlDbType.VarChar)
        myParameter(3) = New MySqlParameter(ResourceStrings.zuo(7932), MySqlDbType.Decimal)
        myParameter(4) = New MySqlParameter(ResourceStrings.zuo(7942), MySqlDbType.Decimal)
        myParameter(5) = New MySqlParameter(ResourceStrings.zuo(7956), MySqlDbType.Decimal)
        myParameter(6) = New MySqlParameter(ResourceStrings.zuo(44040), MySqlDbType.VarChar)
        myParameter(7) = New MySqlParameter(ResourceStrings.zuo(44054), MySqlDbType.VarChar)
        myParameter(8) = New MySqlParameter(ResourceStrings.zuo(8044), MySqlDbType.VarChar)
        myParameter(9) = New MySqlParameter(ResourceStrings.zuo(8062), MySqlDbType.VarChar)
        myParameter(10) = New MySqlParameter(ResourceStrings.zuo(28258), MySqlDbType.VarChar)
        myParameter(11) = New MySqlParameter(ResourceStrings.zuo(28276), MySqlDbType.VarChar)
        myParameter(12) = New MySqlParameter(ResourceStrings.zuo(8080), MySqlDbType.VarChar)
        myParameter(13) = New MySqlParameter(ResourceStrings.zuo(8098), MySqlDbType.VarChar)
        myParameter(14) = New MySqlParameter(ResourceStrings.zuo(8116), MySqlDbType.VarChar)
        myParameter(15) = New MySqlParameter(ResourceStrings.zuo(8132), MySqlDbType.VarChar)
        myParameter(16) = New MySqlParameter(ResourceStrings.zuo(28294), MySqlDbType.VarChar)
        myParameter(17) = New MySqlParameter(ResourceStrings.zuo(8148), MySqlDbType.VarChar)
        myParameter(18) = New MySqlParameter(ResourceStrings.zuo(8164), MySqlDbType.VarChar)
        myParameter(19) = New MySqlParameter(ResourceStrings.zuo(8180), MySqlDbType.VarChar)
        myParameter(20) = New MySqlParameter(ResourceStrings.zuo(46372), MySqlDbType.VarChar)
        Dim sqlConnection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        sqlCommand = New MySqlCommand(str语句, sqlConnection) '实例化SqlCommand类
        If myParameter IsNot Nothing Then
            sqlCommand.Parameters.AddRange(myParameter)
        End If
        ' No separate key argument exists, so which row is changed depends only on the statement
        ' text and the bound values.
        Dim 包裹 As ParcelScanRecord = DirectCast(mh_qp, ParcelScanRecord)
        myParameter(0).Value = 包裹.OrderNo
        myParameter(1).Value = 包裹.OperationDate
        myParameter(2).Value = 包裹.CaoZuoLeiXing
        myParameter(3).Value = 包裹.ZhongLiang
        myParameter(4).Value = 包裹.DaiShouJinE
        myParameter(5).Value = 包裹.AmountDue
        myParameter(6).Value = 包裹.QianShouZhuangTai
        myParameter(7).Value = 包裹.QianShouRen
        myParameter(8).Value = 包裹.ShangYiWangDianDaiMa
        myParameter(9).Value = 包裹.ShangYiWangDianMingCheng
        myParameter(10).Value = 包裹.XiaYiWangDianDaiMa
        myParameter(11).Value = 包裹.XiaYiWangDianMingCheng
        myParameter(12).Value = 包裹.CaoZuoWangDianDaiMa
        myParameter(13).Value = 包裹.CaoZuoWangDianMingCheng
        myParameter(14).Value = 包裹.YeWuYuanGongHao
        myParameter(15).Value = 包裹.YeWuYuanXingMing
        myParameter(16).Value = 包裹.YeWuYuanDianHua
        myParameter(17).Value = 包裹.CaoZuoYuanGongHao
        myParameter(18).Value = 包裹.CaoZuoYuanXingMing
        myParameter(19).Value = 包裹.CaoZuoDianNaoIP
        myParameter(20).Value = 包裹.WenTiMiaoShu
        ' Zero affected rows returns False, for example when nothing matched.
        Dim i As Integer = sqlCommand.ExecuteNonQuery()
        If i > 0 Then Return True
        Return False
    End Function
#End Region

#Region "删"
    ''' <summary>
    ''' 删除记录
    ''' </summary>
    ''' <param name="查询值">删除条件值</param>
    Public Shared Function DeleteDeliveryOrder(ByVal 查询值 As Object) As Boolean
        ' Unlike the two methods above, the key value is escaped and spliced into the text rather
        ' than bound as a parameter.
        Dim str语句 As String = ResourceStrings.zuo(51118) & EscapeValue(查询值) & ResourceStrings.zuo(7008)
        Dim sqlConnection As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        Dim sqlCommand As MySqlCommand = New MySqlCommand(str语句, sqlConnection) '实例化SqlCommand类
        ' Returns True when one or more rows are affected.
        Dim i As Integer = sqlCommand.ExecuteNonQuery()
        If i > 0 Then Return True
        Return False
    End Function
#End Region

#End Region

#Region "条件查询："
    ''' <summary>
    ''' 按日期范围查询包裹信息（字段列表取自包裹类）
    ''' </summary>
    ''' <param name="时间1">开始日期控件</param>
    ''' <param name="时间2">结束日期控件</param>
    ''' <param name="sqlConnection">MySqlConnection对象</param>
    Public Shared Function QueryDeliveryOrders(ByVal 时间1 As Object, ByVal 时间2 As Object, ByVal sqlConnection As Object) As DataTable
        Dim 数据处理 As String = ""
        Dim str语句 As String = ""
        Dim 字段 As String = ""
        ' 末位 is the last index of PrimaryTexts. The loop starts at 1, so entry 0 is left out of
        ' the column list.
        Dim 末位 As Integer = ParcelScanRecord.PrimaryTexts.Length - 1
        For n As Integer = 1 To 末位
            ' Separator zuo(9302) follows every entry but the last. With PrimaryTexts A, B, C, D,
            ' 末位 is 3 and the list reads B sep C sep D. With a single entry, the list stays empty.
            If n <> 末位 Then
                字段 = 字段 & ParcelScanRecord.PrimaryTexts(n) & ResourceStrings.zuo(9302)
            Else
                字段 = 字段 & ParcelScanRecord.PrimaryTexts(n)
            End If
        Next
        ' Joins prefix zuo(9308), the column list, and both dates formatted with zuo(6256) into
        ' one statement, in the same way as QueryDataTable.
        str语句 = ResourceStrings.zuo(9308) & 字段 & ResourceStrings.zuo(51176) & Format(DirectCast(时间1, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(DirectCast(时间2, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
        数据处理 = ResourceStrings.zuo(7014)
        ' The caller's connection goes to FillDataTable, which returns an empty table on failure.
        Dim DataTable As DataTable = FillDataTable(str语句, 数据处理, sqlConnection)
        Return DataTable
    End Function

    ''' <summary>
    ''' 条件查询包裹信息（字段列表取自包裹类）
    ''' </summary>
    ''' <param name="条件值">查询条件值</param>
    ''' <param name="sqlConnection">MySqlConnection对象</param>
    Public Shared Function QueryByFields(ByVal 条件值 As Object, ByVal sqlConnection As Object) As DataTable
        Dim 数据处理 As String = ""
        Dim str语句 As String = ""
        Dim 字段 As String = ""
        ' Same column list as QueryDeliveryOrders, with index 0 excluded.
        Dim 末位 As Integer = ParcelScanRecord.PrimaryTexts.Length - 1
        For n As Integer = 1 To 末位
            If n <> 末位 Then
                字段 = 字段 & ParcelScanRecord.PrimaryTexts(n) & ResourceStrings.zuo(9302)
            Else
                字段 = 字段 & ParcelScanRecord.PrimaryTexts(n)
            End If
        Next
        ' Same prefix and column list, but fragment zuo(51244) and the escaped value replace the
        ' date range.
        str语句 = ResourceStrings.zuo(9308) & 字段 & ResourceStrings.zuo(51244) & EscapeValue(条件值) & ResourceStrings.zuo(7008)
        数据处理 = ResourceStrings.zuo(7014)
        Dim DataTable As DataTable = FillDataTable(str语句, 数据处理, sqlConnection)
        Return DataTable
    End Function

    ''' <summary>
    ''' 判断记录是否存在（指定连接）
    ''' </summary>
    ''' <param name="条件值">查询条件值</param>
    ''' <param name="sqlConnection">MySqlConnection对象</param>
    Public Shared Function CheckRecordPresent(ByVal 条件值 As Object, ByVal sqlConnection As Object) As Boolean
        ' Same check as RecordExists, but on the caller's connection and with statement prefix
        ' zuo(51292).
        Dim str语句 As String = ResourceStrings.zuo(51292) & EscapeValue(条件值) & ResourceStrings.zuo(7008)
        Dim sqlCommand As MySqlCommand = New MySqlCommand(str语句, DirectCast(sqlConnection, MySqlConnection)) '实例化SqlCommand类
        Dim Reader As MySqlDataReader = sqlCommand.ExecuteReader()
        If Reader.Read Then
            Reader.Close()
            Return True
        End If
        Reader.Close()
        Return False
    End Function

    ''' <summary>
    ''' 条件查询一条记录，按属性名赋值到包裹类
    ''' </summary>
    ''' <param name="条件值">查询条件值</param>
    ''' <param name="sqlConnection">MySqlConnection对象</param>
    Public Shared Function MapReaderToOrder(ByVal 条件值 As Object, ByVal sqlConnection As Object) As ParcelScanRecord
        Dim mh_ls As ParcelScanRecord = New ParcelScanRecord
        Dim 类型 As Type = GetType(ParcelScanRecord)
        Dim 字段 As String = ""
        ' This loop starts at 0, unlike the list builders above. Entry 0 is therefore selected
        ' too, and reader column n lines up with PrimaryTexts(n).
        Dim 末位 As Integer = ParcelScanRecord.PrimaryTexts.Length - 1
        For n As Integer = 0 To 末位
            If n <> 末位 Then
                字段 = 字段 & ParcelScanRecord.PrimaryTexts(n) & ResourceStrings.zuo(9302)
            Else
                字段 = 字段 & ParcelScanRecord.PrimaryTexts(n)
            End If
        Next
        ' Shares prefix zuo(9308) and condition fragment zuo(51244) with QueryByFields, differing
        ' only in the column list.
        Dim str语句 As String = ResourceStrings.zuo(9308) & 字段 & ResourceStrings.zuo(51244) & EscapeValue(条件值) & ResourceStrings.zuo(7008)
        Dim sqlCommand As MySqlCommand = New MySqlCommand(str语句, DirectCast(sqlConnection, MySqlConnection)) '实例化SqlCommand类
        Dim Reader As MySqlDataReader = sqlCommand.ExecuteReader()
        Try
        If Reader.Read Then
            ' Column n is written by reflection to the property named SecondaryTexts(n). Each
            ' index from 0 to 末位 must name a public property, and raw reader values are assigned
            ' unconverted, so each property type must accept its column's runtime type.
            For n As Integer = 0 To 末位
                类型.GetProperty(ParcelScanRecord.SecondaryTexts(n)).SetValue(mh_ls, Reader.GetValue(n), Nothing)
            Next
            Return mh_ls
        End If
        ' No matching row gives the default record, as in ReadDeliveryOrder.
        Return mh_ls
        Finally
            Reader.Close()
        End Try
    End Function
#End Region

#Region "按包裹类字段生成参数"
    ''' <summary>
    ''' 按包裹类字段生成参数并执行语句
    ''' </summary>
    ''' <param name="记录">包裹信息</param>
    ''' <param name="sqlConnection">MySqlConnection对象</param>
    Public Shared Function BindSearchParameters(ByVal 记录 As Object, ByVal sqlConnection As Object) As Boolean
        Dim 字段 As String = ""
        Dim 参数 As String = ""
        Dim 末位 As Integer = ParcelScanRecord.PrimaryTexts.Length - 1
        ' Builds two lists in step from entries 1 to 末位: the column names, and the parameter names
        ' made of prefix zuo(9518) plus the column name. Both lists are separated by zuo(9302).
        For n As Integer = 1 To 末位
            If n <> 末位 Then
                字段 = 字段 & ParcelScanRecord.PrimaryTexts(n) & ResourceStrings.zuo(9302)
                参数 = 参数 & ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n) & ResourceStrings.zuo(9302)
            Else
                字段 = 字段 & ParcelScanRecord.PrimaryTexts(n)
                参数 = 参数 & ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n)
            End If
        Next
        ' The two lists sit between fragments zuo(51356), zuo(9566) and zuo(3112). Unlike the
        ' other statements, no condition value is added.
        Dim str语句 As String = ResourceStrings.zuo(51356) & 字段 & ResourceStrings.zuo(9566) & 参数 & ResourceStrings.zuo(3112)
        ' 末位 slots, indexes 0 to 末位 - 1, serve entries 1 to 末位, so entry n lands in slot n - 1.
        ' With 末位 = 21 that is 21 parameters; when 末位 is 0 the array is empty and both loops below
        ' are skipped.
        Dim myParameter(末位 - 1) As MySql.Data.MySqlClient.MySqlParameter
        For n As Integer = 1 To 末位
            ' TertiaryTexts(n) picks the MySqlDbType by matching one of five resource texts. Every
            ' entry from 1 to 末位 must match one of them, since a slot left Nothing cannot take the
            ' Value assignment below.
            If ParcelScanRecord.TertiaryTexts(n) = ResourceStrings.zuo(6238) Then
                myParameter(n - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n), MySqlDbType.DateTime)
            ElseIf ParcelScanRecord.TertiaryTexts(n) = ResourceStrings.zuo(6230) Then
                myParameter(n - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n), MySqlDbType.VarChar)
            ElseIf ParcelScanRecord.TertiaryTexts(n) = ResourceStrings.zuo(9588) Then
                myParameter(n - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n), MySqlDbType.Int32)
            ElseIf ParcelScanRecord.TertiaryTexts(n) = ResourceStrings.zuo(6246) Then
                myParameter(n - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n), MySqlDbType.Decimal)
            ElseIf ParcelScanRecord.TertiaryTexts(n) = ResourceStrings.zuo(9598) Then
                myParameter(n - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n), MySqlDbType.MediumBlob)
            End If
        Next
        Dim sqlCommand As MySqlCommand = New MySqlCommand(str语句, DirectCast(sqlConnection, MySqlConnection)) '实例化SqlCommand类
        If myParameter IsNot Nothing Then
            sqlCommand.Parameters.AddRange(myParameter)
        End If
        Dim 类型 As Type = GetType(ParcelScanRecord)
        For n As Integer = 1 To 末位
            ' Each value is read by reflection from property SecondaryTexts(n) of 记录, so 记录 must
            ' be a ParcelScanRecord and each name must exist on that type. Entry 0 is never bound.
            myParameter(n - 1).Value = 类型.GetProperty(ParcelScanRecord.SecondaryTexts(n)).GetValue(记录, Nothing)
        Next
        ' True when at least one row is affected; errors propagate.
        Dim i As Integer = sqlCommand.ExecuteNonQuery()
        If i > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' 按包裹类字段生成修改参数并执行语句
    ''' </summary>
    ''' <param name="记录">包裹信息</param>
    ''' <param name="条件值">修改条件值</param>
    ''' <param name="sqlConnection">MySqlConnection对象</param>
    Public Shared Function BindUpdateParameters(ByVal 记录 As Object, ByVal 条件值 As Object, ByVal sqlConnection As Object) As Boolean
        Dim 参数 As String = ""
        Dim 末位 As Integer = ParcelScanRecord.PrimaryTexts.Length - 1
        ' Each entry joins the column name, fragment zuo(9606) and the column name again,
        ' separated by zuo(9302). The placeholders this forms must match the parameter names built
        ' below from zuo(9518) plus the column name.
        For n As Integer = 1 To 末位
            If n <> 末位 Then
                参数 = 参数 & ParcelScanRecord.PrimaryTexts(n) & ResourceStrings.zuo(9606) & ParcelScanRecord.PrimaryTexts(n) & ResourceStrings.zuo(9302)
            Else
                参数 = 参数 & ParcelScanRecord.PrimaryTexts(n) & ResourceStrings.zuo(9606) & ParcelScanRecord.PrimaryTexts(n)
            End If
        Next
        ' The target row is chosen by the escaped 条件值 after fragment zuo(9660), spliced into the
        ' text. The new values are bound as parameters.
        Dim str语句 As String = ResourceStrings.zuo(51394) & 参数 & ResourceStrings.zuo(9660) & EscapeValue(条件值) & ResourceStrings.zuo(7008)
        ' Array sizing, slot mapping and type choice repeat BindSearchParameters, so a change to
        ' the type texts must be made in both.
        Dim myParameter(末位 - 1) As MySql.Data.MySqlClient.MySqlParameter
        For n As Integer = 1 To 末位
            If ParcelScanRecord.TertiaryTexts(n) = ResourceStrings.zuo(6238) Then
                myParameter(n - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n), MySqlDbType.DateTime)
            ElseIf ParcelScanRecord.TertiaryTexts(n) = ResourceStrings.zuo(6230) Then
                myParameter(n - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n), MySqlDbType.VarChar)
            ElseIf ParcelScanRecord.TertiaryTexts(n) = ResourceStrings.zuo(9588) Then
                myParameter(n - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n), MySqlDbType.Int32)
            ElseIf ParcelScanRecord.TertiaryTexts(n) = ResourceStrings.zuo(6246) Then
                myParameter(n - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n), MySqlDbType.Decimal)
            ElseIf ParcelScanRecord.TertiaryTexts(n) = ResourceStrings.zuo(9598) Then
                myParameter(n - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & ParcelScanRecord.PrimaryTexts(n), MySqlDbType.MediumBlob)
            End If
        Next
        Dim sqlCommand As MySqlCommand = New MySqlCommand(str语句, DirectCast(sqlConnection, MySqlConnection)) '实例化SqlCommand类
        If myParameter IsNot Nothing Then
            sqlCommand.Parameters.AddRange(myParameter)
        End If
        Dim 类型 As Type = GetType(ParcelScanRecord)
        For n As Integer = 1 To 末位
            ' Same reflection read as in BindSearchParameters, entries 1 to 末位 only.
            myParameter(n - 1).Value = 类型.GetProperty(ParcelScanRecord.SecondaryTexts(n)).GetValue(记录, Nothing)
        Next
        ' False when no row matches 条件值.
        Dim i As Integer = sqlCommand.ExecuteNonQuery()
        If i > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' 按条件执行语句
    ''' </summary>
    ''' <param name="条件值">条件值</param>
    ''' <param name="sqlConnection">MySqlConnection对象</param>
    Public Shared Function ExecuteStatement(ByVal 条件值 As Object, ByVal sqlConnection As Object) As Boolean
        ' Runs statement zuo(51436) with the escaped value spliced in. Nothing is bound, and True
        ' means at least one row was affected.
        Dim str语句 As String = ResourceStrings.zuo(51436) & EscapeValue(条件值) & ResourceStrings.zuo(7008)
        Dim sqlCommand As MySqlCommand = New MySqlCommand(str语句, DirectCast(sqlConnection, MySqlConnection)) '实例化SqlCommand类
        Dim i As Integer = sqlCommand.ExecuteNonQuery()
        If i > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' 转义条件值中的字符串字面量特殊字符
    ''' </summary>
    ''' <param name="值">条件值</param>
    Private Shared Function EscapeValue(ByVal 值 As Object) As String
        ' A non-String argument, such as a number, throws InvalidCastException rather than being
        ' converted.
        Dim 文本 As String = DirectCast(值, String)
        ' Nothing becomes an empty string, so callers still get a complete statement.
        If 文本 Is Nothing Then Return ""
        ' MySqlHelper.EscapeString escapes quote and backslash characters so the value cannot end
        ' the string literal it is placed in. It adds no quotes itself.
        Return MySqlHelper.EscapeString(文本)
    End Function
#End Region

End Class
End Namespace
