Namespace Shop.Data
    ''' <summary>
    ''' Wraps MySQL access for the shebeidiaoru table and related tables, covering a date-range
    ''' report, single-row reads into Labeling.OrderLabel, inserts, updates and raw statements. Some
    ''' methods fetch their connection from
    ''' AppStorage.LocalStorage.PrimaryBuffer.GetMySqlConnection, while others take a
    ''' caller-supplied connection typed as Object and cast it to MySqlConnection. None of the shown
    ''' methods calls Open or Close on a connection, so the reader and non-query paths depend on
    ''' getting one that is already open. The reflective methods build SQL from
    ''' Labeling.OrderLabel.LabelTextPrimary (column names), map values through LabelTextSecondary
    ''' (property names) and pick parameter types from LabelTextTertiary, all by the same index, so
    ''' those three arrays must stay aligned. Queries that return a DataTable go through FillTable,
    ''' which turns any query error into an empty table.
    ''' </summary>
    Friend Class ShopDataAccess

#Region "返回一个DataTable"
        '查询指定日期范围的DataTable
        Public Shared Function GetReportTable(ByVal tm0 As Object, ByVal tm1 As Object) As DataTable
            Dim conn As MySql.Data.MySqlClient.MySqlConnection
            Dim dtResult As DataTable
            Dim sSql As String
            Dim sTable As String
            ' Five string pieces that are joined in order into one SELECT: the fixed text before
            ' the lower date, the lower date, the text between the dates, the upper date, and the
            ' trailing filter.
            Dim sWhere() As String

            '获取有效连接
            conn = AppStorage.LocalStorage.PrimaryBuffer.GetMySqlConnection()

            '查询语句及Where条件语句
            sWhere = New String(4) {}
            ' Both date bounds are inclusive, and DiaoRuRiQi is compared against a quoted text
            ' date.
            sWhere(0) = "SELECT a1.XuHao,a1.LieName,a2.LieName,a3.LieName,a1.DanHao,a1.ShiFou,a1.ZhuangBu,a1.ShiFou,a1.ZhuangBu,a1.DianMing,a1.DiKou,a1.Memo,a1.ShiFou,a1.SheBeiBianHao,a1.ShiFou,a1.BeiZhu,a1.ShiFou,a1.DiaoRu,a1.ShiFou,a1.ZhiXing,a1.ShiFou,a1.SheBeiZhuangTai FROM shebeidiaoru AS a1 LEFT OUTER JOIN jigou AS a2 ON a2.XuHao = a1.JiGouXuHao LEFT OUTER JOIN wangdian AS a3 ON a3.XuHao = a1.WangDianXuHao  WHERE a1.DiaoRuRiQi >= '"
            ' tm0 and tm1 must be DateTimePicker controls, or CType throws InvalidCastException.
            ' Only the date part of the picker value is kept, so the time of day has no effect on
            ' the range.
            sWhere(1) = Format(CType(tm0, DateTimePicker).Value, "yyyy-MM-dd")
            sWhere(2) = "' AND a1.DiaoRuRiQi <= '"
            sWhere(3) = Format(CType(tm1, DateTimePicker).Value, "yyyy-MM-dd")
            ' Because a2.liuceng is tested in the WHERE clause, rows with no matching jigou row
            ' have a NULL liuceng and drop out, even though the join is LEFT OUTER.
            sWhere(4) = "' AND a2.liuceng = '上'AND a1. SheBeiZhuangTai !='必修'"

            ' String.Concat adds no separators, so the quote characters in pieces 0, 2 and 4 are
            ' what enclose the two formatted dates.
            sSql = String.Concat(sWhere)
            sTable = ""

            '返回指定条件的一个datatable
            dtResult = FillTable(sSql, sTable, conn)
            Return dtResult
        End Function

        '根据Sql语句，返回一个DataTable
        Public Shared Function FillTable(ByVal sSql As Object, ByVal sTable As Object, ByVal conn As Object) As DataTable
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand
            Dim da As MySql.Data.MySqlClient.MySqlDataAdapter
            Dim ds As DataSet
            Dim dt As DataTable : Dim dtResult As DataTable
            Dim sText As String

            ' MySqlDataAdapter.Fill opens a closed connection itself and restores its state
            ' afterwards, so this path, unlike the ExecuteReader paths, also works with a closed
            ' connection.
            da = New MySql.Data.MySqlClient.MySqlDataAdapter
            ds = New DataSet
            dt = New DataTable
            sText = CStr(sSql)
            ' The command is built before the Try, so a conn that is not a MySqlConnection throws
            ' InvalidCastException to the caller instead of being caught.
            cmd = New MySql.Data.MySqlClient.MySqlCommand(sText, CType(conn, MySql.Data.MySqlClient.MySqlConnection))

            Try
                da.SelectCommand = cmd
                da.Fill(ds, CStr(sTable))
                ' Fill places its result in ds under the name sTable, and this line reads it back
                ' by that same name.
                dt = ds.Tables(CStr(sTable))
                dtResult = dt
            Catch ex As Exception
                dtResult = dt
            End Try
            Return dtResult
        End Function
#End Region

#Region "删除一条数据"
        Public Shared Function CheckExists(ByVal ls As Object) As Boolean
            Dim conn As MySql.Data.MySqlClient.MySqlConnection
            Dim sSql As String
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand
            Dim dr As MySql.Data.MySqlClient.MySqlDataReader
            Dim bRead As Boolean
            Dim b As Boolean

            conn = AppStorage.LocalStorage.PrimaryBuffer.GetMySqlConnection()
            sSql = "DELETE FROM shebeidiaoru WHERE XuHao = @XuHao "
            cmd = New MySql.Data.MySqlClient.MySqlCommand(sSql, conn)
            cmd.Parameters.AddWithValue("@XuHao", CStr(ls))
            ' Only one open reader is allowed per MySQL connection, so both branches close dr
            ' before returning to keep the shared connection usable.
            dr = cmd.ExecuteReader()
            bRead = dr.Read()
            If bRead Then
                dr.Close()
                b = True
            Else
                dr.Close()
                b = False
            End If
            Return b
        End Function
#End Region

#Region "根据单号读取一条数据"
        ''' <summary>
        ''' Reads only the first row matching TuiHuiDanHao = ls. If nothing matches, it returns a
        ''' fresh OrderLabel with default property values rather than Nothing.
        ''' </summary>
        Public Shared Function ReadRecord(ByVal ls As Object) As Labeling.OrderLabel
            Dim mr0 As Labeling.OrderLabel
            Dim conn As MySql.Data.MySqlClient.MySqlConnection
            Dim sSql As String
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand
            Dim dr As MySql.Data.MySqlClient.MySqlDataReader
            Dim bRead As Boolean
            Dim result As Labeling.OrderLabel

            mr0 = New Labeling.OrderLabel()
            conn = AppStorage.LocalStorage.PrimaryBuffer.GetMySqlConnection()
            ' The reads below depend on column order: index 0 is Name, 1 is Spec and 2 is InQty.
            ' BomLine is selected but not read.
            sSql = "SELECT Name,Spec,InQty, BomLine FROM shebeimingxi LEFT OUTER JOIN zhucaiku ON zhucaiku.XuHao = shebeimingxi.ZhuCaiKuXuHao WHERE TuiHuiDanHao = @TuiHuiDanHao "
            cmd = New MySql.Data.MySqlClient.MySqlCommand(sSql, conn)
            cmd.Parameters.AddWithValue("@TuiHuiDanHao", CStr(ls))
            dr = cmd.ExecuteReader()
            bRead = dr.Read()
            If bRead Then
                '逐项设置数据源中的一行数据
                mr0.SequenceNumber = CInt(dr.GetValue(0))
                mr0.OrderNumberTail = CStr(dr.GetValue(1))
                mr0.WangDianMingCheng = CStr(dr.GetValue(2))
                dr.Close()
                result = mr0
            Else
                dr.Close()
                result = mr0
            End If
            Return result
        End Function
#End Region

#Region "修改一条数据"
        '修改帐表行数据
        Public Shared Function AddCommandParameters(ByVal ls As Object) As Boolean
            Dim sSql As String
            Dim pa() As MySql.Data.MySqlClient.MySqlParameter
            Dim conn As MySql.Data.MySqlClient.MySqlConnection
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand

            '参数化DML语句
            sSql = "UPDATE wangdian SET Name = ?,LianXiRen = ?,DianHua = ?,DiZhi = ? "
            sSql += ",ChuangJian = ?,ZhuangTai = ?,BeiZhu = ? "
            sSql += "WHERE XuHao = ?"

            '设置参数化查询参数
            pa = New MySql.Data.MySqlClient.MySqlParameter() {New MySql.Data.MySqlClient.MySqlParameter("@JiGouXuHao", MySql.Data.MySqlClient.MySqlDbType.VarChar), New MySql.Data.MySqlClient.MySqlParameter("@WangDianXuHao", MySql.Data.MySqlClient.MySqlDbType.VarChar)}

            conn = AppStorage.LocalStorage.PrimaryBuffer.GetMySqlConnection()
            cmd = New MySql.Data.MySqlClient.MySqlCommand(sSql, conn)
            ' Values are assigned to pa after AddRange, which works because the collection holds
            ' these same parameter objects.
            If pa IsNot Nothing Then
                cmd.Parameters.AddRange(pa)
            End If

            '设置参数的值
            pa(0).Value = CType(ls, Labeling.OrderLabel).SequenceNumber
            pa(1).Value = CType(ls, Labeling.OrderLabel).OrderNumberTail
            pa(2).Value = CType(ls, Labeling.OrderLabel).WangDianMingCheng

            ' ExecuteNonQuery returns the affected-row count, so False means no wangdian row
            ' matched the WHERE condition.
            Return cmd.ExecuteNonQuery() > 0
        End Function
#End Region

#Region "新增一条记录"
        ''' <summary>
        ''' Inserts one shebeidiaoru row from the OrderLabel passed as ls, mapping SequenceNumber,
        ''' OrderNumberTail and WangDianMingCheng to JiGouXuHao, WangDianXuHao and DanHao in that
        ''' order. CType throws if ls is not an OrderLabel.
        ''' </summary>
        Public Shared Function ExecuteUpdate(ByVal ls As Object) As Boolean
            Dim sSql As String
            Dim pa() As MySql.Data.MySqlClient.MySqlParameter
            Dim conn As MySql.Data.MySqlClient.MySqlConnection
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand

            '参数化的INSERT语句
            sSql = "INSERT INTO shebeidiaoru(JiGouXuHao,WangDianXuHao,DanHao) "
            sSql += "values(?,?,?) "

            '添加参数子项
            pa = New MySql.Data.MySqlClient.MySqlParameter() {New MySql.Data.MySqlClient.MySqlParameter("@JiGouXuHao", MySql.Data.MySqlClient.MySqlDbType.VarChar), New MySql.Data.MySqlClient.MySqlParameter("@WangDianXuHao", MySql.Data.MySqlClient.MySqlDbType.VarChar), New MySql.Data.MySqlClient.MySqlParameter("@DanHao", MySql.Data.MySqlClient.MySqlDbType.VarChar)}

            '设置数据
            conn = AppStorage.LocalStorage.PrimaryBuffer.GetMySqlConnection()
            cmd = New MySql.Data.MySqlClient.MySqlCommand(sSql, conn)
            If pa IsNot Nothing Then
                cmd.Parameters.AddRange(pa)
            End If

            '设置参数的值
            pa(0).Value = CType(ls, Labeling.OrderLabel).SequenceNumber
            pa(1).Value = CType(ls, Labeling.OrderLabel).OrderNumberTail
            pa(2).Value = CType(ls, Labeling.OrderLabel).WangDianMingCheng

            ' True only when the INSERT reports at least one affected row.
            Return cmd.ExecuteNonQuery() > 0
        End Function
