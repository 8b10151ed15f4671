Imports System.Drawing.Drawing2D
Namespace Reporting
Partial Friend Class DataGridHostControl
    Inherits System.Windows.Forms.UserControl


#Region "Model属性"
    <ComponentModel.Category("BSProperty"), _
    ComponentModel.Description("排序类型."), _
    ComponentModel.DefaultValue(0)> _
    Public Property SortOrder() As PageMode
        Get
            ' _pageMode is passed to QueryPage as mode. Same_Table selects a different ordering
            ' suffix in QueryPageCore.
            Return _pageMode
        End Get
        Set(ByVal value As PageMode)
            ' The setters in this region assign only when the value differs. None of them repaints
            ' or reloads, so a change takes effect on the next load.
            Dim changed As Boolean = _pageMode <> value
            If changed Then
                _pageMode = value
            End If
        End Set
    End Property


    <ComponentModel.Category("BSProperty"), _
     ComponentModel.Description("指定主键.")> _
    Public Property PrimaryKey() As String
        Get
            ' Stored in _keyField, which becomes QueryPage's primaryKey.
            Return CStr(_keyField)
        End Get
        Set(ByVal value As String)
            Dim changed As Boolean = False
            If CStr(_keyField) <> value Then changed = True
            If changed Then
                _keyField = value
            End If
        End Set
    End Property


    <ComponentModel.Category("BSProperty"), _
     ComponentModel.Description("查询条件.")> _
   Public Property WhereClause() As String
        Get
            ' Backed by _orderBy. OnLoadDataWork passes it as QueryPage's whereClause, and
            ' OnWorkerDoWork appends it to its SQL text.
            Return CStr(_orderBy)
        End Get
        Set(ByVal value As String)
            Dim changed As Boolean = False
            If CStr(_orderBy) <> value Then changed = True
            If changed Then
                _orderBy = value
            End If
        End Set
    End Property

    <ComponentModel.Category("BSProperty"), _
    ComponentModel.Description("select语句.")> _
    Public Property SelectClause() As String
        Get
            ' Backed by _rootItem, which QueryPageCore wraps between resource strings to form the
            ' table expression.
            Return CStr(_rootItem)
        End Get
        Set(ByVal value As String)
            Dim changed As Boolean = False
            If CStr(_rootItem) <> value Then changed = True
            If changed Then
                _rootItem = value
            End If
        End Set
    End Property

    <ComponentModel.Category("BSProperty"), _
    ComponentModel.Description("显示列.")> _
    Public Property DisplayColumns() As String
        Get
            Return CStr(_displayColumns)
        End Get
        Set(ByVal value As String)
            Dim changed As Boolean = False
            If CStr(_displayColumns) <> value Then changed = True
            If changed Then
                _displayColumns = value
            End If
        End Set
    End Property

    <ComponentModel.Category("BSProperty"), _
 ComponentModel.Description("表格数据是否自动编号."), _
  ComponentModel.DefaultValue(False)> _
   Public Property AutoNumbering() As Boolean
        Get
            ' When on, OnRowsAdded and OnRowsRemoved number the row headers from 1.
            Return Me._autoNumbering
        End Get
        Set(ByVal value As Boolean)
            Dim changed As Boolean = _autoNumbering <> value
            If changed Then
                Me._autoNumbering = value
            End If
        End Set
    End Property
