Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports MySql.Data.MySqlClient

Namespace Reporting
    Partial Friend Class DataGridHostControl
        Inherits UserControl

        Private _connection As MySqlConnection

        Friend Event StatusChanged As EventHandler
        Friend Event RefreshRequested As EventHandler
        Friend Event SelectionChanged As EventHandler

        ''' <summary>
        ''' Returns column 0 of each row, read as Int32, joined with the resource separators.
        ''' </summary>
        Private Function ExecuteQueryText(ByVal sql As String, ByVal skipCount As Integer) As String
            ' The connection must already be open; ExecuteReader does not open it.
            Dim connection As MySqlConnection = _connection
            Dim command As New MySqlCommand(sql, connection)
            Dim result As String = String.Empty
            Using reader As MySqlDataReader = command.ExecuteReader()
                While reader.Read()
                    ' skipCount is tested before it is decremented, so skipCount 2 skips rows one
                    ' and two and appends from row three on. Zero or negative appends every row.
                    If skipCount < 1 Then
                        result = result & Resources2.ResourceStrings.GetString(26512) & reader.GetInt32(0).ToString() & Resources2.ResourceStrings.GetString(7008)
                    End If
                    skipCount = skipCount - 1
                End While
            End Using
            ' Substring(1) drops the first character of the accumulated text. If no row was
            ' appended (empty result, or skipCount at least the row count), the string is empty
            ' and is returned as it is.
            If result.Length = 0 Then Return result
            Return result.Substring(1)
        End Function

        Private Sub HandleMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DataGrid.MouseClick
            RaiseEvent StatusChanged(sender, e)
        End Sub

        Private Sub HandleMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DataGrid.MouseDown
            RaiseEvent RefreshRequested(sender, e)
        End Sub

        Private Sub HandleMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DataGrid.MouseUp
            RaiseEvent SelectionChanged(sender, e)
        End Sub

        Public Sub RefreshGrid()
            Dim notBusy As Boolean
            notBusy = GetStoredFlag(Me)
            ' The stored flag picks which worker runs. Only this branch resets the page counters;
            ' the other branch keeps the current page.
            If notBusy Then
                SetWorkerReportsProgress(GetMainWorker(Me), True)
                SetWorkerSupportsCancellation(GetMainWorker(Me), True)
                ' If the worker is already busy, the call does nothing and no reload is queued.
                notBusy = Not IsWorkerBusy(GetMainWorker(Me))
                If notBusy Then
                    SetTimerEnabled(GetStatusTimer(Me), False)
                    StartProgressIndicator(GetLoadingIndicator(Me))
                    SetVisible(GetProgressPanel(Me), True)
                    _currentPage = 0
                    _currentPage2 = 1
                    _processedCount = 0
                    StartWorkerAsync(GetMainWorker(Me))
                End If
            Else
                SetWorkerReportsProgress(GetDataWorker(Me), True)
                SetWorkerSupportsCancellation(GetDataWorker(Me), True)
                notBusy = Not IsWorkerBusy(GetDataWorker(Me))
                If notBusy Then
                    SetTimerEnabled(GetStatusTimer(Me), False)
                    StartProgressIndicator(GetLoadingIndicator(Me))
                    SetVisible(GetProgressPanel(Me), True)
                    StartWorkerAsync(GetDataWorker(Me))
                End If
            End If
        End Sub

        Public Sub LoadResults()
            Dim notBusy As Boolean
            ' A failure while clearing the grid is swallowed so the reload still starts.
            Try
                SetGridDataSource(GetDataGrid(Me), Nothing)
            Catch ex As Exception
            End Try
            notBusy = GetStoredFlag(Me)
            If notBusy Then
                SetWorkerReportsProgress(GetMainWorker(Me), True)
                SetWorkerSupportsCancellation(GetMainWorker(Me), True)
                notBusy = Not IsWorkerBusy(GetMainWorker(Me))
                If notBusy Then
                    SetTimerEnabled(GetStatusTimer(Me), False)
                    StartProgressIndicator(GetLoadingIndicator(Me))
                    SetVisible(GetProgressPanel(Me), True)
                    _currentPage = 0
                    _currentPage2 = 1
                    _processedCount = 0
                    StartWorkerAsync(GetMainWorker(Me))
                End If
            Else
                SetWorkerReportsProgress(GetDataWorker(Me), True)
                SetWorkerSupportsCancellation(GetDataWorker(Me), True)
                notBusy = Not IsWorkerBusy(GetDataWorker(Me))
                If notBusy Then
                    SetTimerEnabled(GetStatusTimer(Me), False)
                    StartProgressIndicator(GetLoadingIndicator(Me))
                    SetVisible(GetProgressPanel(Me), True)
                    StartWorkerAsync(GetDataWorker(Me))
                End If
            End If
        End Sub

        Public Sub SetConnection(ByVal connection As MySqlConnection)
            _connection = connection
        End Sub

        Public Sub ClearAndRedraw()
            StartProgressIndicator(GetLoadingIndicator(Me))
            SetVisible(GetProgressPanel(Me), True)
        End Sub

        Public Sub RefreshView()
            SetTimerEnabled(GetStatusTimer(Me), True)
        End Sub

        Private Sub OnLayoutChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LoadButton.Click
            Dim notBusy As Boolean
            ' Next page. There is no upper bound here, and the counter moves even when the worker
            ' is busy and no reload starts.
            _currentPage2 = _currentPage2 + 1
            SetWorkerReportsProgress(GetMainWorker(Me), True)
            SetWorkerSupportsCancellation(GetMainWorker(Me), True)
            notBusy = Not IsWorkerBusy(GetMainWorker(Me))
            If notBusy Then
                SetTimerEnabled(GetStatusTimer(Me), False)
                StartProgressIndicator(GetLoadingIndicator(Me))
                SetVisible(GetProgressPanel(Me), True)
                StartWorkerAsync(GetMainWorker(Me))
            End If
        End Sub

        Private Sub OnResizeStep(ByVal sender As Object, ByVal e As EventArgs) Handles ClearButton.Click
            Dim notBusy As Boolean
            ' Previous page. There is no lower bound here, unlike the jump-back handler.
            _currentPage2 = _currentPage2 - 1
            SetWorkerReportsProgress(GetMainWorker(Me), True)
            SetWorkerSupportsCancellation(GetMainWorker(Me), True)
            notBusy = Not IsWorkerBusy(GetMainWorker(Me))
            If notBusy Then
                SetTimerEnabled(GetStatusTimer(Me), False)
                StartProgressIndicator(GetLoadingIndicator(Me))
                SetVisible(GetProgressPanel(Me), True)
                StartWorkerAsync(GetMainWorker(Me))
            End If
        End Sub

        Private Sub OnDataBound(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshButton.Click
            Dim notBusy As Boolean
            _currentPage2 = 1
            SetWorkerReportsProgress(GetMainWorker(Me), True)
            SetWorkerSupportsCancellation(GetMainWorker(Me), True)
            notBusy = Not IsWorkerBusy(GetMainWorker(Me))
            If notBusy Then
                SetTimerEnabled(GetStatusTimer(Me), False)
                StartProgressIndicator(GetLoadingIndicator(Me))
                SetVisible(GetProgressPanel(Me), True)
                StartWorkerAsync(GetMainWorker(Me))
            End If
        End Sub

        Private Sub OnSizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click
            Dim notBusy As Boolean
            ' Last page. _processedCount is used as the final page number here and as the upper
            ' bound when jumping forward.
            _currentPage2 = _processedCount
            SetWorkerReportsProgress(GetMainWorker(Me), True)
            SetWorkerSupportsCancellation(GetMainWorker(Me), True)
            notBusy = Not IsWorkerBusy(GetMainWorker(Me))
            If notBusy Then
                SetTimerEnabled(GetStatusTimer(Me), False)
                StartProgressIndicator(GetLoadingIndicator(Me))
                SetVisible(GetProgressPanel(Me), True)
                StartWorkerAsync(GetMainWorker(Me))
            End If
        End Sub

        Private Sub OnPageResize(ByVal sender As Object, ByVal e As EventArgs) Handles ExportButton.Click
            Dim notBusy As Boolean
            ' Jump back three, never below 1: page 7 goes to 4, and page 2 goes to 1.
            _currentPage2 = CInt(IIf(_currentPage2 - 3 >= 1, _currentPage2 - 3, 1))
            SetWorkerReportsProgress(GetMainWorker(Me), True)
            SetWorkerSupportsCancellation(GetMainWorker(Me), True)
            notBusy = Not IsWorkerBusy(GetMainWorker(Me))
            If notBusy Then
                SetTimerEnabled(GetStatusTimer(Me), False)
                StartProgressIndicator(GetLoadingIndicator(Me))
                SetVisible(GetProgressPanel(Me), True)
                StartWorkerAsync(GetMainWorker(Me))
            End If
        End Sub

        Private Sub OnScrollStep(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Click
            Dim notBusy As Boolean
            ' Jump forward three, capped at _processedCount: page 8 of 10 goes to 10. Right after
            ' a reset _processedCount is 0, so this sets the page to 0.
            _currentPage2 = CInt(IIf(_currentPage2 + 3 > _processedCount, _processedCount, _currentPage2 + 3))
            SetWorkerReportsProgress(GetMainWorker(Me), True)
            SetWorkerSupportsCancellation(GetMainWorker(Me), True)
            notBusy = Not IsWorkerBusy(GetMainWorker(Me))
            If notBusy Then
                SetTimerEnabled(GetStatusTimer(Me), False)
                StartProgressIndicator(GetLoadingIndicator(Me))
                SetVisible(GetProgressPanel(Me), True)
                StartWorkerAsync(GetMainWorker(Me))
            End If
        End Sub

        Private Sub OnToolbarClick(ByVal sender As Object, ByVal e As EventArgs) Handles StatusTimer.Tick
            ' Hides the progress display and disables the timer, but does not cancel a running
            ' worker.
            SetTimerEnabled(GetStatusTimer(Me), False)
            StopProgressIndicator(GetLoadingIndicator(Me))
            SetVisible(GetProgressPanel(Me), False)
        End Sub

        Private Sub CenterControls(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
            ' Centres the progress panel over the grid. CInt rounds halves to even, so a 101-pixel
            ' difference gives 50.
            SetControlLeft(GetProgressPanel(Me), CInt((GetControlWidth(GetDataGrid(Me)) - GetControlWidth(GetProgressPanel(Me))) / 2))
            ' The grid's Top is added because the grid may not start at the top of the control.
            SetControlTop(GetProgressPanel(Me), CInt((GetControlHeight(GetDataGrid(Me)) - GetControlHeight(GetProgressPanel(Me))) / 2 + GetControlTop(GetDataGrid(Me))))
            RefreshControl(GetHeaderPanel(Me))
            RefreshControl(GetContentPanel(Me))
        End Sub

        Private Sub PaintBackground(ByVal sender As Object, ByVal e As PaintEventArgs) Handles ProgressPanel.Paint
            Dim g As Graphics = e.Graphics
            Dim borderPen As New Pen(_accentColor, 1.0F)
            ' Width and height are reduced by 1 because DrawRectangle covers one pixel beyond the
            ' given size; without this, the right and bottom border would be clipped.
            Dim bounds As New Rectangle(0, 0, GetControlWidth(GetProgressPanel(Me)) - 1, GetControlHeight(GetProgressPanel(Me)) - 1)
            Dim backBrush As New LinearGradientBrush(bounds, GetStoredColorTwo(Me), GetStoredColorOne(Me), LinearGradientMode.Horizontal)
            With g
                .Clear(Color.FromArgb(250, 250, 250))
                .CompositingMode = CompositingMode.SourceOver
                .CompositingQuality = CompositingQuality.HighQuality
                .InterpolationMode = InterpolationMode.HighQualityBicubic
                .PixelOffsetMode = PixelOffsetMode.HighSpeed
                .SmoothingMode = SmoothingMode.HighQuality
                .TextRenderingHint = TextRenderingHint.ClearTypeGridFit
                .FillRectangle(backBrush, bounds)
                .DrawRectangle(borderPen, bounds)
            End With
            ' The brush and pen are created on every paint, so they are disposed here to avoid
            ' leaking GDI handles.
            backBrush.Dispose()
            borderPen.Dispose()
        End Sub

        ''' <summary>
        ''' The query is run on this worker thread while the Invoke arguments are built; only
        ''' OnDataSourceChanged runs on the UI thread, and Invoke blocks the worker until it returns.
        ''' _displayColumns, the stored item and _orderBy are inserted into the SQL text verbatim.
        ''' </summary>
        Private Sub OnWorkerDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles DataWorker.DoWork
            ' Mono's Invoke hands the array to the delegate as its parameters, so both are given.
            Me.Invoke(New EventHandler(AddressOf OnDataSourceChanged), New Object() {QueryByKey(Me, Resources2.ResourceStrings.GetString(26520) & _displayColumns & Resources2.ResourceStrings.GetString(26538) & GetStoredItem(Me) & Resources2.ResourceStrings.GetString(13440) & _orderBy), EventArgs.Empty})
        End Sub
    End Class
End Namespace