#End Region

#Region "执行一条语句"
        ''' <summary>
        ''' Runs ls as a non-query on the shared connection.
        ''' </summary>
        Public Shared Function ExecuteCommand(ByVal ls As Object) As Boolean
            Dim sSql As String
            Dim conn As MySql.Data.MySqlClient.MySqlConnection
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand

            sSql = "" + CStr(ls) + ""
            conn = AppStorage.LocalStorage.PrimaryBuffer.GetMySqlConnection()
            cmd = New MySql.Data.MySqlClient.MySqlCommand(sSql, conn)
            ' The <= 0 test also catches the -1 that ExecuteNonQuery can return for statements
            ' with no row count, so those statements also report False.
            If cmd.ExecuteNonQuery() <= 0 Then
                Return False
            End If
            Return True
        End Function
#End Region

#Region "按列名查询"
        ''' <summary>
        ''' Builds the SQL from LabelTextPrimary entries 1 onward and sends it through FillTable on
        ''' the caller's connection, so any error comes back as an empty table.
        ''' </summary>
        Public Shared Function QueryWithFilters(ByVal conn As Object) As DataTable
            Dim sTable As String
            Dim sSql As String
            Dim sCols As String
            Dim iLast As Integer
            Dim i As Integer

            sTable = ""
            sSql = ""
            sCols = ""
            ' Example: with four entries, iLast is 3, and the loop visits indexes 1, 2 and 3; only
            ' index 3 takes the Else branch. With a single entry, iLast is 0, the loop does not
            ' run, and sCols stays as initialized.
            iLast = Labeling.OrderLabel.LabelTextPrimary.Length - 1

            '逐一拼接列名
            For i = 1 To iLast
                If i <> iLast Then
                    sCols = sCols + Labeling.OrderLabel.LabelTextPrimary(i) + ""
                Else
                    sCols = sCols + Labeling.OrderLabel.LabelTextPrimary(i)
                End If
            Next i

            sSql = "" + sCols + ""
            sTable = ""

            Return FillTable(sSql, sTable, conn)
        End Function
#End Region

#Region "查询一条记录是否存在"
        ''' <summary>
        ''' Returns whether a SELECT on shebeidiaoru yields a row. ls and sValue are inserted into
        ''' the SQL text as written, after the XuHao condition. The reader is closed in both
        ''' branches before returning.
        ''' </summary>
        Public Shared Function SaveRecord(ByVal ls As Object, ByVal sValue As Object, ByVal conn As Object) As Boolean
            Dim sSql As String
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand
            Dim dr As MySql.Data.MySqlClient.MySqlDataReader
            Dim bRead As Boolean
            Dim b As Boolean

            sSql = "SELECT DanHao,ZhiXing FROM shebeidiaoru WHERE XuHao = " + CStr(ls) + "" + CStr(sValue) + " "
            cmd = New MySql.Data.MySqlClient.MySqlCommand(sSql, CType(conn, MySql.Data.MySqlClient.MySqlConnection))
            dr = cmd.ExecuteReader()
            bRead = dr.Read()
            If bRead Then
                dr.Close()
                b = True
            Else
                dr.Close()
                b = False
            End If
            Return b
        End Function
