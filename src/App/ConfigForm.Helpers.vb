Imports System.ComponentModel
Imports App.Sales.Connections
Imports App.Sales.Records
Imports App.Shops
Imports App.Textbooks
Imports AppStorage
Imports DataAccess2
Imports DataAccess4
Imports DataAccess6
Imports DeliveryRecords
Imports Logistics
Imports Logistics.Waybill
Imports ScriptData
Imports ShopData
Imports StoreManagement

Namespace App
Partial Friend Class ConfigForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs as a BackgroundWorker DoWork handler, off the UI thread, so it only fills fields and
    ''' never touches controls. It loads the strings for the first combo box, filtered by the
    ''' current account's store code. The list goes to _rowData and the flag to _hasMoreRows, and
    ''' OnFetchWorkerCompleted reads both back on the UI thread.
    ''' </summary>
    Private Sub OnFetchWorkerDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim names() As String = Nothing
        Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
        ' Link settings from _dataSource are applied before the connector is opened. Every query
        ' in this class uses this order: apply settings, open, query, close.
        ApplyLinkSettings(conn.MySqlLink, _dataSource)
        OpenConnector(conn)
        ' names starts as Nothing and is read back after the call. The completed handler checks
        ' the returned flag, not the array, before it walks the list.
        _hasMoreRows = QueryHelper.ReadStringRows(names, GetStoreCode(LocalStorage.Options), ConnectionOf(conn))
        _rowData = names
        CloseConnector(conn)
    End Sub

    ''' <summary>
    ''' Runs as the second worker's DoWork handler and fills the fields for the second combo box,
    ''' the same way OnFetchWorkerDoWork does. This list is not filtered by store code, and its
    ''' results go to _currentFolder and _hasMoreBuffer, which OnSaveWorkerCompleted reads.
    ''' </summary>
    Private Sub OnSaveWorkerDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim names() As String = Nothing
        Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
        ApplyLinkSettings(conn.MySqlLink, _dataSource)
        OpenConnector(conn)
        _hasMoreBuffer = ShopQueries.LoadFirstColumn(names, ConnectionOf(conn))
        _currentFolder = names
        CloseConnector(conn)
    End Sub

    ''' <summary>
    ''' The grid menu's Delete, whose handler is not in the source: written as the twin pickup form and
    ''' the delivery records tab delete a bill of this outlet (the scan-log entry is left out: its
    ''' operation type for a delivery is named nowhere).
    ''' </summary>
    Private Sub OnDeleteMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The row comes from the current cell. It throws if no cell is current, and the Catch
            ' below then shows the failure message.
            Dim rowIndex As Integer = DataGridView1.CurrentCell.RowIndex
            ' Column 0 holds the waybill number, because ApplyQwv adds WaybillNumber as the first
            ' value of each row.
            Dim orderNo As String = CStr(DataGridView1.Rows(rowIndex).Cells(0).Value)
            ' An empty cell skips the whole delete without a message. Otherwise the user must
            ' confirm a prompt that ends with the trimmed number before any connection is opened.
            If orderNo <> "" AndAlso New App.Dialogs2.ConfirmationDialog(Resources2.ResourceStrings.GetString(11610) & Trim(orderNo), Resources2.ResourceStrings.GetString(11628)).ShowDialog() = DialogResult.OK Then
                Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
                ApplyLinkSettings(conn.MySqlLink, _dataSource)
                OpenConnector(conn)
                ' The grid row is removed only when the call returns True. On False the row stays
                ' and the same message is shown as for an exception.
                If ShipmentDataAccess.HasCondition(Trim(orderNo), GetStoreCode(LocalStorage.Options), ConnectionOf(conn)) Then
                    DataGridView1.Rows.RemoveAt(rowIndex)
                    Call New App.Dialogs.DraggableForm(Resources2.ResourceStrings.GetString(11640), Resources2.ResourceStrings.GetString(3560)).ShowDialog()
                Else
                    Call New App.Dialogs.DraggableForm(Resources2.ResourceStrings.GetString(11654), Resources2.ResourceStrings.GetString(3560)).ShowDialog()
                End If
                CloseConnector(conn)
            End If
        Catch ex As Exception
            ' Any exception from the cell read, the dialog or the data call ends here and shows
            ' the same message as a False result.
            Call New App.Dialogs.DraggableForm(Resources2.ResourceStrings.GetString(11654), Resources2.ResourceStrings.GetString(3560)).ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' These shared accessors hand out controls and workers, and the code in the Lookup part
    ''' reaches the form only through them. The numbered names do not follow the field names:
    ''' ComboBox1 is _typeComboBox and TextBox1 is _nameTextBox. These hold the operator name and
    ''' number that OnValidateInput, ExecuteQxm and LoadRecord read and write.
    ''' </summary>
    Friend Shared Function GetComboBox1(ByVal form As ConfigForm) As ComboBox
        Return form._typeComboBox
    End Function

    Friend Shared Function GetComboBox2(ByVal form As ConfigForm) As ComboBox
        Return form.ComboBox2
    End Function

    Friend Shared Function GetTextBox1(ByVal form As ConfigForm) As TextBox
        Return form._nameTextBox
    End Function

    Friend Shared Function GetTextBox2(ByVal form As ConfigForm) As TextBox
        Return form.TextBox2
    End Function

    ''' <summary>
    ''' This one is typed as Control because HandleFormLoad only focuses it.
    ''' </summary>
    Friend Shared Function GetTextBox3(ByVal form As ConfigForm) As Control
        Return form.TextBox3
    End Function

    Friend Shared Function GetTextBox4(ByVal form As ConfigForm) As TextBox
        Return form.TextBox4
    End Function

    Friend Shared Function GetCheckBox2(ByVal form As ConfigForm) As CheckBox
        Return form.CheckBox2
    End Function

    Friend Shared Function GetCheckBox4(ByVal form As ConfigForm) As CheckBox
        Return form.CheckBox4
    End Function

    Friend Shared Function GetCheckBox5(ByVal form As ConfigForm) As CheckBox
        Return form.CheckBox5
    End Function

    Friend Shared Function GetBackgroundLoader(ByVal form As ConfigForm) As BackgroundWorker
        Return form._backgroundLoader
    End Function

    Friend Shared Function GetRefreshWorker(ByVal form As ConfigForm) As BackgroundWorker
        Return form._refreshWorker
    End Function

    ''' <summary>
    ''' HandleFormLoad, OnSearchRequested and OnSaveClick set both worker flags to True each time,
    ''' just before starting a worker.
    ''' </summary>
    Friend Shared Sub SetWorkerReportsProgress(ByVal worker As BackgroundWorker, ByVal value As Boolean)
        worker.WorkerReportsProgress = value
    End Sub

    Friend Shared Sub SetWorkerSupportsCancellation(ByVal worker As BackgroundWorker, ByVal value As Boolean)
        worker.WorkerSupportsCancellation = value
    End Sub

    Friend Shared Function IsWorkerBusy(ByVal worker As BackgroundWorker) As Boolean
        Return worker.IsBusy
    End Function

    ''' <summary>
    ''' RunWorkerAsync throws InvalidOperationException when the worker is already busy, so every
    ''' caller checks IsWorkerBusy first.
    ''' </summary>
    Friend Shared Sub StartWorker(ByVal worker As BackgroundWorker)
        worker.RunWorkerAsync()
    End Sub

    Friend Shared Sub ResetGridColumns(ByVal form As ConfigForm)
        form.ConfigureLayout()
    End Sub

    Friend Shared Sub FocusControl(ByVal target As Control)
        target.Focus()
    End Sub

    Friend Shared Function GetComboBoxText(ByVal combo As ComboBox) As String
        Return combo.Text
    End Function

    Friend Shared Sub SetComboBoxText(ByVal combo As ComboBox, ByVal value As String)
        combo.Text = value
    End Sub

    Friend Shared Function GetComboBoxItems(ByVal combo As ComboBox) As ComboBox.ObjectCollection
        Return combo.Items
    End Function

    Friend Shared Sub ClearComboBoxItems(ByVal items As ComboBox.ObjectCollection)
        items.Clear()
    End Sub

    Friend Shared Sub AddComboBoxItem(ByVal items As ComboBox.ObjectCollection, ByVal item As Object)
        items.Add(item)
    End Sub

    Friend Shared Function GetTextBoxText(ByVal box As TextBox) As String
        Return box.Text
    End Function

    Friend Shared Sub SetTextBoxText(ByVal box As TextBox, ByVal value As String)
        box.Text = value
    End Sub

    Friend Shared Function IsCheckBoxChecked(ByVal box As CheckBox) As Boolean
        Return box.Checked
    End Function

    Friend Shared Sub SetKeyPressHandled(ByVal e As KeyPressEventArgs, ByVal value As Boolean)
        e.Handled = value
    End Sub

    ''' <summary>
    ''' UBound with rank 1 gives the last index of the array. Three names give 2, so the completed
    ''' handlers loop over i = 0 to 2. An empty array gives -1, so the loop does not run. A Nothing
    ''' array throws, which is why the handlers test their flag before calling this.
    ''' </summary>
    Friend Shared Function GetArrayUpperBound(ByVal values As Object, ByVal rank As Integer) As Integer
        Return UBound(DirectCast(values, Array), rank)
    End Function

    ''' <summary>
    ''' With textCompare False the comparison is binary, so case counts. CompareString treats
    ''' Nothing as an empty string. Because of this, LoadRecord treats a string field that was never
    ''' set as empty.
    ''' </summary>
    Friend Shared Function CompareStringValues(ByVal left As String, ByVal right As String, ByVal textCompare As Boolean) As Integer
        Return Microsoft.VisualBasic.CompilerServices.Operators.CompareString(left, right, textCompare)
    End Function

    ''' <summary>
    ''' LoadRecord only tests the result against zero, so a sign other than zero only means "not
    ''' equal".
    ''' </summary>
    Friend Shared Function CompareDecimals(ByVal left As Decimal, ByVal right As Decimal) As Integer
        Return Decimal.Compare(left, right)
    End Function

    ''' <summary>
    ''' VB Trim strips leading and trailing spaces and returns an empty string for Nothing.
    ''' </summary>
    Friend Shared Function TrimText(ByVal value As String) As String
        Return Trim(value)
    End Function

    ''' <summary>
    ''' CDbl parses with the current culture. An empty or non-numeric box throws
    ''' InvalidCastException, so LoadRecord throws when the weight box is blank on a path that reads
    ''' it.
    ''' </summary>
    Friend Shared Function ParseNumber(ByVal value As String) As Double
        Return CDbl(value)
    End Function

    Friend Shared Function ParseValueObject(ByVal value As Object) As Double
        Return CDbl(value)
    End Function

    ''' <summary>
    ''' VB Format applies the style to the value. LoadRecord formats a date and then parses it back
    ''' with ToDateValue, so the style and CDate must agree under the current culture.
    ''' </summary>
    Friend Shared Function FormatValue(ByVal value As Object, ByVal style As String) As String
        Return Format(value, style)
    End Function

    ''' <summary>
    ''' CDate parses with the current culture and throws InvalidCastException on text it cannot read
    ''' as a date.
    ''' </summary>
    Friend Shared Function ToDateValue(ByVal value As String) As Date
        Return CDate(value)
    End Function

    ''' <summary>
    ''' The resulting string is the weight that LoadRecord passes to the expression evaluator, so it
    ''' uses the current culture's decimal separator.
    ''' </summary>
    Friend Shared Function ToStringDecimal(ByVal value As Decimal) As String
        Return CStr(value)
    End Function

    Friend Shared Function GetSharedBindingSource() As Object
        Return Global.d.AppContext.Current
    End Function

    ''' <summary>
    ''' This is a late-bound member access on Object and is resolved at run time. If the object has
    ''' no BSForm member, it throws MissingMemberException. HandleFormClosing casts the result to
    ''' MainForm.
    ''' </summary>
    Friend Shared Function GetBSForm(ByVal context As Object) As Object
        Return context.BSForm
    End Function

    ''' <summary>
    ''' The two cues are played by ExecuteQxm and ExecuteQxn, failure before the error dialog and
    ''' success before the fields are filled.
    ''' </summary>
    Friend Shared Sub PlayFailureCue()
        Global.ao.ScanCues.PlayFailure()
    End Sub

    Friend Shared Sub PlaySuccessCue()
        Global.ao.ScanCues.PlaySuccess()
    End Sub

    ''' <summary>
    ''' Both arguments are DirectCast, so a link or settings object of another type throws
    ''' InvalidCastException before any connection is opened.
    ''' </summary>
    Friend Shared Sub ApplyLinkSettings(ByVal link As Object, ByVal settings As Object)
        DirectCast(link, Global.App.Data.MySql.MySqlDatabase).ApplySettings(DirectCast(settings, Config.ResourceLoader))
    End Sub

    Friend Shared Sub OpenConnector(ByVal connector As DatabaseConnector)
        connector.TryOpen()
    End Sub

    Friend Shared Function ConnectionOf(ByVal connector As DatabaseConnector) As Object
        Return connector.GetMySqlConnection()
    End Function

    Friend Shared Sub CloseConnector(ByVal connector As DatabaseConnector)
        connector.TryClose()
    End Sub

    ''' <summary>
    ''' Reads WangDianDaiMa from LocalStorage.Options cast to UserAccount. The list fetch, the
    ''' delete and LoadRecord's lookups use it as the store filter, and LoadRecord also writes it as
    ''' the operation store code.
    ''' </summary>
    Friend Shared Function GetStoreCode(ByVal account As Object) As String
        Return DirectCast(account, UserAccount).WangDianDaiMa
    End Function

    Friend Shared Function GetWorkerNumberOfMx(ByVal account As Object) As String
        Return DirectCast(account, UserAccount).GongHao
    End Function

    Friend Shared Function GetPersonName(ByVal account As Object) As String
        Return DirectCast(account, UserAccount).XingMing
    End Function

    ''' <summary>
    ''' Unlike the getters below, this one takes the typed record, so OnValidateInput can pass
    ''' ComputeTbk's result directly.
    ''' </summary>
    Friend Shared Function GetWorkerNumber(ByVal salesman As Dispatch2.DispatchRecord) As String
        Return salesman.GongHao
    End Function

    Friend Shared Function GetContactPhone(ByVal salesman As Object) As String
        Return DirectCast(salesman, Dispatch2.DispatchRecord).LianXiDianHua
    End Function

    Friend Shared Function GetDispatchScript(ByVal salesman As Object) As String
        Return DirectCast(salesman, Dispatch2.DispatchRecord).DispatchTemplate
    End Function

    ''' <summary>
    ''' LoadRecord uses this amount as the dispatch fee only when the record has no dispatch
    ''' template.
    ''' </summary>
    Friend Shared Function GetDispatchFeeOfEe(ByVal salesman As Object) As Decimal
        Return DirectCast(salesman, Dispatch2.DispatchRecord).DispatchAmount
    End Function

    Friend Shared Function GetWangDianDaiMaOfEc(ByVal shop As ShopInfo) As String
        Return shop.WangDianDaiMa
    End Function

    Friend Shared Function GetScriptContent(ByVal script As TextbookInfo) As String
        Return script.JiaoBenNeiRong
    End Function

    Friend Shared Function GetOrderNumber(ByVal record As DeliveryRecord) As String
        Return record.WaybillNumber
    End Function

    Friend Shared Sub SetOrderNumber(ByVal record As DeliveryRecord, ByVal value As String)
        record.WaybillNumber = value
    End Sub

    Friend Shared Sub SetDispatchDate(ByVal record As DeliveryRecord, ByVal value As Date)
        record.PaiJianRiQi = value
    End Sub

    Friend Shared Function GetGrossWeight(ByVal record As DeliveryRecord) As Decimal
        Return record.ZhongLiang
    End Function

    Friend Shared Sub SetGrossWeight(ByVal record As DeliveryRecord, ByVal value As Decimal)
        record.ZhongLiang = value
    End Sub

    Friend Shared Function GetCollectionAmount(ByVal record As DeliveryRecord) As Decimal
        Return record.DaiShouJinE
    End Function

    Friend Shared Sub SetCollectionAmount(ByVal record As DeliveryRecord, ByVal value As Decimal)
        record.DaiShouJinE = value
    End Sub

    Friend Shared Function GetFreightCollectAmount(ByVal record As DeliveryRecord) As Decimal
        Return record.FreightCollectAmount
    End Function

    Friend Shared Sub SetFreightCollectAmount(ByVal record As DeliveryRecord, ByVal value As Decimal)
        record.FreightCollectAmount = value
    End Sub

    Friend Shared Sub SetDispatchFee(ByVal record As DeliveryRecord, ByVal value As Decimal)
        record.DeliveryFee = value
    End Sub

    Friend Shared Function GetPreviousStoreCode(ByVal record As DeliveryRecord) As String
        Return record.ShangYiWangDianDaiMa
    End Function

    Friend Shared Sub SetPreviousStoreCode(ByVal record As DeliveryRecord, ByVal value As String)
        record.ShangYiWangDianDaiMa = value
    End Sub

    Friend Shared Function GetPreviousStoreName(ByVal record As DeliveryRecord) As String
        Return record.ShangYiWangDianMingCheng
    End Function

    Friend Shared Sub SetPreviousStoreName(ByVal record As DeliveryRecord, ByVal value As String)
        record.ShangYiWangDianMingCheng = value
    End Sub

    Friend Shared Sub SetOperationStoreCode(ByVal record As DeliveryRecord, ByVal value As String)
        record.CaoZuoWangDianDaiMa = value
    End Sub

    ''' <summary>
    ''' Takes Object because LoadRecord passes the account's Memo, which CStr converts before
    ''' storing.
    ''' </summary>
    Friend Shared Sub SetOperationStoreName(ByVal record As DeliveryRecord, ByVal value As Object)
        record.CaoZuoWangDianMingCheng = CStr(value)
    End Sub

    Friend Shared Function GetOperatorNumber(ByVal record As DeliveryRecord) As String
        Return record.YeWuYuanGongHao
    End Function

    Friend Shared Sub SetOperatorNumber(ByVal record As DeliveryRecord, ByVal value As String)
        record.YeWuYuanGongHao = value
    End Sub

    Friend Shared Sub SetOperatorName(ByVal record As DeliveryRecord, ByVal value As String)
        record.YeWuYuanXingMing = value
    End Sub

    Friend Shared Sub SetOperatorPhone(ByVal record As DeliveryRecord, ByVal value As String)
        record.YeWuYuanDianHua = value
    End Sub

    Friend Shared Sub SetOperationOperatorNumber(ByVal record As DeliveryRecord, ByVal value As String)
        record.CaoZuoYuanGongHao = value
    End Sub

    Friend Shared Sub SetOperationOperatorName(ByVal record As DeliveryRecord, ByVal value As String)
        record.CaoZuoYuanXingMing = value
    End Sub

    ''' <summary>
    ''' LoadRecord passes LocalStorage.KeyText, and CStr converts it before storing.
    ''' </summary>
    Friend Shared Sub SetOperationIp(ByVal record As DeliveryRecord, ByVal value As Object)
        record.CaoZuoDianNaoIP = CStr(value)
    End Sub

    Friend Shared Function GetOrderNumberOfMf(ByVal waybill As WaybillRecord) As String
        Return waybill.BillNumber
    End Function

    Friend Shared Function GetPreviousStoreCodeOfMf(ByVal waybill As WaybillRecord) As String
        Return waybill.ShangYiWangDianDaiMa
    End Function

    Friend Shared Function GetPreviousStoreNameOfMf(ByVal waybill As WaybillRecord) As String
        Return waybill.ShangYiWangDianMingCheng
    End Function

    Friend Shared Function GetCollectionAmountOfMf(ByVal waybill As WaybillRecord) As Decimal
        Return waybill.DaiShouJinE
    End Function

    Friend Shared Function GetCashOnArrivalAmountOfMf(ByVal waybill As WaybillRecord) As Decimal
        Return waybill.CashOnArrivalAmount
    End Function

    Friend Shared Function GetGrossWeightOfMf(ByVal waybill As WaybillRecord) As Decimal
        Return waybill.ZhongLiang
    End Function

    Friend Shared Function ValidateOrderNumber(ByVal form As ConfigForm, ByVal code As String) As Boolean
        Return form.MatchesTypeA(code)
    End Function

    Friend Shared Function ValidateStoreCode(ByVal form As ConfigForm, ByVal code As String) As Boolean
        Return form.MatchesTypeB(code)
    End Function

    ''' <summary>
    ''' ProductKey is split on commas into allowed lengths, and the code passes when any entry's Val
    ''' equals its length. With "10,12", a 12-character code passes and an 11-character one fails.
    ''' Val reads leading digits and skips spaces, so " 12" counts as 12. An entry with no digits
    ''' gives 0 and matches only an empty code.
    ''' </summary>
    Friend Shared Function ValidateOperatorCode(ByVal form As ConfigForm, ByVal code As String) As Boolean
        Return CStr(LocalStorage.ProductKey).Split(","c).Any(Function(length) Val(length) = Len(code))
    End Function

    ''' <summary>
    ''' LoadRecord opens and closes its own connection, so callers need none.
    ''' </summary>
    Friend Shared Function QueryQwuObject(ByVal form As ConfigForm, ByVal orderNo As String) As DeliveryRecord
        Return form.LoadRecord(orderNo)
    End Function

    ''' <summary>
    ''' This looks up the operator record by name, and OnValidateInput passes the trimmed combo
    ''' text. ComputeTbj below looks it up by number.
    ''' </summary>
    Friend Shared Function ComputeTbk(ByVal name As String, ByVal connection As Object) As Dispatch2.DispatchRecord
        Return QueryHelper.BuildRecordFromReaderAlt(name, connection)
    End Function

    Friend Shared Function ComputeTbj(ByVal number As String, ByVal connection As Object) As Dispatch2.DispatchRecord
        Return QueryHelper.BuildRecordFromReader(number, connection)
    End Function

    Friend Shared Function RunSwwQuery(ByVal name As String, ByVal connection As Object) As ShopInfo
        Return ShopQueries.MapShopRecord(name, connection)
    End Function

    Friend Shared Function RunPjuCheck(ByVal orderNo As String, ByVal connection As Object) As Boolean
        Return Global.DeliveryData.DataAccess7.ExecuteCheck(orderNo, connection)
    End Function

    Friend Shared Function LoadDeliveryRecord(ByVal orderNo As String, ByVal storeCode As String, ByVal connection As Object) As DeliveryRecord
        Return ShipmentDataAccess.MapRecord(orderNo, storeCode, connection)
    End Function

    Friend Shared Function RunPwiQuery(ByVal orderNo As String, ByVal storeCode As String, ByVal connection As Object) As WaybillRecord
        Return MySqlDataHelper.MapRecordFromQuery(orderNo, storeCode, connection)
    End Function

    Friend Shared Function RunPcyCheck(ByVal orderNo As String, ByVal storeCode As String, ByVal connection As Object) As Boolean
        Return ShipmentDataAccess.ExistsWithParameters(orderNo, storeCode, connection)
    End Function

    Friend Shared Function UpdateDeliveryRecord(ByVal record As DeliveryRecord, ByVal orderNo As String, ByVal storeCode As String, ByVal connection As Object) As Boolean
        Return ShipmentDataAccess.PrepareCommand(record, orderNo, storeCode, connection)
    End Function

    Friend Shared Function InsertDeliveryRecord(ByVal record As DeliveryRecord, ByVal connection As Object) As Boolean
        Return ShipmentDataAccess.BuildParameters(record, connection)
    End Function

    ''' <summary>
    ''' The scan passed here is the one BuildScanRecord builds from a finished delivery record.
    ''' </summary>
    Friend Shared Function InsertScanRecord(ByVal scan As ParcelScanRecord, ByVal connection As Object) As Boolean
        Return OrderDataAccess.BindSearchParameters(scan, connection)
    End Function

    Friend Shared Function RunSmzQuery(ByVal scriptName As String, ByVal connection As Object) As TextbookInfo
        Return ScriptDataAccess.FindScriptRecord(scriptName, connection)
    End Function

    ''' <summary>
    ''' LoadRecord passes the script text, the final weight as a string and the previous station
    ''' name. It then parses the returned string with CDbl, so the script must yield text that
    ''' parses as a number.
    ''' </summary>
    Friend Shared Function RunOyyQuery(ByVal script As String, ByVal weight As String, ByVal previousStore As String) As String
        Return Global.Expressions.ExpressionEvaluator.EvaluateExpression(script, weight, previousStore)
    End Function

    ''' <summary>
    ''' Uses a connection the caller has already opened and does not close it. A lookup whose name
    ''' comes back empty counts as not found. In that case the failure cue plays and an error dialog
    ''' shows, and the operator name and number boxes are left unchanged.
    ''' </summary>
    Friend Shared Sub ExecuteQxm(ByVal form As ConfigForm, ByVal number As String, ByVal connection As Object)
        Dim name As String = ComputeTbj(number, connection).XingMing
        If name <> "" Then
            PlaySuccessCue()
            ' The name goes to the operator combo and the number to the operator number box, the
            ' two fields LoadRecord reads for the operator.
            form._typeComboBox.Text = name
            form._nameTextBox.Text = number
        Else
            PlayFailureCue()
            Dim dialog As New App.Dialogs.DraggableForm(Resources2.ResourceStrings.GetString(29878), Resources2.ResourceStrings.GetString(3560))
            dialog.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Follows the same found-or-not pattern as ExecuteQxm, but for a station code. On success
    ''' ComboBox2 and TextBox4 get the station name and code, which LoadRecord later uses as the
    ''' previous station.
    ''' </summary>
    Friend Shared Sub ExecuteQxn(ByVal form As ConfigForm, ByVal code As String, ByVal connection As Object)
        Dim name As String = ShopQueries.MapShopRecordAlt(code, connection).WangDianMingCheng
        If name <> "" Then
            PlaySuccessCue()
            form.ComboBox2.Text = name
            form.TextBox4.Text = code
        Else
            PlayFailureCue()
            Dim dialog As New App.Dialogs.DraggableForm(Resources2.ResourceStrings.GetString(29898), Resources2.ResourceStrings.GetString(3560))
            dialog.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Copies a finished delivery record field by field into a new scan record. The dispatch fee is
    ''' not copied, and FreightCollectAmount is stored as AmountDue. The order of the assignments
    ''' does not matter, since each one reads only the source record.
    ''' </summary>
    Friend Shared Function BuildScanRecord(ByVal form As ConfigForm, ByVal record As DeliveryRecord) As ParcelScanRecord
        Dim scan As New ParcelScanRecord()
        scan.OrderNo = record.WaybillNumber
        scan.OperationDate = record.PaiJianRiQi
        ' The operation type is the same resource string for every scan built here, not a value
        ' taken from the record.
        scan.CaoZuoLeiXing = Resources2.ResourceStrings.GetString(914)
        scan.ZhongLiang = record.ZhongLiang
        scan.DaiShouJinE = record.DaiShouJinE
        scan.AmountDue = record.FreightCollectAmount
        scan.ShangYiWangDianDaiMa = record.ShangYiWangDianDaiMa
        scan.ShangYiWangDianMingCheng = record.ShangYiWangDianMingCheng
        scan.CaoZuoWangDianDaiMa = record.CaoZuoWangDianDaiMa
        scan.CaoZuoWangDianMingCheng = record.CaoZuoWangDianMingCheng
        scan.YeWuYuanGongHao = record.YeWuYuanGongHao
        scan.YeWuYuanXingMing = record.YeWuYuanXingMing
        scan.YeWuYuanDianHua = record.YeWuYuanDianHua
        scan.CaoZuoYuanGongHao = record.CaoZuoYuanGongHao
        scan.CaoZuoYuanXingMing = record.CaoZuoYuanXingMing
        scan.CaoZuoDianNaoIP = record.CaoZuoDianNaoIP
        Return scan
    End Function

    Friend Shared Sub ApplyQwv(ByVal form As ConfigForm, ByVal record As DeliveryRecord)
        ' Adds sixteen values whose order must match the grid's columns. The waybill number must
        ' stay first because the delete handler reads column 0.
        form.DataGridView1.Rows.Add(record.WaybillNumber, record.PaiJianRiQi, record.ZhongLiang, record.DaiShouJinE, record.FreightCollectAmount, record.DeliveryFee, record.ShangYiWangDianDaiMa, record.ShangYiWangDianMingCheng, record.CaoZuoWangDianDaiMa, record.CaoZuoWangDianMingCheng, record.YeWuYuanGongHao, record.YeWuYuanXingMing, record.YeWuYuanDianHua, record.CaoZuoYuanGongHao, record.CaoZuoYuanXingMing, record.CaoZuoDianNaoIP)
        ' The found count and its label are raised together, once for each row added here.
        form._itemsFound += 1
        form.Label2.Text = CStr(form._itemsFound)
    End Sub

    ''' <summary>
    ''' Stand-in for the step after a saved delivery whose body is not in the source: the callers
    ''' pass the form, the record and the open connection, and nothing shows what it did.
    ''' </summary>
    Friend Shared Sub ProcessOrderWithConnection(ByVal form As ConfigForm, ByVal record As DeliveryRecord, ByVal connection As Object)
    End Sub
End Class
End Namespace
