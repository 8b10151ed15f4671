Imports System.ComponentModel
Imports App.Sales.Connections
Imports App.Shops
Imports AppStorage
Imports DataAccess4
Imports DeliveryRecords
Imports Logistics
Imports Logistics.Waybill
Imports ShopData
Imports StoreManagement

Namespace App.Records
    Partial Friend Class BrowserForm
        Inherits Form

        ''' <summary>
        ''' Runs as a DoWork handler and touches no controls. It opens a MySql connector, reads one
        ''' column, and puts its results in the fields _hasRows and _pendingState rather than in
        ''' e.Result, so code that reads those fields must wait until this handler has returned.
        ''' </summary>
        Private Sub OnWorkerDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
            ' _pendingState gets whatever names holds after LoadFirstColumn returns. That is
            ' Nothing if the call leaves it unset.
            Dim names() As String = Nothing
            Dim connector As New DatabaseConnector(cw.ln.LoadMode.MySql)
            ' The settings from _dataSource are applied to the MySql link before OpenConnector, so
            ' the connection opens with them.
            ApplyLinkSettings(connector.MySqlLink, _dataSource)
            OpenConnector(connector)
            _hasRows = ShopQueries.LoadFirstColumn(names, ConnectionOf(connector))
            _pendingState = names
            ' The connector is closed only after the column has been read through its connection.
            CloseConnector(connector)
        End Sub

        ' The main window keeps this tab's slot (GridBound) as it does for the other tabs; closing the
        ' tab frees it, as the other tabs' FormClosing does.
        Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            My.Forms.MainForm.GridBound = False
        End Sub

        ''' <summary>
        ''' Both arguments are typed Object and cast with DirectCast. A link that is not a
        ''' MySqlDatabase, or settings that are not a ResourceLoader, throw InvalidCastException; a
        ''' Nothing link throws NullReferenceException at the ApplySettings call.
        ''' </summary>
        Friend Shared Sub ApplyLinkSettings(ByVal link As Object, ByVal settings As Object)
            DirectCast(link, Global.App.Data.MySql.MySqlDatabase).ApplySettings(DirectCast(settings, Config.ResourceLoader))
        End Sub

        ''' <summary>
        ''' OpenConnector and CloseConnector wrap TryOpen and TryClose, and OnWorkerDoWork calls
        ''' them in that order around the query.
        ''' </summary>
        Friend Shared Sub OpenConnector(ByVal connector As DatabaseConnector)
            connector.TryOpen()
        End Sub

        ''' <summary>
        ''' Returns the MySql connection typed as Object. FillFromDatabase and SaveToDatabase cast
        ''' it back to MySqlConnection, so any other object fails at that cast.
        ''' </summary>
        Friend Shared Function ConnectionOf(ByVal connector As DatabaseConnector) As Object
            Return connector.GetMySqlConnection()
        End Function

        Friend Shared Sub CloseConnector(ByVal connector As DatabaseConnector)
            connector.TryClose()
        End Sub

        ''' <summary>
        ''' Forwards to ao.ScanCues. The method is shared, so no form instance is needed, unlike the
        ''' helpers below that take a form.
        ''' </summary>
        Friend Shared Sub PlayFailureCue()
            Global.ao.ScanCues.PlayFailure()
        End Sub

        Friend Shared Sub PlaySuccessCue()
            Global.ao.ScanCues.PlaySuccess()
        End Sub

        ''' <summary>
        ''' This and the following form helpers take the form as an argument and call its instance
        ''' methods. A Nothing form throws NullReferenceException.
        ''' </summary>
        Friend Shared Function GetCodeKind(ByVal form As BrowserForm, ByVal code As String) As Long
            Return form.ResolveNumericValue(code)
        End Function

        Friend Shared Function HasValidCode(ByVal form As BrowserForm, ByVal code As String) As Boolean
            Return form.IsSpecialValue(code)
        End Function

        Friend Shared Function HasValidNumber(ByVal form As BrowserForm, ByVal code As String) As Boolean
            Return form.ContainsListValue(code)
        End Function

        ''' <summary>
        ''' Passes code and the connection, cast to MySqlConnection, to the form's ExecuteQuery.
        ''' </summary>
        Friend Shared Sub FillFromDatabase(ByVal form As BrowserForm, ByVal code As String, ByVal connection As Object)
            form.ExecuteQuery(code, DirectCast(connection, MySql.Data.MySqlClient.MySqlConnection))
        End Sub

        ''' <summary>
        ''' Passes code and the connection, cast to MySqlConnection, to the form's LoadRecord.
        ''' </summary>
        Friend Shared Sub SaveToDatabase(ByVal form As BrowserForm, ByVal code As String, ByVal connection As Object)
            form.LoadRecord(code, DirectCast(connection, MySql.Data.MySqlClient.MySqlConnection))
        End Sub

        Friend Shared Function FindOrderByNumber(ByVal form As BrowserForm, ByVal orderNumber As String) As WaybillRecord
            Return form.BuildRecord(orderNumber)
        End Function

        Friend Shared Function IsOrderValid(ByVal form As BrowserForm, ByVal record As WaybillRecord) As Boolean
            Return form.IsRecordValid(record)
        End Function

        Friend Shared Function BuildOrderSummary(ByVal form As BrowserForm, ByVal record As WaybillRecord) As ParcelScanRecord
            Return form.MapRecordToModel(record)
        End Function

        ''' <summary>
        ''' The MySqlDataHelper wrappers pass orderNumber, storeCode and the untyped connection
        ''' through unchanged, so any casting is left to the helper.
        ''' </summary>
        Friend Shared Function CheckValueMatch(ByVal orderNumber As String, ByVal storeCode As String, ByVal connection As Object) As Boolean
            Return MySqlDataHelper.ExistsByFields(orderNumber, storeCode, connection)
        End Function

        Friend Shared Function ResolveValue(ByVal orderNumber As String, ByVal storeCode As String, ByVal connection As Object) As WaybillRecord
            Return MySqlDataHelper.MapRecordFromQuery(orderNumber, storeCode, connection)
        End Function

        ''' <summary>
        ''' The Boolean returned is exactly what BuildParameterList returns.
        ''' </summary>
        Friend Shared Function InsertWaybill(ByVal record As WaybillRecord, ByVal connection As Object) As Boolean
            Return MySqlDataHelper.BuildParameterList(record, connection)
        End Function

        ''' <summary>
        ''' Returns the result of OrderDataAccess.BindSearchParameters for the scan unchanged.
        ''' </summary>
        Friend Shared Function InsertScanRecord(ByVal scan As ParcelScanRecord, ByVal connection As Object) As Boolean
            Return OrderDataAccess.BindSearchParameters(scan, connection)
        End Function

        ''' <summary>
        ''' numberLength is passed as-is to MapShopRecordFromRow. The three shop loaders differ only
        ''' in which ShopQueries method they call.
        ''' </summary>
        Friend Shared Function LoadShopByCodeLength(ByVal numberLength As String, ByVal connection As Object) As ShopInfo
            Return ShopQueries.MapShopRecordFromRow(numberLength, connection)
        End Function

        Friend Shared Function LoadShopByCode(ByVal storeCode As String, ByVal connection As Object) As ShopInfo
            Return ShopQueries.MapShopRecordAlt(storeCode, connection)
        End Function

        Friend Shared Function LoadShopByName(ByVal storeName As String, ByVal connection As Object) As ShopInfo
            Return ShopQueries.MapShopRecord(storeName, connection)
        End Function

        Friend Shared Function GetStoreName(ByVal shop As ShopInfo) As String
            Return shop.WangDianMingCheng
        End Function

        Friend Shared Function GetStoreCode(ByVal shop As ShopInfo) As String
            Return shop.WangDianDaiMa
        End Function

        ''' <summary>
        ''' account must be a UserAccount, or the cast throws InvalidCastException. The same holds
        ''' for the two getters below.
        ''' </summary>
        Friend Shared Function GetOperatorStoreCode(ByVal account As Object) As String
            Return DirectCast(account, UserAccount).WangDianDaiMa
        End Function

        Friend Shared Function GetEmployeeNumber(ByVal account As Object) As String
            Return DirectCast(account, UserAccount).GongHao
        End Function

        Friend Shared Function GetEmployeeName(ByVal account As Object) As String
            Return DirectCast(account, UserAccount).XingMing
        End Function

        ''' <summary>
        ''' Rows.Add fills cells in column order, so these twelve values must match the order of
        ''' DataGridView1's columns. The method touches controls, so it must run on the UI thread,
        ''' unlike OnWorkerDoWork.
        ''' </summary>
        Friend Shared Sub AddOrderRecord(ByVal form As BrowserForm, ByVal record As WaybillRecord)
            form.DataGridView1.Rows.Add(record.BillNumber, record.DropOffDate, record.ZhongLiang, record.DaiShouJinE, record.CashOnArrivalAmount, record.ShangYiWangDianDaiMa, record.ShangYiWangDianMingCheng, record.CaoZuoWangDianDaiMa, record.CaoZuoWangDianMingCheng, record.CaoZuoYuanGongHao, record.CaoZuoYuanXingMing, record.CaoZuoDianNaoIP)
            ' _endTicks counts the rows added here and Label2 shows it. Starting from 0, the third
            ' call shows "3".
            form._endTicks += 1
            form.Label2.Text = CStr(form._endTicks)
        End Sub

        ''' <summary>
        ''' The WaybillRecord getters return one field each with no conversion or null check, so a
        ''' Nothing record throws.
        ''' </summary>
        Friend Shared Function GetOrderNumber(ByVal record As WaybillRecord) As String
            Return record.BillNumber
        End Function

        Friend Shared Function GetOrderDate(ByVal record As WaybillRecord) As Date
            Return record.DropOffDate
        End Function

        Friend Shared Function GetWeight(ByVal record As WaybillRecord) As Decimal
            Return record.ZhongLiang
        End Function

        Friend Shared Function GetCollectOnDeliveryAmount(ByVal record As WaybillRecord) As Decimal
            Return record.DaiShouJinE
        End Function

        ''' <summary>
        ''' Reads CashOnArrivalAmount.
        ''' </summary>
        Friend Shared Function GetArrivalPaymentAmount(ByVal record As WaybillRecord) As Decimal
            Return record.CashOnArrivalAmount
        End Function

        Friend Shared Function GetPreviousStoreName(ByVal record As WaybillRecord) As String
            Return record.ShangYiWangDianMingCheng
        End Function

        Friend Shared Function GetPreviousStoreCode(ByVal record As WaybillRecord) As String
            Return record.ShangYiWangDianDaiMa
        End Function

        Friend Shared Function GetOperatorNumber(ByVal record As WaybillRecord) As String
            Return record.CaoZuoYuanGongHao
        End Function

        Friend Shared Function GetOperatorName(ByVal record As WaybillRecord) As String
            Return record.CaoZuoYuanXingMing
        End Function

        Friend Shared Function GetOperatorComputerIp(ByVal record As WaybillRecord) As String
            Return record.CaoZuoDianNaoIP
        End Function

        ''' <summary>
        ''' The WaybillRecord setters store the value as given. None of them checks it or touches
        ''' the grid.
        ''' </summary>
        Friend Shared Sub AssignOrderNumber(ByVal record As WaybillRecord, ByVal value As String)
            record.BillNumber = value
        End Sub

        Friend Shared Sub AssignOrderDate(ByVal record As WaybillRecord, ByVal value As Date)
            record.DropOffDate = value
        End Sub

        Friend Shared Sub AssignOrderWeight(ByVal record As WaybillRecord, ByVal value As Decimal)
            record.ZhongLiang = value
        End Sub

        Friend Shared Sub AssignOrderCollectAmount(ByVal record As WaybillRecord, ByVal value As Decimal)
            record.DaiShouJinE = value
        End Sub

        Friend Shared Sub AssignOrderArrivalAmount(ByVal record As WaybillRecord, ByVal value As Decimal)
            record.CashOnArrivalAmount = value
        End Sub

        Friend Shared Sub AssignOrderPreviousStoreName(ByVal record As WaybillRecord, ByVal value As String)
            record.ShangYiWangDianMingCheng = value
        End Sub

        Friend Shared Sub AssignOrderPreviousStoreCode(ByVal record As WaybillRecord, ByVal value As String)
            record.ShangYiWangDianDaiMa = value
        End Sub

        Friend Shared Sub AssignOrderOperatorNumber(ByVal record As WaybillRecord, ByVal value As String)
            record.CaoZuoYuanGongHao = value
        End Sub

        Friend Shared Sub AssignOrderOperatorName(ByVal record As WaybillRecord, ByVal value As String)
            record.CaoZuoYuanXingMing = value
        End Sub

        Friend Shared Sub AssignOrderOperationStoreCode(ByVal record As WaybillRecord, ByVal value As String)
            record.CaoZuoWangDianDaiMa = value
        End Sub

        ''' <summary>
        ''' value is converted with CStr. For example, 5 becomes "5", Nothing stays Nothing, and
        ''' DBNull throws InvalidCastException.
        ''' </summary>
        Friend Shared Sub AssignOrderOperationStoreName(ByVal record As WaybillRecord, ByVal value As Object)
            record.CaoZuoWangDianMingCheng = CStr(value)
        End Sub

        ''' <summary>
        ''' CStr conversion, with the same cases as AssignOrderOperationStoreName.
        ''' </summary>
        Friend Shared Sub AssignOrderComputerIp(ByVal record As WaybillRecord, ByVal value As Object)
            record.CaoZuoDianNaoIP = CStr(value)
        End Sub

        ''' <summary>
        ''' Writes scan.OrderNo. The ParcelScanRecord setters below each write one field as given.
        ''' </summary>
        Friend Shared Sub SetOrderNumber(ByVal scan As ParcelScanRecord, ByVal value As String)
            scan.OrderNo = value
        End Sub

        Friend Shared Sub SetOperationDate(ByVal scan As ParcelScanRecord, ByVal value As Date)
            scan.OperationDate = value
        End Sub

        Friend Shared Sub SetOperationType(ByVal scan As ParcelScanRecord, ByVal value As String)
            scan.CaoZuoLeiXing = value
        End Sub

        Friend Shared Sub SetWeight(ByVal scan As ParcelScanRecord, ByVal value As Decimal)
            scan.ZhongLiang = value
        End Sub

        Friend Shared Sub SetCollectOnDeliveryAmount(ByVal scan As ParcelScanRecord, ByVal value As Decimal)
            scan.DaiShouJinE = value
        End Sub

        ''' <summary>
        ''' Writes AmountDue, which is the field that holds the arrival payment in ParcelScanRecord.
        ''' </summary>
        Friend Shared Sub SetArrivalPaymentAmount(ByVal scan As ParcelScanRecord, ByVal value As Decimal)
            scan.AmountDue = value
        End Sub

        Friend Shared Sub SetPreviousStoreName(ByVal scan As ParcelScanRecord, ByVal value As String)
            scan.ShangYiWangDianMingCheng = value
        End Sub

        Friend Shared Sub SetPreviousStoreCode(ByVal scan As ParcelScanRecord, ByVal value As String)
            scan.ShangYiWangDianDaiMa = value
        End Sub

        Friend Shared Sub SetOperationStoreCode(ByVal scan As ParcelScanRecord, ByVal value As String)
            scan.CaoZuoWangDianDaiMa = value
        End Sub

        ''' <summary>
        ''' Converts value with CStr, as AssignOrderOperationStoreName does.
        ''' </summary>
        Friend Shared Sub SetOperationStoreName(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.CaoZuoWangDianMingCheng = CStr(value)
        End Sub

        ''' <summary>
        ''' The three salesman setters write the YeWuYuan fields, which have no WaybillRecord
        ''' counterparts here.
        ''' </summary>
        Friend Shared Sub SetSalesmanNumber(ByVal scan As ParcelScanRecord, ByVal value As String)
            scan.YeWuYuanGongHao = value
        End Sub

        Friend Shared Sub SetSalesmanName(ByVal scan As ParcelScanRecord, ByVal value As String)
            scan.YeWuYuanXingMing = value
        End Sub

        Friend Shared Sub SetSalesmanPhone(ByVal scan As ParcelScanRecord, ByVal value As String)
            scan.YeWuYuanDianHua = value
        End Sub

        Friend Shared Sub SetOperatorNumber(ByVal scan As ParcelScanRecord, ByVal value As String)
            scan.CaoZuoYuanGongHao = value
        End Sub

        Friend Shared Sub SetOperatorName(ByVal scan As ParcelScanRecord, ByVal value As String)
            scan.CaoZuoYuanXingMing = value
        End Sub

        Friend Shared Sub SetOperatorComputerIp(ByVal scan As ParcelScanRecord, ByVal value As String)
            scan.CaoZuoDianNaoIP = value
        End Sub
    End Class
End Namespace