#End Region

#Region "读取一条记录并映射到属性"
        ''' <summary>
        ''' Reads the first returned row into a new OrderLabel by reflection. Unlike the other
        ''' loops, this one starts at index 0, so column j of the reader fills the property named
        ''' LabelTextSecondary(j).
        ''' </summary>
        Public Shared Function MapReaderToRecord(ByVal ls As Object, ByVal conn As Object) As Labeling.OrderLabel
            Dim mr0 As Labeling.OrderLabel
            Dim vType As Type
            Dim sCols As String
            Dim iLast As Integer
            Dim i As Integer
            Dim j As Integer
            Dim sSql As String
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand
            Dim dr As MySql.Data.MySqlClient.MySqlDataReader
            Dim bRead As Boolean
            Dim result As Labeling.OrderLabel

            mr0 = New Labeling.OrderLabel()
            vType = GetType(Labeling.OrderLabel)
            sCols = ""
            ' LabelTextSecondary needs at least as many entries as LabelTextPrimary, since j runs
            ' up to the same iLast.
            iLast = Labeling.OrderLabel.LabelTextPrimary.Length - 1

            '逐一拼接列名
            For i = 0 To iLast
                If i <> iLast Then
                    sCols = sCols + Labeling.OrderLabel.LabelTextPrimary(i) + ""
                Else
                    sCols = sCols + Labeling.OrderLabel.LabelTextPrimary(i)
                End If
            Next i

            sSql = "" + sCols + "" + CStr(ls) + ""
            cmd = New MySql.Data.MySqlClient.MySqlCommand(sSql, CType(conn, MySql.Data.MySqlClient.MySqlConnection))
            dr = cmd.ExecuteReader()
            bRead = dr.Read()
            If bRead Then
                '逐项设置属性值
                For j = 0 To iLast
                    ' GetProperty returns Nothing for a name that is not a public property of
                    ' OrderLabel, which makes SetValue throw NullReferenceException. A DBNull or a
                    ' mismatched type from the reader makes SetValue throw ArgumentException.
                    vType.GetProperty(Labeling.OrderLabel.LabelTextSecondary(j)).SetValue(mr0, dr.GetValue(j), Nothing)
                Next j
                dr.Close()
                result = mr0
            Else
                dr.Close()
                result = mr0
            End If
            Return result
        End Function
#End Region

#Region "新增一条记录（参数化）"
        ''' <summary>
        ''' Builds an INSERT from LabelTextPrimary entries 1 onward, binds one typed parameter per
        ''' column, and fills the values by reflection from mr.
        ''' </summary>
        Public Shared Function SaveRecordWithParameters(ByVal mr As Object, ByVal conn As Object) As Boolean
            Dim sCols As String
            Dim sValues As String
            Dim iLast As Integer
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim sSql As String
            Dim pa() As MySql.Data.MySqlClient.MySqlParameter
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand
            Dim vType As Type

            sCols = ""
            sValues = ""
            iLast = Labeling.OrderLabel.LabelTextPrimary.Length - 1

            '拼接列名及参数名
            For i = 1 To iLast
                If i <> iLast Then
                    sCols = sCols + Labeling.OrderLabel.LabelTextPrimary(i) + ""
                    sValues = sValues + "" + Labeling.OrderLabel.LabelTextPrimary(i) + ""
                Else
                    sCols = sCols + Labeling.OrderLabel.LabelTextPrimary(i)
                    sValues = sValues + "" + Labeling.OrderLabel.LabelTextPrimary(i)
                End If
            Next i

            sSql = "" + sCols + "" + sValues + ""

            '添加参数子项
            ReDim pa(iLast - 1)
            For j = 1 To iLast
                ' The first branch whose LabelTextTertiary test matches decides the MySqlDbType. A
                ' slot that no branch fills stays Nothing.
                If Labeling.OrderLabel.LabelTextTertiary(j) = "" Then
                    pa(j - 1) = New MySql.Data.MySqlClient.MySqlParameter("" + Labeling.OrderLabel.LabelTextPrimary(j), MySql.Data.MySqlClient.MySqlDbType.DateTime)
                ElseIf Labeling.OrderLabel.LabelTextTertiary(j) = "" Then
                    pa(j - 1) = New MySql.Data.MySqlClient.MySqlParameter("" + Labeling.OrderLabel.LabelTextPrimary(j), MySql.Data.MySqlClient.MySqlDbType.VarChar)
                ElseIf Labeling.OrderLabel.LabelTextTertiary(j) = "" Then
                    pa(j - 1) = New MySql.Data.MySqlClient.MySqlParameter("" + Labeling.OrderLabel.LabelTextPrimary(j), MySql.Data.MySqlClient.MySqlDbType.Int32)
                ElseIf Labeling.OrderLabel.LabelTextTertiary(j) = "" Then
                    pa(j - 1) = New MySql.Data.MySqlClient.MySqlParameter("" + Labeling.OrderLabel.LabelTextPrimary(j), MySql.Data.MySqlClient.MySqlDbType.Decimal)
                ElseIf Labeling.OrderLabel.LabelTextTertiary(j) = "" Then
                    pa(j - 1) = New MySql.Data.MySqlClient.MySqlParameter("" + Labeling.OrderLabel.LabelTextPrimary(j), MySql.Data.MySqlClient.MySqlDbType.MediumBlob)
                End If
            Next j

            cmd = New MySql.Data.MySqlClient.MySqlCommand(sSql, CType(conn, MySql.Data.MySqlClient.MySqlConnection))
            If pa IsNot Nothing Then
                cmd.Parameters.AddRange(pa)
            End If

            '设置参数的值
            vType = GetType(Labeling.OrderLabel)
            For k = 1 To iLast
                ' The value for slot k - 1 comes from the property named LabelTextSecondary(k) on
                ' mr, and the parameter name comes from LabelTextPrimary(k), so both arrays must
                ' match at every index.
                pa(k - 1).Value = vType.GetProperty(Labeling.OrderLabel.LabelTextSecondary(k)).GetValue(mr, Nothing)
            Next k

            Return cmd.ExecuteNonQuery() > 0
        End Function
#End Region

#Region "修改一条记录（参数化）"
        ''' <summary>
        ''' Builds an UPDATE-style statement in which each column LabelTextPrimary(i) is paired with
        ''' a parameter of the same name, and ls is appended as text after the SET list. Parameters
        ''' are typed and filled exactly as in SaveRecordWithParameters.
        ''' </summary>
        Public Shared Function DeleteRecord(ByVal mr As Object, ByVal ls As Object, ByVal conn As Object) As Boolean
            Dim sSet As String
            Dim iLast As Integer
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim sSql As String
            Dim pa() As MySql.Data.MySqlClient.MySqlParameter
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand
            Dim vType As Type

            sSet = ""
            iLast = Labeling.OrderLabel.LabelTextPrimary.Length - 1

            '拼接修改的列
            For i = 1 To iLast
                If i <> iLast Then
                    sSet = sSet + Labeling.OrderLabel.LabelTextPrimary(i) + "" + Labeling.OrderLabel.LabelTextPrimary(i) + ""
                Else
                    sSet = sSet + Labeling.OrderLabel.LabelTextPrimary(i) + "" + Labeling.OrderLabel.LabelTextPrimary(i)
                End If
            Next i

            sSql = "" + sSet + "" + CStr(ls) + ""

            '添加参数子项
            ReDim pa(iLast - 1)
            For j = 1 To iLast
                If Labeling.OrderLabel.LabelTextTertiary(j) = "" Then
                    pa(j - 1) = New MySql.Data.MySqlClient.MySqlParameter("" + Labeling.OrderLabel.LabelTextPrimary(j), MySql.Data.MySqlClient.MySqlDbType.DateTime)
                ElseIf Labeling.OrderLabel.LabelTextTertiary(j) = "" Then
                    pa(j - 1) = New MySql.Data.MySqlClient.MySqlParameter("" + Labeling.OrderLabel.LabelTextPrimary(j), MySql.Data.MySqlClient.MySqlDbType.VarChar)
                ElseIf Labeling.OrderLabel.LabelTextTertiary(j) = "" Then
                    pa(j - 1) = New MySql.Data.MySqlClient.MySqlParameter("" + Labeling.OrderLabel.LabelTextPrimary(j), MySql.Data.MySqlClient.MySqlDbType.Int32)
                ElseIf Labeling.OrderLabel.LabelTextTertiary(j) = "" Then
                    pa(j - 1) = New MySql.Data.MySqlClient.MySqlParameter("" + Labeling.OrderLabel.LabelTextPrimary(j), MySql.Data.MySqlClient.MySqlDbType.Decimal)
                ElseIf Labeling.OrderLabel.LabelTextTertiary(j) = "" Then
                    pa(j - 1) = New MySql.Data.MySqlClient.MySqlParameter("" + Labeling.OrderLabel.LabelTextPrimary(j), MySql.Data.MySqlClient.MySqlDbType.MediumBlob)
                End If
            Next j

            cmd = New MySql.Data.MySqlClient.MySqlCommand(sSql, CType(conn, MySql.Data.MySqlClient.MySqlConnection))
            If pa IsNot Nothing Then
                cmd.Parameters.AddRange(pa)
            End If

            '设置参数的值
            vType = GetType(Labeling.OrderLabel)
            For k = 1 To iLast
                pa(k - 1).Value = vType.GetProperty(Labeling.OrderLabel.LabelTextSecondary(k)).GetValue(mr, Nothing)
            Next k

            ' True only when at least one row was changed, so a statement that matches no row
            ' returns False.
            Return cmd.ExecuteNonQuery() > 0
        End Function
#End Region

#Region "执行一条语句（指定连接）"
        ''' <summary>
        ''' Runs ls as a non-query on the caller's connection instead of the shared one. It returns
        ''' True only for a positive row count, so a -1 result also gives False.
        ''' </summary>
        Public Shared Function RecordExists(ByVal ls As Object, ByVal conn As Object) As Boolean
            Dim sSql As String
            Dim cmd As MySql.Data.MySqlClient.MySqlCommand

            sSql = "" + CStr(ls) + ""
            cmd = New MySql.Data.MySqlClient.MySqlCommand(sSql, CType(conn, MySql.Data.MySqlClient.MySqlConnection))
            Return cmd.ExecuteNonQuery() > 0
        End Function
#End Region

    End Class
End Namespace
