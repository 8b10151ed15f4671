' Shows ShopInfo records from a MySQL database in DataGridView1 and edits them through seven text
' boxes and one combo box. The tool-strip items switch the form between a locked browse mode and
' an unlocked edit mode. Each database action opens its own remote DatabaseConnector, configured
' from dbConfig, and closes it before returning. currentShop holds the record last loaded or
' saved, and isNewRecord, set when edit mode is entered, tells the save handler whether to insert
' or update. After each successful write the background worker is started again, which reloads the
' whole grid.
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Imaging
Imports App.Sales.Connections
Imports App.Shops
Imports Config
Imports Resources2
Imports ShopData
Imports StaffManagement

Namespace ShopManagement
    Partial Friend Class ShopInfoForm

        ''' <summary>
        ''' The record last loaded from the grid or last updated. Cancel shows it again, and an
        ''' update uses its WangDianDaiMa to find the row to change.
        ''' </summary>
        Private currentShop As New ShopInfo
        ''' <summary>
        ''' Set to True by ToolStripLabel1 and to False by ToolStripLabel2, then read by
        ''' ToolStripButton3 to choose between the insert path and the update path.
        ''' </summary>
        Private isNewRecord As Boolean
        ''' <summary>
        ''' Settings applied to the MySqlLink of every connector this form creates, so all queries
        ''' go to the same server.
        ''' </summary>
        Private dbConfig As New ResourceLoader

        Public Sub New()
            InitializeComponent()
        End Sub

        Private Sub ShopInfoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Fills the combo box with two resource strings and shows the first one as the
            ' default. ReadShopFromForm stores the combo box text in QiYong.
            Me.ImagedComboBox1.ItemSource.Add2(New ImageHolder(ResourceStrings.GetString(55814)))
            Me.ImagedComboBox1.ItemSource.Add2(New ImageHolder(ResourceStrings.GetString(61156)))
            Me.ImagedComboBox1.Text = ResourceStrings.GetString(55814)
            Me.BackgroundWorker1.WorkerReportsProgress = True
            Me.BackgroundWorker1.WorkerSupportsCancellation = True
            ' The first grid load runs on the worker. The inputs are then locked so the form opens
            ' in browse mode.
            If Not Me.BackgroundWorker1.IsBusy Then
                Me.BackgroundWorker1.RunWorkerAsync()
            End If
            LockInputs()
        End Sub

        Private Sub LockInputs()
            Me.MyTextBox1.ReadOnly = True
            Me.MyTextBox2.ReadOnly = True
            Me.MyTextBox3.ReadOnly = True
            Me.MyTextBox4.ReadOnly = True
            Me.MyTextBox5.ReadOnly = True
            Me.MyTextBox6.ReadOnly = True
            Me.MyTextBox7.ReadOnly = True
            Me.ImagedComboBox1.Enabled = False
        End Sub

        Private Sub UnlockInputs()
            Me.MyTextBox1.ReadOnly = False
            Me.MyTextBox2.ReadOnly = False
            Me.MyTextBox3.ReadOnly = False
            Me.MyTextBox4.ReadOnly = False
            Me.MyTextBox5.ReadOnly = False
            Me.MyTextBox6.ReadOnly = False
            Me.MyTextBox7.ReadOnly = False
            Me.ImagedComboBox1.Enabled = True
        End Sub

        ''' <summary>
        ''' Copies each input control into a new ShopInfo without trimming or validating anything.
        ''' ShowShop performs the same mapping in the opposite direction, so the two methods must be
        ''' changed together.
        ''' </summary>
        Private Function ReadShopFromForm() As ShopInfo
            Dim shop As New ShopInfo
            shop.WangDianDaiMa = Me.MyTextBox1.Text
            shop.WangDianMingCheng = Me.MyTextBox2.Text
            shop.ShengFen = Me.MyTextBox3.Text
            shop.DiZhi = Me.MyTextBox4.Text
            shop.FuZeRen = Me.MyTextBox5.Text
            shop.LianXiDianHua = Me.MyTextBox6.Text
            shop.DanHaoWeiShu = Me.MyTextBox7.Text
            shop.QiYong = Me.ImagedComboBox1.Text
            Return shop
        End Function

        ''' <summary>
        ''' Passing a new ShopInfo resets every input to that object's default field values, which
        ''' is how the other handlers blank the form.
        ''' </summary>
        Private Sub ShowShop(ByVal shop As ShopInfo)
            Me.MyTextBox1.Text = shop.WangDianDaiMa
            Me.MyTextBox2.Text = shop.WangDianMingCheng
            Me.MyTextBox3.Text = shop.ShengFen
            Me.MyTextBox4.Text = shop.DiZhi
            Me.MyTextBox5.Text = shop.FuZeRen
            Me.MyTextBox6.Text = shop.LianXiDianHua
            Me.MyTextBox7.Text = shop.DanHaoWeiShu
            Me.ImagedComboBox1.Text = shop.QiYong
        End Sub

        ''' <summary>
        ''' Runs ShopQueries.RunNonQuery for the code in MyTextBox1 after two checks. The name field
        ''' must not be empty, and StaffDataAccess.ReadFlag must return False for that code.
        ''' Otherwise a message is shown and the connection is closed at once.
        ''' </summary>
        Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
            Dim IsSuc As Boolean
            Dim isConfirmed As Boolean
            Dim CostObj As New ShopInfo
            Dim connector As DatabaseConnector
            Dim confirmBox As ConfirmationDialog

            CostObj = ReadShopFromForm()
            ' An empty name means no record is loaded, so the handler returns before opening a
            ' connection.
            IsSuc = CostObj.WangDianMingCheng <> ""
            If Not IsSuc Then Return

            connector = New DatabaseConnector(ConnectionInfo.LoadMode.Remote)
            connector.MySqlLink.ApplySettings(dbConfig)
            IsSuc = connector.TryOpen()
            If IsSuc Then
                isConfirmed = StaffDataAccess.ReadFlag(CostObj.WangDianDaiMa, connector.GetMySqlConnection())
                If isConfirmed Then
                    Dim inUseInfo As New DraggableForm(ResourceStrings.GetString(63360), ResourceStrings.GetString(3560))
                    inUseInfo.ShowDialog()
                    connector.TryClose()
                    Return
                End If

                ' The user must confirm with OK. Any other result falls through to the close at
                ' the end without changing anything.
                confirmBox = New ConfirmationDialog(ResourceStrings.GetString(63382) & CostObj.WangDianMingCheng, _
                                                    ResourceStrings.GetString(11628))
                isConfirmed = confirmBox.ShowDialog() = DialogResult.OK
                If isConfirmed Then
                    IsSuc = ShopQueries.RunNonQuery(CostObj.WangDianDaiMa, connector.GetMySqlConnection())
                    If IsSuc Then
                        Me.BackgroundWorker1.WorkerReportsProgress = True
                        Me.BackgroundWorker1.WorkerSupportsCancellation = True
                        ' The grid is reloaded only if the worker is idle. If it is busy, this
                        ' call does not reload the grid.
                        isConfirmed = Not Me.BackgroundWorker1.IsBusy
                        If isConfirmed Then
                            Me.BackgroundWorker1.RunWorkerAsync()
                        End If
                        ' After success, both currentShop and the inputs are replaced with a new
                        ' ShopInfo, so cancel has no old record to show again.
                        Me.currentShop = New ShopInfo
                        ShowShop(New ShopInfo)
                        Dim okInfo As New DraggableForm(ResourceStrings.GetString(11640), ResourceStrings.GetString(3560))
                        okInfo.ShowDialog()
                    Else
                        Dim errInfo As New DraggableForm(ResourceStrings.GetString(11654), ResourceStrings.GetString(3560))
                        errInfo.ShowDialog()
                    End If
                End If
            End If
            ' Reached whether or not TryOpen succeeded, so the connector is closed on every path
            ' except the early return above.
            connector.TryClose()
        End Sub

        ''' <summary>
        ''' Enters edit mode for the record that is showing, but only when the name field is not
        ''' empty. The check reads the form, not currentShop.
        ''' </summary>
        Private Sub ToolStripLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel2.Click
            Dim CostObj As New ShopInfo
            Dim hasName As Boolean
            CostObj = ReadShopFromForm()
            hasName = CostObj.WangDianMingCheng <> ""
            If Not hasName Then Return

            Me.isNewRecord = False
            UnlockInputs()
            ' The code box stays read-only. The update finds its row through
            ' currentShop.WangDianDaiMa, not through the form value.
            Me.MyTextBox1.ReadOnly = True
            ' Edit mode disables ToolStripLabel1, ToolStripLabel2 and ToolStripButton2 and enables
            ' ToolStripButton1 and ToolStripButton3. Browse mode, set in the other handlers,
            ' reverses all five.
            Me.ToolStripLabel1.Enabled = False
            Me.ToolStripLabel2.Enabled = False
            Me.ToolStripButton2.Enabled = False
            Me.ToolStripButton1.Enabled = True
            Me.ToolStripButton3.Enabled = True
        End Sub

        ''' <summary>
        ''' Leaves edit mode without saving: it locks the inputs, restores the browse-mode buttons
        ''' and shows currentShop again in place of any edits.
        ''' </summary>
        Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
            LockInputs()
            Me.ToolStripLabel1.Enabled = True
            Me.ToolStripLabel2.Enabled = True
            Me.ToolStripButton2.Enabled = True
            Me.ToolStripButton1.Enabled = False
            Me.ToolStripButton3.Enabled = False
            ShowShop(Me.currentShop)
        End Sub

        ''' <summary>
        ''' Enters edit mode for a new record. The code box stays editable here, and the inputs are
        ''' reset so nothing from the previous record carries over.
        ''' </summary>
        Private Sub ToolStripLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click
            Me.isNewRecord = True
            UnlockInputs()
            Me.ToolStripLabel1.Enabled = False
            Me.ToolStripLabel2.Enabled = False
            Me.ToolStripButton2.Enabled = False
            Me.ToolStripButton1.Enabled = True
            Me.ToolStripButton3.Enabled = True
            ShowShop(New ShopInfo)
        End Sub

        ''' <summary>
        ''' Saves the form. A new record is checked in a fixed order: code not blank, then name not
        ''' blank, then ShopQueries.HasDuplicate returns False. Only after all three does it call
        ''' BuildShopParameters. The first failing check shows its own message and ends the save
        ''' while the form stays in edit mode, so the user can correct the input and save again.
        ''' </summary>
        Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
            Dim connector As DatabaseConnector
            Dim CostObj As ShopInfo
            Dim IsSuc As Boolean
            Dim isOpened As Boolean

            connector = New DatabaseConnector(ConnectionInfo.LoadMode.Remote)
            connector.MySqlLink.ApplySettings(dbConfig)
            isOpened = connector.TryOpen()
            ' If the connection cannot be opened, the save is dropped silently and the form stays
            ' in edit mode.
            If Not isOpened Then
                connector.TryClose()
                Return
            End If

            IsSuc = Me.isNewRecord
            If IsSuc Then
                CostObj = New ShopInfo
                CostObj = ReadShopFromForm()
                ' Trim means a code made only of spaces counts as blank. However, the value passed
                ' on to the queries is not trimmed.
                IsSuc = CostObj.WangDianDaiMa.Trim() = ""
                If IsSuc Then
                    Dim codeInfo As New DraggableForm(ResourceStrings.GetString(63400), ResourceStrings.GetString(3560))
                    codeInfo.ShowDialog()
                Else
                    IsSuc = CostObj.WangDianMingCheng.Trim() = ""
                    If IsSuc Then
                        Dim nameInfo As New DraggableForm(ResourceStrings.GetString(63422), ResourceStrings.GetString(3560))
                        nameInfo.ShowDialog()
                    Else
                        IsSuc = ShopQueries.HasDuplicate(CostObj.WangDianDaiMa, CostObj.WangDianMingCheng, connector.GetMySqlConnection())
                        If IsSuc Then
                            Dim duplicateInfo As New DraggableForm(ResourceStrings.GetString(63444), ResourceStrings.GetString(3560))
                            duplicateInfo.ShowDialog()
                        Else
                            IsSuc = ShopQueries.BuildShopParameters(CostObj, connector.GetMySqlConnection())
                            If IsSuc Then
                                Me.BackgroundWorker1.WorkerReportsProgress = True
                                Me.BackgroundWorker1.WorkerSupportsCancellation = True
                                IsSuc = Not Me.BackgroundWorker1.IsBusy
                                If IsSuc Then
                                    Me.BackgroundWorker1.RunWorkerAsync()
                                End If
                                Dim addedInfo As New DraggableForm(ResourceStrings.GetString(61810), ResourceStrings.GetString(3560))
                                addedInfo.ShowDialog()
                                ' A successful insert returns to browse mode with the inputs
                                ' reset. currentShop is not set to the new record, so cancel
                                ' afterwards shows the shop that was loaded earlier.
                                LockInputs()
                                Me.ToolStripLabel1.Enabled = True
                                Me.ToolStripLabel2.Enabled = True
                                Me.ToolStripButton2.Enabled = True
                                Me.ToolStripButton1.Enabled = False
                                Me.ToolStripButton3.Enabled = False
                                ShowShop(New ShopInfo)
                            Else
                                Dim addFailedInfo As New DraggableForm(ResourceStrings.GetString(61824), ResourceStrings.GetString(3560))
                                addFailedInfo.ShowDialog()
                            End If
                        End If
                    End If
                End If
            Else
                ' The update path runs no blank or duplicate checks. It passes the form values
                ' plus the code of the record being edited to BuildUpdateParameters.
                CostObj = New ShopInfo
                CostObj = ReadShopFromForm()
                IsSuc = ShopQueries.BuildUpdateParameters(CostObj, Me.currentShop.WangDianDaiMa, connector.GetMySqlConnection())
                If IsSuc Then
                    Me.BackgroundWorker1.WorkerReportsProgress = True
                    Me.BackgroundWorker1.WorkerSupportsCancellation = True
                    IsSuc = Not Me.BackgroundWorker1.IsBusy
                    If IsSuc Then
                        Me.BackgroundWorker1.RunWorkerAsync()
                    End If
                    Dim updatedInfo As New DraggableForm(ResourceStrings.GetString(61838), ResourceStrings.GetString(3560))
                    updatedInfo.ShowDialog()
                    LockInputs()
                    Me.ToolStripLabel1.Enabled = True
                    Me.ToolStripLabel2.Enabled = True
                    Me.ToolStripButton2.Enabled = True
                    Me.ToolStripButton1.Enabled = False
                    Me.ToolStripButton3.Enabled = False
                    ' On success the saved form values become currentShop, so a later cancel shows
                    ' them rather than the values loaded from the grid.
                    Me.currentShop = CostObj
                    ShowShop(Me.currentShop)
                Else
                    Dim updateFailedInfo As New DraggableForm(ResourceStrings.GetString(61852), ResourceStrings.GetString(3560))
                    updateFailedInfo.ShowDialog()
                End If
            End If
            connector.TryClose()
        End Sub

        ''' <summary>
        ''' Has the EventHandler signature so it can be wrapped in an EventHandler delegate for
        ''' Invoke. The second argument is ignored.
        ''' </summary>
        Private Sub BindDataTable(ByVal dt As DataTable, ByVal e As EventArgs)
            Me.DataGridView1.DataSource = dt
        End Sub

        Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
            Dim connector As DatabaseConnector
            Dim isOpened As Boolean
            connector = New DatabaseConnector(ConnectionInfo.LoadMode.Remote)
            connector.MySqlLink.ApplySettings(dbConfig)
            isOpened = connector.TryOpen()
            If isOpened Then
                ' DoWork runs on a worker thread, so binding the grid must go through Invoke onto
                ' the UI thread.
                ' Both arguments are passed: Mono calls the delegate with the array as given.
                Me.Invoke(New EventHandler(AddressOf Me.BindDataTable), New Object() {ShopQueries.QueryByFilter(connector.GetMySqlConnection()), EventArgs.Empty})
            End If
            ' The connector is closed even when TryOpen failed, and in that case the grid keeps
            ' its previous data source.
            connector.TryClose()
        End Sub

        ''' <summary>
        ''' Runs on the UI thread after DoWork. It calls, by late binding, a member named by
        ''' resource string 61164 on the data source, then a method named by resource string 61176
        ''' on the result, passing an empty string. It then turns off column sorting and sizes the
        ''' last grid row as a filler that takes up the leftover height.
        ''' </summary>
        Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
            Dim headerHeight As Integer
            Dim rowHeight As Integer
            Dim lastIndex As Integer

            headerHeight = Me.DataGridView1.ColumnHeadersHeight
            rowHeight = Me.DataGridView1.RowTemplate.Height
            If Me.DataGridView1.DataSource IsNot Nothing Then
                CallByName(CallByName(Me.DataGridView1.DataSource, ResourceStrings.GetString(61164), CallType.Get), _
                           ResourceStrings.GetString(61176), CallType.Method, "")
            End If
            ' For a grid with no rows this is -1, so Rows(lastIndex - 1) below throws, and the
            ' empty Catch leaves the layout as it is.
            lastIndex = Me.DataGridView1.RowCount - 1

            Try
                Dim i As Integer
                For i = 0 To Me.DataGridView1.Columns.Count - 1
                    Me.DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            Catch ex As Exception

            End Try

            Try
                ' With one row, that row itself becomes the filler. For example, with a grid
                ' height of 300 and a header height of 30, its height is 300 - 30 - 0 - 2 = 268.
                Dim isOnlyRow As Boolean = lastIndex = 0
                If isOnlyRow Then
                    Me.DataGridView1.Rows(lastIndex).Height = Me.DataGridView1.Height - headerHeight - (Me.DataGridView1.RowCount - 1) * rowHeight - 2
                    Me.DataGridView1.Rows(lastIndex).ReadOnly = True
                Else
                    ' The row above the filler is reset to the template height and made editable.
                    Me.DataGridView1.Rows(lastIndex - 1).ReadOnly = False
                    Me.DataGridView1.Rows(lastIndex - 1).Height = rowHeight
                    ' Example: a height of 300, a header of 30 and rows of 22. With 5 rows, 30 +
                    ' 4*22 = 118 fits, so the filler gets 300 - 30 - 88 - 2 = 180. With 15 rows,
                    ' 30 + 14*22 = 338 overflows, so the filler shrinks to 10.
                    Dim isOverflow As Boolean = headerHeight + (Me.DataGridView1.RowCount - 1) * rowHeight > Me.DataGridView1.Height
                    If isOverflow Then
                        Me.DataGridView1.Rows(lastIndex).Height = 10
                        Me.DataGridView1.Rows(lastIndex).ReadOnly = True
                    Else
                        Me.DataGridView1.Rows(lastIndex).Height = Me.DataGridView1.Height - headerHeight - (Me.DataGridView1.RowCount - 1) * rowHeight - 2
                        Me.DataGridView1.Rows(lastIndex).ReadOnly = True
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Renumbers the header cell of every row except the last, so with 4 rows the headers read
        ''' 1, 2, 3 and the last row has no number. The handler for removed rows runs the same loop
        ''' so the numbering stays gapless.
        ''' </summary>
        Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DataGridView1.RowsAdded
            Dim i As Integer
            Dim rowNumber As Integer
            For i = 0 To Me.DataGridView1.Rows.Count - 2
                rowNumber = i + 1
                Me.DataGridView1.Rows(i).HeaderCell.Value = rowNumber.ToString
            Next
        End Sub

        Private Sub DataGridView1_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DataGridView1.RowsRemoved
            Dim i As Integer
            Dim rowNumber As Integer
            For i = 0 To Me.DataGridView1.Rows.Count - 2
                rowNumber = i + 1
                Me.DataGridView1.Rows(i).HeaderCell.Value = rowNumber.ToString
            Next
        End Sub

        ''' <summary>
        ''' Stops the last row from staying selected. When no row is selected, SelectedRows(0)
        ''' throws and the exception is ignored.
        ''' </summary>
        Private Sub DataGridView1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
            Dim isFillerRow As Boolean
            Try
                isFillerRow = Me.DataGridView1.SelectedRows(0).Index = Me.DataGridView1.Rows.Count - 1
                If isFillerRow Then
                    Me.DataGridView1.ClearSelection()
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Loads the clicked row's record through ShopQueries.MapShopRecordAlt, using the value in
        ''' column 0 as the code. It then shows the record in browse mode. Any exception, for
        ''' example when no cell is current, is caught, and the connector is closed if it was
        ''' created.
        ''' </summary>
        Private Sub DataGridView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseClick
            Dim connector As DatabaseConnector = Nothing
            Try
                connector = New DatabaseConnector(ConnectionInfo.LoadMode.Remote)
                connector.MySqlLink.ApplySettings(dbConfig)
                Dim IsSuc As Boolean = connector.TryOpen()
                If IsSuc Then
                    Dim rowIndex As Long = -1
                    rowIndex = Me.DataGridView1.CurrentCell.RowIndex
                    Dim CostObj As New ShopInfo
                    Dim shopCode As String = ""
                    shopCode = CStr(Me.DataGridView1.Rows(CInt(rowIndex)).Cells(0).Value)
                    CostObj = CType(ShopQueries.MapShopRecordAlt(shopCode, connector.GetMySqlConnection()), ShopInfo)
                    ' currentShop is replaced only when the name check below passes. When it fails,
                    ' the form and buttons are left unchanged.
                    IsSuc = CostObj.WangDianMingCheng <> ""
                    If IsSuc Then
                        Me.currentShop = CostObj
                        ShowShop(CostObj)
                        LockInputs()
                        Me.ToolStripLabel1.Enabled = True
                        Me.ToolStripLabel2.Enabled = True
                        Me.ToolStripButton2.Enabled = True
                        Me.ToolStripButton1.Enabled = False
                        Me.ToolStripButton3.Enabled = False
                    End If
                End If
                connector.TryClose()
            Catch ex As Exception
                If connector IsNot Nothing Then connector.TryClose()
            End Try
        End Sub

    End Class
End Namespace
