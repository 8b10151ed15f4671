' Windows form that takes scanned or typed codes, sorts them into kinds, and then looks up or
' stores waybill and scan records over a MySQL connection that is opened and closed around each
' operation. ComboBox1 and TextBox1 hold a store name and its code as a pair: a name lookup, a
' code lookup or a lookup by number length fills them, and BuildRecord reads them as the previous
' store. TextBox2 holds the weight, which RefreshCaption fills from a stored default and
' BuildRecord parses. Every connector gets its link settings from _dataSource before it opens. The
' store list in ComboBox1 is rebuilt when the background worker completes, from _hasRows and
' _pendingState.
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports AppStorage
Imports App.Dialogs
Imports App.Sales.Connections
Imports App.Shops
Imports Logistics
Imports Logistics.Waybill
Imports StoreManagement

Namespace App.Records
    Partial Friend Class BrowserForm
        Inherits Form

        ''' <summary>
        ''' Reset to zero when the link label is clicked.
        ''' </summary>
        Private _endTicks As Long
        ''' <summary>
        ''' Read as an Object array when the worker completes; UBound and the cast both require that
        ''' shape whenever _hasRows is True.
        ''' </summary>
        Private _pendingState As Object
        ''' <summary>
        ''' Gates the use of _pendingState, so a False value leaves the store list holding only its
        ''' blank entry.
        ''' </summary>
        Private _hasRows As Boolean
        ''' <summary>
        ''' Passed to ApplyLinkSettings for every connector this form opens.
        ''' </summary>
        Private _dataSource As Object

        ''' <summary>
        ''' Unbinds the grid and drops old columns first, so each call leaves exactly twelve manual
        ''' columns named "0" through "11", which can then be addressed by those index strings.
        ''' </summary>
        Private Sub InitializeForm()
            Me.DataGridView1.Columns.Clear()
            Me.DataGridView1.DataSource = Nothing
            Me.DataGridView1.Columns.Add(CStr(0), Resources2.ResourceStrings.GetString(5314))
            Me.DataGridView1.Columns.Add(CStr(1), Resources2.ResourceStrings.GetString(33594))
            Me.DataGridView1.Columns.Add(CStr(2), Resources2.ResourceStrings.GetString(5334))
            Me.DataGridView1.Columns.Add(CStr(3), Resources2.ResourceStrings.GetString(5342))
            Me.DataGridView1.Columns.Add(CStr(4), Resources2.ResourceStrings.GetString(5354))
            Me.DataGridView1.Columns.Add(CStr(5), Resources2.ResourceStrings.GetString(5430))
            Me.DataGridView1.Columns.Add(CStr(6), Resources2.ResourceStrings.GetString(5446))
            Me.DataGridView1.Columns.Add(CStr(7), Resources2.ResourceStrings.GetString(5462))
            Me.DataGridView1.Columns.Add(CStr(8), Resources2.ResourceStrings.GetString(5478))
            Me.DataGridView1.Columns.Add(CStr(9), Resources2.ResourceStrings.GetString(5522))
            Me.DataGridView1.Columns.Add(CStr(10), Resources2.ResourceStrings.GetString(5536))
            Me.DataGridView1.Columns.Add(CStr(11), Resources2.ResourceStrings.GetString(5550))
        End Sub

        ''' <summary>
        ''' Resets the weight box to the stored default, formatted with a resource format string;
        ''' BuildRecord later parses this text back into a number.
        ''' </summary>
        Private Sub RefreshCaption(sender As Object, e As EventArgs)
            Me.TextBox2.Text = Format(CDbl(LocalStorage.DefaultSetting), Resources2.ResourceStrings.GetString(29866))
        End Sub

        ''' <summary>
        ''' Acts only on Enter with a non-empty code, which is trimmed and upper-cased first. Each
        ''' press opens its own network connector, and the Finally block closes it whether the press
        ''' succeeds or fails; the connector stays Nothing when the key is not Enter. Kinds 1 and 4
        ''' go to fill and save, 0 shows an error, and any other value does nothing, but the box is
        ''' still cleared.
        ''' </summary>
        Private Sub HandleEnterKeyPress(sender As Object, e As KeyPressEventArgs)
            Dim connector As DatabaseConnector = Nothing
            Try
                Dim code As String = Trim(UCase(Me.TextBox3.Text))
                Dim isEnter As Boolean = e.KeyChar = ChrW(13) And code <> ""
                If isEnter Then
                    connector = New DatabaseConnector(ConnectionConfig.ConnectionOptions.LoadMode.Network)
                    ApplyLinkSettings(connector.MySqlLink, _dataSource)
                    OpenConnector(connector)
                    Dim recordType As Long = GetCodeKind(Me, code)
                    Select Case recordType
                        Case 0
                            PlayFailureCue()
                            Dim dialog As New DraggableForm(Resources2.ResourceStrings.GetString(29934), Resources2.ResourceStrings.GetString(3560))
                            dialog.ShowDialog()
                        Case 1
                            FillFromDatabase(Me, code, ConnectionOf(connector))
                        Case 4
                            SaveToDatabase(Me, code, ConnectionOf(connector))
                    End Select
                    Me.TextBox3.Text = ""
                    ' Marks the Enter character as handled so the text box does not process it.
                    e.Handled = True
                End If
            Catch ex As Exception
                ' Any failure from connecting, classifying, filling or saving lands here; the box
                ' is cleared so the next scan starts empty.
                Dim errorDialog As New DraggableForm(Resources2.ResourceStrings.GetString(51520), Resources2.ResourceStrings.GetString(3560))
                errorDialog.ShowDialog()
                Me.TextBox3.Text = ""
                e.Handled = True
            Finally
                If connector IsNot Nothing Then
                    CloseConnector(connector)
                End If
            End Try
        End Sub

        ''' <summary>
        ''' A number already matched for the operator's store is not inserted again: the existing
        ''' record is resolved and still added to the grid after a warning. Only new numbers are
        ''' inserted, and the scan row is written only after the waybill insert reports success.
        ''' </summary>
        Private Sub LoadRecord(orderNumber As String, connection As MySqlConnection)
            Dim matched As Boolean = CheckValueMatch(orderNumber, GetOperatorStoreCode(LocalStorage.Options), connection)
            If matched Then
                PlayFailureCue()
                Dim warning As New DraggableForm(Resources2.ResourceStrings.GetString(51546), Resources2.ResourceStrings.GetString(3560))
                warning.ShowDialog()
                Dim record As New WaybillRecord
                record = DirectCast(ResolveValue(orderNumber, GetOperatorStoreCode(LocalStorage.Options), connection), WaybillRecord)
                AddOrderRecord(Me, record)
                Return
            End If

            Dim order As New WaybillRecord
            ' With activation on, the store is chosen by the number's length, passed as a string;
            ' for example, a 12-character number looks up the shop keyed by "12" and fills the
            ' store name and code boxes.
            If LocalStorage.IsActivated Then
                Dim shop As New ShopInfo
                Dim length As Integer = Len(orderNumber)
                shop = DirectCast(LoadShopByCodeLength(length.ToString(), connection), ShopInfo)
                Me.ComboBox1.Text = GetStoreName(shop)
                Me.TextBox1.Text = GetStoreCode(shop)
            End If
            ' Built after the station lookup, so the station found from the number's length is the one stored.
            order = DirectCast(FindOrderByNumber(Me, orderNumber), WaybillRecord)

            If IsOrderValid(Me, order) Then
                Dim scan As New ParcelScanRecord
                scan = DirectCast(BuildOrderSummary(Me, order), ParcelScanRecord)
                If InsertWaybill(order, connection) Then
                    InsertScanRecord(scan, connection)
                    PlaySuccessCue()
                    AddOrderRecord(Me, order)
                Else
                    PlayFailureCue()
                    Dim errorDialog As New DraggableForm(Resources2.ResourceStrings.GetString(12452), Resources2.ResourceStrings.GetString(3560))
                    errorDialog.ShowDialog()
                End If
            End If
        End Sub

        ''' <summary>
        ''' The order number is checked before the previous store code, so a record missing both
        ''' reports only the first problem. An exception returns False without showing any dialog.
        ''' </summary>
        Private Function IsRecordValid(record As WaybillRecord) As Boolean
            Try
                If Trim(GetOrderNumber(record)) = "" Then
                    PlayFailureCue()
                    Dim dialog As New DraggableForm(Resources2.ResourceStrings.GetString(29948), Resources2.ResourceStrings.GetString(3560))
                    dialog.ShowDialog()
                    IsRecordValid = False
                ElseIf Trim(GetPreviousStoreCode(record)) = "" Then
                    PlayFailureCue()
                    Dim storeDialog As New DraggableForm(Resources2.ResourceStrings.GetString(51568), Resources2.ResourceStrings.GetString(3560))
                    storeDialog.ShowDialog()
                    IsRecordValid = False
                Else
                    IsRecordValid = True
                End If
            Catch ex As Exception
                IsRecordValid = False
            End Try
        End Function

        ''' <summary>
        ''' Copies order, date, weight, amounts, previous store and operator fields from the
        ''' waybill. The operation store comes from the current user, and the three salesman fields
        ''' are left blank. LocalStorage.Options must be a UserAccount, or the DirectCast throws.
        ''' </summary>
        Private Function MapRecordToModel(record As WaybillRecord) As ParcelScanRecord
            Dim scan As New ParcelScanRecord
            SetOrderNumber(scan, GetOrderNumber(record))
            SetOperationDate(scan, GetOrderDate(record))
            SetOperationType(scan, Resources2.ResourceStrings.GetString(856))
            SetWeight(scan, GetWeight(record))
            SetCollectOnDeliveryAmount(scan, GetCollectOnDeliveryAmount(record))
            SetArrivalPaymentAmount(scan, GetArrivalPaymentAmount(record))
            SetPreviousStoreName(scan, GetPreviousStoreName(record))
            SetPreviousStoreCode(scan, GetPreviousStoreCode(record))
            SetOperationStoreCode(scan, GetOperatorStoreCode(LocalStorage.Options))
            SetOperationStoreName(scan, DirectCast(LocalStorage.Options, UserAccount).Memo)
            SetSalesmanNumber(scan, "")
            SetSalesmanName(scan, "")
            SetSalesmanPhone(scan, "")
            SetOperatorNumber(scan, GetOperatorNumber(record))
            SetOperatorName(scan, GetOperatorName(record))
            SetOperatorComputerIp(scan, GetOperatorComputerIp(record))
            Return scan
        End Function

        ''' <summary>
        ''' The date is formatted and then parsed back with CDate, so only the parts that the
        ''' resource format keeps survive. Collect and arrival amounts always start at zero. The
        ''' weight parse throws on an empty or non-numeric TextBox2.
        ''' </summary>
        Private Function BuildRecord(orderNumber As String) As WaybillRecord
            Dim record As New WaybillRecord
            AssignOrderNumber(record, orderNumber)
            AssignOrderDate(record, CDate(Format(LocalStorage.FirstRunTime, Resources2.ResourceStrings.GetString(6256))))
            AssignOrderWeight(record, CDec(CDbl(Trim(Me.TextBox2.Text))))
            AssignOrderCollectAmount(record, 0D)
            AssignOrderArrivalAmount(record, 0D)
            AssignOrderPreviousStoreName(record, Me.ComboBox1.Text)
            AssignOrderPreviousStoreCode(record, Me.TextBox1.Text)
            AssignOrderOperatorNumber(record, GetEmployeeNumber(LocalStorage.Options))
            AssignOrderOperatorName(record, GetEmployeeName(LocalStorage.Options))
            AssignOrderOperationStoreCode(record, GetOperatorStoreCode(LocalStorage.Options))
            AssignOrderOperationStoreName(record, DirectCast(LocalStorage.Options, UserAccount).Memo)
            AssignOrderComputerIp(record, LocalStorage.KeyText)
            Return record
        End Function

        ''' <summary>
        ''' Fills the store pair only when the code resolves to a non-empty name; otherwise both
        ''' boxes keep their old values and an error is shown.
        ''' </summary>
        Private Sub ExecuteQuery(storeCode As String, connection As MySqlConnection)
            Dim storeName As String = ""
            storeName = DirectCast(GetStoreName(LoadShopByCode(storeCode, connection)), String)
            If storeName <> "" Then
                PlaySuccessCue()
                Me.ComboBox1.Text = storeName
                Me.TextBox1.Text = storeCode
            Else
                PlayFailureCue()
                Dim dialog As New DraggableForm(Resources2.ResourceStrings.GetString(29898), Resources2.ResourceStrings.GetString(3560))
                dialog.ShowDialog()
            End If
        End Sub

        ''' <summary>
        ''' Returns 1, 4 or 0, the same codes the Enter handler's Select Case tells apart. The
        ''' code-validity check wins when both checks would pass.
        ''' </summary>
        Private Function ResolveNumericValue(code As String) As Long
            If HasValidCode(Me, code) Then
                ResolveNumericValue = 1
            ElseIf HasValidNumber(Me, code) Then
                ResolveNumericValue = 4
            Else
                ResolveNumericValue = 0
            End If
        End Function

        ''' <summary>
        ''' Compares the code's length with each comma-separated number in LocalStorage.ProductKey;
        ''' for example, with "12,15" a 15-character code returns True. A non-numeric entry throws
        ''' inside the loop and returns False, even when a later entry would have matched.
        ''' </summary>
        Private Function ContainsListValue(code As String) As Boolean
            Dim values As String() = LocalStorage.ProductKey.Split(","c)
            Try
                If values.Length > 0 Then
                    For i As Integer = 0 To values.Length - 1
                        If Len(code) = CDbl(values(i)) Then
                            Return True
                        End If
                    Next
                    Return False
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' True only when the code's length equals LocalStorage.FreeBytes.
        ''' </summary>
        Private Function IsSpecialValue(code As String) As Boolean
            If Len(code) = LocalStorage.FreeBytes Then
                IsSpecialValue = True
            Else
                IsSpecialValue = False
            End If
        End Function

        ''' <summary>
        ''' Starts the worker only when it is idle, because RunWorkerAsync throws if the worker is
        ''' already busy; toggles made while it runs are ignored.
        ''' </summary>
        Private Sub OnToggleChanged(sender As Object, e As EventArgs)
            Me.BackgroundWorker1.WorkerReportsProgress = True
            Me.BackgroundWorker1.WorkerSupportsCancellation = True
            If Not Me.BackgroundWorker1.IsBusy Then
                Me.BackgroundWorker1.RunWorkerAsync()
            End If
        End Sub

        ''' <summary>
        ''' Swallows every key press, so the attached control cannot be typed into.
        ''' </summary>
        Private Sub SuppressKeyPress(sender As Object, e As KeyPressEventArgs)
            e.Handled = True
        End Sub

        Private Sub OnWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
            ' Saves the visible text first, because clearing the items can reset it, and puts it
            ' back after the list is rebuilt.
            Dim currentText As String = ""
            currentText = Me.ComboBox1.Text
            Me.ComboBox1.Items.Clear()
            ' The leading blank item lets the user pick "no store", which OnRecordChanged turns
            ' into an empty code.
            Me.ComboBox1.Items.Add("")
            If _hasRows Then
                For i As Long = 0 To UBound(_pendingState)
                    Me.ComboBox1.Items.Add(DirectCast(_pendingState, Object())(CInt(i)))
                Next
            End If
            Me.ComboBox1.Text = currentText
        End Sub

        Private Sub OnRecordChanged(sender As Object, e As EventArgs)
            ' An empty name clears the code without touching the database; otherwise the code is
            ' looked up by the trimmed name.
            If Me.ComboBox1.Text = "" Then
                Me.TextBox1.Text = ""
            Else
                ' Built before the Try, so a failure in the constructor skips the Finally block; a
                ' failure in the lookup still closes the connector.
                Dim connector As New DatabaseConnector(ConnectionConfig.ConnectionOptions.LoadMode.Network)
                Try
                    ApplyLinkSettings(connector.MySqlLink, _dataSource)
                    OpenConnector(connector)
                    Me.TextBox1.Text = GetStoreCode(LoadShopByName(Trim(Me.ComboBox1.Text), ConnectionOf(connector)))
                Finally
                    CloseConnector(connector)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Sets Label2 to a resource string and zeroes _endTicks.
        ''' </summary>
        Private Sub HandleLinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
            Me.Label2.Text = Resources2.ResourceStrings.GetString(3744)
            _endTicks = 0
        End Sub
    End Class
End Namespace
