' Shows order records for a date range set with two toolbar date pickers, filtered to the shop
' code in LocalStorage.Options.WangDianDaiMa. The first toolbar button starts a BackgroundWorker:
' DoWork fills the records array and the recordsReady flag, and RunWorkerCompleted turns them into
' ListView rows with per-record counts. Clicking a ListView item, searching by text, or the first
' button each open a new remote connection, pass it to BsDataGridView1 and rebuild its WhereClause
' from the pickers plus BuildShopFilter. Context menu items copy the first cell of the current
' grid row or delete that order after confirmation.
Imports App.Sales.Connections
Imports AppStorage
Imports Resources2

Namespace OrderRecords
    Partial Class OrderRecordForm

        ''' <summary>
        ''' Written by WorkerComponent_DoWork and read by WorkerComponent_RunWorkerCompleted, which
        ''' builds one ListView item per element cast to String.
        ''' </summary>
        Private records As Object()
        ''' <summary>
        ''' Result of the last read in DoWork; when False, the completed handler leaves ListView1
        ''' empty.
        ''' </summary>
        Private recordsReady As Boolean
        ''' <summary>
        ''' Declared as Object so the constructor can set properties through late-bound CallByName;
        ''' the picker properties are named by resource strings.
        ''' </summary>
        Private datee As Object = New DateTimePicker()
        Private datee2 As Object = New DateTimePicker()
        ''' <summary>
        ''' TempDate1 and TempDate2 are reassigned to the same two picker instances before each
        ''' query, so their values are whatever the user picked at that moment.
        ''' </summary>
        Private TempDate1 As DateTimePicker
        Private TempDate2 As DateTimePicker
        ''' <summary>
        ''' One settings instance shared by every DatabaseConnector the form creates.
        ''' </summary>
        Private dbSettings As New Config.ResourceLoader()

        Public Sub New()
            InitializeComponent()
            ' The same three properties are set identically on both pickers, so the two date
            ' fields look the same.
            CallByName(datee, ResourceStrings.GetString(11180), CallType.Let, DateTimePickerFormat.Custom)
            CallByName(datee, ResourceStrings.GetString(11196), CallType.Let, ResourceStrings.GetString(11224))
            CallByName(datee, ResourceStrings.GetString(4296), CallType.Let, 155)
            ' Insert positions depend on the existing items: with items [A,B,C], inserting at 1
            ' gives [A,P1,B,C], and inserting at 3 then gives [A,P1,B,P2,C], so each picker lands
            ' after a different item.
            ToolStrip1.Items.Insert(1, New ToolStripControlHost(datee))
            CallByName(datee2, ResourceStrings.GetString(11180), CallType.Let, DateTimePickerFormat.Custom)
            CallByName(datee2, ResourceStrings.GetString(11196), CallType.Let, ResourceStrings.GetString(11224))
            CallByName(datee2, ResourceStrings.GetString(4296), CallType.Let, 155)
            ToolStrip1.Items.Insert(3, New ToolStripControlHost(datee2))
            ' DoWork is wired here at run time, while RunWorkerCompleted is wired with a Handles
            ' clause.
            AddHandler WorkerComponent.DoWork, AddressOf WorkerComponent_DoWork
        End Sub

        Private Sub OrderRecordForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
            ' Clears the EighthDone flag on the object at BSForm, cast to App.Courier.MainForm,
            ' whenever this form closes.
            CType(d.AppContext.Current.BSForm, App.Courier.MainForm).EighthDone = False
        End Sub

        Private Sub OrderRecordForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Reads the first picker's current value, formats it with a resource pattern and
            ' converts it back to a Date. Each picker is then given that date joined to a
            ' different resource suffix.
            Dim today As Date = CDate(Format(CallByName(datee, ResourceStrings.GetString(10700), CallType.Get), ResourceStrings.GetString(10714)))
            CallByName(datee, ResourceStrings.GetString(10700), CallType.Let, today & ResourceStrings.GetString(10738))
            CallByName(datee2, ResourceStrings.GetString(10700), CallType.Let, today & ResourceStrings.GetString(10760))
            ' Implicit conversion from Object, so both fields refer to the constructor's picker
            ' instances.
            TempDate1 = datee
            TempDate2 = datee2
            BsDataGridView1.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            BsDataGridView1.SelectClause = ResourceStrings.GetString(33664)
            BsDataGridView1.DisplayColumns = ResourceStrings.GetString(33844)
            BsDataGridView1.PrimaryKey = ResourceStrings.GetString(5306)
        End Sub

        ''' <summary>
        ''' The local is empty when IIf tests it, so the first branch is always used and the result
        ''' is never empty. IIf evaluates both branches either way.
        ''' </summary>
        Private Function BuildShopFilter() As String
            Dim filter As String
            filter = ""
            filter = filter + IIf(filter = "", ResourceStrings.GetString(11394) & LocalStorage.Options.WangDianDaiMa & ResourceStrings.GetString(9962), ResourceStrings.GetString(11416) & LocalStorage.Options.WangDianDaiMa & ResourceStrings.GetString(9962))
            Return filter
        End Function

        ''' <summary>
        ''' Runs on the worker thread. Opens its own remote connection, lets ReadStringColumn fill
        ''' records by reference for the picker range and shop code, and stores its Boolean result
        ''' for the completed handler.
        ''' </summary>
        Private Sub WorkerComponent_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
            Dim connector As New DatabaseConnector(cw.ConnectionSettings.LoadMode.Remote)
            connector.MySqlLink.ApplySettings(dbSettings)
            connector.TryOpen()
            recordsReady = DataAccess4.MySqlDataHelper.ReadStringColumn(records, TempDate1, TempDate2, LocalStorage.Options.WangDianDaiMa, connector.MySqlLink.Connection)
            connector.TryClose()
        End Sub

        ''' <summary>
        ''' Runs after DoWork. One connection serves all the per-record GetRecordCount calls, one
        ''' per element. For example, two records give two ListView rows, each with its count as the
        ''' second column.
        ''' </summary>
        Private Sub WorkerComponent_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles WorkerComponent.RunWorkerCompleted
            Dim i As Long, toolitem As ListViewItem, k As Long
            Dim connector As DatabaseConnector
            ListView1.Items.Clear()
            If Not recordsReady Then Return
            connector = New DatabaseConnector(cw.ConnectionSettings.LoadMode.Remote)
            connector.MySqlLink.ApplySettings(dbSettings)
            connector.TryOpen()
            For i = 0 To UBound(records, 1)
                toolitem = New ListViewItem(DirectCast(records(CInt(i)), String))
                k = DataAccess4.MySqlDataHelper.GetRecordCount(records(CInt(i)), TempDate1, TempDate2, LocalStorage.Options.WangDianDaiMa, connector.MySqlLink.Connection)
                toolitem.SubItems.Add(k.ToString)
                ListView1.Items.Add(toolitem)
            Next
            connector.TryClose()
        End Sub

        Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
            WorkerComponent.WorkerReportsProgress = True
            WorkerComponent.WorkerSupportsCancellation = True
            ' The worker is started only when it is idle, but the grid query below runs on every
            ' click.
            Dim idle As Boolean = Not WorkerComponent.IsBusy
            If idle Then
                WorkerComponent.RunWorkerAsync()
            End If
            Dim connector As New DatabaseConnector(cw.ConnectionSettings.LoadMode.Remote)
            connector.MySqlLink.ApplySettings(dbSettings)
            connector.TryOpen()
            BsDataGridView1.SetConnection(connector.GetMySqlConnection())
            TempDate1 = datee
            TempDate2 = datee2
            ' The range comes from both pickers formatted with the same pattern. Because
            ' BuildShopFilter never returns empty, the shop condition is always appended.
            BsDataGridView1.WhereClause = (ResourceStrings.GetString(33982) & Format(TempDate1.Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(6990) & Format(TempDate2.Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(9962)) + IIf(BuildShopFilter() = "", "", ResourceStrings.GetString(11490) & BuildShopFilter())
            BsDataGridView1.RefreshGrid()
        End Sub

        Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
            ' The success dialog appears only when ExportTable returns True; a failed export shows
            ' nothing.
            Dim exported As Boolean = App.Export.DataExporter.ExportTable(BsDataGridView1.DataGridView1, ResourceStrings.GetString(1546))
            If exported Then
                Dim message As New App.Dialogs.DraggableForm(ResourceStrings.GetString(11524), ResourceStrings.GetString(3560))
                message.ShowDialog()
            End If
        End Sub

        ''' <summary>
        ''' Uses the first column text of the first selected item, escaped with
        ''' MySqlHelper.EscapeString, to narrow the grid to that record within the picker range and
        ''' shop.
        ''' </summary>
        Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
            Dim selected As String
            Dim connector As DatabaseConnector
            Dim hasValue As Boolean = ListView1.SelectedItems.Count <> 0
            If Not hasValue Then Return
            selected = ""
            selected = ListView1.SelectedItems(0).SubItems(0).Text
            hasValue = selected <> ""
            If hasValue Then
                connector = New DatabaseConnector(cw.ConnectionSettings.LoadMode.Remote)
                connector.MySqlLink.ApplySettings(dbSettings)
                connector.TryOpen()
                BsDataGridView1.SetConnection(connector.GetMySqlConnection())
                TempDate1 = datee
                TempDate2 = datee2
                BsDataGridView1.WhereClause = (ResourceStrings.GetString(34026) & MySql.Data.MySqlClient.MySqlHelper.EscapeString(selected) & ResourceStrings.GetString(34058) & ResourceStrings.GetString(7008) & Format(TempDate1.Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(6990) & Format(TempDate2.Value, ResourceStrings.GetString(6256)) & ResourceStrings.GetString(9962)) + IIf(BuildShopFilter() = "", "", ResourceStrings.GetString(11490) & BuildShopFilter())
                BsDataGridView1.RefreshGrid()
            End If
        End Sub

        ''' <summary>
        ''' The column index is fixed at 0, so this always copies the first cell of the current row.
        ''' A missing current cell or a value CStr cannot convert throws, and the empty Catch ends
        ''' the action silently. Blank or whitespace-only values are not copied.
        ''' </summary>
        Private Sub 复制单号ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 复制单号ToolStripMenuItem.Click
            Dim rowindex As Integer, s As String = Nothing
            Try
                rowindex = 0
                Dim fn As Boolean = rowindex >= 0
                If fn Then
                    s = ""
                    s = CStr(BsDataGridView1.DataGridView1.Rows(BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(rowindex).Value)
                    fn = s.Trim() <> ""
                    If fn Then
                        Clipboard.SetText(s)
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
            Dim connector As DatabaseConnector
            ' A blank or whitespace-only search does nothing. Otherwise the trimmed, escaped text
            ' replaces the date range in the WhereClause, and only the shop condition is kept.
            Dim hasText As Boolean = ToolStripTextBox1.Text.Trim() <> ""
            If Not hasText Then Return
            connector = New DatabaseConnector(cw.ConnectionSettings.LoadMode.Remote)
            connector.MySqlLink.ApplySettings(dbSettings)
            connector.TryOpen()
            BsDataGridView1.SetConnection(connector.GetMySqlConnection())
            TempDate1 = datee
            TempDate2 = datee2
            BsDataGridView1.WhereClause = (ResourceStrings.GetString(11668) & MySql.Data.MySqlClient.MySqlHelper.EscapeString(ToolStripTextBox1.Text.Trim()) & ResourceStrings.GetString(9962)) + IIf(BuildShopFilter() = "", "", ResourceStrings.GetString(11490) & BuildShopFilter())
            BsDataGridView1.RefreshGrid()
        End Sub

        ''' <summary>
        ''' The grid row is removed only after confirmation and only when HasQueryRows returns True;
        ''' the grid is not re-queried. Exceptions before the database is reached end the action with
        ''' no message; later ones show the failure message.
        ''' </summary>
        Private Sub 删除记录ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 删除记录ToolStripMenuItem.Click
            Dim orderNumber As String
            Dim confirm As App.Dialogs2.ConfirmationDialog
            Dim connector As DatabaseConnector = Nothing
            Dim doneMessage As App.Dialogs.DraggableForm, failMessage As App.Dialogs.DraggableForm
            Dim ok As Boolean
            Try
                Dim rowIndex As Long = -1
                rowIndex = BsDataGridView1.DataGridView1.CurrentCell.RowIndex
                ' The order number is the first cell of the current row. An empty value ends the
                ' action without any dialog.
                orderNumber = CStr(BsDataGridView1.DataGridView1.Rows(CInt(rowIndex)).Cells(0).Value)
                ok = orderNumber <> ""
                If ok Then
                    confirm = New App.Dialogs2.ConfirmationDialog(ResourceStrings.GetString(11610) & Trim(orderNumber), ResourceStrings.GetString(11628))
                    ok = confirm.ShowDialog() = DialogResult.OK
                    If ok Then
                        connector = New DatabaseConnector(cw.ConnectionSettings.LoadMode.Remote)
                        connector.MySqlLink.ApplySettings(dbSettings)
                        connector.TryOpen()
                        ' Whether the deletion counts as done depends only on HasQueryRows'
                        ' Boolean result for the trimmed number and shop code.
                        ok = DataAccess4.MySqlDataHelper.HasQueryRows(Trim(orderNumber), LocalStorage.Options.WangDianDaiMa, connector.GetMySqlConnection())
                        If ok Then
                            ' The row removed is the one captured before the dialogs, so the row
                            ' removed is the one the confirmation named, even if the current cell
                            ' changed meanwhile.
                            BsDataGridView1.DataGridView1.Rows.RemoveAt(CInt(rowIndex))
                            doneMessage = New App.Dialogs.DraggableForm(ResourceStrings.GetString(11640), ResourceStrings.GetString(3560))
                            doneMessage.ShowDialog()
                        Else
                            failMessage = New App.Dialogs.DraggableForm(ResourceStrings.GetString(11654), ResourceStrings.GetString(3560))
                            failMessage.ShowDialog()
                        End If
                    End If
                End If
            Catch ex As Exception
                If connector IsNot Nothing Then
                    failMessage = New App.Dialogs.DraggableForm(ResourceStrings.GetString(11654), ResourceStrings.GetString(3560))
                    failMessage.ShowDialog()
                End If
            Finally
                ' Closes the connection on every path that created one, including failures.
                If connector IsNot Nothing Then connector.TryClose()
            End Try
        End Sub

    End Class
End Namespace
