' Handles a scanned order number by loading its settlement record from a MySQL server connection,
' checking that the record belongs to the local site, and optionally collecting two amounts
' through a payment dialog before inserting a payment record with a remark. The amounts pass
' through LocalStorage.ElapsedDays and LocalStorage.Weight: they are zeroed before the dialog and
' read back after it. The key handler stores the record's salesman in salesmanName and then starts
' BackgroundWorker1, which reads that field to fill both grids on its own connection. Context-menu
' items copy the first cell of the current grid row to the clipboard.
Imports System.ComponentModel
Imports App.Sales.Connections
Imports App.Courier
Imports App.Dialogs
Imports AppStorage
Imports Config
Imports Delivery2
Imports ReceiptCollection
Imports Resources2
Imports Settlement
Imports ao

Namespace App.Submission
Friend Class OrderSubmissionForm

    ''' <summary>
    ''' Holds the last found record's YeWuYuanXingMing; it is set before RunWorkerAsync so DoWork
    ''' queries for that salesman.
    ''' </summary>
    Private salesmanName As Object
    ''' <summary>
    ''' Applied to every DatabaseConnector this form opens, both in the key handler and in the
    ''' worker.
    ''' </summary>
    Private dbSettings As New ResourceLoader()
    ''' <summary>
    ''' The two pickers are created in code and carry the date range passed to QueryByCondition for
    ''' the second grid.
    ''' </summary>
    Private StartPicker As New System.Windows.Forms.DateTimePicker()
    Private EndPicker As New System.Windows.Forms.DateTimePicker()

    Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

    End Sub

    Private Sub MyForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears FourthDone on the main form; the CType throws if BSForm is not a MainForm.
        CType(d.AppContext.Current.BSForm, MainForm).FourthDone = False
    End Sub

    Private Sub MyForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The date is EndPicker's value formatted with one resource format and parsed back; each
        ' bound is that date's string with a different resource suffix appended, then parsed.
        Dim today As Date
        today = CDate(Format(EndPicker.Value, ResourceStrings.GetString(10714)))
        StartPicker.Value = CDate(CStr(today) & ResourceStrings.GetString(10738))
        EndPicker.Value = CDate(CStr(today) & ResourceStrings.GetString(10760))
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim record As SettlementRecord
        Dim connector As DatabaseConnector
        Dim remark As String
        Try
            Dim orderNo As String = Trim(TextBox3.Text.ToUpper())
            ' Only Enter (character 13) with non-blank, upper-cased input starts a lookup; other
            ' keys pass through untouched.
            If e.KeyChar = ChrW(13) And orderNo <> "" Then
                connector = New DatabaseConnector(cw.ConnectionOptions.LoadMode.Server)
                connector.MySqlLink.ApplySettings(dbSettings)
                connector.TryOpen()
                record = New SettlementRecord()
                record = CType(DeliveryData2.LoadRecordByCondition(orderNo, connector.GetMySqlConnection()), SettlementRecord)
                ' An empty DanHao means no record matched the order number.
                If record.DanHao <> "" Then
                    ' A record whose site code differs from LocalStorage.Options.WangDianDaiMa is
                    ' rejected before any amount is read or written.
                    If record.CaoZuoWangDianDaiMa <> LocalStorage.Options.WangDianDaiMa Then
                        ScanCues.PlayFailure()
                        Dim storeDialog As New DraggableForm(ResourceStrings.GetString(12176), ResourceStrings.GetString(3560))
                        storeDialog.ShowDialog()
                        connector.TryClose()
                        Return
                    End If

                    ' Zeroing first means that when CheckBox4 is checked and the dialog is
                    ' skipped, both submitted amounts are 0.
                    LocalStorage.ElapsedDays = 0
                    LocalStorage.Weight = 0
                    If Not CheckBox4.Checked Then
                        Dim paymentForm As New PaymentEntryForm(record)
                        ' Only DialogResult.No cancels; the input is cleared and neither the
                        ' insert nor the grid refresh happens. Any other result continues.
                        If paymentForm.ShowDialog() = System.Windows.Forms.DialogResult.No Then
                            TextBox3.Text = ""
                            e.Handled = True
                            Return
                        End If
                    End If

                    record.TiJiaoDaiShouJinE = CDec(LocalStorage.ElapsedDays)
                    record.TiJiaoDaoFuJinE = CDec(LocalStorage.Weight)

                    remark = ""
                    ' The ElseIf chain lets only the first checked box contribute, so with
                    ' CheckBox1 and CheckBox3 both checked only the text for 12216 is used.
                    ' TextBox1 is always appended after it.
                    If CheckBox1.Checked Then
                        remark = remark & ResourceStrings.GetString(12216)
                    ElseIf CheckBox2.Checked Then
                        remark = remark & ResourceStrings.GetString(12230)
                    ElseIf CheckBox3.Checked Then
                        remark = remark & ResourceStrings.GetString(12240)
                    End If
                    remark = remark & TextBox1.Text

                    ' With CheckBox4 checked, nothing is inserted, but the grids are still
                    ' refreshed for the record's salesman.
                    If Not CheckBox4.Checked Then
                        If DeliveryData2.InsertPaymentRecord(record.DanHao, remark, CDbl(record.TiJiaoDaiShouJinE), CDbl(record.TiJiaoDaoFuJinE), connector.GetMySqlConnection()) Then
                            ScanCues.PlaySuccess()
                        Else
                            ScanCues.PlayFailure()
                            Dim failDialog As New DraggableForm(ResourceStrings.GetString(12250), ResourceStrings.GetString(3560))
                            failDialog.ShowDialog()
                        End If
                    End If

                    salesmanName = record.YeWuYuanXingMing
                    BackgroundWorker1.WorkerReportsProgress = True
                    BackgroundWorker1.WorkerSupportsCancellation = True
                    ' If a refresh is already running, no second one starts for this scan.
                    If Not BackgroundWorker1.IsBusy Then
                        BackgroundWorker1.RunWorkerAsync()
                    End If
                    TextBox1.Text = ""
                    TextBox3.Text = ""
                    ' Marking the key handled keeps the Enter character out of the cleared text
                    ' box.
                    e.Handled = True
                Else
                    ScanCues.PlayFailure()
                    Dim notFoundDialog As New DraggableForm(ResourceStrings.GetString(12264), ResourceStrings.GetString(3560))
                    notFoundDialog.ShowDialog()
                    TextBox3.Text = ""
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            ' Any exception in the lookup, dialogs or insert ends in this dialog and clears the
            ' input.
            Dim errorDialog As New DraggableForm(ResourceStrings.GetString(12284), ResourceStrings.GetString(3560))
            errorDialog.ShowDialog()
            TextBox3.Text = ""
            e.Handled = True
        Finally
            ' Every path lets the scan's connection go; only one closed it before.
            If connector IsNot Nothing Then connector.TryClose()
        End Try
    End Sub

    ''' <summary>
    ''' Matches the EventHandler signature so DoWork can marshal the binding onto the UI thread
    ''' through Invoke.
    ''' </summary>
    Private Sub BindFirstGrid(ByVal table As DataTable, ByVal e As EventArgs)
        DataGridView1.DataSource = table
    End Sub

    Private Sub BindSecondGrid(ByVal table As DataTable, ByVal e As EventArgs)
        DataGridView2.DataSource = table
    End Sub

    ''' <summary>
    ''' Rebuilds both bounds from StartPicker's date, so the range always covers the single day
    ''' StartPicker shows. The first grid is queried by salesman only; the second is queried by
    ''' salesman and range.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim connector As DatabaseConnector
        Dim today As Date
        today = CDate(Format(StartPicker.Value, ResourceStrings.GetString(10714)))
        StartPicker.Value = CDate(CStr(today) & ResourceStrings.GetString(10738))
        EndPicker.Value = CDate(CStr(today) & ResourceStrings.GetString(10760))
        connector = New DatabaseConnector(cw.ConnectionOptions.LoadMode.Server)
        connector.MySqlLink.ApplySettings(dbSettings)
        connector.TryOpen()
        ' Mono's Invoke hands the array to the delegate as its parameters, so both are given.
        Me.Invoke(New EventHandler(AddressOf BindFirstGrid), New Object() {DeliveryData2.QueryTable(salesmanName, connector.GetMySqlConnection()), EventArgs.Empty})
        Me.Invoke(New EventHandler(AddressOf BindSecondGrid), New Object() {DeliveryData2.QueryByCondition(salesmanName, StartPicker, EndPicker, connector.GetMySqlConnection()), EventArgs.Empty})
        connector.TryClose()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Try
            ' Selects and scrolls to the last row of the second grid. On an empty grid, Rows(0)
            ' throws and the swallowed exception leaves the grid as it is.
            DataGridView2.ClearSelection()
            DataGridView2.Rows(0).Cells(0).Selected = False
            DataGridView2.Rows(DataGridView2.RowCount - 1).Selected = True
            DataGridView2.FirstDisplayedScrollingRowIndex = DataGridView2.RowCount - 1
        Catch ex As Exception
        End Try
    End Sub

    Private Sub 复制单号ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 复制单号ToolStripMenuItem.Click
        Dim orderNo As String
        ' With no current cell, the exception is caught and nothing is copied; an empty cell gives
        ' "" and is also skipped.
        Dim rowIndex As Long = -1
        Try
            rowIndex = DataGridView1.CurrentCell.RowIndex
            orderNo = CStr(DataGridView1.Rows(CInt(rowIndex)).Cells(0).Value)
        Catch ex As Exception
            orderNo = ""
        End Try
        If orderNo <> "" Then
            Clipboard.SetText(orderNo)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the first grid's copy item, but reads from DataGridView2.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        Dim orderNo As String
        Dim rowIndex As Long = -1
        Try
            rowIndex = DataGridView2.CurrentCell.RowIndex
            orderNo = CStr(DataGridView2.Rows(CInt(rowIndex)).Cells(0).Value)
        Catch ex As Exception
            orderNo = ""
        End Try
        If orderNo <> "" Then
            Clipboard.SetText(orderNo)
        End If
    End Sub
End Class
End Namespace
