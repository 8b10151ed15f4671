' Checks, saves, updates and deletes consignment waybills for the main form, and copies slip
' values between the form's input controls, its grid and scan-log records. Each database operation
' follows the same order: create a DatabaseConnector in network mode, apply the link settings from
' _dataSource2, open it, run every query through ConnectionOf on that connector, then close it on
' each exit path. Rejections play a failure cue and show a DraggableForm whose message and title
' come from ResourceStrings.zuo. Accepted writes play a success cue or show a confirmation. A
' successful insert or delete is followed by an InsertScanRecord call; an update is not. A few
' shared helpers start the application and attach form and control event handlers.
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Sales.Connections
Imports AppStorage
Imports Logistics
Imports Platform
Imports Resources2
Imports SalesRecords
Imports StoreManagement

Namespace App.Designer
    Partial Friend Class MainForm
        Inherits Form

        ''' <summary>
        ''' Checks four fields in a fixed order: bill number, business employee number, next store
        ''' name, then destination province. It stops at the first field whose trimmed text is
        ''' empty, shows that field's message and returns False, so one call never shows more than
        ''' one message. Example: a slip with bill number "  " and an empty province shows only the
        ''' bill-number dialog. An exception anywhere also returns False, with no dialog.
        ''' </summary>
        Private Function ValidateRecord(ByVal record As SalesSlip) As Boolean
            Dim billDialog As DraggableForm
            Dim employeeDialog As DraggableForm
            Dim storeDialog As DraggableForm
            Dim provinceDialog As DraggableForm

            Try
                If Me.TrimText(Me.GetBillNumber(record)) = "" Then
                    Me.PlayFailureCue()
                    billDialog = New DraggableForm(ResourceStrings.zuo(29948), ResourceStrings.zuo(3560))
                    Me.ShowFormDialog(billDialog)
                    Return False
                End If

                If Me.TrimText(Me.GetBusinessEmployeeNumber(record)) = "" Then
                    Me.PlayFailureCue()
                    employeeDialog = New DraggableForm(ResourceStrings.zuo(29966), ResourceStrings.zuo(3560))
                    Me.ShowFormDialog(employeeDialog)
                    Return False
                End If

                If Me.TrimText(Me.GetNextStoreName(record)) = "" Then
                    Me.PlayFailureCue()
                    storeDialog = New DraggableForm(ResourceStrings.zuo(29986), ResourceStrings.zuo(3560))
                    Me.ShowFormDialog(storeDialog)
                    Return False
                End If

                If Me.TrimText(Me.GetDestinationProvince(record)) = "" Then
                    Me.PlayFailureCue()
                    provinceDialog = New DraggableForm(ResourceStrings.zuo(30008), ResourceStrings.zuo(3560))
                    Me.ShowFormDialog(provinceDialog)
                    Return False
                End If

                Return True

            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Handles a bill number in two ways. If MatchRecordFields finds it already stored, the
        ''' stored slip is reloaded into the form and nothing is inserted. If it is not found and
        ''' CheckConsignment accepts the slip built from the form, a waybill is inserted and a scan
        ''' is logged. When CheckConsignment returns False, the method shows nothing itself and only
        ''' closes the connector.
        ''' </summary>
        Private Sub OpenRecord(ByVal billNo As String)
            Dim slip As SalesSlip
            Dim connector As DatabaseConnector
            Dim existsDialog As DraggableForm
            Dim existing As SalesSlip
            Dim scan As ParcelScanRecord
            Dim failDialog As DraggableForm
            Dim found As Boolean

            slip = New SalesSlip()
            ' The slip is taken from the form's current values before the connection is opened, so
            ' it reflects what was on screen when the call began.
            slip = Me.ReadInputValue(Me, billNo)
            connector = New DatabaseConnector(cw.ln.LoadMode.Network)
            ' The link is configured and readied before the first ConnectionOf query. Every later
            ' query in this method shares this one connector.
            Me.ApplyLinkSettings(connector.MySqlLink, Me._dataSource2)
            Me.OpenConnector(connector)
            found = Me.MatchRecordFields(billNo, Me.ConnectionOf(connector))

            If found Then
                Me.PlayFailureCue()
                existsDialog = New DraggableForm(ResourceStrings.zuo(30030), ResourceStrings.zuo(3560))
                Me.ShowFormDialog(existsDialog)
                existing = New SalesSlip()
                existing = Me.ResolveRecordField(billNo, Me.ConnectionOf(connector))
                ' found is reused here to mean that the fetched record has a non-blank bill
                ' number. A blank one means the fetch gave nothing usable, and the form is left
                ' untouched.
                found = Me.TrimText2(Me.GetBillNumber(existing)) <> ""
                If found Then
                    Me.ApplyConsignment(Me, existing)
                    Me.LoadConsignment(Me, existing)
                    ' _isBusy is set only on this path, after an existing record has been loaded
                    ' into the form.
                    Me._isBusy = True
                End If
                ' The connector must be closed here because the Return skips the close at the end
                ' of the method.
                Me.CloseConnector(connector)
                Return
            End If

            found = Me.CheckConsignment(Me, slip)
            If found Then
                scan = New ParcelScanRecord()
                ' The scan entry is derived from the same slip that is inserted next, so both
                ' carry the same values.
                scan = Me.GetConsignmentValue(Me, slip)
                found = Me.InsertWaybill(slip, Me.ConnectionOf(connector))
                If found Then
                    ' The scan is logged only after InsertWaybill succeeds. A failed insert
                    ' leaves no scan entry.
                    Me.InsertScanRecord(scan, Me.ConnectionOf(connector))
                    Me.PlaySuccessCue()
                    Me.ApplyConsignment(Me, slip)
                Else
                    Me.PlayFailureCue()
                    failDialog = New DraggableForm(ResourceStrings.zuo(30052), ResourceStrings.zuo(3560))
                    Me.ShowFormDialog(failDialog)
                End If
            End If

            Me.CloseConnector(connector)
        End Sub

        ''' <summary>
        ''' Copies a slip into a new ParcelScanRecord. The operation type is fixed to
        ''' ResourceStrings.zuo(1150), and the operation date is the slip's collection date. The
        ''' operator outlet code and name come from LocalStorage.Options rather than from the slip.
        ''' The salesman and operator fields are copied straight from the slip.
        ''' </summary>
        Private Function MapRecordToTable(ByVal record As SalesSlip) As ParcelScanRecord
            Dim scan As ParcelScanRecord

            scan = New ParcelScanRecord()

            Me.SetRecordBillNo(scan, Me.GetBillNumber(record))
            Me.SetRecordOperationDate(scan, Me.GetCollectionDate(record))
            Me.SetRecordOperationType(scan, ResourceStrings.zuo(1150))
            Me.SetRecordWeight(scan, Me.GetWeight(record))
            Me.SetRecordCollectAmount(scan, Me.GetCollectOnDeliveryAmount(record))
            Me.SetRecordArrivalPayAmount(scan, Me.GetCashOnArrivalAmount(record))
            Me.SetRecordNextOutletName(scan, Me.GetNextStoreName(record))
            Me.SetRecordNextOutletCode(scan, Me.GetNextStoreCode(record))

            Me.SetRecordOperatorOutletCode(scan, Me.GetStoreCode(LocalStorage.Options))
            ' LocalStorage.Options must be a UserAccount; otherwise this CType throws
            ' InvalidCastException, as does the same cast in ReadRecord.
            Me.SetRecordOperatorOutletName(scan, CType(LocalStorage.Options, UserAccount).Memo)

            Me.SetRecordSalesmanId(scan, Me.GetBusinessEmployeeNumber(record))
            Me.SetRecordSalesmanName(scan, Me.GetBusinessEmployeeName(record))

            Me.SetRecordSalesmanPhone(scan, Me.GetConsignmentSalesmanPhone(record))

            Me.SetRecordOperatorId(scan, Me.GetOperatorNumber(record))
            Me.SetRecordOperatorName(scan, Me.GetOperatorName(record))
            Me.SetRecordOperatorPcIp(scan, Me.GetOperatorIp(record))

            MapRecordToTable = scan
        End Function

        ''' <summary>
        ''' Builds a slip for billNo from the form's controls. The acceptance date is
        ''' LocalStorage.FirstRunTime, formatted with ResourceStrings.zuo(6256) and parsed back. The
        ''' operator id, name and outlet come from LocalStorage.Options. The salesman phone is
        ''' always set to an empty string.
        ''' </summary>
        Private Function ReadRecord(ByVal billNo As String) As SalesSlip
            Dim slip As SalesSlip

            slip = New SalesSlip()
            Me.SetConsignmentBillNo(slip, billNo)
            Me.SetConsignmentAcceptanceDate(slip, Me.ParseAcceptanceDate(Me.FormatValue(LocalStorage.FirstRunTime, ResourceStrings.zuo(6256))))
            ' Each amount passes through ParseDouble before CDec, so it carries Double precision
            ' (about 15 significant digits), not Decimal's.
            Me.SetConsignmentWeight(slip, CDec(Me.ParseDouble(Me.GetTextBoxText(Me.GetTextBox2(Me)))))
            Me.SetConsignmentFreightAmount(slip, CDec(Me.ParseDouble(Me.GetTextBoxText(Me.GetTextBox6(Me)))))
            Me.SetConsignmentCollectAmount(slip, CDec(Me.ParseDouble(Me.GetTextBoxText(Me.GetTextBox7(Me)))))
            Me.SetConsignmentArrivalPayAmount(slip, CDec(Me.ParseDouble(Me.GetTextBoxText(Me.GetTextBox8(Me)))))
            ' The destination region is read from the control returned by GetTextBox4 using
            ' GetComboBoxText; FillControls writes it back to that same control with SetComboText.
            Me.SetConsignmentDestinationRegion(slip, Me.GetComboBoxText(Me.GetTextBox4(Me)))
            Me.SetConsignmentExpressType(slip, Me.GetComboBoxText(Me.GetComboBox4(Me)))
            Me.SetConsignmentNextOutletName(slip, Me.GetComboBoxText(Me.GetComboBox2(Me)))
            Me.SetConsignmentNextOutletCode(slip, Me.GetTextBoxText(Me.GetTextBox5(Me)))

            Me.SetConsignmentOperatorOutletCode(slip, Me.GetStoreCode(LocalStorage.Options))
            Me.SetConsignmentOperatorOutletName(slip, CType(LocalStorage.Options, UserAccount).Memo)
            Me.SetConsignmentSalesmanId(slip, Me.GetTextBoxText(Me.GetTextBox1(Me)))

            Me.SetConsignmentSalesmanName(slip, Me.GetComboBoxText(Me.GetComboBox1(Me)))

            Me.SetConsignmentSalesmanPhone(slip, "")
            Me.SetConsignmentOperatorId(slip, Me.GetEmployeeId(LocalStorage.Options))
            Me.SetConsignmentOperatorName(slip, Me.GetEmployeeName(LocalStorage.Options))

            ' The operator PC IP field is filled from LocalStorage.KeyText, not from any control.
            Me.SetConsignmentOperatorPcIp(slip, LocalStorage.KeyText)

            ReadRecord = slip
        End Function

        ''' <summary>
        ''' Writes a slip back into the controls that ReadRecord reads. The weight box (GetTextBox2)
        ''' and the bill number are left as they are. The three amounts are shown through
        ''' DecimalToText.
        ''' </summary>
        Private Sub FillControls(ByVal record As SalesSlip)
            Me.SetComboText(Me.GetTextBox4(Me), Me.GetDestinationProvince(record))
            Me.SetTextBoxText(Me.GetTextBox6(Me), Me.DecimalToText(Me.GetFreightAmount(record)))
            Me.SetTextBoxText(Me.GetTextBox7(Me), Me.DecimalToText(Me.GetCollectOnDeliveryAmount(record)))
            Me.SetTextBoxText(Me.GetTextBox8(Me), Me.DecimalToText(Me.GetCashOnArrivalAmount(record)))
            Me.SetComboText(Me.GetComboBox4(Me), Me.GetExpressType(record))
            Me.SetComboText(Me.GetComboBox2(Me), Me.GetNextStoreName(record))
            Me.SetTextBoxText(Me.GetTextBox5(Me), Me.GetNextStoreCode(record))
            Me.SetTextBoxText(Me.GetTextBox1(Me), Me.GetBusinessEmployeeNumber(record))
            Me.SetComboText(Me.GetComboBox1(Me), Me.GetBusinessEmployeeName(record))
        End Sub

        ''' <summary>
        ''' Runs when _deleteMenuItem is clicked. It takes the bill number from column 0 of the row
        ''' that holds the current cell. After the user confirms, it calls DeleteStoreWaybill and,
        ''' on a match, logs a scan for the row and removes that row from the grid. Any exception,
        ''' such as no current cell, shows the same message (zuo(11654)) as a delete that matched
        ''' nothing.
        ''' </summary>
        Private Sub OnFormLoad2(ByVal sender As Object, ByVal e As System.EventArgs) Handles _deleteMenuItem.Click
            Dim billNo As String
            Dim confirmDialog As ConfirmationDialog
            Dim connector As DatabaseConnector
            Dim deletedDialog As DraggableForm
            Dim slip As SalesSlip
            Dim scan As ParcelScanRecord
            Dim failDialog As DraggableForm
            Dim hasBill As Boolean
            Dim matched As Boolean

            Try
                ' rowIndex is a Long, so each grid call converts it with CInt.
                Dim rowIndex As Long = -1
                billNo = ""
                rowIndex = Me.GetCellRowIndex(Me.GetCurrentCell(Me.GetDataGridView1(Me)))
                billNo = Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), CInt(rowIndex))), 0)))
                ' An empty bill number in column 0 ends the handler silently, before any
                ' connection is opened.
                hasBill = billNo <> ""
                If hasBill Then
                    connector = New DatabaseConnector(cw.ln.LoadMode.Network)
                    Me.ApplyLinkSettings(connector.MySqlLink, Me._dataSource2)
                    Me.OpenConnector(connector)
                    confirmDialog = New ConfirmationDialog(Me.ConcatText(ResourceStrings.zuo(11610), Me.TrimText(billNo)), ResourceStrings.zuo(11628))
                    ' If the user does not confirm, nothing is deleted, but the connector is still
                    ' closed below.
                    hasBill = Me.ShowFormDialog(confirmDialog) = DialogResult.OK
                    If hasBill Then
                        ' DeleteStoreWaybill does the database delete. It is keyed on the
                        ' trimmed bill number together with the operator's store code.
                        matched = Me.DeleteStoreWaybill(Me.TrimText(billNo), Me.GetStoreCode(LocalStorage.Options), Me.ConnectionOf(connector))
                        If matched Then
                            scan = New ParcelScanRecord()
                            slip = New SalesSlip()
                            ' The scan is built from the grid row before RemoveGridRowAt runs.
                            ' After removal, the same index would refer to a different row or to
                            ' none.
                            slip = Me.GetGridRowAt(Me, CInt(rowIndex))
                            scan = Me.GetConsignmentValue(Me, slip)
                            ' These fields overwrite the values copied from the row, so the log
                            ' entry carries the current date and the deleting operator rather than
                            ' the row's original operator.
                            Me.SetRecordOperationDate(scan, Me.ParseAcceptanceDate(Me.FormatValue(LocalStorage.FirstRunTime, ResourceStrings.zuo(6256))))
                            Me.SetRecordOperationType(scan, ResourceStrings.zuo(30066))
                            Me.SetRecordOperatorId(scan, Me.GetEmployeeId(LocalStorage.Options))
                            Me.SetRecordOperatorName(scan, Me.GetEmployeeName(LocalStorage.Options))
                            Me.SetRecordOperatorPcIp(scan, LocalStorage.KeyText)
                            Me.InsertScanRecord(scan, Me.ConnectionOf(connector))
                            Me.RemoveGridRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), CInt(rowIndex))
                            deletedDialog = New DraggableForm(ResourceStrings.zuo(11640), ResourceStrings.zuo(3560))
                            Me.ShowFormDialog(deletedDialog)
                        Else
                            failDialog = New DraggableForm(ResourceStrings.zuo(11654), ResourceStrings.zuo(3560))
                            Me.ShowFormDialog(failDialog)
                        End If
                    End If
                    Me.CloseConnector(connector)
                End If
            Catch ex As Exception
                Dim errorDialog As DraggableForm = New DraggableForm(ResourceStrings.zuo(11654), ResourceStrings.zuo(3560))
                Me.ShowFormDialog(errorDialog)
            End Try
        End Sub

        ''' <summary>
        ''' Rebuilds a slip from grid row rowIndex by fixed column position, 0 through 16. The order
        ''' is bill number, acceptance date, weight, destination region, freight, collect amount,
        ''' arrival pay, express type, next outlet code, next outlet name, operator outlet code,
        ''' operator outlet name, salesman id, salesman name, operator id, operator name and
        ''' operator PC IP. Reordering the grid columns requires the same change here. The salesman
        ''' phone is not set.
        ''' </summary>
        Private Function ReadRecordById(ByVal rowIndex As Integer) As SalesSlip
            Dim slip As SalesSlip

            slip = New SalesSlip()
            Me.SetConsignmentBillNo(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 0))))
            Me.SetConsignmentAcceptanceDate(slip, Me.ToDateValue(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 1))))
            Me.SetConsignmentWeight(slip, Me.ToDecimalValue(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 2))))
            Me.SetConsignmentDestinationRegion(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 3))))
            Me.SetConsignmentFreightAmount(slip, Me.ToDecimalValue(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 4))))

            Me.SetConsignmentCollectAmount(slip, Me.ToDecimalValue(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 5))))
            Me.SetConsignmentArrivalPayAmount(slip, Me.ToDecimalValue(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 6))))
            Me.SetConsignmentExpressType(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 7))))
            Me.SetConsignmentNextOutletCode(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 8))))
            Me.SetConsignmentNextOutletName(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 9))))
            Me.SetConsignmentOperatorOutletCode(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 10))))
            Me.SetConsignmentOperatorOutletName(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 11))))
            Me.SetConsignmentSalesmanId(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 12))))

            Me.SetConsignmentSalesmanName(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 13))))
            Me.SetConsignmentOperatorId(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 14))))
            Me.SetConsignmentOperatorName(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 15))))
            Me.SetConsignmentOperatorPcIp(slip, Me.ToText(Me.GetCellValue(Me.GetCellAt(Me.GetRowCells(Me.GetRowAt(Me.GetDataGridRows(Me.GetDataGridView1(Me)), rowIndex)), 16))))

            ReadRecordById = slip
        End Function

        Private Sub OnLinkLabelClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
            ' A click on LinkLabel2 only forwards the form to InvokeStep.
            Me.InvokeStep(Me)
        End Sub

        ''' <summary>
        ''' Updates an existing waybill from form input; it never inserts one. The steps run in
        ''' order: GetCodeKind check on the trimmed bill from GetTextBox3, a lookup with
        ''' CompareRecordsByKey scoped to the operator's store code, user confirmation,
        ''' CheckConsignment, then UpdateWaybill. No scan record is written. The bill box is cleared
        ''' after a successful update or a declined confirmation, but it is kept after a failed
        ''' update.
        ''' </summary>
        Private Sub SaveRecord()
            Dim confirmDialog As ConfirmationDialog
            Dim slip As SalesSlip
            Dim connector As DatabaseConnector
            Dim billNo As String
            Dim lengthDialog As DraggableForm
            Dim notFoundDialog As DraggableForm
            Dim savedDialog As DraggableForm
            Dim failDialog As DraggableForm
            Dim result As Boolean
            Dim exists As Boolean
            Dim matched As Boolean

            billNo = ""
            billNo = Me.TrimText2(Me.GetTextBoxText(Me.GetTextBox3(Me)))
            ' Continues only when GetCodeKind returns exactly 5 for the trimmed input.
            result = Me.GetCodeKind(Me, billNo) <> 5
            ' Rejected input returns before a connector is created, so no connection is opened for
            ' it.
            If result Then
                Me.PlayFailureCue()
                lengthDialog = New DraggableForm(ResourceStrings.zuo(30082), ResourceStrings.zuo(3560))
                Me.ShowFormDialog(lengthDialog)
                Return
            End If

            connector = New DatabaseConnector(cw.ln.LoadMode.Network)
            Me.ApplyLinkSettings(connector.MySqlLink, Me._dataSource2)
            Me.OpenConnector(connector)
            slip = New SalesSlip()
            ' The slip is read from the form after the connection opens but before any query, so
            ' every later check and the update use the same values.
            slip = Me.ReadInputValue(Me, billNo)

            result = Not Me.CompareRecordsByKey(billNo, Me.GetStoreCode(LocalStorage.Options), Me.ConnectionOf(connector))
            If result Then
                Me.PlayFailureCue()
                notFoundDialog = New DraggableForm(ResourceStrings.zuo(30104), ResourceStrings.zuo(3560))
                Me.ShowFormDialog(notFoundDialog)
                ' The connector is closed here because the Return skips the close at the end of
                ' the method.
                Me.CloseConnector(connector)
                Return
            End If

            confirmDialog = New ConfirmationDialog(Me.ConcatText(ResourceStrings.zuo(30126), billNo), ResourceStrings.zuo(11628))
            result = Me.ShowFormDialog(confirmDialog) = DialogResult.OK
            If result Then
                ' When CheckConsignment returns False, nothing is shown and the bill box is not
                ' cleared; the connector is still closed below.
                exists = Me.CheckConsignment(Me, slip)
                If exists Then
                    matched = Me.UpdateWaybill(slip, Me.GetStoreCode(LocalStorage.Options), Me.ConnectionOf(connector))
                    If matched Then
                        Me.PlaySuccessCue()
                        Me.ApplyConsignment(Me, slip)
                        Me.SetTextBoxText(Me.GetTextBox3(Me), "")
                        savedDialog = New DraggableForm(ResourceStrings.zuo(30144), ResourceStrings.zuo(3560))
                        Me.ShowFormDialog(savedDialog)
                    Else
                        Me.PlayFailureCue()
                        failDialog = New DraggableForm(ResourceStrings.zuo(30158), ResourceStrings.zuo(3560))
                        Me.ShowFormDialog(failDialog)
                    End If
                End If
            Else
                Me.SetTextBoxText(Me.GetTextBox3(Me), "")
            End If

            Me.CloseConnector(connector)
        End Sub

        Friend Shared Sub StartApplication()
            AppBootstrap.zwy()
        End Sub

        Friend Shared Function AlwaysTrue() As Boolean
            Return True
        End Function

        Friend Shared Function AlwaysFalse() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Casts target to Control and handler to KeyEventHandler. If either object has another
        ''' type, the cast throws InvalidCastException. Calling this twice with the same handler
        ''' makes it run twice per key press, because AddHandler does not skip duplicates.
        ''' </summary>
        Friend Shared Sub BindKeyDown(ByVal target As Object, ByVal handler As Object)
            AddHandler CType(target, Control).KeyDown, CType(handler, KeyEventHandler)
        End Sub

        ''' <summary>
        ''' target must be a Form and handler a FormClosingEventHandler, or the cast throws;
        ''' repeated binding adds the handler again.
        ''' </summary>
        Friend Shared Sub BindFormClosing(ByVal target As Object, ByVal handler As Object)
            AddHandler CType(target, Form).FormClosing, CType(handler, FormClosingEventHandler)
        End Sub

        ''' <summary>
        ''' target must be a Form and handler an EventHandler, or the cast throws; a handler added
        ''' after the form has already loaded will not run for that load.
        ''' </summary>
        Friend Shared Sub BindLoad(ByVal target As Object, ByVal handler As Object)
            AddHandler CType(target, Form).Load, CType(handler, EventHandler)
        End Sub

    End Class
End Namespace
