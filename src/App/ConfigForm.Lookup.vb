' Keeps two lookup combo boxes filled and assembles delivery records for this form. Two background
' workers are started when the form loads and again from two event handlers. Their completion
' handlers rebuild ComboBox1 and ComboBox2 from arrays and flags that are filled outside these
' methods. Picking an operator name looks up a worker number over a network database connection.
' LoadRecord then builds a DeliveryRecord by merging a stored record, a waybill query, the form's
' inputs and LocalStorage options, and prices it last. Shared fields such as _dataSource and
' _filterValue carry connection settings and operator data between these steps.
Imports NPOI.SS.UserModel
Imports System.ComponentModel
Imports App.Courier
Imports App.Sales.Connections
Imports App.Sales.Records
Imports AppStorage
Imports Logistics.Waybill
Imports StoreManagement

Namespace App
Partial Friend Class ConfigForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox3 As Widgets3.PromptTextBox
    Friend WithEvents MyPanel1 As Layout2.DoubleBufferedPanel
    Friend WithEvents MyPanel3 As Layout2.DoubleBufferedPanel
    Friend WithEvents MyPanel2 As Layout2.DoubleBufferedPanel
    Friend WithEvents MtSplitter1 As SplitterControls.ThreeDSplitter
    Friend WithEvents MyPanel4 As Layout2.DoubleBufferedPanel

    ''' <summary>
    ''' Clears FirstDone on the form reached through the shared binding source, so that form sees
    ''' this one as no longer finished once it closes.
    ''' </summary>
    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        CType(GetBSForm(GetSharedBindingSource()), MainForm).FirstDone = False
    End Sub

    ''' <summary>
    ''' Sets up both workers for progress and cancellation, then starts each one only if it is not
    ''' already busy, so reopening or reloading never starts a run that is still in progress.
    ''' Columns are reset and TextBox3 gets focus after both starts are requested, not after they
    ''' finish.
    ''' </summary>
    Private Sub HandleFormLoad(ByVal sender As Object, ByVal e As System.EventArgs)
        SetWorkerReportsProgress(GetBackgroundLoader(Me), True)
        SetWorkerSupportsCancellation(GetBackgroundLoader(Me), True)
        If Not IsWorkerBusy(GetBackgroundLoader(Me)) Then
            StartWorker(GetBackgroundLoader(Me))
        End If
        SetWorkerReportsProgress(GetRefreshWorker(Me), True)
        SetWorkerSupportsCancellation(GetRefreshWorker(Me), True)
        If Not IsWorkerBusy(GetRefreshWorker(Me)) Then
            StartWorker(GetRefreshWorker(Me))
        End If
        ResetGridColumns(Me)
        FocusControl(GetTextBox3(Me))
    End Sub

    ''' <summary>
    ''' Saves the typed text, clears the list and adds a blank first entry so "no operator" stays
    ''' selectable. It appends _rowData only when _hasMoreRows is True, then restores the text
    ''' because clearing items can blank it. For example, three names give four items with the blank
    ''' first.
    ''' </summary>
    Private Sub OnFetchWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim currentText As String = ""
        currentText = CStr(GetComboBoxText(GetComboBox1(Me)))
        ClearComboBoxItems(GetComboBoxItems(GetComboBox1(Me)))
        AddComboBoxItem(GetComboBoxItems(GetComboBox1(Me)), "")
        If _hasMoreRows = True Then
            ' The loop includes the upper bound, so an upper bound of 2 adds indices 0, 1 and 2.
            For i As Long = 0 To GetArrayUpperBound(_rowData, 1)
                AddComboBoxItem(GetComboBoxItems(GetComboBox1(Me)), DirectCast(_rowData, Object())(CInt(i)))
            Next
        End If
        SetComboBoxText(GetComboBox1(Me), currentText)
    End Sub

    ''' <summary>
    ''' Follows the same blank-first, restore-text pattern for ComboBox2, using _currentFolder and
    ''' the _hasMoreBuffer flag.
    ''' </summary>
    Private Sub OnSaveWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim currentText As String = ""
        currentText = CStr(GetComboBoxText(GetComboBox2(Me)))
        ClearComboBoxItems(GetComboBoxItems(GetComboBox2(Me)))
        AddComboBoxItem(GetComboBoxItems(GetComboBox2(Me)), "")
        If _hasMoreBuffer = True Then
            For i As Long = 0 To GetArrayUpperBound(_currentFolder, 1)
                AddComboBoxItem(GetComboBoxItems(GetComboBox2(Me)), DirectCast(_currentFolder, Object())(CInt(i)))
            Next
        End If
        SetComboBoxText(GetComboBox2(Me), currentText)
    End Sub

    Private Sub OnSearchRequested(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetWorkerReportsProgress(GetBackgroundLoader(Me), True)
        SetWorkerSupportsCancellation(GetBackgroundLoader(Me), True)
        If Not IsWorkerBusy(GetBackgroundLoader(Me)) Then
            StartWorker(GetBackgroundLoader(Me))
        End If
    End Sub

    Private Sub OnSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetWorkerReportsProgress(GetRefreshWorker(Me), True)
        SetWorkerSupportsCancellation(GetRefreshWorker(Me), True)
        If Not IsWorkerBusy(GetRefreshWorker(Me)) Then
            StartWorker(GetRefreshWorker(Me))
        End If
    End Sub

    ''' <summary>
    ''' Marks every key press as handled, which in WinForms stops the character from being entered
    ''' into the control this handler is attached to.
    ''' </summary>
    Private Sub OnKeyPressFilter(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        SetKeyPressHandled(e, True)
    End Sub

    ''' <summary>
    ''' An empty operator name clears the worker number. Otherwise a network connection opened with
    ''' the _dataSource link settings resolves the trimmed name to a number shown in TextBox1.
    ''' </summary>
    Private Sub OnValidateInput(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim conn As DatabaseConnector
        Dim isEmpty As Boolean
        isEmpty = (CompareStringValues(GetComboBoxText(GetComboBox1(Me)), "", False) = 0)
        If isEmpty Then
            SetTextBoxText(GetTextBox1(Me), "")
        Else
            conn = New DatabaseConnector(DataAccess.ConnectionProfile.LoadMode.Network)
            ApplyLinkSettings(conn.MySqlLink, _dataSource)
            OpenConnector(conn)
            SetTextBoxText(GetTextBox1(Me), GetWorkerNumber(ComputeTbk(TrimText(GetComboBoxText(GetComboBox1(Me))), ConnectionOf(conn))))
            CloseConnector(conn)
        End If
    End Sub

    ''' <summary>
    ''' The connection opens before Try, so the Finally closes it on a normal return and on any
    ''' exception. Later steps overwrite earlier ones, so the order of the blocks below decides
    ''' which source wins.
    ''' </summary>
    Private Function LoadRecord(ByVal orderNo As String) As DeliveryRecord
        Dim conn As New DatabaseConnector(DataAccess.ConnectionProfile.LoadMode.Network)
        ApplyLinkSettings(conn.MySqlLink, _dataSource)
        OpenConnector(conn)
        Try
        Dim record As New DeliveryRecord
        Dim existing As New DeliveryRecord
        existing = CType(LoadDeliveryRecord(orderNo, GetStoreCode(LocalStorage.Options), ConnectionOf(conn)), DeliveryRecord)
        ' An empty order number on the stored result means nothing is stored yet. A new record
        ' then takes its weight from TextBox2. Otherwise the stored record is reused, and unless
        ' CheckBox4 is checked, its previous store is copied into ComboBox2 and TextBox4.
        If CompareStringValues(GetOrderNumber(existing), "", False) = 0 Then
            SetGrossWeight(record, CDec(ParseNumber(TrimText(GetTextBoxText(GetTextBox2(Me))))))
        Else
            record = existing
            If CompareStringValues(GetPreviousStoreName(existing), "", False) <> 0 And Not IsCheckBoxChecked(GetCheckBox4(Me)) Then
                SetComboBoxText(GetComboBox2(Me), GetPreviousStoreName(existing))
                SetTextBoxText(GetTextBox4(Me), GetPreviousStoreCode(existing))
                SetPreviousStoreCode(record, GetPreviousStoreCode(existing))
                SetPreviousStoreName(record, GetPreviousStoreName(existing))
            End If
        End If

        Dim waybill As New WaybillRecord
        waybill = CType(RunPwiQuery(orderNo, GetStoreCode(LocalStorage.Options), ConnectionOf(conn)), WaybillRecord)
        SetOrderNumber(record, orderNo)
        ' Sets the dispatch date from LocalStorage.FirstRunTime by formatting it with a resource
        ' pattern and parsing the text back into a date.
        SetDispatchDate(record, ToDateValue(FormatValue(LocalStorage.FirstRunTime, Resources2.ResourceStrings.GetText(6256))))
        ' Waybill data applies only when the waybill's order number matches orderNo.
        If CompareStringValues(GetOrderNumberOfMf(waybill), orderNo, False) = 0 Then
            SetPreviousStoreCode(record, GetPreviousStoreCodeOfMf(waybill))
            SetPreviousStoreName(record, GetPreviousStoreNameOfMf(waybill))
            If CompareStringValues(GetPreviousStoreNameOfMf(waybill), "", False) <> 0 And Not IsCheckBoxChecked(GetCheckBox4(Me)) Then
                SetComboBoxText(GetComboBox2(Me), GetPreviousStoreName(record))
                SetTextBoxText(GetTextBox4(Me), GetPreviousStoreCode(record))
            End If
            ' Amounts are copied only into zero fields. A collection amount of 0 with a waybill
            ' value of 25.00 becomes 25.00, while an existing 10.00 stays unchanged.
            If CompareDecimals(GetCollectionAmount(record), Decimal.Zero) = 0 And CompareDecimals(GetCollectionAmountOfMf(waybill), Decimal.Zero) <> 0 Then
                SetCollectionAmount(record, GetCollectionAmountOfMf(waybill))
            End If
            If CompareDecimals(GetFreightCollectAmount(record), Decimal.Zero) = 0 And CompareDecimals(GetCashOnArrivalAmountOfMf(waybill), Decimal.Zero) <> 0 Then
                SetFreightCollectAmount(record, GetCashOnArrivalAmountOfMf(waybill))
            End If
            ' With CheckBox2 checked, the weight comes from the waybill and is written back to
            ' TextBox2. Otherwise it is parsed from TextBox2.
            If IsCheckBoxChecked(GetCheckBox2(Me)) Then
                SetGrossWeight(record, GetGrossWeightOfMf(waybill))
                SetTextBoxText(GetTextBox2(Me), FormatValue(ParseValueObject(GetGrossWeight(record)), Resources2.ResourceStrings.GetText(29866)))
            Else
                SetGrossWeight(record, CDec(ParseNumber(TrimText(GetTextBoxText(GetTextBox2(Me))))))
            End If
        End If

        SetOperatorNumber(record, GetTextBoxText(GetTextBox1(Me)))
        SetOperatorName(record, GetComboBoxText(GetComboBox1(Me)))
        _filterValue = ComputeTbj(GetOperatorNumber(record), ConnectionOf(conn))
        SetOperatorPhone(record, GetContactPhone(_filterValue))
        ' CheckBox5 overrides any waybill weight with the untrimmed TextBox2 value.
        If IsCheckBoxChecked(GetCheckBox5(Me)) Then
            SetGrossWeight(record, CDec(ParseNumber(GetTextBoxText(GetTextBox2(Me)))))
        End If
        SetOperationStoreCode(record, GetStoreCode(LocalStorage.Options))
        SetOperationStoreName(record, CType(LocalStorage.Options, UserAccount).Memo)
        SetOperationOperatorNumber(record, GetWorkerNumberOfMx(LocalStorage.Options))
        SetOperationOperatorName(record, GetPersonName(LocalStorage.Options))
        SetOperationIp(record, LocalStorage.KeyText)
        ' The form's store fields fill in only a still-empty previous store. CheckBox4 then forces
        ' them regardless, and because that block runs last, it always wins.
        If CompareStringValues(GetPreviousStoreName(record), "", False) = 0 Then
            SetPreviousStoreCode(record, GetTextBoxText(GetTextBox4(Me)))
            SetPreviousStoreName(record, GetComboBoxText(GetComboBox2(Me)))
        End If
        If IsCheckBoxChecked(GetCheckBox4(Me)) Then
            SetPreviousStoreCode(record, GetTextBoxText(GetTextBox4(Me)))
            SetPreviousStoreName(record, GetComboBoxText(GetComboBox2(Me)))
        End If
        ' Pricing runs after weight and previous store are final. If the operator data carries a
        ' dispatch script, the script is loaded and evaluated with the weight and store name.
        ' Otherwise the fixed fee stored with the operator is used.
        If CompareStringValues(GetDispatchScript(_filterValue), "", False) <> 0 Then
            Dim scriptText As String = ""
            scriptText = CStr(GetScriptContent(RunSmzQuery(GetDispatchScript(_filterValue), ConnectionOf(conn))))
            SetDispatchFee(record, CDec(ParseNumber(RunOyyQuery(scriptText, ToStringDecimal(GetGrossWeight(record)), GetPreviousStoreName(record)))))
        Else
            SetDispatchFee(record, CDec(ParseValueObject(GetDispatchFeeOfEe(_filterValue))))
        End If
        Return record
        Finally
            CloseConnector(conn)
        End Try
    End Function
End Class
End Namespace
