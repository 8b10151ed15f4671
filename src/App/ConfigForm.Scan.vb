' Drives a scanning screen on this form. It sets up the results grid, filters numeric entry in
' TextBox2, keeps two check boxes mutually exclusive with the timer and the read-only state, and
' turns an Enter keypress in the scan box into a database action. ProcessKeyInput opens one
' connector per scan, first rejects codes that RunPjuCheck reports, then uses ResolveStatusCode to
' pick a handler; SyncRecord is the handler for code 4. SyncRecord loads a delivery record, checks
' it with TryImportRecord, then updates or inserts it before saving a scan record, and each
' failure plays PlayFailureCue and shows a modal DraggableForm.
Imports MySql.Data.MySqlClient
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Sales.Connections
Imports App.Sales.Records
Imports AppStorage
Imports Logistics
Imports Resources2

Namespace App
Partial Friend Class ConfigForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the grid as sixteen unbound columns named "0" to "15", so other code can address a
    ''' column by its index written as text. Clearing the columns and DataSource first leaves the
    ''' grid holding only these sixteen, with none left from an earlier binding.
    ''' </summary>
    Private Sub ConfigureLayout()
        DataGridView1.Columns.Clear()
        DataGridView1.DataSource = Nothing
        DataGridView1.Columns.Add(CStr(0), ResourceStrings.GetString(5314))
        DataGridView1.Columns.Add(CStr(1), ResourceStrings.GetString(5322))
        DataGridView1.Columns.Add(CStr(2), ResourceStrings.GetString(5334))
        DataGridView1.Columns.Add(CStr(3), ResourceStrings.GetString(5342))
        DataGridView1.Columns.Add(CStr(4), ResourceStrings.GetString(5354))
        DataGridView1.Columns.Add(CStr(5), ResourceStrings.GetString(34644))
        DataGridView1.Columns.Add(CStr(6), ResourceStrings.GetString(5430))
        DataGridView1.Columns.Add(CStr(7), ResourceStrings.GetString(5446))
        DataGridView1.Columns.Add(CStr(8), ResourceStrings.GetString(5462))
        DataGridView1.Columns.Add(CStr(9), ResourceStrings.GetString(5478))
        DataGridView1.Columns.Add(CStr(10), ResourceStrings.GetString(5494))
        DataGridView1.Columns.Add(CStr(11), ResourceStrings.GetString(5508))
        DataGridView1.Columns.Add(CStr(12), ResourceStrings.GetString(26712))
        DataGridView1.Columns.Add(CStr(13), ResourceStrings.GetString(5522))
        DataGridView1.Columns.Add(CStr(14), ResourceStrings.GetString(5536))
        DataGridView1.Columns.Add(CStr(15), ResourceStrings.GetString(5550))
    End Sub

    Private Sub HandleAboutClick(sender As Object, e As EventArgs)
        ' Replaces whatever the user typed with the stored default setting, parsed to a number and
        ' formatted with a resource format string.
        TextBox2.Text = Format(ParseNumber(LocalStorage.DefaultSetting), ResourceStrings.GetString(29866))
    End Sub

    Private Sub ValidateKeyPress(sender As Object, e As KeyPressEventArgs)
        Dim allowed As Boolean
        Dim matched As Boolean

        ' Only digits, backspace (ChrW(8)) and the single character from resource 3738 pass this
        ' first test; every other key is rejected below, with Enter also moving focus.
        allowed = Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(8) Or CStr(e.KeyChar) = ResourceStrings.GetString(3738)

        If allowed Then
            ' The resource-3738 character is refused when the text already contains one, so the
            ' box holds at most one of it.
            matched = CStr(e.KeyChar) = ResourceStrings.GetString(3738) And InStr(TextBox2.Text, ResourceStrings.GetString(3738)) > 0
            If matched Then
                e.Handled = True
            Else
                matched = CStr(e.KeyChar) = ResourceStrings.GetString(3738)
                If matched Then
                    ' It is also refused as the first character: with TextBox2 empty, Len is 0 and
                    ' the key is swallowed.
                    allowed = Len(TextBox2.Text) > 0
                    If allowed Then
                        e.Handled = False
                    Else
                        e.Handled = True
                    End If
                Else
                    ' The resource-3744 character is refused only when the whole box already
                    ' equals that same string, so it cannot be typed twice into an otherwise empty
                    ' box.
                    matched = TextBox2.Text = ResourceStrings.GetString(3744) And CStr(e.KeyChar) = ResourceStrings.GetString(3744)
                    If matched Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                End If
            End If
        Else
            ' Enter is swallowed and moves focus to TextBox3, whose ProcessKeyInput handles the
            ' next Enter; other disallowed keys are simply discarded.
            matched = e.KeyChar = ChrW(13)
            If matched Then
                TextBox3.Focus()
                e.Handled = True
            Else
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub OnLinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        ' The label and the _itemsFound counter are reset together, so the displayed text and the
        ' count start from the same state.
        Label2.Text = ResourceStrings.GetString(3744)
        _itemsFound = 0
    End Sub

    Private Sub UpdateControlStates(sender As Object, e As EventArgs)
        Dim isChecked As Boolean

        ' Checking CheckBox2 clears CheckBox3, locks TextBox2 and stops Timer1. TextBox2 becomes
        ' editable again only when both boxes are unchecked; unchecking this one while CheckBox3
        ' is still checked changes nothing.
        isChecked = CheckBox2.Checked
        If isChecked Then
            CheckBox3.Checked = False
            TextBox2.ReadOnly = True
            Timer1.Enabled = False
        Else
            isChecked = Not CheckBox3.Checked
            If isChecked Then
                TextBox2.ReadOnly = False
                Timer1.Enabled = False
            End If
        End If
    End Sub

    Private Sub RefreshButtonStates(sender As Object, e As EventArgs)
        Dim isChecked As Boolean

        ' Mirrors UpdateControlStates, except that checking CheckBox3 starts Timer1 instead of
        ' stopping it; TextBox2 stays read-only under either box.
        isChecked = CheckBox3.Checked
        If isChecked Then
            TextBox2.ReadOnly = True
            Timer1.Enabled = True
            CheckBox2.Checked = False
        Else
            isChecked = Not CheckBox2.Checked
            If isChecked Then
                TextBox2.ReadOnly = False
                Timer1.Enabled = False
            End If
        End If
    End Sub

    Private Sub CommitEntry(sender As Object, e As EventArgs)
        Dim connector As DatabaseConnector
        Dim isEmpty As Boolean

        ' An empty ComboBox2 clears TextBox4 and unchecks CheckBox4 without touching the database.
        isEmpty = ComboBox2.Text = ""
        If isEmpty Then
            TextBox4.Text = ""
            CheckBox4.Checked = False
        Else
            connector = New DatabaseConnector(LoadMode.Standard)
            ApplyLinkSettings(connector.MySqlLink, _dataSource)
            OpenConnector(connector)
            ' The combo text is trimmed before the query, and the query result passes through
            ' GetWangDianDaiMaOfEc into TextBox4.
            TextBox4.Text = GetWangDianDaiMaOfEc(RunSwwQuery(Trim(ComboBox2.Text), ConnectionOf(connector)))
            CloseConnector(connector)
        End If
    End Sub

    Private Function TryImportRecord(record As DeliveryRecord) As Boolean
        Dim orderDialog As DraggableForm, operatorDialog As DraggableForm, storeDialog As DraggableForm

        Try
            ' The fields are checked in a fixed order (order number, operator number, previous
            ' store name), and only the first blank one is reported. A record missing all three
            ' shows just the order-number message. Whitespace-only values count as blank because
            ' of Trim.
            Dim isEmpty As Boolean = Trim(GetOrderNumber(record)) = ""
            If isEmpty Then
                PlayFailureCue()
                orderDialog = New DraggableForm(ResourceStrings.GetString(29948), ResourceStrings.GetString(3560))
                orderDialog.ShowDialog()
                TryImportRecord = False
            Else
                isEmpty = Trim(GetOperatorNumber(record)) = ""
                If isEmpty Then
                    PlayFailureCue()
                    operatorDialog = New DraggableForm(ResourceStrings.GetString(29966), ResourceStrings.GetString(3560))
                    operatorDialog.ShowDialog()
                    TryImportRecord = False
                Else
                    isEmpty = Trim(GetPreviousStoreName(record)) = ""
                    If isEmpty Then
                        PlayFailureCue()
                        storeDialog = New DraggableForm(ResourceStrings.GetString(51868), ResourceStrings.GetString(3560))
                        storeDialog.ShowDialog()
                        TryImportRecord = False
                    Else
                        TryImportRecord = True
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception from the getters or the dialogs yields False with no message, so
            ' callers treat it like a failed check.
            TryImportRecord = False
        End Try
    End Function

    Private Sub ProcessKeyInput(sender As Object, e As KeyPressEventArgs)
        Dim connector As DatabaseConnector = Nothing
        Dim existsDialog As DraggableForm, unknownDialog As DraggableForm
        Dim code As Long
        Dim isEnter As Boolean

        Try
            ' The scan text is trimmed and upper-cased once here, so " ab12 " is handled
            ' everywhere below as "AB12".
            Dim inputText As String = CStr(Trim(UCase(TextBox3.Text)))
            ' Only Enter on non-blank text does any work. Other keys, and Enter on an empty box,
            ' leave e.Handled False and reach the box normally.
            isEnter = e.KeyChar = ChrW(13) And Not inputText = ""

            If isEnter Then
                ' One connector serves the check, the handler and the cleanup. The early exit, the
                ' normal path and the Catch block each close it.
                connector = New DatabaseConnector(LoadMode.Standard)
                ApplyLinkSettings(connector.MySqlLink, _dataSource)
                OpenConnector(connector)

                isEnter = RunPjuCheck(inputText, ConnectionOf(connector))
                ' When RunPjuCheck reports the code, the box is cleared and CloseConnector still
                ' runs before the early exit, matching the normal path below.
                If isEnter Then
                    PlayFailureCue()
                    existsDialog = New DraggableForm(ResourceStrings.GetString(51890), ResourceStrings.GetString(3560))
                    existsDialog.ShowDialog()
                    TextBox3.Text = ""
                    e.Handled = True
                    CloseConnector(connector)
                    Exit Sub
                End If

                ' ResolveStatusCode returns only 0, 1, 2 or 4, so the Select needs no Case 3 or
                ' Case Else.
                code = ResolveStatusCode(inputText)

                Select Case code
                    Case 0
                        PlayFailureCue()
                        unknownDialog = New DraggableForm(ResourceStrings.GetString(29934), ResourceStrings.GetString(3560))
                        unknownDialog.ShowDialog()
                    Case 1
                        ExecuteQxm(Me, inputText, ConnectionOf(connector))
                    Case 2
                        ExecuteQxn(Me, inputText, ConnectionOf(connector))
                    Case 4
                        SyncRecord(inputText, ConnectionOf(connector))
                End Select

                ' After any branch, including the unknown-code message, the box is cleared so the
                ' next scan starts empty.
                TextBox3.Text = ""
                e.Handled = True
                CloseConnector(connector)
            End If
        Catch ex As Exception
            ' connector is still Nothing if the failure came before it was created, hence the
            ' check before closing.
            If connector IsNot Nothing Then
                CloseConnector(connector)
            End If
            Dim errorDialog As DraggableForm = New DraggableForm(ResourceStrings.GetString(51908), ResourceStrings.GetString(3560))
            errorDialog.ShowDialog()
            TextBox3.Text = ""
            e.Handled = True
        End Try
    End Sub

    Private Sub SyncRecord(ByVal code As String, ByVal connection As MySqlConnection)
        Dim record As DeliveryRecord
        Dim scan As ParcelScanRecord
        Dim confirm As ConfirmationDialog
        Dim failDialog As DraggableForm, mismatchDialog As DraggableForm
        Dim isValid As Boolean, proceed As Boolean

        record = New DeliveryRecord()
        ' The newly created record is replaced by the object QueryQwuObject returns for the code.
        record = CType(QueryQwuObject(Me, code), DeliveryRecord)
        ' TryImportRecord shows its own message on failure, so this method just ends when it
        ' returns False.
        isValid = TryImportRecord(record)

        If isValid Then
            scan = New ParcelScanRecord()
            ' The scan record is built before the store check, so both save branches below insert
            ' the same scan.
            scan = CType(BuildScanRecord(Me, record), ParcelScanRecord)

            ' True sends the record through UpdateDeliveryRecord with the order number and
            ' configured store code; False sends it through InsertDeliveryRecord.
            isValid = RunPcyCheck(code, GetStoreCode(LocalStorage.Options), connection)
            If isValid Then
                proceed = LocalStorage.IsRegistered
                ' When registered, OK on this confirmation ends the sync without saving. Any other
                ' result falls through to the UpdateDeliveryRecord gate.
                If proceed Then
                    PlayFailureCue()
                    ' The prompt is built from resource text, then the scanned code, then more
                    ' resource text.
                    confirm = New ConfirmationDialog(ResourceStrings.GetString(51934) & code & ResourceStrings.GetString(51944), ResourceStrings.GetString(11628))
                    proceed = confirm.ShowDialog() = DialogResult.OK
                    If proceed Then
                        Exit Sub
                    End If
                End If

                proceed = UpdateDeliveryRecord(record, GetOrderNumber(record), GetStoreCode(LocalStorage.Options), connection)
                ' The save steps run in this order: InsertScanRecord, PlaySuccessCue, ApplyQwv,
                ' ProcessOrderWithConnection. The else branch repeats them, so change both
                ' together.
                If proceed Then
                    isValid = InsertScanRecord(scan, connection)
                    PlaySuccessCue()
                    ApplyQwv(Me, record)
                    ProcessOrderWithConnection(Me, record, connection)
                Else
                    PlayFailureCue()
                    failDialog = New DraggableForm(ResourceStrings.GetString(51982), ResourceStrings.GetString(3560))
                    failDialog.ShowDialog()
                End If
            Else
                ' When RunPcyCheck is false, InsertDeliveryRecord gates the same save sequence as the
                ' branch above, and failure shows the same message.
                proceed = InsertDeliveryRecord(record, connection)
                If proceed Then
                    isValid = InsertScanRecord(scan, connection)
                    PlaySuccessCue()
                    ApplyQwv(Me, record)
                    ProcessOrderWithConnection(Me, record, connection)
                Else
                    PlayFailureCue()
                    mismatchDialog = New DraggableForm(ResourceStrings.GetString(51982), ResourceStrings.GetString(3560))
                    mismatchDialog.ShowDialog()
                End If
            End If
        End If
    End Sub

    Private Function ResolveStatusCode(code As String) As Long
        Dim matched As Boolean

        ' The checks run in priority order, so a code that passes both ValidateOrderNumber and
        ' ValidateStoreCode resolves to 1, and the later checks never run. A code valid only as an
        ' operator code falls through two checks and returns 4; a code passing none returns 0.
        matched = ValidateOrderNumber(Me, code)
        If matched Then
            ResolveStatusCode = 1
        Else
            matched = ValidateStoreCode(Me, code)
            If matched Then
                ResolveStatusCode = 2
            Else
                matched = ValidateOperatorCode(Me, code)
                If matched Then
                    ResolveStatusCode = 4
                Else
                    ResolveStatusCode = 0
                End If
            End If
        End If
    End Function

    Private Function MatchesTypeA(value As String) As Boolean
        Dim matched As Boolean

        ' True exactly when the length equals LocalStorage.TotalBytes. With TotalBytes 12, a
        ' 12-character value matches and an 11-character one does not. Len gives 0 for Nothing, so
        ' a null value matches only when the setting is 0.
        matched = Len(value) = LocalStorage.TotalBytes
        If matched Then
            MatchesTypeA = True
        Else
            MatchesTypeA = False
        End If
    End Function

    Private Function MatchesTypeB(value As String) As Boolean
        Dim matched As Boolean

        ' Uses the same length-only test as MatchesTypeA, but against LocalStorage.FreeBytes; the
        ' characters themselves are never examined.
        matched = Len(value) = LocalStorage.FreeBytes
        If matched Then
            MatchesTypeB = True
        Else
            MatchesTypeB = False
        End If
    End Function
End Class
End Namespace
