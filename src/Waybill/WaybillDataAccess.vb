Imports MySql.Data.MySqlClient
Imports App.Sales.Records
Imports AppStorage
Imports Resources2

Namespace Waybill
    ''' <summary>
    ''' Shared functions over DeliveryRecord rows, with no instance state. The first group gets its
    ''' connection from LocalStorage.SecondaryBuffer.GetMySqlConnection. The later ones take the
    ''' connection as an Object and cast it to MySqlConnection, so passing anything else throws
    ''' InvalidCastException. Every command text is assembled from numbered ResourceStrings entries
    ''' with the caller's values spliced in between them.
    ''' </summary>
    Friend Class WaybillDataAccess

        '通过开始、结束日期获取业务数据表
        Public Shared Function FetchDateRangeTable(ByVal 开始日期 As Object, ByVal 结束日期 As Object) As DataTable

            Dim cmd As String
            Dim 表名 As String
            Dim 连接 As MySqlConnection

            连接 = LocalStorage.SecondaryBuffer.GetMySqlConnection()

            ' The command is five pieces: a fixed leading string, the formatted start date, a
            ' joining string, the formatted end date and a closing string. String.Concat joins
            ' them in that order.
            Dim strCmd(4) As String
            strCmd(0) = ResourceStrings.GetString(40598)
            ' The Object argument must really be a DateTimePicker or CType throws. Both dates go
            ' through the same resource format string, so they always share one text layout.
            strCmd(1) = Format(CType(开始日期, DateTimePicker).Value, ResourceStrings.GetString(6256))
            strCmd(2) = ResourceStrings.GetString(6990)
            strCmd(3) = Format(CType(结束日期, DateTimePicker).Value, ResourceStrings.GetString(6256))
            strCmd(4) = ResourceStrings.GetString(7008)
            cmd = String.Concat(strCmd)

            表名 = ResourceStrings.GetString(7014)
            ' Table name resource 7014 is the same one QueryDataTable uses, so both date-range
            ' fetches produce a table under the same name.
            Dim Table As DataTable = FillTableFromCommand(cmd, 表名, 连接)

            FetchDateRangeTable = Table

        End Function

        ''' <summary>
        ''' Runs the command through a MySqlDataAdapter into a fresh DataSet under 表名 and returns
        ''' that named table. DataAdapter.Fill opens a closed connection for the call and restores
        ''' its state afterwards, so this path does not need an open connection. Any exception is
        ''' caught and the empty DataTable from the declaration is returned, so a failed query looks
        ''' the same to callers as one with no rows.
        ''' </summary>
        Public Shared Function FillTableFromCommand(ByVal 命令文本 As Object, ByVal 表名 As Object, ByVal 连接 As Object) As DataTable
            Dim 适配器 As New MySqlDataAdapter()
            Dim 数据集 As New DataSet()
            Dim Table As New DataTable()
            Dim strCmd As String = CStr(命令文本)
            Dim mySqlComm As New MySqlCommand(strCmd, CType(连接, MySqlConnection))
            Try
                适配器.SelectCommand = mySqlComm
                适配器.Fill(数据集, CStr(表名))
                ' Fill created the table under the name passed to it, so looking it up by the same
                ' name returns the filled table.
                Table = 数据集.Tables(CStr(表名))
                FillTableFromCommand = Table
            Catch ex As Exception
                FillTableFromCommand = Table
            End Try
        End Function

        ''' <summary>
        ''' Splices 单号 between resource 40856 and closing string 7008 and runs it with
        ''' ExecuteReader, which needs an already open connection. The result is True when at least
        ''' one row comes back; only the first row is read.
        ''' </summary>
        Public Shared Function ExistsInDatabase(ByVal 单号 As Object) As Boolean
            Dim mySqlComm As MySqlCommand
            Dim 连接 As MySqlConnection
            Dim mySqlRead As MySqlDataReader
            Dim strCmd As String

            连接 = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            strCmd = ResourceStrings.GetString(40856) & CStr(单号) & ResourceStrings.GetString(7008)

            mySqlComm = New MySqlCommand(strCmd, 连接)
            mySqlRead = mySqlComm.ExecuteReader
            ' The reader is closed on both branches before returning. A MySqlConnection allows
            ' only one open reader at a time, so a reader left open would make the next command on
            ' that connection fail.
            If mySqlRead.Read Then
                mySqlRead.Close()
                ExistsInDatabase = True
            Else
                mySqlRead.Close()
                ExistsInDatabase = False
            End If
        End Function

        ''' <summary>
        ''' Maps the first returned row into a new DeliveryRecord by column position 0 through 16.
        ''' The command text from resource 40920 must therefore yield exactly these seventeen
        ''' columns in this order. With no row, the freshly constructed record is returned unchanged
        ''' instead of Nothing, so callers see default property values.
        ''' </summary>
        Public Shared Function ReadRecord(ByVal 单号 As Object) As DeliveryRecord
            Dim mySqlComm As MySqlCommand
            Dim mySqlRead As MySqlDataReader
            Dim 连接 As MySqlConnection
            Dim 结果 As Boolean
            Dim strCmd As String
            Dim 记录 As New DeliveryRecord()

            连接 = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            strCmd = ResourceStrings.GetString(40920) & CStr(单号) & ResourceStrings.GetString(7008)
            mySqlComm = New MySqlCommand(strCmd, 连接)
            mySqlRead = mySqlComm.ExecuteReader
            结果 = mySqlRead.Read
            If 结果 Then
                With 记录
                    ' Column 0 goes to SerialNumber here, but InsertRecord and UpdateRecord never
                    ' bind SerialNumber. The remaining columns 1 to 16 line up with their sixteen
                    ' parameters.
                    .SerialNumber = mySqlRead.GetValue(0)
                    .WaybillNumber = mySqlRead.GetValue(1)
                    .PaiJianRiQi = mySqlRead.GetValue(2)
                    .ZhongLiang = mySqlRead.GetValue(3)
                    .DaiShouJinE = mySqlRead.GetValue(4)
                    .FreightCollectAmount = mySqlRead.GetValue(5)
                    .DeliveryFee = mySqlRead.GetValue(6)
                    .ShangYiWangDianDaiMa = mySqlRead.GetValue(7)
                    .ShangYiWangDianMingCheng = mySqlRead.GetValue(8)
                    .CaoZuoWangDianDaiMa = mySqlRead.GetValue(9)
                    .CaoZuoWangDianMingCheng = mySqlRead.GetValue(10)
                    .YeWuYuanGongHao = mySqlRead.GetValue(11)
                    .YeWuYuanXingMing = mySqlRead.GetValue(12)
                    .YeWuYuanDianHua = mySqlRead.GetValue(13)
                    .CaoZuoYuanGongHao = mySqlRead.GetValue(14)
                    .CaoZuoYuanXingMing = mySqlRead.GetValue(15)
                    .CaoZuoDianNaoIP = mySqlRead.GetValue(16)
                End With
                mySqlRead.Close()
                ReadRecord = 记录
            Else
                mySqlRead.Close()
                ReadRecord = 记录
            End If
        End Function

        ''' <summary>
        ''' Binds sixteen named parameters to the command text from resource 41162 and returns True
        ''' when ExecuteNonQuery reports at least one affected row. Each name, "?" marker included,
        ''' must match a placeholder in that text. Parameter types are fixed per slot: VarChar,
        ''' DateTime, four Decimals and ten VarChars.
        ''' </summary>
        Public Shared Function InsertRecord(ByVal 记录 As Object) As Boolean
            Dim MyCmd As MySqlCommand
            Dim 连接 As MySqlConnection
            Dim MyParam(15) As MySqlParameter
            Dim strCmd As String

            strCmd = ResourceStrings.GetString(41162)

            MyParam(0) = New MySqlParameter("?单号", MySqlDbType.VarChar)
            MyParam(1) = New MySqlParameter("?排件日期", MySqlDbType.DateTime)
            MyParam(2) = New MySqlParameter("?重量", MySqlDbType.Decimal)
            MyParam(3) = New MySqlParameter("?代收金额", MySqlDbType.Decimal)
            MyParam(4) = New MySqlParameter("?到付金额", MySqlDbType.Decimal)
            MyParam(5) = New MySqlParameter("?派费", MySqlDbType.Decimal)
            MyParam(6) = New MySqlParameter("?上一网点代码", MySqlDbType.VarChar)
            MyParam(7) = New MySqlParameter("?上一网点名称", MySqlDbType.VarChar)
            MyParam(8) = New MySqlParameter("?操作网点代码", MySqlDbType.VarChar)
            MyParam(9) = New MySqlParameter("?操作网点名称", MySqlDbType.VarChar)
            MyParam(10) = New MySqlParameter("?业务员工号", MySqlDbType.VarChar)
            MyParam(11) = New MySqlParameter("?业务员姓名", MySqlDbType.VarChar)
            MyParam(12) = New MySqlParameter("?业务员电话", MySqlDbType.VarChar)
            MyParam(13) = New MySqlParameter("?操作员工号", MySqlDbType.VarChar)
            MyParam(14) = New MySqlParameter("?操作员姓名", MySqlDbType.VarChar)
            MyParam(15) = New MySqlParameter("?操作电脑IP", MySqlDbType.VarChar)

            连接 = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            MyCmd = New MySqlCommand(strCmd, 连接)
            If MyParam IsNot Nothing Then
                MyCmd.Parameters.AddRange(MyParam)
            End If
            ' 记录 must be a DeliveryRecord or the cast throws. Values are assigned after AddRange,
            ' which still works because the command holds the same parameter objects that MyParam
            ' references.
            With CType(记录, DeliveryRecord)
                MyParam(0).Value = .WaybillNumber
                MyParam(1).Value = .PaiJianRiQi
                MyParam(2).Value = .ZhongLiang
                MyParam(3).Value = .DaiShouJinE
                MyParam(4).Value = .FreightCollectAmount
                MyParam(5).Value = .DeliveryFee
                MyParam(6).Value = .ShangYiWangDianDaiMa
                MyParam(7).Value = .ShangYiWangDianMingCheng
                MyParam(8).Value = .CaoZuoWangDianDaiMa
                MyParam(9).Value = .CaoZuoWangDianMingCheng
                MyParam(10).Value = .YeWuYuanGongHao
                MyParam(11).Value = .YeWuYuanXingMing
                MyParam(12).Value = .YeWuYuanDianHua
                MyParam(13).Value = .CaoZuoYuanGongHao
                MyParam(14).Value = .CaoZuoYuanXingMing
                MyParam(15).Value = .CaoZuoDianNaoIP
            End With
            ' ExecuteNonQuery returns the affected-row count, so zero affected rows gives False
            ' rather than an error.
            InsertRecord = MyCmd.ExecuteNonQuery > 0
        End Function

        ''' <summary>
        ''' Uses the same sixteen parameters and the same property-to-slot mapping as InsertRecord;
        ''' only the command text from resource 41614 differs. A change to DeliveryRecord's fields
        ''' has to be made in both lists in step.
        ''' </summary>
        Public Shared Function UpdateRecord(ByVal 记录 As Object) As Boolean
            Dim Mycmd As MySqlCommand
            Dim 连接 As MySqlConnection
            Dim MyParam(15) As MySqlParameter
            Dim strCmd As String

            strCmd = ResourceStrings.GetString(41614)

            MyParam(0) = New MySqlParameter("?单号", MySqlDbType.VarChar)
            MyParam(1) = New MySqlParameter("?排件日期", MySqlDbType.DateTime)
            MyParam(2) = New MySqlParameter("?重量", MySqlDbType.Decimal)
            MyParam(3) = New MySqlParameter("?代收金额", MySqlDbType.Decimal)
            MyParam(4) = New MySqlParameter("?到付金额", MySqlDbType.Decimal)
            MyParam(5) = New MySqlParameter("?派费", MySqlDbType.Decimal)
            MyParam(6) = New MySqlParameter("?上一网点代码", MySqlDbType.VarChar)
            MyParam(7) = New MySqlParameter("?上一网点名称", MySqlDbType.VarChar)
            MyParam(8) = New MySqlParameter("?操作网点代码", MySqlDbType.VarChar)
            MyParam(9) = New MySqlParameter("?操作网点名称", MySqlDbType.VarChar)
            MyParam(10) = New MySqlParameter("?业务员工号", MySqlDbType.VarChar)
            MyParam(11) = New MySqlParameter("?业务员姓名", MySqlDbType.VarChar)
            MyParam(12) = New MySqlParameter("?业务员电话", MySqlDbType.VarChar)
            MyParam(13) = New MySqlParameter("?操作员工号", MySqlDbType.VarChar)
            MyParam(14) = New MySqlParameter("?操作员姓名", MySqlDbType.VarChar)
            MyParam(15) = New MySqlParameter("?操作电脑IP", MySqlDbType.VarChar)

            连接 = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Mycmd = New MySqlCommand(strCmd, 连接)
            If MyParam IsNot Nothing Then
                Mycmd.Parameters.AddRange(MyParam)
            End If
            With CType(记录, DeliveryRecord)
                MyParam(0).Value = .WaybillNumber
                MyParam(1).Value = .PaiJianRiQi
                MyParam(2).Value = .ZhongLiang
                MyParam(3).Value = .DaiShouJinE
                MyParam(4).Value = .FreightCollectAmount
                MyParam(5).Value = .DeliveryFee
                MyParam(6).Value = .ShangYiWangDianDaiMa
                MyParam(7).Value = .ShangYiWangDianMingCheng
                MyParam(8).Value = .CaoZuoWangDianDaiMa
                MyParam(9).Value = .CaoZuoWangDianMingCheng
                MyParam(10).Value = .YeWuYuanGongHao
                MyParam(11).Value = .YeWuYuanXingMing
                MyParam(12).Value = .YeWuYuanDianHua
                MyParam(13).Value = .CaoZuoYuanGongHao
                MyParam(14).Value = .CaoZuoYuanXingMing
                MyParam(15).Value = .CaoZuoDianNaoIP
            End With
            UpdateRecord = Mycmd.ExecuteNonQuery() > 0

        End Function

        ''' <summary>
        ''' Splices 单号 between resource 42064 and 7008 and runs it with ExecuteNonQuery. The Boolean
        ''' therefore reflects whether any row was affected, not a count read from a result set.
        ''' </summary>
        Public Shared Function ExecuteSqlCount(ByVal 单号 As Object) As Boolean
            Dim Mycmd As MySqlCommand
            Dim 连接 As MySqlConnection
            Dim strCmd As String
            strCmd = ResourceStrings.GetString(42064) & CStr(单号) & ResourceStrings.GetString(7008)
            连接 = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Mycmd = New MySqlCommand(strCmd, 连接)
            ExecuteSqlCount = Mycmd.ExecuteNonQuery() > 0
        End Function

        ''' <summary>
        ''' Fills the ByRef array with the first column of every returned row for the date range,
        ''' using the caller's connection. Returns True when at least one row came back. The closing
        ''' string here is resource 9962 rather than 7008.
        ''' </summary>
        Public Shared Function LoadStringColumns(ByRef 结果数组() As String, ByVal 开始日期 As Object, ByVal 结束日期 As Object, ByVal 连接 As Object) As Boolean
            Dim mySqlComm As MySqlCommand
            Dim mySqlRead As MySqlDataReader
            Dim 序号 As Long
            Dim cmd As String

            Dim strCmd(4) As String
            strCmd(0) = ResourceStrings.GetString(64312)
            strCmd(1) = Format(CType(开始日期, DateTimePicker).Value, ResourceStrings.GetString(6256))
            strCmd(2) = ResourceStrings.GetString(6990)
            strCmd(3) = Format(CType(结束日期, DateTimePicker).Value, ResourceStrings.GetString(6256))
            strCmd(4) = ResourceStrings.GetString(9962)
            cmd = String.Concat(strCmd)

            mySqlComm = New MySqlCommand(cmd, CType(连接, MySqlConnection))
            mySqlRead = mySqlComm.ExecuteReader
            序号 = -1
            ' The array is reset to one element before reading, so it is never Nothing. On an
            ' empty result the caller gets a length-1 array whose only element is Nothing,
            ' together with False.
            ReDim 结果数组(0)
            If mySqlRead.HasRows Then
                ' 序号 starts at -1, so the first row lands at index 0 without growing the
                ' single-element array. With three rows it ends at 2 and the array has length 3.
                ' ReDim Preserve keeps earlier values on each growth.
                Do While mySqlRead.Read
                    序号 += 1
                    ReDim Preserve 结果数组(序号)
                    结果数组(序号) = mySqlRead.GetValue(0)
                Loop
                mySqlRead.Close()
                LoadStringColumns = True
            Else
                mySqlRead.Close()
                LoadStringColumns = False
            End If
        End Function

        ''' <summary>
        ''' 条件 is inserted as raw text between resources 64422 and 9918, followed by the date range.
        ''' From the first row, column 0 is read with GetInt32 into RecordCount and column 1 as an
        ''' Object into TotalAmount. Any exception returns 记录 as it stands: all defaults, or
        ''' RecordCount already filled if the failure came at column 1.
        ''' </summary>
        Public Shared Function LoadTotalsRecord(ByVal 条件 As Object, ByVal 开始日期 As Object, ByVal 结束日期 As Object, ByVal 连接 As Object) As ap.QueryResult
            ' The reader starts as Nothing. If the failure happens before ExecuteReader returns,
            ' the Close in the Catch throws, and the inner empty Catch absorbs that.
            Dim dataReader As MySqlDataReader = Nothing
            Dim 记录 As New ap.QueryResult()
            Dim cmd As MySqlCommand
            Dim cmdstring As String
            Try
                Dim str(6) As String
                str(0) = ResourceStrings.GetString(64422)
                str(1) = CStr(条件)
                str(2) = ResourceStrings.GetString(9918)
                str(3) = Format(CType(开始日期, DateTimePicker).Value, ResourceStrings.GetString(6256))
                str(4) = ResourceStrings.GetString(6990)
                str(5) = Format(CType(结束日期, DateTimePicker).Value, ResourceStrings.GetString(6256))
                str(6) = ResourceStrings.GetString(7008)
                cmdstring = String.Concat(str)
                cmd = New MySqlCommand(cmdstring, CType(连接, MySqlConnection))
                dataReader = cmd.ExecuteReader
                ' With no row, control falls through, the reader is closed and the default-valued
                ' 记录 is returned.
                If dataReader.Read Then
                    记录.RecordCount = dataReader.GetInt32(0)
                    记录.TotalAmount = dataReader.GetValue(1)
                    dataReader.Close()
                    Return 记录
                End If
                dataReader.Close()
                LoadTotalsRecord = 记录
            Catch exception As Exception
                Try
                    dataReader.Close()
                Catch
                End Try
                LoadTotalsRecord = 记录
            End Try
        End Function

        ''' <summary>
        ''' Has the same shape and error handling as LoadTotalsRecord, but the command is resource
        ''' 42358 followed directly by 单号, with no closing string appended.
        ''' </summary>
        Public Shared Function GetTotalsRecord(ByVal 单号 As Object, ByVal 连接 As Object) As ap.QueryResult
            Dim dataReader As MySqlDataReader = Nothing
            Dim 记录 As New ap.QueryResult()
            Try
                Dim cmd As MySqlCommand
                Dim cmdstring As String = ResourceStrings.GetString(42358) & CStr(单号)
                cmd = New MySqlCommand(cmdstring, CType(连接, MySqlConnection))
                dataReader = cmd.ExecuteReader
                If dataReader.Read Then
                    记录.RecordCount = dataReader.GetInt32(0)
                    记录.TotalAmount = dataReader.GetValue(1)
                    dataReader.Close()
                    Return 记录
                End If
                dataReader.Close()
                GetTotalsRecord = 记录
            Catch exception As Exception
                Try
                    dataReader.Close()
                Catch
                End Try
                GetTotalsRecord = 记录
            End Try
        End Function

        ''' <summary>
        ''' Builds a column list from DeliveryRecord.LabelTableOne starting at index 1, so entry 0
        ''' is left out. The list is framed with resources 9308 and 42460 and the date range, then
        ''' filled through FillTableFromCommand, so errors yield an empty table. Unlike
        ''' FetchDateRangeTable, it runs on the caller's connection.
        ''' </summary>
        Public Shared Function QueryDataTable(ByVal 开始日期 As Object, ByVal 结束日期 As Object, ByVal 连接 As Object) As DataTable
            Dim 表名 As String = ""
            Dim cmd As String = ""
            Dim 字段 As String = ""
            Dim 上限 As Integer

            上限 = DeliveryRecord.LabelTableOne.Length - 1
            ' With a LabelTableOne of length 4, 上限 is 3 and entries 1 and 2 are each followed by
            ' separator 9302, while entry 3 is not. That gives three names with two separators.
            ' With length 1 the loop does not run and the list is empty.
            For 序号 As Integer = 1 To 上限
                If 序号 <> 上限 Then
                    字段 = 字段 & DeliveryRecord.LabelTableOne(序号) & ResourceStrings.GetString(9302)
                Else
                    字段 = 字段 & DeliveryRecord.LabelTableOne(序号)
                End If
            Next

            cmd = ResourceStrings.GetString(9308) & 字段 & ResourceStrings.GetString(42460) & Format(CType(开始日期, DateTimePicker).Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(6990) & Format(CType(结束日期, DateTimePicker).Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(7008)
            表名 = ResourceStrings.GetString(7014)
            QueryDataTable = FillTableFromCommand(cmd, 表名, 连接)
        End Function

        ''' <summary>
        ''' Wraps 条件 between resources 42528 and 7008 and returns True when the reader yields at
        ''' least one row.
        ''' </summary>
        Public Shared Function HasAnyRows(ByVal 条件 As Object, ByVal 连接 As Object) As Boolean
            Dim mySqlComm As MySqlCommand
            Dim mySqlRead As MySqlDataReader
            Dim strCmd As String
            strCmd = ResourceStrings.GetString(42528) & CStr(条件) & ResourceStrings.GetString(7008)

            mySqlComm = New MySqlCommand(strCmd, CType(连接, MySqlConnection))
            mySqlRead = mySqlComm.ExecuteReader
            If mySqlRead.Read Then
                mySqlRead.Close()
                HasAnyRows = True
            Else
                mySqlRead.Close()
                HasAnyRows = False
            End If
        End Function

        ''' <summary>
        ''' Uses the same leading resource 42528 as HasAnyRows, but builds the condition from the
        ''' field name, resource 8612 and the value, each inserted as raw text.
        ''' </summary>
        Public Shared Function RunSelectCheck(ByVal 条件字段 As Object, ByVal 条件值 As Object, ByVal 连接 As Object) As Boolean
            Dim mySqlComm As MySqlCommand
            Dim mySqlRead As MySqlDataReader
            Dim strCmd As String
            strCmd = ResourceStrings.GetString(42528) & CStr(条件字段) & ResourceStrings.GetString(8612) & CStr(条件值) & ResourceStrings.GetString(7008)

            mySqlComm = New MySqlCommand(strCmd, CType(连接, MySqlConnection))
            mySqlRead = mySqlComm.ExecuteReader
            If mySqlRead.Read Then
                mySqlRead.Close()
                RunSelectCheck = True
            Else
                mySqlRead.Close()
                RunSelectCheck = False
            End If
        End Function

        ''' <summary>
        ''' Selects every LabelTableOne column, starting from index 0 here, for the row matching the
        ''' field/value condition. It copies column i into the DeliveryRecord property named
        ''' LabelTableTwo(i) by reflection. LabelTableTwo must be index-aligned with LabelTableOne
        ''' and hold at least as many names. GetProperty returns Nothing for an unknown name, and
        ''' SetValue throws when the database value is not assignable to the property type. With no
        ''' row, a default record is returned.
        ''' </summary>
        Public Shared Function MapReaderToRecord(ByVal 条件字段 As Object, ByVal 条件值 As Object, ByVal 连接 As Object) As DeliveryRecord
            Dim mySqlComm As MySqlCommand
            Dim mySqlRead As MySqlDataReader
            Dim 记录 As New DeliveryRecord()
            Dim 类型 As Type = GetType(DeliveryRecord)
            Dim 字段 As String = ""
            Dim 上限 As Integer
            Dim strCmd As String

            上限 = DeliveryRecord.LabelTableOne.Length - 1
            For 序号 As Integer = 0 To 上限
                If 序号 <> 上限 Then
                    字段 = 字段 & DeliveryRecord.LabelTableOne(序号) & ResourceStrings.GetString(9302)
                Else
                    字段 = 字段 & DeliveryRecord.LabelTableOne(序号)
                End If
            Next

            strCmd = ResourceStrings.GetString(9308) & 字段 & ResourceStrings.GetString(42592) & CStr(条件字段) & ResourceStrings.GetString(8612) & CStr(条件值) & ResourceStrings.GetString(7008)
            mySqlComm = New MySqlCommand(strCmd, CType(连接, MySqlConnection))
            mySqlRead = mySqlComm.ExecuteReader
            If mySqlRead.Read Then
                For 列号 As Integer = 0 To 上限
                    类型.GetProperty(DeliveryRecord.LabelTableTwo(列号)).SetValue(记录, mySqlRead.GetValue(列号), Nothing)
                Next
                mySqlRead.Close()
                MapReaderToRecord = 记录
            Else
                mySqlRead.Close()
                MapReaderToRecord = 记录
            End If
        End Function

        ''' <summary>
        ''' Builds a column list and a matching parameter list from LabelTableOne indices 1 to 上限.
        ''' Each parameter name is resource 9518 followed by the column name, and the statement is
        ''' 42640 + columns + 9566 + parameters + 3112. Entry 0 is never part of the statement.
        ''' Returns True when at least one row is affected.
        ''' </summary>
        Public Shared Function UpdateRecordByReflection(ByVal 记录 As Object, ByVal 连接 As Object) As Boolean
            Dim Mycmd As MySqlCommand
            Dim MyParam() As MySqlParameter
            Dim 类型 As Type
            Dim 字段 As String = ""
            Dim 参数名 As String = ""
            Dim strCmd As String
            Dim 上限 As Integer

            上限 = DeliveryRecord.LabelTableOne.Length - 1
            For 序号 As Integer = 1 To 上限
                If 序号 <> 上限 Then
                    字段 = 字段 & DeliveryRecord.LabelTableOne(序号) & ResourceStrings.GetString(9302)
                    参数名 = 参数名 & ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号) & ResourceStrings.GetString(9302)
                Else
                    字段 = 字段 & DeliveryRecord.LabelTableOne(序号)
                    参数名 = 参数名 & ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号)
                End If
            Next

            strCmd = ResourceStrings.GetString(42640) & 字段 & ResourceStrings.GetString(9566) & 参数名 & ResourceStrings.GetString(3112)

            ' The array gets 上限 slots, and table entry 序号 goes to slot 序号 - 1. For a LabelTableOne
            ' of length 4, slots 0 to 2 hold entries 1 to 3.
            ReDim MyParam(上限 - 1)
            For 序号 As Integer = 1 To 上限
                ' The LabelTableThree entry at each index picks the parameter's MySqlDbType.
                ' Matching it against five resource strings chooses DateTime, VarChar, Int32,
                ' Decimal or MediumBlob, so each entry from index 1 on must equal one of those
                ' five codes.
                If DeliveryRecord.LabelTableThree(序号) = ResourceStrings.GetString(6238) Then
                    MyParam(序号 - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号), MySqlDbType.DateTime)
                ElseIf DeliveryRecord.LabelTableThree(序号) = ResourceStrings.GetString(6230) Then
                    MyParam(序号 - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号), MySqlDbType.VarChar)
                ElseIf DeliveryRecord.LabelTableThree(序号) = ResourceStrings.GetString(9588) Then
                    MyParam(序号 - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号), MySqlDbType.Int32)
                ElseIf DeliveryRecord.LabelTableThree(序号) = ResourceStrings.GetString(6246) Then
                    MyParam(序号 - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号), MySqlDbType.Decimal)
                ElseIf DeliveryRecord.LabelTableThree(序号) = ResourceStrings.GetString(9598) Then
                    MyParam(序号 - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号), MySqlDbType.MediumBlob)
                End If
            Next

            Mycmd = New MySqlCommand(strCmd, CType(连接, MySqlConnection))
            If MyParam IsNot Nothing Then
                Mycmd.Parameters.AddRange(MyParam)
            End If

            类型 = GetType(DeliveryRecord)
            ' Each value is read by reflection from the property named LabelTableTwo(序号). 记录 is
            ' passed uncast, so PropertyInfo.GetValue throws TargetException unless it is a
            ' DeliveryRecord.
            For 序号 As Integer = 1 To 上限
                MyParam(序号 - 1).Value = 类型.GetProperty(DeliveryRecord.LabelTableTwo(序号)).GetValue(记录, Nothing)
            Next
            UpdateRecordByReflection = Mycmd.ExecuteNonQuery() > 0
        End Function

        ''' <summary>
        ''' Each column from index 1 appears as its name, resource 9606, then its name again, and
        ''' the pairs are joined with 9302. The whole is framed by 42678 and 9660 and a field/value
        ''' condition built as in RunSelectCheck. Parameters use the same 9518-prefix naming, type
        ''' selection and reflection binding as UpdateRecordByReflection, so the two must change
        ''' together.
        ''' </summary>
        Public Shared Function InsertRecordByReflection(ByVal 记录 As Object, ByVal 条件字段 As Object, ByVal 条件值 As Object, ByVal 连接 As Object) As Boolean
            Dim Mycmd As MySqlCommand
            Dim MyParam() As MySqlParameter
            Dim 类型 As Type
            Dim 字段 As String = ""
            Dim strCmd As String
            Dim 上限 As Integer

            上限 = DeliveryRecord.LabelTableOne.Length - 1
            For 序号 As Integer = 1 To 上限
                If 序号 <> 上限 Then
                    字段 = 字段 & DeliveryRecord.LabelTableOne(序号) & ResourceStrings.GetString(9606) & DeliveryRecord.LabelTableOne(序号) & ResourceStrings.GetString(9302)
                Else
                    字段 = 字段 & DeliveryRecord.LabelTableOne(序号) & ResourceStrings.GetString(9606) & DeliveryRecord.LabelTableOne(序号)
                End If
            Next

            strCmd = ResourceStrings.GetString(42678) & 字段 & ResourceStrings.GetString(9660) & CStr(条件字段) & ResourceStrings.GetString(8612) & CStr(条件值) & ResourceStrings.GetString(7008)

            ' Sized and indexed the same way as in UpdateRecordByReflection: 上限 slots, with entry
            ' 序号 in slot 序号 - 1.
            ReDim MyParam(上限 - 1)
            For 序号 As Integer = 1 To 上限
                If DeliveryRecord.LabelTableThree(序号) = ResourceStrings.GetString(6238) Then
                    MyParam(序号 - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号), MySqlDbType.DateTime)
                ElseIf DeliveryRecord.LabelTableThree(序号) = ResourceStrings.GetString(6230) Then
                    MyParam(序号 - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号), MySqlDbType.VarChar)
                ElseIf DeliveryRecord.LabelTableThree(序号) = ResourceStrings.GetString(9588) Then
                    MyParam(序号 - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号), MySqlDbType.Int32)
                ElseIf DeliveryRecord.LabelTableThree(序号) = ResourceStrings.GetString(6246) Then
                    MyParam(序号 - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号), MySqlDbType.Decimal)
                ElseIf DeliveryRecord.LabelTableThree(序号) = ResourceStrings.GetString(9598) Then
                    MyParam(序号 - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(序号), MySqlDbType.MediumBlob)
                End If
            Next

            Mycmd = New MySqlCommand(strCmd, CType(连接, MySqlConnection))
            If MyParam IsNot Nothing Then
                Mycmd.Parameters.AddRange(MyParam)
            End If

            类型 = GetType(DeliveryRecord)
            For 序号 As Integer = 1 To 上限
                MyParam(序号 - 1).Value = 类型.GetProperty(DeliveryRecord.LabelTableTwo(序号)).GetValue(记录, Nothing)
            Next
            ' ExecuteNonQuery's affected-row count decides the result, so a condition that matches
            ' nothing returns False.
            InsertRecordByReflection = Mycmd.ExecuteNonQuery() > 0
        End Function

        ''' <summary>
        ''' Wraps 条件 as raw text between resources 42720 and 7008 and runs it with ExecuteNonQuery.
        ''' True means at least one row was affected; zero affected rows and a statement that
        ''' changed nothing both give False.
        ''' </summary>
        Public Shared Function ExecuteStatement(ByVal 条件 As Object, ByVal 连接 As Object) As Boolean
            Dim Mycmd As MySqlCommand
            Dim strCmd As String
            strCmd = ResourceStrings.GetString(42720) & CStr(条件) & ResourceStrings.GetString(7008)
            Mycmd = New MySqlCommand(strCmd, CType(连接, MySqlConnection))
            ExecuteStatement = Mycmd.ExecuteNonQuery() > 0
        End Function

    End Class
End Namespace
