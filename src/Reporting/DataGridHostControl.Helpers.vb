Imports MySql.Data.MySqlClient

Namespace Reporting
Partial Friend Class DataGridHostControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' This and the following read-only properties return the designer controls under the names
    ''' DataGridView1, Label1, Label7, Panel2, Panel4 and Timer1.
    ''' </summary>
    Friend ReadOnly Property DataGridView1() As DataGridView
        Get
            Return DataGrid
        End Get
    End Property

    Friend ReadOnly Property Label1() As Label
        Get
            Return TitleLabel
        End Get
    End Property

    Friend ReadOnly Property Label7() As Label
        Get
            Return StatusLabel
        End Get
    End Property

    Friend ReadOnly Property Panel2() As Panel
        Get
            Return ContentPanel
        End Get
    End Property

    Friend ReadOnly Property Panel4() As Panel
        Get
            Return HeaderPanel
        End Get
    End Property

    Friend ReadOnly Property Timer1() As Timer
        Get
            Return StatusTimer
        End Get
    End Property

    Friend Shared Function ConvertLongToInt(ByVal value As Long) As Integer
        ' CInt checks the range, so a value beyond Int32, such as 3,000,000,000, throws
        ' OverflowException rather than wrapping.
        Return CInt(value)
    End Function

    Friend Shared Function GetStoredLongValue(ByVal control As DataGridHostControl) As Long
        ' OnLoadDataWork uses this PageCount value as the page size it passes to QueryPage.
        Return control.PageCount
    End Function

    Friend Shared Function GetStoredFlag(ByVal control As DataGridHostControl) As Boolean
        ' RefreshGrid and LoadResults use PagingEnabled to choose between MainWorker, which runs
        ' the paged query, and DataWorker, which runs the single query.
        Return control.PagingEnabled
    End Function

    Friend Shared Function GetStoredItem(ByVal control As DataGridHostControl) As String
        ' TableName is placed between resource strings in the DataWorker's SQL text.
        Return control.TableName
    End Function

    Friend Shared Function GetStoredColorOne(ByVal control As DataGridHostControl) As Color
        ' Colors One and Two paint the progress panel's gradient, running from Two on the left to
        ' One on the right. Three and Four paint the content panel, from Three to Four.
        Return control.TopGradientLeftColor
    End Function

    Friend Shared Function GetStoredColorTwo(ByVal control As DataGridHostControl) As Color
        Return control.TopGradientRightColor
    End Function

    Friend Shared Function GetStoredColorThree(ByVal control As DataGridHostControl) As Color
        Return control.BottomGradientLeftColor
    End Function

    Friend Shared Function GetStoredColorFour(ByVal control As DataGridHostControl) As Color
        Return control.BottomGradientRightColor
    End Function

    Friend Shared Function GetDataGrid(ByVal control As DataGridHostControl) As DataGridView
        Return control.DataGrid
    End Function

    Friend Shared Function GetHeaderPanel(ByVal control As DataGridHostControl) As Panel
        Return control.HeaderPanel
    End Function

    Friend Shared Function GetContentPanel(ByVal control As DataGridHostControl) As Panel
        Return control.ContentPanel
    End Function

    Friend Shared Function GetProgressPanel(ByVal control As DataGridHostControl) As Panel
        Return control.ProgressPanel
    End Function

    Friend Shared Function GetLoadingIndicator(ByVal control As DataGridHostControl) As ProgressControls.ProgressIndicator
        Return control.LoadingIndicator
    End Function

    Friend Shared Function GetSearchLabel(ByVal control As DataGridHostControl) As Label
        Return control.SearchLabel
    End Function

    Friend Shared Function GetStatusLabel(ByVal control As DataGridHostControl) As Label
        Return control.StatusLabel
    End Function

    Friend Shared Function GetRefreshButton(ByVal control As DataGridHostControl) As Button
        Return control.RefreshButton
    End Function

    Friend Shared Function GetExportButton(ByVal control As DataGridHostControl) As Button
        Return control.ExportButton
    End Function

    Friend Shared Function GetClearButton(ByVal control As DataGridHostControl) As Button
        Return control.ClearButton
    End Function

    Friend Shared Function GetLoadButton(ByVal control As DataGridHostControl) As Button
        Return control.LoadButton
    End Function

    Friend Shared Function GetSaveButton(ByVal control As DataGridHostControl) As Button
        Return control.SaveButton
    End Function

    Friend Shared Function GetCancelButton(ByVal control As DataGridHostControl) As Button
        Return control.CancelButton
    End Function

    Friend Shared Function GetStatusTimer(ByVal control As DataGridHostControl) As Timer
        Return control.StatusTimer
    End Function

    Friend Shared Function GetMainWorker(ByVal control As DataGridHostControl) As System.ComponentModel.BackgroundWorker
        Return control.MainWorker
    End Function

    Friend Shared Function GetDataWorker(ByVal control As DataGridHostControl) As System.ComponentModel.BackgroundWorker
        Return control.DataWorker
    End Function

    Friend Shared Function ExecuteNamedQuery(ByVal control As DataGridHostControl, ByVal sql As String, ByVal skipCount As Integer) As String
        ' Returns the Int32 values in column 0 of the rows, after skipping the first skipCount
        ' rows, joined by resource separators. ExecutePageQuery uses it to collect one page of
        ' keys.
        Return control.ExecuteQueryText(sql, skipCount)
    End Function

    Friend Shared Function QueryByKey(ByVal control As DataGridHostControl, ByVal sql As String) As DataTable
        ' Forwards to the control's QueryData. OnWorkerDoWork binds the result straight to the
        ' grid.
        Return control.QueryData(sql)
    End Function

    Friend Shared Sub CloseMySqlConnection(ByVal connection As MySqlConnection)
        ' A Nothing connection throws NullReferenceException here. OnLoadDataCompleted wraps the
        ' call in Try and ignores any failure.
        connection.Close()
    End Sub

    Friend Shared Sub InvokeCallback(ByVal callback As ActionCallback)
        ' Runs the callback synchronously on the calling thread. A Nothing callback throws, so
        ' OnLoadDataCompleted checks it first.
        callback.Invoke()
    End Sub

    Friend Shared Sub SetLabelText(ByVal label As Object, ByVal text As String)
        ' All the Object-typed helpers from here on cast with DirectCast. An argument of another
        ' type throws InvalidCastException. Nothing passes the cast but then throws
        ' NullReferenceException on the member access.
        DirectCast(label, Label).Text = text
    End Sub

    Friend Shared Sub SetEnabled(ByVal control As Object, ByVal value As Boolean)
        DirectCast(control, Control).Enabled = value
    End Sub

    Friend Shared Sub SetVisible(ByVal control As Object, ByVal value As Boolean)
        DirectCast(control, Control).Visible = value
    End Sub

    Friend Shared Sub RefreshControl(ByVal control As Object)
        ' Refresh invalidates and paints at once, so CenterControls redraws the gradient panels at
        ' their new size before it returns.
        DirectCast(control, Control).Refresh()
    End Sub

    Friend Shared Function GetControlWidth(ByVal control As Object) As Integer
        Return DirectCast(control, Control).Width
    End Function

    Friend Shared Function GetControlHeight(ByVal control As Object) As Integer
        Return DirectCast(control, Control).Height
    End Function

    Friend Shared Function GetControlTop(ByVal control As Object) As Integer
        Return DirectCast(control, Control).Top
    End Function

    Friend Shared Sub SetControlLeft(ByVal control As Object, ByVal value As Integer)
        DirectCast(control, Control).Left = value
    End Sub

    Friend Shared Sub SetControlTop(ByVal control As Object, ByVal value As Integer)
        DirectCast(control, Control).Top = value
    End Sub

    Friend Shared Sub SetTimerEnabled(ByVal timer As Object, ByVal value As Boolean)
        DirectCast(timer, Timer).Enabled = value
    End Sub

    Friend Shared Sub StartProgressIndicator(ByVal indicator As Object)
        ' This only starts the indicator's animation timer. The panel holding the indicator is
        ' made visible separately.
        DirectCast(indicator, ProgressControls.ProgressIndicator).Start()
    End Sub

    Friend Shared Sub StopProgressIndicator(ByVal indicator As Object)
        DirectCast(indicator, ProgressControls.ProgressIndicator).Stop()
    End Sub

    Friend Shared Sub SetWorkerReportsProgress(ByVal worker As Object, ByVal value As Boolean)
        ' The paging code sets this and the cancellation flag before every worker start.
        DirectCast(worker, System.ComponentModel.BackgroundWorker).WorkerReportsProgress = value
    End Sub

    Friend Shared Sub SetWorkerSupportsCancellation(ByVal worker As Object, ByVal value As Boolean)
        DirectCast(worker, System.ComponentModel.BackgroundWorker).WorkerSupportsCancellation = value
    End Sub

    Friend Shared Function IsWorkerBusy(ByVal worker As Object) As Boolean
        ' This is checked before every StartWorkerAsync, because RunWorkerAsync throws
        ' InvalidOperationException while the worker is still running.
        Return DirectCast(worker, System.ComponentModel.BackgroundWorker).IsBusy
    End Function

    Friend Shared Sub StartWorkerAsync(ByVal worker As Object)
        DirectCast(worker, System.ComponentModel.BackgroundWorker).RunWorkerAsync()
    End Sub

    Friend Shared Sub SetGridDataSource(ByVal grid As Object, ByVal source As Object)
        ' Passing Nothing unbinds the grid and clears its rows, as LoadResults does before a
        ' reload.
        DirectCast(grid, DataGridView).DataSource = source
    End Sub

    Friend Shared Function GetGridRows(ByVal grid As Object) As DataGridViewRowCollection
        Return DirectCast(grid, DataGridView).Rows
    End Function

    Friend Shared Function GetRowCount(ByVal rows As Object) As Integer
        Return DirectCast(rows, DataGridViewRowCollection).Count
    End Function

    Friend Shared Function GetRowAt(ByVal rows As Object, ByVal index As Integer) As DataGridViewRow
        ' The index must be 0 to Count − 1; any other value makes the collection throw
        ' ArgumentOutOfRangeException.
        Return DirectCast(rows, DataGridViewRowCollection)(index)
    End Function

    Friend Shared Function GetRowHeaderCell(ByVal row As Object) As DataGridViewRowHeaderCell
        Return DirectCast(row, DataGridViewRow).HeaderCell
    End Function

    Friend Shared Sub SetCellValue(ByVal cell As Object, ByVal value As Object)
        ' Used on row header cells, whose value is the text drawn in the row header. This is how
        ' AutoNumbering shows row numbers.
        DirectCast(cell, DataGridViewCell).Value = value
    End Sub

End Class
End Namespace
