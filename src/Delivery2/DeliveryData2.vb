Imports MySql.Data.MySqlClient
Imports AppStorage
Imports Resources2

Namespace Delivery2
    Partial Class DeliveryData2

        ''' <summary>
        ''' Builds the query from five pieces joined in order: fixed text, the start picker's date,
        ''' fixed text, the end picker's date, fixed text. Both arguments must be DateTimePicker
        ''' controls, or the casts throw before any query runs.
        ''' </summary>
        Public Shared Function QueryDeliveryTable(ByVal startPicker As Object, ByVal endPicker As Object) As DataTable
            Dim mysqlcon As MySqlConnection = LocalStorage.SecondaryBuffer.GetMySqlConnection()
            Dim sql(4) As String
            sql(0) = ResourceStrings.zuo(6692)
            ' Both dates use the same format resource, so they are written into the query in
            ' identical form.
            sql(1) = Format(CType(startPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
            sql(2) = ResourceStrings.zuo(6990)
            sql(3) = Format(CType(endPicker, DateTimePicker).Value, ResourceStrings.zuo(6256))
            sql(4) = ResourceStrings.zuo(7008)
            Dim sq As String = String.Concat(sql)
            Dim tableName As String = ResourceStrings.zuo(7014)
            QueryDeliveryTable = FillDataTable(sq, tableName, mysqlcon)
        End Function

#Region "通用"

        ''' <summary>
        ''' Runs sqlText on the given connection and returns the filled table. Any exception is
        ''' swallowed, and the caller then gets the blank table created at the start.
        ''' </summary>
        Public Shared Function FillDataTable(ByVal sqlText As Object, ByVal tableName As Object, ByVal connection As Object) As DataTable
            Dim da As MySqlDataAdapter
            Dim query As MySqlCommand
            Dim StrSQL As String
            Dim DS As DataSet
            Dim dt As DataTable
            da = New MySqlDataAdapter
            DS = New DataSet
            dt = New DataTable
            StrSQL = CStr(sqlText)
            query = New MySqlCommand(StrSQL, CType(connection, MySqlConnection))
            Try
                da.SelectCommand = query
                ' Fill stores the rows in the DataSet under tableName.
                da.Fill(DS, CStr(tableName))
                ' Takes that table back out by the same name.
                dt = DS.Tables(CStr(tableName))
                FillDataTable = dt
            Catch ex As Exception
                FillDataTable = dt
            End Try
        End Function

#End Region
    End Class

End Namespace
