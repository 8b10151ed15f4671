Imports MySql.Data.MySqlClient
Imports Dispatch

Namespace DataAccess3
''' <summary>
''' Holds only Shared functions that work over MySqlConnection objects. Methods with no connection
''' argument get one from AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection(), and the
''' others cast the Database argument they receive. Readers are closed on each normal return path
''' because a MySqlConnection allows only one open data reader at a time. Several queries are built
''' by joining string pieces, with caller text passed through MySqlHelper.EscapeString.
''' </summary>
Friend Class ReceiptDataAccess

    ''' <summary>
    ''' BeginDate and EndDate must be DateTimePicker controls, because CType throws
    ''' InvalidCastException for anything else. Their Value dates are formatted into the SQL text
    ''' itself rather than bound as parameters, and the query then runs through ExecuteDataTable.
    ''' </summary>
    Public Shared Function SearchReceipts(ByVal BeginDate As Object, ByVal EndDate As Object) As DataTable
        Dim Database As MySqlConnection
        Dim TableName, SQL As String
        Dim QueryString() As String
        Dim RS As DataTable

        Database = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()

        QueryString = New String() {"", Format(CType(BeginDate, DateTimePicker).Value, ""), "", Format(CType(EndDate, DateTimePicker).Value, ""), "'"}
        SQL = String.Concat(QueryString)
        TableName = ""

        RS = ExecuteDataTable(SQL, TableName, Database)
        SearchReceipts = RS
    End Function

    ''' <summary>
    ''' Runs SQL through a MySqlDataAdapter and returns the DataTable that Fill stored under
    ''' TableName in a fresh DataSet. Fill opens a closed connection itself and closes it again, so
    ''' unlike the reader-based methods this one does not need the connection to be open already.
    ''' </summary>
    Public Shared Function ExecuteDataTable(ByVal SQL As Object, ByVal TableName As Object, ByVal Database As Object) As DataTable
        Dim Adp As MySqlCommand
        Dim DA As MySqlDataAdapter
        Dim DS As DataSet
        Dim RS As DataTable
        Dim CommandText As String

        DA = New MySqlDataAdapter
        DS = New DataSet
        RS = New DataTable
        CommandText = CStr(SQL)
        Adp = New MySqlCommand(CommandText, CType(Database, MySqlConnection))

        Try
            DA.SelectCommand = Adp
            DA.Fill(DS, CStr(TableName))
            ' The lookup must use the same name that was passed to Fill, because that name is the
            ' only link between the two calls; any other name returns Nothing.
            RS = DS.Tables(CStr(TableName))
            Return RS
        Catch ex As Exception
            ' Rethrows the original exception with its stack trace intact, so callers see the
            ' MySql error unchanged.
            Throw
        End Try
    End Function

    Public Shared Function HasMatchingRecord(ByVal IP As Object) As Boolean
        Dim RS As Boolean
        Dim Adp As MySqlCommand
        Dim Database As MySqlConnection
        Dim SQL As String
        Dim DataR As MySqlDataReader

        Database = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()

        SQL = "select * from yewuyuandenglu where 电脑IP=@IP"

        Adp = New MySqlCommand(SQL, Database)
        Adp.Parameters.AddWithValue("@IP", Convert.ToString(IP))

        DataR = Adp.ExecuteReader

        ' Only the existence of a first row matters; its columns are never read.
        If DataR.Read Then
            DataR.Close()
            RS = True
        Else
            DataR.Close()
            RS = False
        End If

        HasMatchingRecord = RS
    End Function

    ''' <summary>
    ''' Reads one row into a new Waybill2 by column position, so the query's columns must come in
    ''' exactly the 19 positions mapped below (0 to 18). When no row matches, the freshly built
    ''' Waybill2 is returned with default values, so callers can only tell a missing record from a
    ''' real one by inspecting its fields.
    ''' </summary>
    Public Shared Function LoadReceipt(ByVal OrderNumber As Object) As Waybill2
        Dim Receipt As Waybill2
        Dim Database As MySqlConnection
        Dim Adp As MySqlCommand
        Dim DataR As MySqlDataReader
        Dim SQL As String

        Receipt = New Waybill2
        Database = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()

        ' The order number is escaped and closed with a trailing quote, so it sits inside a quoted
        ' string literal in the SQL text.
        SQL = "" & MySqlHelper.EscapeString(CStr(OrderNumber)) & "'"
        Adp = New MySqlCommand(SQL, Database)
        DataR = Adp.ExecuteReader

        ' CInt, CStr, CDate and CDec throw InvalidCastException on DBNull, so each of these 19
        ' columns must be non-NULL for the row to load.
        If DataR.Read Then
            Receipt.SerialNumber = CInt(DataR.GetValue(0))
            Receipt.OrderNumber = CStr(DataR.GetValue(1))
            Receipt.QianShouRiQi = CDate(DataR.GetValue(2))
            Receipt.QianShouZhuangTai = CStr(DataR.GetValue(3))
            Receipt.QianShouRen = CStr(DataR.GetValue(4))
            Receipt.ZhongLiang = CDec(DataR.GetValue(5))
            Receipt.DaiShouJinE = CDec(DataR.GetValue(6))
            Receipt.DestinationPaymentAmount = CDec(DataR.GetValue(7))
            Receipt.DispatchFee = CDec(DataR.GetValue(8))
            Receipt.ShangYiWangDianDaiMa = CStr(DataR.GetValue(9))
            Receipt.ShangYiWangDianMingCheng = CStr(DataR.GetValue(10))
            Receipt.CaoZuoWangDianDaiMa = CStr(DataR.GetValue(11))
            Receipt.CaoZuoWangDianMingCheng = CStr(DataR.GetValue(12))
            Receipt.YeWuYuanGongHao = CStr(DataR.GetValue(13))
            Receipt.YeWuYuanXingMing = CStr(DataR.GetValue(14))
            Receipt.YeWuYuanDianHua = CStr(DataR.GetValue(15))
            Receipt.CaoZuoYuanGongHao = CStr(DataR.GetValue(16))
            Receipt.CaoZuoYuanXingMing = CStr(DataR.GetValue(17))
            Receipt.CaoZuoDianNaoIP = CStr(DataR.GetValue(18))
            DataR.Close()
            LoadReceipt = Receipt
        Else
            DataR.Close()
            LoadReceipt = Receipt
        End If
    End Function

    ''' <summary>
    ''' Binds 18 typed parameters in a fixed order, covering every field that LoadReceipt reads
    ''' except SerialNumber at position 0. Item must be a Waybill2, since CType throws on anything
    ''' else.
    ''' </summary>
    Public Shared Function InsertReceipt(ByVal Item As Object) As Boolean
        Dim Adp As MySqlCommand
        Dim Database As MySqlConnection
        Dim Params() As MySqlParameter
        Dim SQL As String
        Dim Receipt As Waybill2 = CType(Item, Waybill2)

        SQL = ""
        Params = New MySqlParameter() {New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.DateTime), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.Decimal), New MySqlParameter("", MySqlDbType.Decimal), New MySqlParameter("", MySqlDbType.Decimal), New MySqlParameter("", MySqlDbType.Decimal), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar)}
        Database = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()
        Adp = New MySqlCommand(SQL, Database)

        If Params IsNot Nothing Then
            ' The collection holds the same MySqlParameter objects as Params, so values assigned
            ' afterwards still reach the command.
            Adp.Parameters.AddRange(Params)
        End If

        ' Parameters are matched by index, so Params(n) must line up with the n-th declared type.
        ' Index 1 is the DateTime, indices 4 to 7 are Decimal and the rest are VarChar.
        Params(0).Value = Receipt.OrderNumber
        Params(1).Value = Receipt.QianShouRiQi
        Params(2).Value = Receipt.QianShouZhuangTai
        Params(3).Value = Receipt.QianShouRen
        Params(4).Value = Receipt.ZhongLiang
        Params(5).Value = Receipt.DaiShouJinE
        Params(6).Value = Receipt.DestinationPaymentAmount
        Params(7).Value = Receipt.DispatchFee
        Params(8).Value = Receipt.ShangYiWangDianDaiMa
        Params(9).Value = Receipt.ShangYiWangDianMingCheng
        Params(10).Value = Receipt.CaoZuoWangDianDaiMa
        Params(11).Value = Receipt.CaoZuoWangDianMingCheng
        Params(12).Value = Receipt.YeWuYuanGongHao
        Params(13).Value = Receipt.YeWuYuanXingMing
        Params(14).Value = Receipt.YeWuYuanDianHua
        Params(15).Value = Receipt.CaoZuoYuanGongHao
        Params(16).Value = Receipt.CaoZuoYuanXingMing
        Params(17).Value = Receipt.CaoZuoDianNaoIP

        ' Returns True when at least one row was affected; an execution error propagates as an
        ' exception instead of returning False.
        If Adp.ExecuteNonQuery > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Uses the same 18-parameter layout and order as InsertReceipt, so a change to one field list
    ''' has to be mirrored in both methods and in LoadReceipt's column positions.
    ''' </summary>
    Public Shared Function UpdateReceipt(ByVal Item As Object) As Boolean
        Dim Adp As MySqlCommand
        Dim Database As MySqlConnection
        Dim Params() As MySqlParameter
        Dim SQL As String
        Dim Receipt As Waybill2 = CType(Item, Waybill2)

        SQL = ""
        Params = New MySqlParameter() {New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.DateTime), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.Decimal), New MySqlParameter("", MySqlDbType.Decimal), New MySqlParameter("", MySqlDbType.Decimal), New MySqlParameter("", MySqlDbType.Decimal), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar), New MySqlParameter("", MySqlDbType.VarChar)}
        Database = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()
        Adp = New MySqlCommand(SQL, Database)

        If Params IsNot Nothing Then
            Adp.Parameters.AddRange(Params)
        End If

        Params(0).Value = Receipt.OrderNumber
        Params(1).Value = Receipt.QianShouRiQi
        Params(2).Value = Receipt.QianShouZhuangTai
        Params(3).Value = Receipt.QianShouRen
        Params(4).Value = Receipt.ZhongLiang
        Params(5).Value = Receipt.DaiShouJinE
        Params(6).Value = Receipt.DestinationPaymentAmount
        Params(7).Value = Receipt.DispatchFee
        Params(8).Value = Receipt.ShangYiWangDianDaiMa
        Params(9).Value = Receipt.ShangYiWangDianMingCheng
        Params(10).Value = Receipt.CaoZuoWangDianDaiMa
        Params(11).Value = Receipt.CaoZuoWangDianMingCheng
        Params(12).Value = Receipt.YeWuYuanGongHao
        Params(13).Value = Receipt.YeWuYuanXingMing
        Params(14).Value = Receipt.YeWuYuanDianHua
        Params(15).Value = Receipt.CaoZuoYuanGongHao
        Params(16).Value = Receipt.CaoZuoYuanXingMing
        Params(17).Value = Receipt.CaoZuoDianNaoIP

        ' Returns False when the statement affected no rows.
        If Adp.ExecuteNonQuery > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Key is escaped and placed inside a quoted literal. The function returns True only if the
    ''' statement reports at least one affected row.
    ''' </summary>
    Public Shared Function DeleteRecord(ByVal Key As Object) As Boolean
        Dim Adp As MySqlCommand
        Dim Database As MySqlConnection
        Dim SQL As String

        SQL = "" & MySqlHelper.EscapeString(CStr(Key)) & "'"
        Database = AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection()
        Adp = New MySqlCommand(SQL, Database)

        If Adp.ExecuteNonQuery > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Fills Keys with the first column of every returned row and reports whether any row came
    ''' back. Whatever array the caller passed in is discarded.
    ''' </summary>
    Public Shared Function CollectRowKeys(ByRef Keys() As String, ByVal BeginDate As Object, ByVal EndDate As Object, ByVal Code As Object, ByVal Database As Object) As Boolean
        Dim Adp As MySqlCommand
        Dim DataR As MySqlDataReader
        Dim RS As Boolean
        Dim Index As Long
        Dim SQL As String
        Dim QueryString() As String

        QueryString = New String() {"", Format(CType(BeginDate, DateTimePicker).Value, ""), "", Format(CType(EndDate, DateTimePicker).Value, ""), "", MySqlHelper.EscapeString(CStr(Code)), "'"}
        SQL = String.Concat(QueryString)
        Adp = New MySqlCommand(SQL, CType(Database, MySqlConnection))
        DataR = Adp.ExecuteReader
        Index = -1
        ' Keys is reset to a single element first, so on the False path the caller still gets a
        ' one-element array whose only entry is Nothing.
        ReDim Keys(0)

        If DataR.HasRows Then
            Do While DataR.Read
                ' Index starts at -1 so the first row lands in Keys(0). With three rows the array
                ' grows to bounds 0, then 0..1, then 0..2, ending with length 3. ReDim Preserve
                ' copies the array on every row.
                Index = Index + 1
                ReDim Preserve Keys(CInt(Index))
                Keys(CInt(Index)) = CStr(DataR.GetValue(0))
            Loop
            DataR.Close()
            RS = True
        Else
            DataR.Close()
            RS = False
        End If

        CollectRowKeys = RS
    End Function

    ''' <summary>
    ''' Returns a row count and a total taken from the first row of the summary query. FieldName and
    ''' Code are escaped into the SQL, and the two dates are formatted into it.
    ''' </summary>
    Public Shared Function LoadReceiptSummary(ByVal FieldName As Object, ByVal BeginDate As Object, ByVal EndDate As Object, ByVal Code As Object, ByVal Database As Object) As ap.QueryResult
        Dim DataR As MySqlDataReader = Nothing
        Dim Summary As New ap.QueryResult
        Dim Adp As MySqlCommand
        Dim SQL As String
        Dim QueryString() As String

        Try
            QueryString = New String() {"", MySqlHelper.EscapeString(CStr(FieldName)), "", Format(CType(BeginDate, DateTimePicker).Value, ""), "", Format(CType(EndDate, DateTimePicker).Value, ""), "", MySqlHelper.EscapeString(CStr(Code)), "'"}
            SQL = String.Concat(QueryString)
            Adp = New MySqlCommand(SQL, CType(Database, MySqlConnection))
            ' DataR stays Nothing until this call succeeds, which is why the catch path guards its
            ' Close.
            DataR = Adp.ExecuteReader

            If DataR.Read Then
                ' RecordCount is set before TotalAmount. If column 1 cannot be converted by CDbl
                ' (for example a DBNull), the catch returns a Summary with the count filled in and
                ' the total still at its default.
                Summary.RecordCount = DataR.GetInt32(0)
                Summary.TotalAmount = CDbl(DataR.GetValue(1))
                DataR.Close()
                Return Summary
            End If

            DataR.Close()
            Return Summary
        Catch ex As Exception
            Try
                ' Close has its own Try because DataR may still be Nothing here, and the resulting
                ' NullReferenceException must not escape the handler.
                DataR.Close()
            Catch ex2 As Exception
            End Try
            Return Summary
        End Try
    End Function

    ''' <summary>
    ''' Builds the select list from Waybill2.TextTableA starting at index 1, so the entry at index 0
    ''' is left out. With a 19-entry table, Last is 18 and columns 1 to 18 are joined, with the
    ''' separator piece appended after each column except the 18th.
    ''' </summary>
    Public Shared Function BuildFilteredTable(ByVal BeginDate As Object, ByVal EndDate As Object, ByVal Database As Object) As DataTable
        Dim RS As DataTable
        Dim Last As Integer
        Dim TableName, Fields, SQL As String
        Dim i As Integer
        Dim QueryString() As String

        TableName = ""
        SQL = ""
        Fields = ""
        Last = Waybill2.TextTableA.Length - 1

        For i = 1 To Last
            If i <> Last Then
                Fields = Fields & Waybill2.TextTableA(i) & ""
            Else
                Fields = Fields & Waybill2.TextTableA(i)
            End If
        Next

        QueryString = New String() {"", Fields, "", Format(CType(BeginDate, DateTimePicker).Value, ""), "", Format(CType(EndDate, DateTimePicker).Value, ""), "'"}
        SQL = String.Concat(QueryString)
        TableName = ""

        ' Reuses ExecuteDataTable, so the connection does not need to be open beforehand.
        RS = ExecuteDataTable(SQL, TableName, Database)
        BuildFilteredTable = RS
    End Function

    ''' <summary>
    ''' Returns True when the query for the escaped Key yields at least one row. The connection must
    ''' already be open, because ExecuteReader does not open it.
    ''' </summary>
    Public Shared Function CheckExists(ByVal Key As Object, ByVal Database As Object) As Boolean
        Dim RS As Boolean
        Dim Adp As MySqlCommand
        Dim DataR As MySqlDataReader
        Dim SQL As String

        SQL = "" & MySqlHelper.EscapeString(CStr(Key)) & "'"
        Adp = New MySqlCommand(SQL, CType(Database, MySqlConnection))
        DataR = Adp.ExecuteReader

        If DataR.Read Then
            DataR.Close()
            RS = True
        Else
            DataR.Close()
            RS = False
        End If

        CheckExists = RS
    End Function

    ''' <summary>
    ''' Reads one row and copies it onto a new Waybill2 through reflection. TextTableA supplies the
    ''' column names, and TextTableB supplies the matching property names at the same index. This
    ''' loop starts at index 0, unlike the other builders, so every entry of TextTableA is selected.
    ''' </summary>
    Public Shared Function ReadReceiptFields(ByVal OrderNumber As Object, ByVal Database As Object) As Waybill2
        Dim Receipt As Waybill2
        Dim Adp As MySqlCommand
        Dim DataR As MySqlDataReader
        Dim Last As Integer
        Dim Fields, SQL As String
        Dim ReceiptType As Type
        Dim i, j As Integer
        Dim QueryString() As String

        Receipt = New Waybill2
        ReceiptType = GetType(Waybill2)
        Fields = ""
        Last = Waybill2.TextTableA.Length - 1

        For i = 0 To Last
            If i <> Last Then
                Fields = Fields & Waybill2.TextTableA(i) & ""
            Else
                Fields = Fields & Waybill2.TextTableA(i)
            End If
        Next

        QueryString = New String() {"", Fields, "", MySqlHelper.EscapeString(CStr(OrderNumber)), "'"}
        SQL = String.Concat(QueryString)
        Adp = New MySqlCommand(SQL, CType(Database, MySqlConnection))
        DataR = Adp.ExecuteReader

        If DataR.Read Then
            For j = 0 To Last
                ' GetProperty returns Nothing for a name with no public property, so each
                ' TextTableB entry must name a Waybill2 property. SetValue applies no VB
                ' conversions to the raw reader value, so each column's type, and any DBNull, must
                ' be assignable to its property.
                ReceiptType.GetProperty(CStr(Waybill2.TextTableB(j))).SetValue(Receipt, DataR.GetValue(j), Nothing)
            Next
            DataR.Close()
            ReadReceiptFields = Receipt
        Else
            ' With no row, the untouched new Waybill2 is returned.
            DataR.Close()
            ReadReceiptFields = Receipt
        End If
    End Function

    ''' <summary>
    ''' Builds a column list and a matching placeholder list from TextTableA(1..Last). It then
    ''' creates one typed parameter per column and fills each from the Waybill2 property named in
    ''' TextTableB at the same index. Item must be a Waybill2 instance for the reflected GetValue
    ''' calls to succeed.
    ''' </summary>
    Public Shared Function RunParameterizedQuery(ByVal Item As Object, ByVal Database As Object) As Boolean
        Dim Adp As MySqlCommand
        Dim Last As Integer
        Dim Fields, Values As String
        Dim Params() As MySqlParameter
        Dim SQL As String
        Dim ItemType As Type
        Dim i, j As Integer
        Dim QueryString() As String

        Fields = ""
        Values = ""
        Last = Waybill2.TextTableA.Length - 1

        For i = 1 To Last
            If i <> Last Then
                Fields = Fields & Waybill2.TextTableA(i) & ""
                Values = Values & "" & Waybill2.TextTableA(i) & ""
            Else
                Fields = Fields & Waybill2.TextTableA(i)
                Values = Values & "" & Waybill2.TextTableA(i)
            End If
        Next

        QueryString = New String() {"", Fields, "", Values, ""}
        SQL = String.Concat(QueryString)
        ' An upper bound of Last - 1 gives Last slots, one per column from 1 to Last. With Last =
        ' 18, column i goes into Params(i - 1), from Params(0) to Params(17).
        Params = New MySqlParameter(Last - 1) {}

        For i = 1 To Last
            ' The MySqlDbType is chosen from TextTableC(i). An entry that matches none of the
            ' branches leaves Params(i - 1) as Nothing, so each entry from index 1 on has to match
            ' one of them.
            If Waybill2.TextTableC(i) = "" Then
                ' The parameter name is the column name with the same prefix used for its
                ' placeholder in Values, which is how the SQL text and the parameters are matched.
                Params(i - 1) = New MySqlParameter("" & Waybill2.TextTableA(i), MySqlDbType.DateTime)
            ElseIf Waybill2.TextTableC(i) = "" Then
                Params(i - 1) = New MySqlParameter("" & Waybill2.TextTableA(i), MySqlDbType.VarChar)
            ElseIf Waybill2.TextTableC(i) = "" Then
                Params(i - 1) = New MySqlParameter("" & Waybill2.TextTableA(i), MySqlDbType.Int32)
            ElseIf Waybill2.TextTableC(i) = "" Then
                Params(i - 1) = New MySqlParameter("" & Waybill2.TextTableA(i), MySqlDbType.Decimal)
            ElseIf Waybill2.TextTableC(i) = "" Then
                Params(i - 1) = New MySqlParameter("" & Waybill2.TextTableA(i), MySqlDbType.MediumBlob)
            End If
        Next

        Adp = New MySqlCommand(SQL, CType(Database, MySqlConnection))

        If Params IsNot Nothing Then
            Adp.Parameters.AddRange(Params)
        End If

        ItemType = GetType(Waybill2)

        For j = 1 To Last
            ' Values are read from Item after the parameters were added to the command; this works
            ' because the command holds these same parameter objects.
            Params(j - 1).Value = ItemType.GetProperty(CStr(Waybill2.TextTableB(j))).GetValue(Item, Nothing)
        Next

        If Adp.ExecuteNonQuery > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Uses the same column, type and value mapping as RunParameterizedQuery. Here each column name
    ''' is paired with its placeholder in a single list, and the escaped Key is appended at the end
    ''' as a quoted literal.
    ''' </summary>
    Public Shared Function RunReportQuery(ByVal Item As Object, ByVal Key As Object, ByVal Database As Object) As Boolean
        Dim Adp As MySqlCommand
        Dim Last As Integer
        Dim SetList As String
        Dim Params() As MySqlParameter
        Dim SQL As String
        Dim ItemType As Type
        Dim i, j As Integer
        Dim QueryString() As String

        SetList = ""
        Last = Waybill2.TextTableA.Length - 1

        For i = 1 To Last
            If i <> Last Then
                ' Each column appears twice, once as the column name and once inside its
                ' placeholder, so these placeholder names must agree with the parameter names
                ' built below.
                SetList = SetList & Waybill2.TextTableA(i) & "" & Waybill2.TextTableA(i) & ""
            Else
                SetList = SetList & Waybill2.TextTableA(i) & "" & Waybill2.TextTableA(i)
            End If
        Next

        QueryString = New String() {"", SetList, "", MySqlHelper.EscapeString(CStr(Key)), "'"}
        SQL = String.Concat(QueryString)
        Params = New MySqlParameter(Last - 1) {}

        For i = 1 To Last
            If Waybill2.TextTableC(i) = "" Then
                Params(i - 1) = New MySqlParameter("" & Waybill2.TextTableA(i), MySqlDbType.DateTime)
            ElseIf Waybill2.TextTableC(i) = "" Then
                Params(i - 1) = New MySqlParameter("" & Waybill2.TextTableA(i), MySqlDbType.VarChar)
            ElseIf Waybill2.TextTableC(i) = "" Then
                Params(i - 1) = New MySqlParameter("" & Waybill2.TextTableA(i), MySqlDbType.Int32)
            ElseIf Waybill2.TextTableC(i) = "" Then
                Params(i - 1) = New MySqlParameter("" & Waybill2.TextTableA(i), MySqlDbType.Decimal)
            ElseIf Waybill2.TextTableC(i) = "" Then
                Params(i - 1) = New MySqlParameter("" & Waybill2.TextTableA(i), MySqlDbType.MediumBlob)
            End If
        Next

        Adp = New MySqlCommand(SQL, CType(Database, MySqlConnection))

        If Params IsNot Nothing Then
            Adp.Parameters.AddRange(Params)
        End If

        ItemType = GetType(Waybill2)

        For j = 1 To Last
            Params(j - 1).Value = ItemType.GetProperty(CStr(Waybill2.TextTableB(j))).GetValue(Item, Nothing)
        Next

        ' Returns True only if at least one row was affected.
        If Adp.ExecuteNonQuery > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Escapes both Target and KeyValue into the SQL text and reports whether the statement
    ''' affected any row. A result of zero or less returns False.
    ''' </summary>
    Public Shared Function ExecuteLookup(ByVal Target As Object, ByVal KeyValue As Object, ByVal Database As Object) As Boolean
        Dim Adp As MySqlCommand
        Dim SQL As String
        Dim QueryString() As String

        QueryString = New String() {"", MySqlHelper.EscapeString(CStr(Target)), "", MySqlHelper.EscapeString(CStr(KeyValue)), "'"}
        SQL = String.Concat(QueryString)
        Adp = New MySqlCommand(SQL, CType(Database, MySqlConnection))

        If Adp.ExecuteNonQuery <= 0 Then
            Return False
        End If

        Return True
    End Function

End Class
End Namespace
