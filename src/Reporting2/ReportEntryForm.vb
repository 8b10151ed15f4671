' Lets an operator scan order numbers into a grid of problem reports and delete them again. When
' Enter is pressed in TextBox3, the number is checked against the allowed lengths and rejected if
' it is already reported. It is then looked up as a shipment and saved as a report plus a scan
' record, over a MySQL connection opened and closed for each scan. Each saved report is appended
' to DataGridView1 by AddReportRow, and the context-menu delete reads the row back through
' ReadRowRecord. ComboBox2's description is written to an ini file only while MyComboBox1 shows
' its default text.
Imports AppStorage
Imports Resources2

Namespace Reporting2
Friend Class ReportEntryForm

    Private baseCount As Long
    ''' <summary>
    ''' Number of reports added since the form opened or since LinkLabel1 last reset it;
    ''' AddReportRow shows it in Label2.
    ''' </summary>
    Private entryCount As Long
    Private tagObject As Object
    Private busyFlag As Boolean
    ''' <summary>
    ''' One settings object, applied to every DatabaseConnector this form creates for a scan or a
    ''' delete.
    ''' </summary>
    Private loaderSettings As New Config.ResourceLoader()

    Public Sub New()
        san(Me)
        InitializeComponent()
        ' Right-click selects the clicked row first, so the delete menu item acts on the row under
        ' the mouse rather than on the previous current cell.
        AddHandler DataGridView1.CellMouseDown, AddressOf SelectRowOnRightMouse
        AddHandler 删除ToolStripMenuItem.Click, AddressOf DeleteSelectedReport
    End Sub

    Private Sub ReportEntryForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing '窗体关闭的时候
        App.Courier.MainForm.MenuBound = False
    End Sub

    Private Sub ReportEntryForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load '窗体加载的时候
        ' Both flags are set before RunWorkerAsync, and the IsBusy check avoids the exception a
        ' second start would raise while the worker is still running.
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        If Not Me.BackgroundWorker1.IsBusy Then
            Me.BackgroundWorker1.RunWorkerAsync()
        End If
        LoadGridColumns()
        ' ComboBox2 is filled by calling fcq with the same path, section and key that
        ' ComboBox2_TextChanged passes to fcr, with an empty-string fallback. Setting Text here
        ' also raises ComboBox2_TextChanged.
        Me.ComboBox2.Text = App.Ini.IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(13074), ResourceStrings.zuo(52512), "")
        Me.MyComboBox1.Text = ResourceStrings.zuo(52420)
    End Sub

    ''' <summary>
    ''' Columns.Add takes a name and a header, so each integer becomes the column's name as a
    ''' string. Only the order of the Add calls matters to AddReportRow and ReadRowRecord, which
    ''' work by cell position (0 to 15).
    ''' </summary>
    Private Sub LoadGridColumns()
        Me.DataGridView1.Columns.Clear()
        Me.DataGridView1.DataSource = Nothing
        Me.DataGridView1.Columns.Add(0, ResourceStrings.zuo(5314))
        Me.DataGridView1.Columns.Add(1, ResourceStrings.zuo(45212))
        Me.DataGridView1.Columns.Add(2, ResourceStrings.zuo(5334))
        Me.DataGridView1.Columns.Add(3, ResourceStrings.zuo(5342))
        Me.DataGridView1.Columns.Add(4, ResourceStrings.zuo(5354))
        Me.DataGridView1.Columns.Add(6, ResourceStrings.zuo(45224))
        Me.DataGridView1.Columns.Add(7, ResourceStrings.zuo(5430))
        Me.DataGridView1.Columns.Add(8, ResourceStrings.zuo(5446))
        Me.DataGridView1.Columns.Add(9, ResourceStrings.zuo(5462))
        Me.DataGridView1.Columns.Add(10, ResourceStrings.zuo(5478))
        Me.DataGridView1.Columns.Add(11, ResourceStrings.zuo(5494))
        Me.DataGridView1.Columns.Add(12, ResourceStrings.zuo(5508))
        Me.DataGridView1.Columns.Add(13, ResourceStrings.zuo(26712))
        Me.DataGridView1.Columns.Add(14, ResourceStrings.zuo(5522))
        Me.DataGridView1.Columns.Add(15, ResourceStrings.zuo(5536))
        Me.DataGridView1.Columns.Add(16, ResourceStrings.zuo(5550))
    End Sub

    ''' <summary>
    ''' Returns True only when the length of state equals one of the comma-separated numbers in
    ''' LocalStorage.ProductKey. For example, with "10,12" a 12-character number passes and an
    ''' 11-character one fails. Entries that are not numbers give Val 0, which a non-empty number
    ''' can never match.
    ''' </summary>
    Private Function IsAllowedLength(ByVal state As String) As Boolean
        Dim b As Boolean
        Dim stateArr As String() = LocalStorage.ProductKey.Split(","c)
        Try
            If stateArr.Length > 0 Then
                b = False
                For i As Integer = 0 To stateArr.Length - 1
                    If Len(state) = Val(stateArr(i)) Then
                        b = True
                        Exit For
                    End If
                Next
            Else
                b = False
            End If
        Catch ex As Exception
            b = False
        End Try
        Return b
    End Function

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim connector As App.Sales.Connections.DatabaseConnector = Nothing
        Try
            ' The number is trimmed and upper-cased before every check, so the duplicate check,
            ' the lookup and the stored OrderNumber all use that normalized form.
            Dim number As String = Trim(Me.TextBox3.Text.ToUpper())

            ' Only Enter with a non-empty number starts the pipeline; other keys fall through, and
            ' e.Handled stays False so they are typed normally.
            If e.KeyChar = ChrW(Keys.Enter) And Not (number = "") Then '回车键
                If Not IsAllowedLength(number) Then
                    ao.ScanCues.PlayFailure()
                    Dim invalidDialog As New App.Dialogs.DraggableForm(ResourceStrings.zuo(29934), ResourceStrings.zuo(3560))
                    invalidDialog.ShowDialog()
                    Me.TextBox3.Text = ""
                    e.Handled = True
                    Exit Sub
                End If

                ' The connection is opened only after the length check passes, so rejected lengths
                ' need no TryClose.
                connector = New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySql)
                connector.MySqlLink.ApplySettings(loaderSettings)
                connector.TryOpen()

                ' Duplicates are rejected before the shipment lookup, so a number already reported
                ' is never mapped or inserted again.
                ' Mended: the check asks the problem reports themselves (ReceiptDataAccess holds the
                ' sign-off receipts, and its SQL is blank).
                If App.Reports.ReportDataAccess.CheckExists(number, connector.GetMySqlConnection()) Then
                    ao.ScanCues.PlayFailure()
                    Dim existsDialog As New App.Dialogs.DraggableForm(ResourceStrings.zuo(51890), ResourceStrings.zuo(3560))
                    existsDialog.ShowDialog()
                    Me.TextBox3.Text = ""
                    e.Handled = True
                    ' Every exit after TryOpen calls connector.TryClose(), the same as the normal
                    ' path does. Keep that pairing when adding new exits.
                    connector.TryClose()
                    Exit Sub
                End If

                Dim source As New App.Sales.Records.DeliveryRecord()
                Dim record As New Delivery.ShipmentRecord()
                ' The lookup is scoped to the operator's own station code. An empty WaybillNumber
                ' on the result is treated as "not found".
                source = DataAccess2.ShipmentDataAccess.MapRecord(number, LocalStorage.Options.WangDianDaiMa, connector.GetMySqlConnection())

                If source.WaybillNumber = "" Then
                    ao.ScanCues.PlayFailure()
                    Dim missingDialog As New App.Dialogs.DraggableForm(ResourceStrings.zuo(52542), ResourceStrings.zuo(3560))
                    missingDialog.ShowDialog()
                    Me.TextBox3.Text = ""
                    e.Handled = True
                    connector.TryClose()
                    Exit Sub
                End If

                record.ZhongLiang = source.ZhongLiang
                record.DaiShouJinE = source.DaiShouJinE
                record.ArrivalPayAmount = source.FreightCollectAmount
                record.ShangYiWangDianMingCheng = source.ShangYiWangDianMingCheng
                record.ShangYiWangDianDaiMa = source.ShangYiWangDianDaiMa
                record.YeWuYuanGongHao = source.YeWuYuanGongHao
                record.YeWuYuanXingMing = source.YeWuYuanXingMing
                record.YeWuYuanDianHua = source.YeWuYuanDianHua
                record.OrderNumber = number
                ' The report date goes through Format and CDate, so it keeps only the parts of
                ' FirstRunTime that the format string preserves.
                record.ShangBaoRiQi = CDate(Format(LocalStorage.FirstRunTime, ResourceStrings.zuo(6256)))
                record.WenTiMiaoShu = Trim(Me.ComboBox2.Text)
                record.CaoZuoWangDianDaiMa = LocalStorage.Options.WangDianDaiMa
                ' The cast throws if Options is not a UserAccount; the outer Catch then closes the
                ' connection and shows the error dialog.
                record.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, StoreManagement.UserAccount).Memo
                record.CaoZuoYuanGongHao = LocalStorage.Options.GongHao
                record.CaoZuoYuanXingMing = LocalStorage.Options.XingMing
                record.CaoZuoDianNaoIP = LocalStorage.KeyText

                Dim scan As New Logistics.ParcelScanRecord()
                ' The scan record is built from the finished report, so both carry the same order,
                ' amounts, description and people before any prefixing below.
                scan = ToScanRecord(record)

                ' When the operator picks an operation type other than the default, the prefixes
                ' differ between the two records. With type "X", suffix S, separator P and
                ' description "D", the scan type becomes "XS", the scan description "XS" & P &
                ' "D", and the report description "X" & P & "D".
                If Not (Me.MyComboBox1.Text = ResourceStrings.zuo(52420)) Then
                    scan.CaoZuoLeiXing = Me.MyComboBox1.Text & ResourceStrings.zuo(52562)
                    scan.WenTiMiaoShu = scan.CaoZuoLeiXing & ResourceStrings.zuo(19090) & scan.WenTiMiaoShu
                    record.WenTiMiaoShu = Me.MyComboBox1.Text & ResourceStrings.zuo(19090) & record.WenTiMiaoShu
                End If

                ' The scan record is written only after the report insert succeeds, and the grid
                ' row and counter are updated only in that case. BindSearchParameters' result is
                ' not checked.
                If App.Reports.ReportDataAccess.InsertWithParameters(record, connector.GetMySqlConnection()) Then
                    DeliveryRecords.OrderDataAccess.BindSearchParameters(scan, connector.GetMySqlConnection())
                    ao.ScanCues.PlaySuccess()
                    AddReportRow(record)
                Else
                    ao.ScanCues.PlayFailure()
                    Dim failDialog As New App.Dialogs.DraggableForm(ResourceStrings.zuo(52570), ResourceStrings.zuo(3560))
                    failDialog.ShowDialog()
                End If

                connector.TryClose()
                Me.TextBox3.Text = ""
                e.Handled = True
            End If
        Catch ex As Exception
            ' connector is still Nothing if the exception came before the connection was created,
            ' so the close is guarded.
            If connector IsNot Nothing Then connector.TryClose()
            Dim errorDialog As New App.Dialogs.DraggableForm(ResourceStrings.zuo(52584), ResourceStrings.zuo(3560))
            errorDialog.ShowDialog()
            Me.TextBox3.Text = ""
            e.Handled = True
        End Try
    End Sub

    ''' <summary>
    ''' Resets the session counter; rows already in the grid stay.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Me.Label2.Text = ResourceStrings.zuo(3744)
        entryCount = 0
    End Sub

    ''' <summary>
    ''' Copies the report into a scan record with the fixed operation type from the resources. The
    ''' operating station is taken from LocalStorage.Options, which matches what TextBox3_KeyPress
    ''' put on the record.
    ''' </summary>
    Private Function ToScanRecord(ByVal record As Delivery.ShipmentRecord) As Logistics.ParcelScanRecord
        Dim scan As New Logistics.ParcelScanRecord()
        scan.OrderNo = record.OrderNumber
        scan.OperationDate = record.ShangBaoRiQi
        scan.CaoZuoLeiXing = ResourceStrings.zuo(40386)
        scan.ZhongLiang = record.ZhongLiang
        scan.DaiShouJinE = record.DaiShouJinE
        scan.AmountDue = record.ArrivalPayAmount
        scan.WenTiMiaoShu = record.WenTiMiaoShu
        scan.ShangYiWangDianMingCheng = record.ShangYiWangDianMingCheng
        scan.ShangYiWangDianDaiMa = record.ShangYiWangDianDaiMa
        scan.CaoZuoWangDianDaiMa = LocalStorage.Options.WangDianDaiMa
        scan.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, StoreManagement.UserAccount).Memo
        scan.YeWuYuanGongHao = record.YeWuYuanGongHao
        scan.YeWuYuanXingMing = record.YeWuYuanXingMing
        scan.YeWuYuanDianHua = record.YeWuYuanDianHua
        scan.CaoZuoYuanGongHao = record.CaoZuoYuanGongHao
        scan.CaoZuoYuanXingMing = record.CaoZuoYuanXingMing
        scan.CaoZuoDianNaoIP = record.CaoZuoDianNaoIP
        Return scan
    End Function

    ''' <summary>
    ''' Reads cells 0 to 15 in exactly the order AddReportRow writes them. Reordering either method,
    ''' or LoadGridColumns, makes CDate/CDec throw or fill the wrong fields.
    ''' </summary>
    Private Function ReadRowRecord(ByVal rowIndex As Integer) As Delivery.ShipmentRecord
        Dim record As Delivery.ShipmentRecord
        record = New Delivery.ShipmentRecord()

        ' Mended: LoadGridColumns skips the name 5 but not the position, so from the note on each
        ' field is read one position lower than it was.
        record.OrderNumber = CStr(Me.DataGridView1.Rows(rowIndex).Cells(0).Value)
        record.ShangBaoRiQi = CDate(Me.DataGridView1.Rows(rowIndex).Cells(1).Value)
        record.ZhongLiang = CDec(Me.DataGridView1.Rows(rowIndex).Cells(2).Value)
        record.DaiShouJinE = CDec(Me.DataGridView1.Rows(rowIndex).Cells(3).Value)
        record.ArrivalPayAmount = CDec(Me.DataGridView1.Rows(rowIndex).Cells(4).Value)
        record.WenTiMiaoShu = CStr(Me.DataGridView1.Rows(rowIndex).Cells(5).Value)
        record.ShangYiWangDianDaiMa = CStr(Me.DataGridView1.Rows(rowIndex).Cells(6).Value)
        record.ShangYiWangDianMingCheng = CStr(Me.DataGridView1.Rows(rowIndex).Cells(7).Value)
        record.CaoZuoWangDianDaiMa = CStr(Me.DataGridView1.Rows(rowIndex).Cells(8).Value)
        record.CaoZuoWangDianMingCheng = CStr(Me.DataGridView1.Rows(rowIndex).Cells(9).Value)
        record.YeWuYuanGongHao = CStr(Me.DataGridView1.Rows(rowIndex).Cells(10).Value)
        record.YeWuYuanXingMing = CStr(Me.DataGridView1.Rows(rowIndex).Cells(11).Value)
        record.YeWuYuanDianHua = CStr(Me.DataGridView1.Rows(rowIndex).Cells(12).Value)
        record.CaoZuoYuanGongHao = CStr(Me.DataGridView1.Rows(rowIndex).Cells(13).Value)
        record.CaoZuoYuanXingMing = CStr(Me.DataGridView1.Rows(rowIndex).Cells(14).Value)
        record.CaoZuoDianNaoIP = CStr(Me.DataGridView1.Rows(rowIndex).Cells(15).Value)

        Return record
    End Function

    ' The protector's per-instance start-up hook. Its content is not in the source; here it does
    ' nothing.
    Private Shared Sub san(ByVal instance As Object)
    End Sub

    Private Sub AddReportRow(ByVal record As Delivery.ShipmentRecord)
        ' The values are passed by position and must stay in step with LoadGridColumns' column
        ' order and ReadRowRecord's cell indexes.
        Me.DataGridView1.Rows.Add(record.OrderNumber, record.ShangBaoRiQi, record.ZhongLiang, record.DaiShouJinE, record.ArrivalPayAmount, record.WenTiMiaoShu, record.ShangYiWangDianDaiMa, record.ShangYiWangDianMingCheng, record.CaoZuoWangDianDaiMa, record.CaoZuoWangDianMingCheng, record.YeWuYuanGongHao, record.YeWuYuanXingMing, record.YeWuYuanDianHua, record.CaoZuoYuanGongHao, record.CaoZuoYuanXingMing, record.CaoZuoDianNaoIP)
        entryCount += 1
        Me.Label2.Text = CStr(entryCount)
    End Sub

    Private Sub SelectRowOnRightMouse(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        ' RowIndex -1 is the column header; Math.Max maps the row-header column (-1) to the first
        ' cell.
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
            Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(e.RowIndex).Cells(Math.Max(e.ColumnIndex, 0))
        End If
    End Sub

    Private Sub DeleteSelectedReport(ByVal sender As Object, ByVal e As EventArgs)
        Dim connector As App.Sales.Connections.DatabaseConnector = Nothing
        Try
            ' Throws if there is no current cell; the Catch then ends the method without a sound,
            ' because no connector exists yet.
            Dim rowIndex As Integer = Me.DataGridView1.CurrentCell.RowIndex
            Dim record As Delivery.ShipmentRecord = ReadRowRecord(rowIndex)
            Dim confirmDialog As New App.Dialogs2.ConfirmationDialog(record.OrderNumber, ResourceStrings.zuo(3560))
            If confirmDialog.ShowDialog() = DialogResult.OK Then
                connector = New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySql)
                connector.MySqlLink.ApplySettings(loaderSettings)
                connector.TryOpen()
                ' The grid row is removed only when InsertRecordLog returns True for this order,
                ' station and report date; Label2's count is left unchanged.
                If App.Reports.ReportDataAccess.InsertRecordLog(record.OrderNumber, LocalStorage.Options.WangDianDaiMa, record.ShangBaoRiQi, connector.GetMySqlConnection()) Then
                    Me.DataGridView1.Rows.RemoveAt(rowIndex)
                Else
                    ao.ScanCues.PlayFailure()
                End If
                connector.TryClose()
            End If
        Catch ex As Exception
            If connector IsNot Nothing Then
                connector.TryClose()
                ao.ScanCues.PlayFailure()
            End If
        End Try
    End Sub

    Private Sub ComboBox2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox2.TextChanged
        ' The description is saved only while MyComboBox1 shows the default, so prefixed
        ' descriptions for other operation types are never written to the ini file.
        If Me.MyComboBox1.Text = ResourceStrings.zuo(52420) Then
            App.Ini.IniFile.fcr(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(13074), ResourceStrings.zuo(52512), Me.ComboBox2.Text)
        End If
    End Sub

    Private Sub MyComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyComboBox1.SelectedIndexChanged
        ' Switching back to the default operation type reloads ComboBox2 with the saved default
        ' description.
        If Me.MyComboBox1.Text = ResourceStrings.zuo(52420) Then
            Me.ComboBox2.Text = App.Ini.IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(13074), ResourceStrings.zuo(52512), "")
        End If
    End Sub

End Class
End Namespace
