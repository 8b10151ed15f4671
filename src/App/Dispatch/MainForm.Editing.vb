' Runs a maintenance form for dispatch records: a background worker loads a table into
' DataGridView1, and the editors in Panel1 hold one DispatchRecord at a time. ReadFromControls and
' ApplyToControls copy a record between the controls and the record object. The toolbar buttons
' switch between a read-only browsing state and an editing state by toggling editors and buttons
' together, and the record stored in _currentItem is what the form restores when editing is
' abandoned. Deleting a record reloads the grid by starting the same worker again, but only if it
' is not already running.
Imports System.ComponentModel
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Imaging
Imports Controls
Imports App.Sales.Connections
Imports Dispatch2
Imports Resources2

Namespace App.Dispatch
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared as a ComboBox despite its name, so DisableEditors and EnableEditors toggle it
    ''' through Enabled, not ReadOnly.
    ''' </summary>
    Friend WithEvents TextBox5 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' On form load, seeds TextBox8's item list with two resource entries and selects the first,
    ''' starts the grid load, and leaves every editor locked so the form opens in browsing state.
    ''' </summary>
    Private Sub HandleSaveRequest(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim notBusy As Boolean
        CType(TextBox8, CachingComboBox).ItemSource.Add2(New ImageHolder(ResourceStrings.zuo(55814)))
        CType(TextBox8, CachingComboBox).ItemSource.Add2(New ImageHolder(ResourceStrings.zuo(61156)))
        TextBox8.Text = ResourceStrings.zuo(55814)
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        ' RunWorkerAsync throws if the worker is already running, so every start in this form is
        ' guarded by IsBusy.
        notBusy = Not BackgroundWorker1.IsBusy
        If notBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
        DisableEditors()
    End Sub

    Private Sub OnWorkerDoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim connector As DatabaseConnector
        Dim isValid As Boolean
        ' The connection is configured from _pendingValue. If TryOpen fails, no table is passed
        ' and the grid keeps its previous data source.
        connector = New DatabaseConnector(cw.ln.LoadMode.Remote)
        connector.MySqlLink.ApplySettings(_pendingValue)
        isValid = connector.TryOpen()
        If isValid Then
            ' DoWork runs off the UI thread, so the loaded entry is handed to the form through
            ' Invoke, with both handler arguments (Mono passes only the ones given).
            Me.Invoke(New EventHandler(AddressOf OnTableChanged), New Object() {DataAccess6.QueryHelper.BuildColumnTable(connector.GetMySqlConnection()), EventArgs.Empty})
        End If
        connector.TryClose()
    End Sub

    ''' <summary>
    ''' Any exception thrown in DoWork arrives here as e.Error and is shown, and the grid layout
    ''' still runs.
    ''' </summary>
    Private Sub OnWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Dim rowHeight, headerHeight, lastIndex, i As Integer
        Try
            If e.Error IsNot Nothing Then
                System.Windows.Forms.MessageBox.Show(e.Error.Message)
            End If
            headerHeight = DataGridView1.ColumnHeadersHeight
            rowHeight = DataGridView1.RowTemplate.Height
            If DataGridView1.DataSource IsNot Nothing Then
                ' Reads a member, whose name comes from a resource string, from the data source
                ' and calls a method on the result, also named by resource, with an empty string
                ' argument.
                Dim source As Object = CallByName(DataGridView1.DataSource, ResourceStrings.zuo(61164), CallType.Get)
                CallByName(source, ResourceStrings.zuo(61176), CallType.Method, "")
            End If
            ' An empty grid gives -1 and skips all sizing.
            lastIndex = DataGridView1.RowCount - 1
            If lastIndex < 0 Then
                Return
            End If
            Try
                ' Failures while turning off column sorting are swallowed so the row sizing below
                ' still runs.
                For i = 0 To DataGridView1.Columns.Count - 1
                    DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            Catch ex As Exception
            End Try
            Try
                ' With one row, it fills the grid: Height 300, header 25 gives 300 - 25 - 0 - 2 =
                ' 273 and is locked.
                If lastIndex = 0 Then
                    DataGridView1.Rows(lastIndex).Height = DataGridView1.Height - headerHeight - (DataGridView1.RowCount - 1) * rowHeight - 2
                    DataGridView1.Rows(lastIndex).ReadOnly = True
                    Return
                End If
                ' The row before the last gets normal height and can be edited again, undoing
                ' sizing from an earlier load.
                DataGridView1.Rows(lastIndex - 1).ReadOnly = False
                DataGridView1.Rows(lastIndex - 1).Height = rowHeight
                ' Height 300, header 25, row 22: five rows need 25 + 4*22 = 113, so the last row
                ' becomes 300 - 25 - 88 - 2 = 185. Fifteen rows need 333 > 300, so it shrinks to
                ' 10. In both cases it is read-only.
                If headerHeight + (DataGridView1.RowCount - 1) * rowHeight > DataGridView1.Height Then
                    DataGridView1.Rows(lastIndex).Height = 10
                    DataGridView1.Rows(lastIndex).ReadOnly = True
                Else
                    DataGridView1.Rows(lastIndex).Height = DataGridView1.Height - headerHeight - (DataGridView1.RowCount - 1) * rowHeight - 2
                    DataGridView1.Rows(lastIndex).ReadOnly = True
                End If
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message)
            End Try
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub OnTableChanged(table As DataTable, e As EventArgs)
        DataGridView1.DataSource = table
    End Sub

    Private Sub DisableEditors()
        Dim ctrl As Object
        Dim box As TextBox
        For Each ctrl In Panel1.Controls
            ' The exact type test skips controls derived from TextBox, and only direct children of
            ' Panel1 are checked.
            If ctrl.GetType() Is GetType(TextBox) Then
                box = CType(ctrl, TextBox)
                box.ReadOnly = True
            End If
        Next
        TextBox9.Enabled = False
        TextBox8.Enabled = False
        TextBox5.Enabled = False
    End Sub

    Private Sub EnableEditors()
        Dim ctrl As Object
        Dim box As TextBox
        For Each ctrl In Panel1.Controls
            If ctrl.GetType() Is GetType(TextBox) Then
                box = CType(ctrl, TextBox)
                box.ReadOnly = False
            End If
        Next
        TextBox9.Enabled = True
        TextBox8.Enabled = True
        TextBox5.Enabled = True
    End Sub

    Private Function ReadFromControls() As DispatchRecord
        Dim record As DispatchRecord
        record = New DispatchRecord()
        record.EmployeeCode = TextBox2.Text
        record.EmployeeName = TextBox3.Text
        ' Val reads only the leading number, so "12.5abc" gives 12.5 and non-numeric text gives 0,
        ' never an exception.
        record.DispatchFee = CDec(Val(TextBox4.Text))
        record.DispatchScript = TextBox5.Text
        record.ContactPhone = TextBox6.Text
        record.DispatchArea = TextBox7.Text
        record.EnabledFlag = TextBox8.Text
        record.OutletCode = TextBox9.Text
        Return record
    End Function

    Private Sub ApplyToControls(item As DispatchRecord)
        TextBox2.Text = item.EmployeeCode
        TextBox3.Text = item.EmployeeName
        TextBox4.Text = CStr(item.DispatchFee)
        TextBox5.Text = item.DispatchScript
        TextBox6.Text = item.ContactPhone
        TextBox7.Text = item.DispatchArea
        TextBox8.Text = item.EnabledFlag
        TextBox9.Text = item.OutletCode
    End Sub

    ''' <summary>
    ''' Clears every editor to an empty DispatchRecord and enters the editing state with _isBusy
    ''' True. Only buttons 4 and 5 stay enabled.
    ''' </summary>
    Private Sub OnFilterChanged(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        _isBusy = True
        EnableEditors()
        ToolStripButton1.Enabled = False
        ToolStripButton2.Enabled = False
        ToolStripButton3.Enabled = False
        ToolStripButton4.Enabled = True
        ToolStripButton5.Enabled = True
        ApplyToControls(New DispatchRecord())
    End Sub

    Private Sub OnSelectionChanged(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Dim item As DispatchRecord
        Dim hasCode As Boolean
        item = New DispatchRecord()
        item = CType(ReadFromControls(), DispatchRecord)
        ' Editing is refused when no employee code is shown. This also covers the empty record
        ' after a delete.
        hasCode = item.EmployeeCode <> ""
        If Not hasCode Then
            Return
        End If
        ' Unlike button 1, this keeps the displayed values and sets _isBusy False.
        _isBusy = False
        EnableEditors()
        ToolStripButton1.Enabled = False
        ToolStripButton2.Enabled = False
        ToolStripButton3.Enabled = False
        ToolStripButton4.Enabled = True
        ToolStripButton5.Enabled = True
    End Sub

    Private Sub OnExportClick(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Dim item As DispatchRecord
        Dim connector As DatabaseConnector
        Dim confirm As ConfirmationDialog
        Dim doneDialog, failDialog As DraggableForm
        Dim isOk, matches As Boolean
        item = New DispatchRecord()
        item = CType(ReadFromControls(), DispatchRecord)
        ' An empty code returns before a connector exists, so there is nothing to close.
        isOk = item.EmployeeCode <> ""
        If Not isOk Then
            Return
        End If
        connector = New DatabaseConnector(cw.ln.LoadMode.Remote)
        connector.MySqlLink.ApplySettings(_pendingValue)
        isOk = connector.TryOpen()
        If isOk Then
            ' The confirmation text is a resource prefix followed by the employee code. Declining
            ' skips everything except closing the connection.
            confirm = New ConfirmationDialog(CStr(ResourceStrings.zuo(61186) & item.EmployeeCode), ResourceStrings.zuo(11628))
            isOk = confirm.ShowDialog() = DialogResult.OK
            confirm.Dispose()
            If isOk Then
                ' The failure dialog is shown when no row with this code was deleted.
                matches = DataAccess6.QueryHelper.ExecuteCommandText(item.EmployeeCode, connector.GetMySqlConnection())
                If matches Then
                    BackgroundWorker1.WorkerReportsProgress = True
                    BackgroundWorker1.WorkerSupportsCancellation = True
                    matches = Not BackgroundWorker1.IsBusy
                    If matches Then
                        BackgroundWorker1.RunWorkerAsync()
                    End If
                    ' After a successful delete, the cleared record becomes _currentItem, so
                    ' button 4 afterwards restores blanks and not the deleted record.
                    _currentItem = New DispatchRecord()
                    ApplyToControls(New DispatchRecord())
                    doneDialog = New DraggableForm(ResourceStrings.zuo(11640), ResourceStrings.zuo(3560))
                    doneDialog.ShowDialog()
                    doneDialog.Dispose()
                Else
                    failDialog = New DraggableForm(ResourceStrings.zuo(11654), ResourceStrings.zuo(3560))
                    failDialog.ShowDialog()
                    failDialog.Dispose()
                End If
            End If
        End If
        ' Reached on every path once the connector has been created, whether opening succeeded or
        ' the delete was declined.
        connector.TryClose()
    End Sub

    ''' <summary>
    ''' Leaves the editing state by locking the editors, restoring the browsing buttons and
    ''' overwriting any edits with _currentItem.
    ''' </summary>
    Private Sub OnResetClick(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        DisableEditors()
        ToolStripButton1.Enabled = True
        ToolStripButton2.Enabled = True
        ToolStripButton3.Enabled = True
        ToolStripButton4.Enabled = False
        ToolStripButton5.Enabled = False
        ApplyToControls(_currentItem)
    End Sub

End Class
End Namespace