#End Region


    Private Sub OnLoadDataWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles MainWorker.DoWork
        ' Runs on the worker thread. The stored PageCount becomes the page size, _currentPage2 the
        ' page index, and _orderBy the where clause. _processedCount and _currentPage are fields
        ' passed ByRef, so QueryPage writes the page count and record count straight into them
        ' before the table is bound.
        Me._errorCount = ConvertLongToInt(GetStoredLongValue(Me))
        ' Mono's Invoke hands the array to the delegate as its parameters, so both are given.
        Me.Invoke(New EventHandler(AddressOf OnDataSourceChanged), New Object() {QueryPage(CStr(_rootItem), CStr(_displayColumns), CStr(_keyField), _pageMode, _currentPage2, Me._errorCount, _processedCount, _currentPage, CStr(_orderBy)), EventArgs.Empty})
    End Sub
    Private Sub OnLoadDataCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles MainWorker.RunWorkerCompleted
        ' Runs after the worker ends, on the thread that started it, so the labels and buttons can
        ' be changed directly.
        Dim pageText As String = _currentPage2.ToString
        Dim pageCountText As String = _processedCount.ToString

        ' The search label shows the current page and the page count. The status label shows the
        ' record count held in _currentPage.
        SetLabelText(GetSearchLabel(Me), Resources2.ResourceStrings.GetString(25970) & pageText & Resources2.ResourceStrings.GetString(25988) & pageCountText)
        SetLabelText(GetStatusLabel(Me), Resources2.ResourceStrings.GetString(26000) & _currentPage.ToString)

        ' No records, or only one page, disables every navigation button.
        If _currentPage = 0 OrElse _processedCount = 1 Then
            SetEnabled(GetCancelButton(Me), False)
            SetEnabled(GetSaveButton(Me), False)
            SetEnabled(GetLoadButton(Me), False)
            SetEnabled(GetClearButton(Me), False)
            SetEnabled(GetExportButton(Me), False)
            SetEnabled(GetRefreshButton(Me), False)
        Else
            ' On page 1 only the forward buttons are enabled: Load (next), Save (+3) and Cancel
            ' (last). On the last page only the backward ones are enabled: Clear (previous),
            ' Export (−3) and Refresh (first). For example, 25 records in pages of 10 make 3
            ' pages, so page 3 enables only the backward buttons.
            If _currentPage2 = 1 Then
                SetEnabled(GetCancelButton(Me), True)
                SetEnabled(GetSaveButton(Me), True)
                SetEnabled(GetLoadButton(Me), True)
                SetEnabled(GetClearButton(Me), False)
                SetEnabled(GetExportButton(Me), False)
                SetEnabled(GetRefreshButton(Me), False)
            Else
                If _currentPage2 = _processedCount Then
                    SetEnabled(GetCancelButton(Me), False)
                    SetEnabled(GetSaveButton(Me), False)
                    SetEnabled(GetLoadButton(Me), False)
                    SetEnabled(GetClearButton(Me), True)
                    SetEnabled(GetExportButton(Me), True)
                    SetEnabled(GetRefreshButton(Me), True)
                Else
                    SetEnabled(GetCancelButton(Me), True)
                    SetEnabled(GetSaveButton(Me), True)
                    SetEnabled(GetLoadButton(Me), True)
                    SetEnabled(GetClearButton(Me), True)
                    SetEnabled(GetExportButton(Me), True)
                    SetEnabled(GetRefreshButton(Me), True)
                End If
            End If
        End If

        ' The callback runs only after the labels and buttons show the new page. Nothing is called
        ' when PageChangedEvent is Nothing.
        Dim callback As ActionCallback = DirectCast(PageChangedEvent, ActionCallback)
        Dim hasCallback As Boolean = callback IsNot Nothing
        If hasCallback Then
            InvokeCallback(callback)
        End If

        ' Enabling the status timer lets its next Tick hide the progress panel and stop the
        ' indicator.
        SetTimerEnabled(GetStatusTimer(Me), True)
        Try
            ' The connection is closed after each load, and any error from closing is ignored.
            ' ExecutePageQuery reopens it when the next page is loaded.
            CloseMySqlConnection(_connection)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub OnDataSourceChanged(ByVal dt As DataTable, ByVal e As System.EventArgs)
        ' Called through Invoke, so it runs on the UI thread. Binding raises RowsAdded, which
        ' renumbers the headers.
        SetGridDataSource(GetDataGrid(Me), dt)
    End Sub


    Private Sub OnRowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DataGrid.RowsAdded
        ' Every row is renumbered on each event, not just the added ones, so each RowsAdded event
        ' costs a pass over the whole grid.
        If _autoNumbering Then
            Dim i As Integer
            Dim j As Integer
            For i = 0 To GetRowCount(GetGridRows(GetDataGrid(Me))) - 1 Step 1
                j = i + 1
                SetCellValue(GetRowHeaderCell(GetRowAt(GetGridRows(GetDataGrid(Me)), i)), j.ToString)
            Next
        End If
    End Sub

    Private Sub OnRowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DataGrid.RowsRemoved
        ' After row 2 of 5 is removed, the remaining four rows are renumbered 1 to 4.
        If _autoNumbering Then
            Dim i As Integer
            Dim j As Integer
            For i = 0 To GetRowCount(GetGridRows(GetDataGrid(Me))) - 1 Step 1
                j = i + 1
                SetCellValue(GetRowHeaderCell(GetRowAt(GetGridRows(GetDataGrid(Me)), i)), j.ToString)
            Next
        End If
    End Sub

    Public Function QueryPage(ByVal selectClause As String, ByVal displayColumns As String, ByVal primaryKey As String, _
                   ByVal mode As PageMode, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef pageCount As Integer, ByRef recordCount As Integer, ByVal whereClause As String) As DataTable
        ' Passes the same arguments on to QueryPageCore and returns its table.
        Return QueryPageCore(selectClause, displayColumns, primaryKey, mode, pageIndex, pageSize, pageCount, recordCount, whereClause)
    End Function

    Public Function QueryPageCore(ByVal selectClause As String, ByVal displayColumns As String, ByVal primaryKey As String, _
                    ByVal mode As PageMode, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef pageCount As Integer, ByRef recordCount As Integer, ByVal whereClause As String) As DataTable
        Try
            ' The select text is wrapped in resource strings to become the table expression used
            ' in the FROM clause.
            Dim tableExpression As String = Resources2.ResourceStrings.GetString(13440) & selectClause & Resources2.ResourceStrings.GetString(26016)
            Dim str_sql As String = displayColumns

            ' The mode changes only the ordering suffix appended to primaryKey; everything else is
            ' shared.
            If mode = PageMode.Same_Table Then
                Return ExecutePageQuery(pageIndex, pageSize, primaryKey, str_sql, tableExpression, whereClause, Resources2.ResourceStrings.GetString(13440) & primaryKey & Resources2.ResourceStrings.GetString(26024), pageCount, recordCount)
            End If

            Return ExecutePageQuery(pageIndex, pageSize, primaryKey, str_sql, tableExpression, whereClause, Resources2.ResourceStrings.GetString(13440) & primaryKey & Resources2.ResourceStrings.GetString(26038), pageCount, recordCount)
        Catch ex As Exception
            ' Any failure, including a connection that will not open or a query that fails, gives
            ' an empty table and zero counts. OnLoadDataCompleted then disables all navigation.
            pageCount = 0
            recordCount = 0
            Return New DataTable
        End Try

    End Function


    Public Function ExecutePageQuery(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByVal primaryKey As String, ByVal columns As String, ByVal tableExpression As String, ByVal whereClause As String, ByVal orderBy As String, ByRef pageCount As Integer, ByRef recordCount As Integer) As DataTable

        Dim countCommand As MySql.Data.MySqlClient.MySqlCommand
        Dim queryCommand As MySql.Data.MySqlClient.MySqlCommand
        Dim adapter As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim table As DataTable
        Dim connection As MySql.Data.MySqlClient.MySqlConnection
        Dim fromClause, sql As String
        Dim upperBound, lowerBound As Integer
        Dim keyValue As String

        ' Defaults: a page below 1 becomes 1 and a size below 1 becomes 10. Empty columns and an
        ' empty orderBy get resource defaults, and the orderBy default is built on primaryKey.
        If pageIndex < 1 Then
            pageIndex = 1
        End If
        If pageSize < 1 Then
            pageSize = 10
        End If
        If String.IsNullOrEmpty(columns) Then
            columns = Resources2.ResourceStrings.GetString(26054)
        End If
        If String.IsNullOrEmpty(orderBy) Then
            orderBy = primaryKey & Resources2.ResourceStrings.GetString(26024)
        End If

        ' If _connection is Nothing, reading State throws, and QueryPageCore catches it.
        connection = DirectCast(_connection, MySql.Data.MySqlClient.MySqlConnection)
        ' Each load closes the connection when it completes; the pager's later pages reopen it.
        If connection.State <> ConnectionState.Open Then connection.Open()
        fromClause = String.Format(Resources2.ResourceStrings.GetString(26060), tableExpression)

        countCommand = New MySql.Data.MySqlClient.MySqlCommand(String.Format(Resources2.ResourceStrings.GetString(26096), fromClause, whereClause), connection)
        ' The count uses the same FROM text and where text as the first-page query, so pageCount
        ' is based on that same set of rows.
        recordCount = CInt(countCommand.ExecuteScalar())

        ' Ceiling division: 25 records in pages of 10 give 2 + 1 = 3 pages, 20 records give 2, and
        ' 0 records give 0.
        If recordCount Mod pageSize > 0 Then
            pageCount = recordCount \ pageSize + 1
        Else
            pageCount = recordCount \ pageSize
        End If

        ' Page 1 is tested first, so it takes the first-page query even when there are 0 records
        ' and pageCount is 0.
        If pageIndex = 1 Then
            sql = String.Format(Resources2.ResourceStrings.GetString(26188), columns, fromClause, whereClause, orderBy, pageSize)
            queryCommand = New MySql.Data.MySqlClient.MySqlCommand(sql, connection)
        ElseIf pageIndex > pageCount Then
            ' A page past the last uses a fixed resource string where whereClause would go.
            sql = String.Format(Resources2.ResourceStrings.GetString(26286), columns, fromClause, Resources2.ResourceStrings.GetString(26382), orderBy, pageSize)
            queryCommand = New MySql.Data.MySqlClient.MySqlCommand(sql, connection)
        Else
            ' For page 3 with size 10, upperBound is 30 and lowerBound is 20. The key query reads
            ' the first 30 keys in order, and ExecuteNamedQuery skips 20 of them, leaving the keys
            ' of rows 21–30 joined into keyValue.
            upperBound = pageSize * pageIndex
            lowerBound = upperBound - pageSize
            keyValue = CStr(ExecuteNamedQuery(Me, String.Format(Resources2.ResourceStrings.GetString(26188), primaryKey, fromClause, whereClause, orderBy, upperBound), lowerBound))
            ' The final query is built from keyValue, columns, primaryKey and orderBy; whereClause
            ' is not part of it.
            sql = String.Format(Resources2.ResourceStrings.GetString(26404), columns, fromClause, primaryKey, keyValue, orderBy)
            queryCommand = New MySql.Data.MySqlClient.MySqlCommand(sql, connection)
        End If

        adapter = New MySql.Data.MySqlClient.MySqlDataAdapter(queryCommand)

        table = New DataTable()

        ' Fill leaves the already open connection open; OnLoadDataCompleted closes it later.
        adapter.Fill(table)

        Return table

    End Function

    Private Sub PaintGradientBackground(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ContentPanel.Paint

        Dim g As Graphics = e.Graphics
        Dim pen As New Pen(_borderColor, 1)
        ' Starting at y = −1 pushes the top border line out of view, and width − 1 keeps the right
        ' edge inside the panel. The bottom edge lands at Height − 1.
        Dim rect As New Rectangle(0, -1, GetControlWidth(GetContentPanel(Me)) - 1, GetControlHeight(GetContentPanel(Me)))
        ' Horizontal gradient from the bottom-left color to the bottom-right color.
        Dim brush As New LinearGradientBrush(rect, GetStoredColorThree(Me), GetStoredColorFour(Me), LinearGradientMode.Horizontal)

        ' The panel is cleared to near-white first, so any pixel the rectangle misses shows that
        ' color instead of old content.
        g.Clear(Color.FromArgb(250, 250, 250))
        g.CompositingMode = CompositingMode.SourceOver
        g.CompositingQuality = CompositingQuality.HighQuality
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.PixelOffsetMode = PixelOffsetMode.HighSpeed
        g.SmoothingMode = SmoothingMode.HighQuality
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit

        g.FillRectangle(brush, rect)

        g.DrawRectangle(pen, rect)

        g = Nothing
        ' The brush and pen are created on every paint and disposed at its end.
        brush.Dispose()
        pen.Dispose()
    End Sub

End Class
End Namespace
