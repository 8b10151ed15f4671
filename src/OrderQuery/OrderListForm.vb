' Lists codes that have orders in a date range chosen with two pickers hosted in the toolstrip,
' and shows matching orders in a data grid. The toolbar button starts a background worker and
' filters the grid by the range. The worker fills aosr and hasData. The completion handler then
' runs one summary query per code and lists the codes whose fyw count is positive. Clicking a
' listed code narrows the grid to that code. DateTimePicker3 and DateTimePicker4 are typed views
' of the two pickers, and the worker reads them.
Imports App.Sales.Connections
Imports App.Data.MySql

Namespace OrderQuery
    Partial Friend Class OrderListForm

        ''' <summary>
        ''' Declared As Object, so calls on these pickers are late-bound; DateTimePicker3 and
        ''' DateTimePicker4 hold the same instances with a typed declaration.
        ''' </summary>
        Private DateTimePicker1 As Object = New DateTimePicker
        Private DateTimePicker2 As Object = New DateTimePicker
        ''' <summary>
        ''' Passed to ApplySettings on every connector this form opens, so all of its queries use
        ''' the same connection settings.
        ''' </summary>
        Private Aos As New Config.ResourceLoader
        ''' <summary>
        ''' Passed to ReadCodeList on the worker thread, then read by the completion handler, one
        ''' list row per element.
        ''' </summary>
        Private aosr() As String
        ''' <summary>
        ''' Written by the worker from ReadCodeList's result; when False, the completion handler
        ''' returns before touching aosr.
        ''' </summary>
        Private hasData As Boolean
        Private DateTimePicker3 As DateTimePicker
        Private DateTimePicker4 As DateTimePicker

        Public Sub New()
            InitializeComponent()
            DateTimePicker1.Format = DateTimePickerFormat.Custom
            DateTimePicker1.CustomFormat = "yyyy-MM-dd"
            DateTimePicker1.Width = 155
            ' Inserting at 1 first and then at 3 counts the first host, so each picker sits after
            ' a separate existing toolstrip item.
            ToolStrip1.Items.Insert(1, New ToolStripControlHost(CType(DateTimePicker1, Control)))
            DateTimePicker2.Format = DateTimePickerFormat.Custom
            DateTimePicker2.CustomFormat = "yyyy-MM-dd"
            DateTimePicker2.Width = 155
            ToolStrip1.Items.Insert(3, New ToolStripControlHost(CType(DateTimePicker2, Control)))
            ' DoWork is wired here, while RunWorkerCompleted uses Handles; without this line
            ' RunWorkerAsync would run no work.
            AddHandler BackgroundWorker1.DoWork, AddressOf BackgroundWorker1_DoWork
        End Sub

        Private Sub OrderListForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            CType(d.AppContext.Current.BSForm, App.Courier.MainForm).EleventhDone = False

        End Sub

        Private Sub OrderListForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            ' Both pickers start on the date parsed from the first picker's text, so the initial
            ' range covers a single day.
            Dim str As Date = CDate(Format(DateTimePicker1.Text, ""))
            ' Value, not Text: Mono parses a picker's Text with its own custom format, which the
            ' date's text does not follow.
            DateTimePicker1.Value = str
            DateTimePicker2.Value = str
            ' The button click starts the worker before it reassigns these, so the worker's first
            ' run depends on the values set here.
            DateTimePicker3 = CType(DateTimePicker1, DateTimePicker)
            DateTimePicker4 = CType(DateTimePicker2, DateTimePicker)
            BsDataGridView1.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            BsDataGridView1.SelectClause = ""
            BsDataGridView1.DisplayColumns = ""
            BsDataGridView1.PrimaryKey = ""
        End Sub

        Private Function CalcForm() As String
            Dim sql As String = ""
            ' sql is empty here, so the first IIf branch is taken, giving the escaped
            ' WangDianDaiMa option inside fixed text.
            sql = sql + IIf(sql = "", "" & SqlText(AppStorage.LocalStorage.Options.WangDianDaiMa) & "", "" & SqlText(AppStorage.LocalStorage.Options.WangDianDaiMa) & "")

            Return sql

        End Function

        ''' <summary>
        ''' Nothing passes through unchanged; other values go through MySqlHelper.EscapeString so
        ''' quotes and backslashes can sit inside a quoted SQL literal.
        ''' </summary>
        Private Shared Function SqlText(ByVal value As String) As String
            If value Is Nothing Then Return Nothing
            Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
        End Function

        ''' <summary>
        ''' Runs on the worker thread with its own connector, opened and closed here, separate from
        ''' the one the grid uses.
        ''' </summary>
        Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
            Dim Cpx As New DatabaseConnector(cw.ln.LoadMode.MySql)
            CType(Cpx.MySqlLink, MySqlDatabase).ApplySettings(Aos)
            Cpx.TryOpen()
            hasData = DataAccess2.ShipmentDataAccess.ReadCodeList(aosr, DateTimePicker3, DateTimePicker4, AppStorage.LocalStorage.Options.WangDianDaiMa, CType(Cpx.MySqlLink, MySqlDatabase).Connection)
            Cpx.TryClose()
        End Sub

        Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
            ' Cleared before the hasData check, so a run that finds no codes leaves the list empty
            ' rather than showing the previous results.
            ListView1.Items.Clear()
            If Not hasData Then
                Return
            End If

            Dim Cpx As New DatabaseConnector(cw.ln.LoadMode.MySql)
            CType(Cpx.MySqlLink, MySqlDatabase).ApplySettings(Aos)
            Cpx.TryOpen()

            Dim row As Long
            ' One summary query per code: if aosr holds three codes, three queries run and at most
            ' three rows are added.
            For row = 0 To UBound(aosr)
                Dim liw As New ListViewItem(aosr(CInt(row)))
                Dim items As New ap.QueryResult
                Dim sql As String = ""
                Dim arr As String() = New String(8) {}
                arr(0) = ""
                arr(1) = Format(DateTimePicker3.Value, "yyyy-MM-dd")
                arr(2) = ""
                arr(3) = Format(DateTimePicker4.Value, "yyyy-MM-dd")
                arr(4) = ""
                ' The code and the option are escaped before being placed between the fixed text
                ' parts; the dates come from yyyy-MM-dd formatting.
                arr(5) = SqlText(aosr(CInt(row)))
                arr(6) = ""
                arr(7) = SqlText(AppStorage.LocalStorage.Options.WangDianDaiMa)
                arr(8) = ""
                sql = String.Concat(arr)
                sql = sql & ""

                ' The result is cast to ap.QueryResult; its fyw and fza values become the item's
                ' second and third columns.
                items = CType(DataAccess2.ShipmentDataAccess.LoadSummaryByQuery(sql, CType(Cpx.MySqlLink, MySqlDatabase).Connection), ap.QueryResult)
                liw.SubItems.Add(CStr(items.fyw))
                liw.SubItems.Add(CStr(items.fza))
                ' A code is still queried when fyw is zero or less, but it is not shown.
                If items.fyw > 0 Then
                    ListView1.Items.Add(liw)
                End If
            Next

            Cpx.TryClose()
        End Sub

        Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
            BackgroundWorker1.WorkerReportsProgress = True
            BackgroundWorker1.WorkerSupportsCancellation = True
            ' Starts the worker only when it is idle, because RunWorkerAsync throws on a busy
            ' worker; the grid below still refreshes on every click.
            If (Me.BackgroundWorker1.IsBusy <> True) Then
                Me.BackgroundWorker1.RunWorkerAsync()
            End If

            Dim Cpx As New DatabaseConnector(cw.ln.LoadMode.MySql)
            CType(Cpx.MySqlLink, MySqlDatabase).ApplySettings(Aos)
            Cpx.TryOpen()
            Me.BsDataGridView1.SetConnection(Cpx.GetMySqlConnection())

            DateTimePicker3 = CType(DateTimePicker1, DateTimePicker)
            DateTimePicker4 = CType(DateTimePicker2, DateTimePicker)

            Dim sql As String
            ' Seven parts: the range and the option, with no code filter, unlike the nine-part
            ' clause used when a list item is clicked.
            Dim st As String() = New String(6) {}
            st(0) = ""
            st(1) = Format(DateTimePicker3.Value, "yyyy-MM-dd")
            st(2) = ""
            st(3) = Format(DateTimePicker4.Value, "yyyy-MM-dd")
            st(4) = ""
            st(5) = SqlText(AppStorage.LocalStorage.Options.WangDianDaiMa)
            st(6) = ""
            sql = String.Concat(st)
            sql = sql & ""

            Me.BsDataGridView1.WhereClause = sql
            Me.BsDataGridView1.RefreshGrid()
        End Sub

        Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
            ' The success dialog appears only when ExportTable returns True.
            If App.Export.DataExporter.ExportTable(BsDataGridView1.DataGridView1, "合并订单") Then
                Dim frm As New App.Dialogs.DraggableForm("", "")
                frm.ShowDialog()
            End If
        End Sub

        Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
            If ListView1.SelectedItems.Count <> 0 Then
                Dim str As String = ""
                ' The first column holds the code taken from aosr, so the grid filter uses the
                ' same value as the summary query.
                str = ListView1.SelectedItems(0).SubItems(0).Text
                If str <> "" Then
                    Dim Cpx As New DatabaseConnector(cw.ln.LoadMode.MySql)
                    CType(Cpx.MySqlLink, MySqlDatabase).ApplySettings(Aos)
                    Cpx.TryOpen()
                    Me.BsDataGridView1.SetConnection(Cpx.GetMySqlConnection())

                    DateTimePicker3 = CType(DateTimePicker1, DateTimePicker)
                    DateTimePicker4 = CType(DateTimePicker2, DateTimePicker)

                    Dim sql2 As String = ""
                    ' The parts are in the same order as the summary query in RunWorkerCompleted:
                    ' from date, to date, code, option.
                    Dim st As String() = New String(8) {}
                    st(0) = ""
                    st(1) = Format(DateTimePicker3.Value, "yyyy-MM-dd")
                    st(2) = ""
                    st(3) = Format(DateTimePicker4.Value, "yyyy-MM-dd")
                    st(4) = ""
                    st(5) = SqlText(str)
                    st(6) = ""
                    st(7) = SqlText(AppStorage.LocalStorage.Options.WangDianDaiMa)
                    st(8) = ""
                    sql2 = String.Concat(st)
                    sql2 = sql2 & ""

                    Me.BsDataGridView1.WhereClause = sql2
                    Me.BsDataGridView1.RefreshGrid()
                End If
            End If
        End Sub

        Private Sub 复制单号ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 复制单号ToolStripMenuItem.Click
            Try
                ' col is fixed at 0, so the first column of the current row is copied.
                Dim col As Integer = 0
                If col >= 0 Then
                    Dim str As String = ""
                    ' If there is no current cell, or a value CStr cannot convert, an exception is
                    ' thrown and the empty Catch ends the handler silently.
                    str = CStr(BsDataGridView1.DataGridView1.Rows(BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(col).Value)

                    ' Blank or whitespace-only values leave the clipboard unchanged.
                    If str.Trim() <> "" Then

                        Clipboard.SetText(str)

                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub
    End Class
End Namespace
