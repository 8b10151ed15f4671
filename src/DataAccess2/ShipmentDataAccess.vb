Imports MySql.Data.MySqlClient
Imports AppStorage
Imports App.Sales.Records
Imports Resources2

Namespace DataAccess2
Friend Class ShipmentDataAccess
    ''' <summary>
    ''' Returns the rows between the two picker dates as a DataTable named by resource 7014. Both
    ''' arguments must be DateTimePicker controls, because CType throws InvalidCastException on
    ''' anything else before any query runs.
    ''' </summary>
    Public Shared Function LoadReportTable(ByVal startPicker As Object, ByVal endPicker As Object) As DataTable
        Dim myCon As MySqlConnection
        Dim myDt As DataTable
        Dim mySql, TableName As String
        Dim myPars() As String

        ' The connection comes from the shared LocalStorage.SecondaryBuffer, unlike
        ' BuildQueryTable, which builds a similar date-range query on a connection the caller
        ' passes in.
        myCon = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        ' Five fragments, indices 0 to 4: leading text, start date, the fragment between the two
        ' dates (6990), end date, closing text (7008). Both dates use format string 6256, the same
        ' one every date-range method here uses, so the SQL gets both ends in one form.
        ReDim myPars(4)
        myPars(0) = ResourceStrings.GetString(40598)
        myPars(1) = Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
        myPars(2) = ResourceStrings.GetString(6990)
        myPars(3) = Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
        myPars(4) = ResourceStrings.GetString(7008)
        mySql = String.Concat(myPars)
        TableName = ResourceStrings.GetString(7014)

        ' FillDataTable swallows errors raised while filling, so a failed query reaches the caller
        ' as an empty table, not as an exception.
        myDt = FillDataTable(mySql, TableName, myCon)

        Return myDt
    End Function

    ''' <summary>
    ''' Runs strSQL through a MySqlDataAdapter into a new DataSet and returns the table that Fill
    ''' created under TableName. strSQL and TableName must really be Strings because DirectCast does
    ''' no conversion, and a non-String strSQL throws before the Try is entered.
    ''' </summary>
    Public Shared Function FillDataTable(ByVal strSQL As Object, ByVal TableName As Object, ByVal mycon As Object) As DataTable
        Dim mycmd As MySqlCommand
        Dim myda As MySqlDataAdapter
        Dim myDS As DataSet
        Dim mydt As DataTable
        Dim mySql As String

        myda = New MySqlDataAdapter
        myDS = New DataSet
        ' Set to an empty table in advance so the Catch branch has something to return.
        mydt = New DataTable
        mySql = DirectCast(strSQL, String)
        mycmd = New MySqlCommand(mySql, CType(mycon, MySqlConnection))

        Try
            myda.SelectCommand = mycmd
            ' Fill opens the connection for the call if it is closed and closes it again
            ' afterwards, and leaves an open connection open.
            myda.Fill(myDS, DirectCast(TableName, String))

            mydt = myDS.Tables.Item(DirectCast(TableName, String))

            Return mydt
        Catch ex As Exception
            Return mydt
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the lookup built from resource 40856 and the escaped danN yields at least
    ''' one row. danN must be a String or Nothing, as EscapeValue requires, and Nothing is spliced
    ''' as an empty piece because String.Concat treats Nothing as empty.
    ''' </summary>
    Public Shared Function ExistsRecord(ByVal danN As Object) As Boolean
        Dim myCon As MySqlConnection
        Dim mySql As String
        Dim myCmd As MySqlCommand
        Dim myDR As MySqlDataReader
        Dim isOk As Boolean

        myCon = LocalStorage.SecondaryBuffer.GetMySqlConnection()

        mySql = String.Concat(ResourceStrings.GetString(40856), EscapeValue(danN), ResourceStrings.GetString(7008))

        myCmd = New MySqlCommand(mySql, myCon)
        myDR = myCmd.ExecuteReader

        ' The reader is closed before returning, because a MySqlConnection allows only one open
        ' reader at a time and the next command on the same connection would otherwise fail.
        isOk = myDR.Read
        myDR.Close()
        If isOk = True Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Loads the row matching danNum into a new DeliveryRecord, mapping reader columns 0 to 16 by
    ''' position onto its properties. When no row matches, the caller gets the record exactly as New
    ''' DeliveryRecord left it, never Nothing, so use ExistsRecord to tell a match from no match.
    ''' </summary>
    Public Shared Function ReadRecord(ByVal danNum As Object) As DeliveryRecord
        Dim myCon As MySqlConnection
        Dim mySql As String
        Dim myCmd As MySqlCommand
        Dim myDR As MySqlDataReader
        Dim myShuJu As DeliveryRecord
        Dim flag As Boolean

        myShuJu = New DeliveryRecord

        myCon = LocalStorage.SecondaryBuffer.GetMySqlConnection()

        mySql = String.Concat(ResourceStrings.GetString(40920), EscapeValue(danNum), ResourceStrings.GetString(7008))

        myCmd = New MySqlCommand(mySql, myCon)
        myDR = myCmd.ExecuteReader

        flag = myDR.Read
        If flag = True Then

            myShuJu.SerialNumber = CInt(myDR.GetValue(0))
            myShuJu.WaybillNumber = CStr(myDR.GetValue(1))
            myShuJu.PaiJianRiQi = CDate(myDR.GetValue(2))
            myShuJu.ZhongLiang = CDec(myDR.GetValue(3))
            myShuJu.DaiShouJinE = CDec(myDR.GetValue(4))
            myShuJu.FreightCollectAmount = CDec(myDR.GetValue(5))
            myShuJu.DeliveryFee = CDec(myDR.GetValue(6))
            myShuJu.ShangYiWangDianDaiMa = CStr(myDR.GetValue(7))
            myShuJu.ShangYiWangDianMingCheng = CStr(myDR.GetValue(8))
            myShuJu.CaoZuoWangDianDaiMa = CStr(myDR.GetValue(9))
            myShuJu.CaoZuoWangDianMingCheng = CStr(myDR.GetValue(10))
            myShuJu.YeWuYuanGongHao = CStr(myDR.GetValue(11))
            myShuJu.YeWuYuanXingMing = CStr(myDR.GetValue(12))
            myShuJu.YeWuYuanDianHua = CStr(myDR.GetValue(13))
            myShuJu.CaoZuoYuanGongHao = CStr(myDR.GetValue(14))
            myShuJu.CaoZuoYuanXingMing = CStr(myDR.GetValue(15))
            myShuJu.CaoZuoDianNaoIP = CStr(myDR.GetValue(16))
            myDR.Close()
            Return myShuJu
        End If
        myDR.Close()
        Return myShuJu

    End Function

    ''' <summary>
    ''' Runs the statement in resource 41162 with sixteen typed parameters filled from a
    ''' DeliveryRecord, and returns True when at least one row is affected. SerialNumber is not
    ''' among the parameters, although ReadRecord reads it as column 0.
    ''' </summary>
    Public Shared Function InsertRecord(ByVal myData As Object) As Boolean
        Dim myCon As MySqlConnection
        Dim myParm() As MySqlParameter
        Dim mySql As String
        Dim myCmd As MySqlCommand
        Dim myShuJu As DeliveryRecord

        mySql = ResourceStrings.GetString(41162)
        ' Upper bound 15 gives 16 slots. The slot order must match the value assignments below,
        ' and the resource parameter names must match the placeholders in the statement text.
        ReDim myParm(15)
        myParm(0) = New MySqlParameter(ResourceStrings.GetString(7908), MySqlDbType.VarChar)
        myParm(1) = New MySqlParameter(ResourceStrings.GetString(7918), MySqlDbType.DateTime)
        myParm(2) = New MySqlParameter(ResourceStrings.GetString(7932), MySqlDbType.Decimal)
        myParm(3) = New MySqlParameter(ResourceStrings.GetString(7942), MySqlDbType.Decimal)
        myParm(4) = New MySqlParameter(ResourceStrings.GetString(7956), MySqlDbType.Decimal)
        myParm(5) = New MySqlParameter(ResourceStrings.GetString(41604), MySqlDbType.Decimal)
        myParm(6) = New MySqlParameter(ResourceStrings.GetString(8044), MySqlDbType.VarChar)
        myParm(7) = New MySqlParameter(ResourceStrings.GetString(8062), MySqlDbType.VarChar)
        myParm(8) = New MySqlParameter(ResourceStrings.GetString(8080), MySqlDbType.VarChar)
        myParm(9) = New MySqlParameter(ResourceStrings.GetString(8098), MySqlDbType.VarChar)
        myParm(10) = New MySqlParameter(ResourceStrings.GetString(8116), MySqlDbType.VarChar)
        myParm(11) = New MySqlParameter(ResourceStrings.GetString(8132), MySqlDbType.VarChar)
        myParm(12) = New MySqlParameter(ResourceStrings.GetString(28294), MySqlDbType.VarChar)
        myParm(13) = New MySqlParameter(ResourceStrings.GetString(8148), MySqlDbType.VarChar)
        myParm(14) = New MySqlParameter(ResourceStrings.GetString(8164), MySqlDbType.VarChar)
        myParm(15) = New MySqlParameter(ResourceStrings.GetString(8180), MySqlDbType.VarChar)

        myCon = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        myCmd = New MySqlCommand(mySql, myCon)
        If myParm IsNot Nothing Then
            ' The parameters are added before their values are set. This works because the
            ' collection holds the same MySqlParameter objects that the assignments below change.
            myCmd.Parameters.AddRange(myParm)
        End If

        ' CType throws InvalidCastException if myData is not a DeliveryRecord, and a Nothing
        ' argument passes the cast but fails at the first property read.
        myShuJu = CType(myData, DeliveryRecord)
        myParm(0).Value = myShuJu.WaybillNumber
        myParm(1).Value = myShuJu.PaiJianRiQi
        myParm(2).Value = myShuJu.ZhongLiang
        myParm(3).Value = myShuJu.DaiShouJinE
        myParm(4).Value = myShuJu.FreightCollectAmount
        myParm(5).Value = myShuJu.DeliveryFee
        myParm(6).Value = myShuJu.ShangYiWangDianDaiMa
        myParm(7).Value = myShuJu.ShangYiWangDianMingCheng
        myParm(8).Value = myShuJu.CaoZuoWangDianDaiMa
        myParm(9).Value = myShuJu.CaoZuoWangDianMingCheng
        myParm(10).Value = myShuJu.YeWuYuanGongHao
        myParm(11).Value = myShuJu.YeWuYuanXingMing
        myParm(12).Value = myShuJu.YeWuYuanDianHua
        myParm(13).Value = myShuJu.CaoZuoYuanGongHao
        myParm(14).Value = myShuJu.CaoZuoYuanXingMing
        myParm(15).Value = myShuJu.CaoZuoDianNaoIP

        ' ExecuteNonQuery returns the number of affected rows, so 0 becomes False, while database
        ' errors come out as exceptions.
        Return myCmd.ExecuteNonQuery() > 0

    End Function

    ''' <summary>
    ''' Uses the same sixteen parameters, names, types and order as InsertRecord, but runs the
    ''' statement in resource 41614, so a change to one list needs the same change in the other.
    ''' SerialNumber is not passed, so the rows changed depend only on that statement text and these
    ''' bound values.
    ''' </summary>
    Public Shared Function UpdateRecord(ByVal myData As Object) As Boolean
        Dim myCon As MySqlConnection
        Dim myParm() As MySqlParameter
        Dim mySql As String
        Dim myCmd As MySqlCommand
        Dim myShuJu As DeliveryRecord

        mySql = ResourceStrings.GetString(41614)
        ReDim myParm(15)
        myParm(0) = New MySqlParameter(ResourceStrings.GetString(7908), MySqlDbType.VarChar)
        myParm(1) = New MySqlParameter(ResourceStrings.GetString(7918), MySqlDbType.DateTime)
        myParm(2) = New MySqlParameter(ResourceStrings.GetString(7932), MySqlDbType.Decimal)
        myParm(3) = New MySqlParameter(ResourceStrings.GetString(7942), MySqlDbType.Decimal)
        myParm(4) = New MySqlParameter(ResourceStrings.GetString(7956), MySqlDbType.Decimal)
        myParm(5) = New MySqlParameter(ResourceStrings.GetString(41604), MySqlDbType.Decimal)
        myParm(6) = New MySqlParameter(ResourceStrings.GetString(8044), MySqlDbType.VarChar)
        myParm(7) = New MySqlParameter(ResourceStrings.GetString(8062), MySqlDbType.VarChar)
        myParm(8) = New MySqlParameter(ResourceStrings.GetString(8080), MySqlDbType.VarChar)
        myParm(9) = New MySqlParameter(ResourceStrings.GetString(8098), MySqlDbType.VarChar)
        myParm(10) = New MySqlParameter(ResourceStrings.GetString(8116), MySqlDbType.VarChar)
        myParm(11) = New MySqlParameter(ResourceStrings.GetString(8132), MySqlDbType.VarChar)
        myParm(12) = New MySqlParameter(ResourceStrings.GetString(28294), MySqlDbType.VarChar)
        myParm(13) = New MySqlParameter(ResourceStrings.GetString(8148), MySqlDbType.VarChar)
        myParm(14) = New MySqlParameter(ResourceStrings.GetString(8164), MySqlDbType.VarChar)
        myParm(15) = New MySqlParameter(ResourceStrings.GetString(8180), MySqlDbType.VarChar)

        myCon = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        myCmd = New MySqlCommand(mySql, myCon)
        If myParm IsNot Nothing Then
            myCmd.Parameters.AddRange(myParm)
        End If

        myShuJu = CType(myData, DeliveryRecord)
        myParm(0).Value = myShuJu.WaybillNumber
        myParm(1).Value = myShuJu.PaiJianRiQi
        myParm(2).Value = myShuJu.ZhongLiang
        myParm(3).Value = myShuJu.DaiShouJinE
        myParm(4).Value = myShuJu.FreightCollectAmount
        myParm(5).Value = myShuJu.DeliveryFee
        myParm(6).Value = myShuJu.ShangYiWangDianDaiMa
        myParm(7).Value = myShuJu.ShangYiWangDianMingCheng
        myParm(8).Value = myShuJu.CaoZuoWangDianDaiMa
        myParm(9).Value = myShuJu.CaoZuoWangDianMingCheng
        myParm(10).Value = myShuJu.YeWuYuanGongHao
        myParm(11).Value = myShuJu.YeWuYuanXingMing
        myParm(12).Value = myShuJu.YeWuYuanDianHua
        myParm(13).Value = myShuJu.CaoZuoYuanGongHao
        myParm(14).Value = myShuJu.CaoZuoYuanXingMing
        myParm(15).Value = myShuJu.CaoZuoDianNaoIP

        ' A statement that matches no row affects 0 rows and returns False.
        Return myCmd.ExecuteNonQuery() > 0

    End Function

    ''' <summary>
    ''' Deletes by splicing the escaped danH between resource 42064 and the closing fragment 7008,
    ''' the same closing piece the other single-key statements use. Returns True when at least one
    ''' row was removed.
    ''' </summary>
    Public Shared Function DeleteRecord(ByVal danH As Object) As Boolean
        Dim mycmd As MySqlCommand
        Dim mycon As MySqlConnection
        Dim mySql As String

        mySql = String.Concat(ResourceStrings.GetString(42064), EscapeValue(danH), ResourceStrings.GetString(7008))
        mycon = LocalStorage.SecondaryBuffer.GetMySqlConnection()
        mycmd = New MySqlCommand(mySql, mycon)

        Return mycmd.ExecuteNonQuery > 0
    End Function

    ''' <summary>
    ''' Fills codes with column 0 of every row in the date range that also matches filterValue, and
    ''' returns whether any row came back. codes is always replaced: with no rows it becomes a
    ''' one-element array holding Nothing, so callers must test the return value, not codes.Length.
    ''' </summary>
    Public Shared Function ReadCodeList(ByRef codes() As String, ByVal startPicker As Object, ByVal endPicker As Object, ByVal filterValue As Object, ByVal mycon As Object) As Boolean
        Dim myCmd As MySqlCommand
        Dim myDR As MySqlDataReader
        Dim myQty As Long
        Dim mySql As String
        Dim myPars() As String

        ReDim myPars(6)
        myPars(0) = ResourceStrings.GetString(42122)
        myPars(1) = Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
        myPars(2) = ResourceStrings.GetString(6990)
        myPars(3) = Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
        myPars(4) = ResourceStrings.GetString(8612)
        myPars(5) = EscapeValue(filterValue)
        myPars(6) = ResourceStrings.GetString(7008)
        mySql = String.Concat(myPars)
        myCmd = New MySqlCommand(mySql, CType(mycon, MySqlConnection))
        myDR = myCmd.ExecuteReader

        ' myQty is the last used index and starts at -1, so the first row lands in slot 0. With
        ' three rows the upper bound grows to 0, 1 and then 2, ending with three codes in order.
        myQty = -1
        ReDim codes(0)
        ' HasRows is checked first so that an empty result returns False instead of True with the
        ' placeholder array.
        If myDR.HasRows Then
            While myDR.Read
                myQty = myQty + 1
                ReDim Preserve codes(CInt(myQty))
                codes(CInt(myQty)) = CStr(myDR.GetValue(0))
            End While
            myDR.Close()
            Return True
        End If
        myDR.Close()
        Return False
    End Function

    ''' <summary>
    ''' Returns the count and total from the first row of a query keyed by keyValue and limited to
    ''' the date range and filterValue. Any failure inside the Try, such as a picker that is not a
    ''' DateTimePicker or a key that is not a String, is caught and returns myResult as it stood at
    ''' that point.
    ''' </summary>
    Public Shared Function LoadSummaryFromDb(ByVal keyValue As Object, ByVal startPicker As Object, ByVal endPicker As Object, ByVal filterValue As Object, ByVal mycon As Object) As ap.QueryResult
        Dim myDR As MySqlDataReader = Nothing
        Dim myResult As ap.QueryResult = New ap.QueryResult
        Dim myCmd As MySqlCommand
        Dim mySql As String

        Try
            ' Nine fragments, with fixed text alternating with the key, the start date, the end
            ' date and the filter value, in that order.
            Dim myPars(8) As String
            myPars(0) = ResourceStrings.GetString(42230)
            myPars(1) = EscapeValue(keyValue)
            myPars(2) = ResourceStrings.GetString(9918)
            myPars(3) = Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
            myPars(4) = ResourceStrings.GetString(6990)
            myPars(5) = Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
            myPars(6) = ResourceStrings.GetString(8612)
            myPars(7) = EscapeValue(filterValue)
            myPars(8) = ResourceStrings.GetString(7008)
            mySql = String.Concat(myPars)
            myCmd = New MySqlCommand(mySql, CType(mycon, MySqlConnection))
            myDR = myCmd.ExecuteReader
            ' Only the first row is read. Column 0 must be a 32-bit integer for GetInt32, and
            ' column 1 goes through CDbl. If column 1 is NULL, CDbl throws after Count is already
            ' set, and the Catch returns that Count with Total as construction left it.
            If myDR.Read Then
                myResult.Count = myDR.GetInt32(0)
                myResult.Total = CDbl(myDR.GetValue(1))
                myDR.Close()
                Return myResult
            End If
            myDR.Close()
            Return myResult
        Catch ex As Exception
            ' myDR is still Nothing when the failure came before ExecuteReader. The inner Try
            ' swallows the resulting exception so the Catch can still return the result.
            Try
                myDR.Close()
            Catch ex2 As Exception
            End Try
            Return myResult
        End Try
    End Function

    ''' <summary>
    ''' Same result shape and error handling as LoadSummaryFromDb, but condition is appended
    ''' unescaped after resource 42358, so the caller must pass finished SQL text with any values
    ''' already escaped. A condition that is not a String makes DirectCast throw inside the Try, and
    ''' the default result is returned.
    ''' </summary>
    Public Shared Function LoadSummaryByQuery(ByVal condition As Object, ByVal mycon As Object) As ap.QueryResult
        Dim myDR As MySqlDataReader = Nothing
        Dim myResult As ap.QueryResult = New ap.QueryResult

        Try
            Dim myCmd As MySqlCommand
            Dim mySql As String = String.Concat(ResourceStrings.GetString(42358), DirectCast(condition, String))
            myCmd = New MySqlCommand(mySql, CType(mycon, MySqlConnection))
            myDR = myCmd.ExecuteReader
            If myDR.Read Then
                myResult.Count = myDR.GetInt32(0)
                myResult.Total = CDbl(myDR.GetValue(1))
                myDR.Close()
                Return myResult
            End If
            myDR.Close()
            Return myResult
        Catch ex As Exception
            Try
                myDR.Close()
            Catch ex2 As Exception
            End Try
            Return myResult
        End Try
    End Function

    ''' <summary>
    ''' Selects the columns in DeliveryRecord.LabelTableOne from index 1 upward for the date range,
    ''' on the caller's connection, and returns them through FillDataTable under the same table name
    ''' as LoadReportTable.
    ''' </summary>
    Public Shared Function BuildQueryTable(ByVal startPicker As Object, ByVal endPicker As Object, ByVal mycon As Object) As DataTable
        Dim myDt As DataTable
        Dim colCount As Integer
        Dim TableName, fields, mySql As String
        Dim i As Integer
        Dim myPars() As String

        TableName = ""
        mySql = ""
        fields = ""
        ' colCount is the last index of LabelTableOne. With four labels it is 3, the loop takes
        ' labels 1, 2 and 3, and separator 9302 follows every label but the last. With a single
        ' label the loop does not run and the field list is empty.
        colCount = DeliveryRecord.LabelTableOne.Length - 1
        For i = 1 To colCount
            If i <> colCount Then
                fields = fields & DeliveryRecord.LabelTableOne(i) & ResourceStrings.GetString(9302)
            Else
                fields = fields & DeliveryRecord.LabelTableOne(i)
            End If
        Next

        ReDim myPars(6)
        ' Select text 9308 and the field list are the same pieces MapRecord uses, but here
        ' fragment 42460 follows them and leads into the date range.
        myPars(0) = ResourceStrings.GetString(9308)
        myPars(1) = fields
        myPars(2) = ResourceStrings.GetString(42460)
        myPars(3) = Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
        myPars(4) = ResourceStrings.GetString(6990)
        myPars(5) = Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.GetString(6256))
        myPars(6) = ResourceStrings.GetString(7008)
        mySql = String.Concat(myPars)
        TableName = ResourceStrings.GetString(7014)

        myDt = FillDataTable(mySql, TableName, mycon)

        Return myDt
    End Function

    ''' <summary>
    ''' Runs a read query built from resource 42528 and the escaped danNum and returns whether it
    ''' yields any row. Nothing is written.
    ''' </summary>
    Public Shared Function ExecuteStatement(ByVal danNum As Object, ByVal mycon As Object) As Boolean
        Dim myCmd As MySqlCommand
        Dim myDR As MySqlDataReader
        Dim mySql As String

        mySql = String.Concat(ResourceStrings.GetString(42528), EscapeValue(danNum), ResourceStrings.GetString(7008))

        myCmd = New MySqlCommand(mySql, CType(mycon, MySqlConnection))
        myDR = myCmd.ExecuteReader

        If Not myDR.Read Then
            myDR.Close()
            Return False
        End If
        myDR.Close()
        Return True
    End Function

    ''' <summary>
    ''' Two-key form of ExecuteStatement: it starts from the same text 42528 and joins the second
    ''' escaped value with fragment 8612, the same fragment the date-range methods put before their
    ''' filter value.
    ''' </summary>
    Public Shared Function ExistsWithParameters(ByVal firstValue As Object, ByVal secondValue As Object, ByVal mycon As Object) As Boolean
        Dim myCmd As MySqlCommand
        Dim myDR As MySqlDataReader
        Dim mySql As String
        Dim myPars() As String

        ReDim myPars(4)
        myPars(0) = ResourceStrings.GetString(42528)
        myPars(1) = EscapeValue(firstValue)
        myPars(2) = ResourceStrings.GetString(8612)
        myPars(3) = EscapeValue(secondValue)
        myPars(4) = ResourceStrings.GetString(7008)
        mySql = String.Concat(myPars)

        myCmd = New MySqlCommand(mySql, CType(mycon, MySqlConnection))
        myDR = myCmd.ExecuteReader

        If Not myDR.Read Then
            myDR.Close()
            Return False
        End If
        myDR.Close()
        Return True
    End Function

    ''' <summary>
    ''' Reads the row matching both values into a new DeliveryRecord by reflection, writing reader
    ''' column q to the property named DeliveryRecord.LabelTableTwo(q). Unlike the other list
    ''' builders it starts at index 0, so LabelTableTwo needs at least as many entries as
    ''' LabelTableOne, in the same order.
    ''' </summary>
    Public Shared Function MapRecord(ByVal firstValue As Object, ByVal secondValue As Object, ByVal mycon As Object) As DeliveryRecord
        Dim myCmd As MySqlCommand
        Dim myDR As MySqlDataReader
        Dim colCount As Integer
        Dim myDBase As DeliveryRecord
        Dim fields, mySql As String
        Dim myType As Type
        Dim i, q As Integer
        Dim myPars() As String

        myDBase = New DeliveryRecord
        myType = GetType(DeliveryRecord)
        fields = ""
        colCount = DeliveryRecord.LabelTableOne.Length - 1
        For i = 0 To colCount
            If i <> colCount Then
                fields = fields & DeliveryRecord.LabelTableOne(i) & ResourceStrings.GetString(9302)
            Else
                fields = fields & DeliveryRecord.LabelTableOne(i)
            End If
        Next

        ReDim myPars(6)
        myPars(0) = ResourceStrings.GetString(9308)
        myPars(1) = fields
        myPars(2) = ResourceStrings.GetString(42592)
        myPars(3) = EscapeValue(firstValue)
        myPars(4) = ResourceStrings.GetString(8612)
        myPars(5) = EscapeValue(secondValue)
        myPars(6) = ResourceStrings.GetString(7008)
        mySql = String.Concat(myPars)
        myCmd = New MySqlCommand(mySql, CType(mycon, MySqlConnection))
        myDR = myCmd.ExecuteReader

        If myDR.Read Then
            For q = 0 To colCount
                ' SetValue assigns the raw reader value without conversion, so each column's .NET
                ' type must fit its property. A DBNull value, or a name GetProperty cannot find so
                ' that it returns Nothing, makes this line throw.
                myType.GetProperty(DeliveryRecord.LabelTableTwo(q)).SetValue(myDBase, myDR.GetValue(q), Nothing)
            Next
            myDR.Close()
            Return myDBase
        End If
        ' With no match, the freshly built record is returned, as in ReadRecord.
        myDR.Close()
        Return myDBase
    End Function

    ''' <summary>
    ''' Writes myData with one parameter per LabelTableOne entry from index 1, so the statement
    ''' text, the parameter names and the values all come from the label tables. Returns True when
    ''' at least one row is affected.
    ''' </summary>
    Public Shared Function BuildParameters(ByVal myData As Object, ByVal mycon As Object) As Boolean
        Dim mycmd As MySqlCommand
        Dim colCount As Integer
        Dim fields, values As String
        Dim myParm() As MySqlParameter
        Dim mySql As String
        Dim myType As Type
        Dim i, j, k As Integer
        Dim myPars() As String

        fields = ""
        values = ""
        colCount = DeliveryRecord.LabelTableOne.Length - 1
        ' fields gets the bare column names, and values gets the same names each with prefix 9518.
        ' The parameters below are named with that prefix plus the column name, which is how each
        ' placeholder finds its parameter.
        For i = 1 To colCount
            If i <> colCount Then
                fields = fields & DeliveryRecord.LabelTableOne(i) & ResourceStrings.GetString(9302)
                values = values & ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(i) & ResourceStrings.GetString(9302)
            Else
                fields = fields & DeliveryRecord.LabelTableOne(i)
                values = values & ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(i)
            End If
        Next

        ReDim myPars(4)
        myPars(0) = ResourceStrings.GetString(42640)
        myPars(1) = fields
        myPars(2) = ResourceStrings.GetString(9566)
        myPars(3) = values
        myPars(4) = ResourceStrings.GetString(3112)
        mySql = String.Concat(myPars)

        ' Labels 1 to colCount go into slots 0 to colCount - 1, hence the j - 1 and k - 1 offsets.
        ' With colCount 3, labels 1, 2 and 3 land in slots 0, 1 and 2.
        ReDim myParm(colCount - 1)
        For j = 1 To colCount
            ' The MySqlDbType is chosen by comparing LabelTableThree(j) with five resource
            ' strings. An entry that matches none leaves its slot Nothing, and setting Value for
            ' that slot below then throws NullReferenceException.
            If DeliveryRecord.LabelTableThree(j) = ResourceStrings.GetString(6238) Then
                myParm(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(j), MySqlDbType.DateTime)
            ElseIf DeliveryRecord.LabelTableThree(j) = ResourceStrings.GetString(6230) Then
                myParm(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(j), MySqlDbType.VarChar)
            ElseIf DeliveryRecord.LabelTableThree(j) = ResourceStrings.GetString(9588) Then
                myParm(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(j), MySqlDbType.Int32)
            ElseIf DeliveryRecord.LabelTableThree(j) = ResourceStrings.GetString(6246) Then
                myParm(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(j), MySqlDbType.Decimal)
            ElseIf DeliveryRecord.LabelTableThree(j) = ResourceStrings.GetString(9598) Then
                myParm(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(j), MySqlDbType.MediumBlob)
            End If
        Next

        mycmd = New MySqlCommand(mySql, CType(mycon, MySqlConnection))
        If myParm IsNot Nothing Then
            mycmd.Parameters.AddRange(myParm)
        End If

        myType = GetType(DeliveryRecord)
        For k = 1 To colCount
            ' The property name comes from LabelTableTwo at the same index as the column name in
            ' LabelTableOne, and GetValue requires myData to be a DeliveryRecord.
            myParm(k - 1).Value = myType.GetProperty(DeliveryRecord.LabelTableTwo(k)).GetValue(myData, Nothing)
        Next

        Return mycmd.ExecuteNonQuery > 0
    End Function

    ''' <summary>
    ''' Writes myData's properties to the row matched by firstValue and secondValue, building
    ''' parameters from the label tables as BuildParameters does. Each assignment repeats the column
    ''' name around fragment 9606, and the two escaped keys follow fragments 9660 and 8612.
    ''' </summary>
    Public Shared Function PrepareCommand(ByVal myData As Object, ByVal firstValue As Object, ByVal secondValue As Object, ByVal mycon As Object) As Boolean
        Dim mycmd As MySqlCommand
        Dim colCount As Integer
        Dim fields As String
        Dim myParm() As MySqlParameter
        Dim mySql As String
        Dim myType As Type
        Dim i, j, k As Integer
        Dim myPars() As String

        fields = ""
        colCount = DeliveryRecord.LabelTableOne.Length - 1
        ' Label 0 is skipped here too, so the column list, the parameter slots and the values stay
        ' aligned by the same one-place offset as in BuildParameters.
        For i = 1 To colCount
            If i <> colCount Then
                fields = fields & DeliveryRecord.LabelTableOne(i) & ResourceStrings.GetString(9606) & DeliveryRecord.LabelTableOne(i) & ResourceStrings.GetString(9302)
            Else
                fields = fields & DeliveryRecord.LabelTableOne(i) & ResourceStrings.GetString(9606) & DeliveryRecord.LabelTableOne(i)
            End If
        Next

        ReDim myPars(6)
        myPars(0) = ResourceStrings.GetString(42678)
        myPars(1) = fields
        myPars(2) = ResourceStrings.GetString(9660)
        myPars(3) = EscapeValue(firstValue)
        myPars(4) = ResourceStrings.GetString(8612)
        myPars(5) = EscapeValue(secondValue)
        myPars(6) = ResourceStrings.GetString(7008)
        mySql = String.Concat(myPars)

        ' Parameter building and value binding repeat BuildParameters exactly, so a change to the
        ' type choices must be made in both methods.
        ReDim myParm(colCount - 1)
        For j = 1 To colCount
            If DeliveryRecord.LabelTableThree(j) = ResourceStrings.GetString(6238) Then
                myParm(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(j), MySqlDbType.DateTime)
            ElseIf DeliveryRecord.LabelTableThree(j) = ResourceStrings.GetString(6230) Then
                myParm(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(j), MySqlDbType.VarChar)
            ElseIf DeliveryRecord.LabelTableThree(j) = ResourceStrings.GetString(9588) Then
                myParm(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(j), MySqlDbType.Int32)
            ElseIf DeliveryRecord.LabelTableThree(j) = ResourceStrings.GetString(6246) Then
                myParm(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(j), MySqlDbType.Decimal)
            ElseIf DeliveryRecord.LabelTableThree(j) = ResourceStrings.GetString(9598) Then
                myParm(j - 1) = New MySqlParameter(ResourceStrings.GetString(9518) & DeliveryRecord.LabelTableOne(j), MySqlDbType.MediumBlob)
            End If
        Next

        mycmd = New MySqlCommand(mySql, CType(mycon, MySqlConnection))
        If myParm IsNot Nothing Then
            mycmd.Parameters.AddRange(myParm)
        End If

        myType = GetType(DeliveryRecord)
        For k = 1 To colCount
            myParm(k - 1).Value = myType.GetProperty(DeliveryRecord.LabelTableTwo(k)).GetValue(myData, Nothing)
        Next

        Return mycmd.ExecuteNonQuery > 0
    End Function

    ''' <summary>
    ''' Runs the statement built from resource 42720 and the two escaped values, joined by fragment
    ''' 8612, and returns True when at least one row is affected.
    ''' </summary>
    Public Shared Function HasCondition(ByVal firstValue As Object, ByVal secondValue As Object, ByVal mycon As Object) As Boolean
        Dim mycmd As MySqlCommand
        Dim mySql As String
        Dim myPars() As String

        ReDim myPars(4)
        myPars(0) = ResourceStrings.GetString(42720)
        myPars(1) = EscapeValue(firstValue)
        myPars(2) = ResourceStrings.GetString(8612)
        myPars(3) = EscapeValue(secondValue)
        myPars(4) = ResourceStrings.GetString(7008)
        mySql = String.Concat(myPars)
        mycmd = New MySqlCommand(mySql, CType(mycon, MySqlConnection))

        Return mycmd.ExecuteNonQuery > 0
    End Function

    ''' <summary>
    ''' Returns Nothing for Nothing. Anything else must already be a String, because DirectCast
    ''' throws InvalidCastException for numbers or other types, and MySqlHelper.EscapeString then
    ''' escapes its quote and backslash characters so it can be placed inside a quoted SQL literal.
    ''' </summary>
    Private Shared Function EscapeValue(ByVal value As Object) As String
        If value Is Nothing Then
            Return Nothing
        End If
        Return MySqlHelper.EscapeString(DirectCast(value, String))
    End Function

End Class
End Namespace
