Imports MySql.Data.MySqlClient
Imports AppStorage
Imports Settlement
Imports ap
Imports Resources2

Namespace Delivery2
    Partial Class DeliveryData2

        ''' <summary>
        ''' Returns Nothing for Nothing. Otherwise the value is turned into text and passed through
        ''' MySqlHelper.EscapeString, which escapes quotes and backslashes before the value is
        ''' spliced between fixed SQL fragments. Because &amp; treats Nothing as an empty string, a
        ''' missing key leaves nothing between those fragments.
        ''' </summary>
        Private Shared Function EscapeValue(ByVal value As Object) As String
            If value Is Nothing Then
                Return Nothing
            End If
            Return MySqlHelper.EscapeString(CStr(value))
        End Function

        '查找一个单号是否存在
        Public Shared Function RecordExists(ByVal billNo As Object) As Boolean
            Dim selt As String
            Dim query As MySqlCommand
            ' The connection comes from LocalStorage.SecondaryBuffer, not from the caller.
            ' ReadDeliveryRecord, SaveRecord and DeleteRecord do the same. The methods below that
            ' take a connection argument use whatever the caller passes.
            Dim sqlConnect As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            ' The statement is the fixed prefix zuo(7034), then the escaped bill number, then
            ' zuo(7008). Every key-spliced statement in this class ends with zuo(7008).
            selt = ResourceStrings.zuo(7034) & EscapeValue(billNo) & ResourceStrings.zuo(7008)
            query = New MySqlCommand(selt, sqlConnect)
            Dim oc As MySqlDataReader = query.ExecuteReader
            ' Returns True as soon as one row comes back; the row's contents are never read. The
            ' reader is closed on both branches before returning, because a MySqlConnection allows
            ' only one open reader at a time. A reader left open would make the next command on
            ' this shared connection fail.
            If oc.Read Then
                oc.Close()
                RecordExists = True
            Else
                oc.Close()
                RecordExists = False
            End If
        End Function

        '查找一个单号单头资料
        Public Shared Function ReadDeliveryRecord(ByVal billNo As Object) As SettlementRecord
            ' Reads one bill's header row into a new SettlementRecord by column position. The
            ' select list behind zuo(7102) must return these 20 columns in exactly this order.
            Dim selt As String
            Dim query As MySqlCommand
            Dim g As New SettlementRecord
            Dim sqlConnect As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            selt = ResourceStrings.zuo(7102) & EscapeValue(billNo) & ResourceStrings.zuo(7008)
            query = New MySqlCommand(selt, sqlConnect)
            Dim oc As MySqlDataReader = query.ExecuteReader
            Try
            ' When no row matches, the untouched new SettlementRecord is returned rather than
            ' Nothing. A missing bill therefore looks like a record with default fields;
            ' RecordExists answers that question separately.
            If oc.Read Then
                ' CInt, CDec, CDate and CStr throw InvalidCastException on a DBNull column, so a
                ' NULL in any of the 20 columns aborts the read. The Finally still closes the
                ' reader.
                g.XuHao = CInt(oc.GetValue(0))
                g.DanHao = CStr(oc.GetValue(1))
                g.PaiJianRiQi = CDate(oc.GetValue(2))
                g.ZhongLiang = CDec(oc.GetValue(3))
                g.DaiShouJinE = CDec(oc.GetValue(4))
                g.DaoFuJinE = CDec(oc.GetValue(5))
                g.TiJiaoDaiShouJinE = CDec(oc.GetValue(6))
                g.TiJiaoDaoFuJinE = CDec(oc.GetValue(7))
                g.ShangJiaoZhuangTai = CStr(oc.GetValue(8))
                g.ShangJiaoRiQi = CDate(oc.GetValue(9))
                g.BeiZhu = CStr(oc.GetValue(10))
                g.ShangYiWangDianDaiMa = CStr(oc.GetValue(11))
                g.ShangYiWangDianMingCheng = CStr(oc.GetValue(12))
                g.CaoZuoWangDianDaiMa = CStr(oc.GetValue(13))
                g.CaoZuoWangDianMingCheng = CStr(oc.GetValue(14))
                g.YeWuYuanGongHao = CStr(oc.GetValue(15))
                g.YeWuYuanXingMing = CStr(oc.GetValue(16))
                g.CaoZuoYuanGongHao = CStr(oc.GetValue(17))
                g.CaoZuoYuanXingMing = CStr(oc.GetValue(18))
                g.CaoZuoDianNaoIP = CStr(oc.GetValue(19))
                ReadDeliveryRecord = g
            Else
                ReadDeliveryRecord = g
            End If
            Finally
                oc.Close()
            End Try
        End Function

        '写入一条数据
        Public Shared Function SaveRecord(ByVal record As Object) As Boolean
            Dim insert As String
            Dim insertq As MySqlCommand
            Dim sqlconnect As MySqlConnection
            ' Throws InvalidCastException if record is not a SettlementRecord.
            Dim row As SettlementRecord = CType(record, SettlementRecord)
            insert = ResourceStrings.zuo(7384)
            ' Builds 19 parameters, one per field except XuHao, in the same order as columns 1–19
            ' of ReadDeliveryRecord. Their names come from the resource table and must match the
            ' placeholders in the zuo(7384) statement.
            Dim parameters As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.zuo(7908), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(7918), MySqlDbType.Datetime),
                New MySqlParameter(ResourceStrings.zuo(7932), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(7942), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(7956), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(7970), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(7988), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(8006), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8020), MySqlDbType.Datetime),
                New MySqlParameter(ResourceStrings.zuo(8034), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8044), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8062), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8080), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8098), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8116), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8132), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8148), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8164), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8180), MySqlDbType.VarChar)
            }
            sqlconnect = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            insertq = New MySqlCommand(insert, sqlconnect)
            If parameters IsNot Nothing Then
                insertq.Parameters.AddRange(parameters)
            End If
            ' Values are set after AddRange. This works because the collection holds these same
            ' parameter objects, so assigning Value through the array changes what the command
            ' sends.
            parameters(0).Value = row.DanHao
            parameters(1).Value = row.PaiJianRiQi
            parameters(2).Value = row.ZhongLiang
            parameters(3).Value = row.DaiShouJinE
            parameters(4).Value = row.DaoFuJinE
            parameters(5).Value = row.TiJiaoDaiShouJinE
            parameters(6).Value = row.TiJiaoDaoFuJinE
            parameters(7).Value = row.ShangJiaoZhuangTai
            parameters(8).Value = row.ShangJiaoRiQi
            parameters(9).Value = row.BeiZhu
            parameters(10).Value = row.ShangYiWangDianDaiMa
            parameters(11).Value = row.ShangYiWangDianMingCheng
            parameters(12).Value = row.CaoZuoWangDianDaiMa
            parameters(13).Value = row.CaoZuoWangDianMingCheng
            parameters(14).Value = row.YeWuYuanGongHao
            parameters(15).Value = row.YeWuYuanXingMing
            parameters(16).Value = row.CaoZuoYuanGongHao
            parameters(17).Value = row.CaoZuoYuanXingMing
            parameters(18).Value = row.CaoZuoDianNaoIP
            ' Success means the server reported at least one affected row. A statement that fails
            ' raises an exception instead of returning False.
            If insertq.ExecuteNonQuery > 0 Then
                SaveRecord = True
            Else
                SaveRecord = False
            End If

        End Function

        '修改数据
        Public Shared Function UpdateRecord(ByVal record As Object, ByVal firstValue As Object, ByVal secondValue As Object, ByVal connection As Object) As Boolean
            Dim update As String
            Dim updateq As MySqlCommand
            Dim row As SettlementRecord = CType(record, SettlementRecord)
            ' The target row is picked by two escaped keys joined with zuo(8612). ValidateRecord,
            ' FindRecord, ExecuteFilteredQuery and ExecuteSimpleQuery use the same join.
            update = ResourceStrings.zuo(8198) & EscapeValue(firstValue) & ResourceStrings.zuo(8612) & EscapeValue(secondValue) & ResourceStrings.zuo(7008)
            ' Only 14 fields are sent: columns 1–5 and 11–19 of the read order. The submitted
            ' amounts, status, submit date and remark are left alone here. Their parameter names,
            ' zuo 7970 through 8034, are the five that InsertPaymentRecord sets.
            Dim parameters As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.zuo(7908), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(7918), MySqlDbType.Datetime),
                New MySqlParameter(ResourceStrings.zuo(7932), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(7942), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(7956), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(8044), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8062), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8080), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8098), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8116), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8132), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8148), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8164), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8180), MySqlDbType.VarChar)
            }
            ' Unlike SaveRecord, this runs on the caller's connection. Passing anything but a
            ' MySqlConnection throws InvalidCastException.
            updateq = New MySqlCommand(update, CType(connection, MySqlConnection))
            If parameters IsNot Nothing Then
                updateq.Parameters.AddRange(parameters)
            End If
            parameters(0).Value = row.DanHao
            parameters(1).Value = row.PaiJianRiQi
            parameters(2).Value = row.ZhongLiang
            parameters(3).Value = row.DaiShouJinE
            parameters(4).Value = row.DaoFuJinE
            parameters(5).Value = row.ShangYiWangDianDaiMa
            parameters(6).Value = row.ShangYiWangDianMingCheng
            parameters(7).Value = row.CaoZuoWangDianDaiMa
            parameters(8).Value = row.CaoZuoWangDianMingCheng
            parameters(9).Value = row.YeWuYuanGongHao
            parameters(10).Value = row.YeWuYuanXingMing
            parameters(11).Value = row.CaoZuoYuanGongHao
            parameters(12).Value = row.CaoZuoYuanXingMing
            parameters(13).Value = row.CaoZuoDianNaoIP
            If updateq.ExecuteNonQuery > 0 Then
                UpdateRecord = True
            Else
                UpdateRecord = False
            End If

        End Function

        '上交
        Public Shared Function InsertPaymentRecord(ByVal billNo As Object, ByVal remark As Object, ByVal collectionAmount As Double, ByVal arrivalAmount As Double, ByVal connection As Object) As Boolean
            Dim update As String
            Dim updateq As MySqlCommand
            ' Keyed by the escaped bill number alone. Writes that bill's submitted collection and
            ' arrival amounts, plus a status, a submit time and the remark.
            update = ResourceStrings.zuo(8644) & EscapeValue(billNo) & ResourceStrings.zuo(7008)
            ' These five parameter names are the same resource entries SaveRecord uses for
            ' TiJiaoDaiShouJinE, TiJiaoDaoFuJinE, ShangJiaoZhuangTai, ShangJiaoRiQi and BeiZhu, in
            ' that order.
            Dim parameters As MySqlParameter() = {
                New MySqlParameter(ResourceStrings.zuo(7970), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(7988), MySqlDbType.Decimal),
                New MySqlParameter(ResourceStrings.zuo(8006), MySqlDbType.VarChar),
                New MySqlParameter(ResourceStrings.zuo(8020), MySqlDbType.Datetime),
                New MySqlParameter(ResourceStrings.zuo(8034), MySqlDbType.VarChar)
            }
            updateq = New MySqlCommand(update, CType(connection, MySqlConnection))
            If parameters IsNot Nothing Then
                updateq.Parameters.AddRange(parameters)
            End If
            parameters(0).Value = collectionAmount
            parameters(1).Value = arrivalAmount
            ' The status is always the fixed text zuo(8828), whatever the bill held before.
            parameters(2).Value = ResourceStrings.zuo(8828)
            ' The submit time is the current local time passed as text. It is formatted with
            ' zuo(6256), the same pattern the date-range queries apply to picker values.
            parameters(3).Value = Format(Now, ResourceStrings.zuo(6256))
            parameters(4).Value = remark
            If updateq.ExecuteNonQuery > 0 Then
                InsertPaymentRecord = True
            Else
                InsertPaymentRecord = False
            End If

        End Function

        Public Shared Function DeleteRecord(ByVal billNo As Object) As Boolean
            Dim deleteSql As String
            Dim deleteq As MySqlCommand
            Dim sqlconnect As MySqlConnection
            ' Deletes by bill number on the SecondaryBuffer connection. Returns True when at least
            ' one row was removed and False when no row matched.
            deleteSql = ResourceStrings.zuo(8838) & EscapeValue(billNo) & ResourceStrings.zuo(7008)
            sqlconnect = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            deleteq = New MySqlCommand(deleteSql, sqlconnect)
            If deleteq.ExecuteNonQuery > 0 Then
                DeleteRecord = True
            Else
                DeleteRecord = False
            End If
        End Function

        Public Shared Function QueryTable(ByVal billNo As Object, ByVal connection As Object) As DataTable
            ' The select is built as in RecordExists but with prefix zuo(8900). The result table
            ' is named zuo(7014), the name all three DataTable queries here share. The statement,
            ' name and caller's connection are handed to FillDataTable.
            Dim selt As String = ResourceStrings.zuo(8900) & EscapeValue(billNo) & ResourceStrings.zuo(7008)
            Dim tableName As String = ResourceStrings.zuo(7014)
            QueryTable = FillDataTable(selt, tableName, connection)
        End Function

        Public Shared Function QueryByCondition(ByVal filter As Object, ByVal startPicker As Object, ByVal endPicker As Object, ByVal connection As Object) As DataTable
            ' The statement is a prefix, the filter text as given, then the start and end picker
            ' values formatted with zuo(6256) and joined by zuo(6990). Both pickers must be
            ' DateTimePicker controls or CType throws. Only their Value, date and time, is read.
            Dim selt As String = ResourceStrings.zuo(9074) & CStr(filter) & ResourceStrings.zuo(9228) & Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
            Dim tableName As String = ResourceStrings.zuo(7014)
            QueryByCondition = FillDataTable(selt, tableName, connection)
        End Function

        Public Shared Function QueryFiltered(ByVal startPicker As Object, ByVal endPicker As Object, ByVal connection As Object) As DataTable
            Dim tableName As String = ""
            Dim selt As String = ""
            Dim columns As String = ""
            ' last is the highest index of LookupTableA. The loop starts at 1, so entry 0 is left
            ' out of the column list.
            Dim last As Integer = SettlementRecord.LookupTableA.Length - 1
            Dim i As Integer
            For i = 1 To last
                ' Separator zuo(9302) goes after every name but the last. With four entries, last
                ' = 3 and the list is A(1), sep, A(2), sep, A(3). With a single entry the loop
                ' does not run and the list is empty.
                If i <> last Then
                    columns = columns & SettlementRecord.LookupTableA(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & SettlementRecord.LookupTableA(i)
                End If
            Next
            ' The column list sits between zuo(9308) and zuo(9326), followed by the same formatted
            ' date range as QueryByCondition.
            selt = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(9326) & Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(7008)
            tableName = ResourceStrings.zuo(7014)
            QueryFiltered = FillDataTable(selt, tableName, connection)
        End Function

        Public Shared Function CheckExists(ByVal value As Object, ByVal connection As Object) As Boolean
            Dim selt As String
            Dim query As MySqlCommand
            ' Only checks whether any row comes back for the escaped value under prefix zuo(9398).
            ' The reader is closed before returning, as in RecordExists.
            selt = ResourceStrings.zuo(9398) & EscapeValue(value) & ResourceStrings.zuo(7008)
            query = New MySqlCommand(selt, CType(connection, MySqlConnection))
            Dim oc As MySqlDataReader = query.ExecuteReader
            If oc.Read Then
                oc.Close()
                CheckExists = True
            Else
                oc.Close()
                CheckExists = False
            End If
        End Function

        Public Shared Function ValidateRecord(ByVal firstValue As Object, ByVal secondValue As Object, ByVal connection As Object) As Boolean
            Dim selt As String
            Dim query As MySqlCommand
            ' Same prefix as CheckExists, with two keys joined by zuo(8612). Returns True only
            ' when a row matches both.
            selt = ResourceStrings.zuo(9398) & EscapeValue(firstValue) & ResourceStrings.zuo(8612) & EscapeValue(secondValue) & ResourceStrings.zuo(7008)
            query = New MySqlCommand(selt, CType(connection, MySqlConnection))
            Dim oc As MySqlDataReader = query.ExecuteReader
            If oc.Read Then
                oc.Close()
                ValidateRecord = True
            Else
                oc.Close()
                ValidateRecord = False
            End If
        End Function

        Public Shared Function LoadRecordByCondition(ByVal value As Object, ByVal connection As Object) As SettlementRecord
            Dim g As New SettlementRecord
            Dim recordType As Type = GetType(SettlementRecord)
            Dim columns As String = ""
            ' Unlike QueryFiltered and the insert and update builders, this loop starts at 0.
            ' Every LookupTableA entry is selected, entry 0 included.
            Dim last As Integer = SettlementRecord.LookupTableA.Length - 1
            Dim i As Integer
            For i = 0 To last
                If i <> last Then
                    columns = columns & SettlementRecord.LookupTableA(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & SettlementRecord.LookupTableA(i)
                End If
            Next
            ' Keyed by one escaped value after zuo(9466). FindRecord builds the same select with a
            ' second key.
            Dim selt As String = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(9466) & EscapeValue(value) & ResourceStrings.zuo(7008)
            Dim query As New MySqlCommand(selt, CType(connection, MySqlConnection))
            Dim oc As MySqlDataReader = query.ExecuteReader
            Try
            If oc.Read Then
                For i = 0 To last
                    ' Column i is copied by reflection into the property named LookupTableB(i).
                    ' LookupTableA and LookupTableB must therefore line up by index, and B needs
                    ' at least last + 1 entries. A name with no public property makes GetProperty
                    ' return Nothing, so the call throws NullReferenceException. SetValue does no
                    ' conversion, so a DBNull or a value of another type raises ArgumentException.
                    recordType.GetProperty(SettlementRecord.LookupTableB(i)).SetValue(g, oc.GetValue(i), Nothing)
                Next
                LoadRecordByCondition = g
            Else
                ' With no matching row the new, unfilled record is returned, as in
                ' ReadDeliveryRecord.
                LoadRecordByCondition = g
            End If
            Finally
                oc.Close()
            End Try
        End Function

        Public Shared Function FindRecord(ByVal firstValue As Object, ByVal secondValue As Object, ByVal connection As Object) As SettlementRecord
            Dim g As New SettlementRecord
            Dim recordType As Type = GetType(SettlementRecord)
            Dim columns As String = ""
            Dim last As Integer = SettlementRecord.LookupTableA.Length - 1
            Dim i As Integer
            For i = 0 To last
                If i <> last Then
                    columns = columns & SettlementRecord.LookupTableA(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & SettlementRecord.LookupTableA(i)
                End If
            Next
            ' Same reflection read as LoadRecordByCondition, but the row must match both escaped
            ' keys joined by zuo(8612).
            Dim selt As String = ResourceStrings.zuo(9308) & columns & ResourceStrings.zuo(9466) & EscapeValue(firstValue) & ResourceStrings.zuo(8612) & EscapeValue(secondValue) & ResourceStrings.zuo(7008)
            Dim query As New MySqlCommand(selt, CType(connection, MySqlConnection))
            Dim oc As MySqlDataReader = query.ExecuteReader
            Try
            If oc.Read Then
                For i = 0 To last
                    recordType.GetProperty(SettlementRecord.LookupTableB(i)).SetValue(g, oc.GetValue(i), Nothing)
                Next
                FindRecord = g
            Else
                FindRecord = g
            End If
            Finally
                oc.Close()
            End Try
        End Function

        Public Shared Function ExecuteWithParameters(ByVal record As Object, ByVal connection As Object) As Boolean
            Dim columns As String = ""
            Dim values As String = ""
            ' Builds the insert from the lookup tables instead of fixed fields. Entry 0 is
            ' skipped, as in QueryFiltered.
            Dim last As Integer = SettlementRecord.LookupTableA.Length - 1
            Dim i As Integer
            For i = 1 To last
                If i <> last Then
                    columns = columns & SettlementRecord.LookupTableA(i) & ResourceStrings.zuo(9302)
                    ' Each placeholder is zuo(9518) followed by the column name. Each parameter
                    ' below is named the same way, so placeholders and parameters pair up by name.
                    values = values & ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i) & ResourceStrings.zuo(9302)
                Else
                    columns = columns & SettlementRecord.LookupTableA(i)
                    values = values & ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i)
                End If
            Next
            ' The final text is zuo(9524), the column list, zuo(9566), the placeholder list and
            ' zuo(3112).
            Dim insert As String = ResourceStrings.zuo(9524) & columns & ResourceStrings.zuo(9566) & values & ResourceStrings.zuo(3112)
            ' The array has last slots, indices 0 to last - 1, and column i goes into slot i - 1.
            ' Example: with last = 3, columns 1, 2 and 3 fill parameters(0), (1) and (2).
            Dim parameters(last - 1) As MySqlParameter
            For i = 1 To last
                ' LookupTableC(i) picks the parameter type: five resource codes map to Datetime,
                ' VarChar, Int32, Decimal and MediumBlob. A code that matches none leaves the slot
                ' Nothing, and the method then fails before the insert runs.
                If SettlementRecord.LookupTableC(i) = ResourceStrings.zuo(6238) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i), MySqlDbType.Datetime)
                ElseIf SettlementRecord.LookupTableC(i) = ResourceStrings.zuo(6230) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i), MySqlDbType.VarChar)
                ElseIf SettlementRecord.LookupTableC(i) = ResourceStrings.zuo(9588) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i), MySqlDbType.Int32)
                ElseIf SettlementRecord.LookupTableC(i) = ResourceStrings.zuo(6246) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i), MySqlDbType.Decimal)
                ElseIf SettlementRecord.LookupTableC(i) = ResourceStrings.zuo(9598) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim insertq As New MySqlCommand(insert, CType(connection, MySqlConnection))
            If parameters IsNot Nothing Then
                insertq.Parameters.AddRange(parameters)
            End If
            Dim recordType As Type = GetType(SettlementRecord)
            For i = 1 To last
                ' Each value is read as Object from the record's property named LookupTableB(i).
                ' If record is not a SettlementRecord, GetValue throws TargetException.
                parameters(i - 1).Value = recordType.GetProperty(SettlementRecord.LookupTableB(i)).GetValue(record, Nothing)
            Next
            If insertq.ExecuteNonQuery > 0 Then
                ExecuteWithParameters = True
            Else
                ExecuteWithParameters = False
            End If
        End Function

        Public Shared Function ExecuteFilteredQuery(ByVal record As Object, ByVal firstValue As Object, ByVal secondValue As Object, ByVal connection As Object) As Boolean
            Dim assignments As String = ""
            Dim last As Integer = SettlementRecord.LookupTableA.Length - 1
            Dim i As Integer
            For i = 1 To last
                If i <> last Then
                    ' Each assignment is the column name, zuo(9606), then the column name again,
                    ' separated by zuo(9302) except after the last. The parameters bound below
                    ' carry the zuo(9518) prefix, as in ExecuteWithParameters.
                    assignments = assignments & SettlementRecord.LookupTableA(i) & ResourceStrings.zuo(9606) & SettlementRecord.LookupTableA(i) & ResourceStrings.zuo(9302)
                Else
                    assignments = assignments & SettlementRecord.LookupTableA(i) & ResourceStrings.zuo(9606) & SettlementRecord.LookupTableA(i)
                End If
            Next
            ' The row to change is picked by two escaped keys after zuo(9660). Entry 0 of the
            ' lookup tables is neither assigned nor sent.
            Dim update As String = ResourceStrings.zuo(9614) & assignments & ResourceStrings.zuo(9660) & EscapeValue(firstValue) & ResourceStrings.zuo(8612) & EscapeValue(secondValue) & ResourceStrings.zuo(7008)
            Dim parameters(last - 1) As MySqlParameter
            For i = 1 To last
                ' Uses the same type mapping as ExecuteWithParameters, with the same failure when
                ' a code matches none of the five.
                If SettlementRecord.LookupTableC(i) = ResourceStrings.zuo(6238) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i), MySqlDbType.Datetime)
                ElseIf SettlementRecord.LookupTableC(i) = ResourceStrings.zuo(6230) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i), MySqlDbType.VarChar)
                ElseIf SettlementRecord.LookupTableC(i) = ResourceStrings.zuo(9588) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i), MySqlDbType.Int32)
                ElseIf SettlementRecord.LookupTableC(i) = ResourceStrings.zuo(6246) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i), MySqlDbType.Decimal)
                ElseIf SettlementRecord.LookupTableC(i) = ResourceStrings.zuo(9598) Then
                    parameters(i - 1) = New MySqlParameter(ResourceStrings.zuo(9518) & SettlementRecord.LookupTableA(i), MySqlDbType.MediumBlob)
                End If
            Next
            Dim updateq As New MySqlCommand(update, CType(connection, MySqlConnection))
            If parameters IsNot Nothing Then
                updateq.Parameters.AddRange(parameters)
            End If
            Dim recordType As Type = GetType(SettlementRecord)
            For i = 1 To last
                parameters(i - 1).Value = recordType.GetProperty(SettlementRecord.LookupTableB(i)).GetValue(record, Nothing)
            Next
            If updateq.ExecuteNonQuery > 0 Then
                ExecuteFilteredQuery = True
            Else
                ExecuteFilteredQuery = False
            End If
        End Function

        Public Shared Function ExecuteCommandText(ByVal value As Object, ByVal connection As Object) As Boolean
            Dim commandText As String
            Dim command As MySqlCommand
            ' Keyed by one escaped value under prefix zuo(9686); ExecuteSimpleQuery uses the same
            ' prefix with two keys. Both return True only when at least one row was affected.
            commandText = ResourceStrings.zuo(9686) & EscapeValue(value) & ResourceStrings.zuo(7008)
            command = New MySqlCommand(commandText, CType(connection, MySqlConnection))
            If command.ExecuteNonQuery > 0 Then
                ExecuteCommandText = True
            Else
                ExecuteCommandText = False
            End If
        End Function

        Public Shared Function ExecuteSimpleQuery(ByVal firstValue As Object, ByVal secondValue As Object, ByVal connection As Object) As Boolean
            Dim commandText As String
            Dim command As MySqlCommand
            commandText = ResourceStrings.zuo(9686) & EscapeValue(firstValue) & ResourceStrings.zuo(8612) & EscapeValue(secondValue) & ResourceStrings.zuo(7008)
            command = New MySqlCommand(commandText, CType(connection, MySqlConnection))
            If command.ExecuteNonQuery > 0 Then
                ExecuteSimpleQuery = True
            Else
                ExecuteSimpleQuery = False
            End If
        End Function

        Public Shared Function QueryStatistics(ByVal filter As Object, ByVal startPicker As Object, ByVal endPicker As Object, ByVal suffix As Object, ByVal connection As Object) As QueryResult
            ' oc starts as Nothing. If the failure happens before ExecuteReader, oc.Close in the
            ' Catch throws, and the inner empty Catch swallows that.
            Dim oc As MySqlDataReader = Nothing
            Dim result As New QueryResult
            Try
                ' The text is a prefix, the filter as given, the formatted date range joined by
                ' zuo(6990), then zuo(9962) and suffix appended as given.
                Dim selt As String = ResourceStrings.zuo(9748) & CStr(filter) & ResourceStrings.zuo(9918) & Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(9962) & CStr(suffix)
                Dim query As New MySqlCommand(selt, CType(connection, MySqlConnection))
                oc = query.ExecuteReader
                If oc.Read Then
                    ' GetInt32 requires column 0 to hold an integer type. Columns 1 and 2 go
                    ' through CDbl, which throws on DBNull.
                    result.fyw = oc.GetInt32(0)
                    result.fza = CDbl(oc.GetValue(1))
                    result.fzb = CDbl(oc.GetValue(2))
                    oc.Close()
                    Return result
                End If
                oc.Close()
                Return result
            Catch ex As Exception
                Try
                    oc.Close()
                Catch ex2 As Exception
                End Try
                Return result
            End Try
        End Function

    End Class

End Namespace
