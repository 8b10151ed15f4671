' Records delivery sign-offs by scanning waybill numbers into a grid that keeps one row per
' receipt. The operator types a signer name in TextBox2, presses Enter to move to TextBox3 and
' scans a number. The number's length is checked against the configured lengths, the shipment is
' looked up on the server, and a new receipt plus a matching scan-log entry are written before the
' row is shown. A right-click picks a row for the delete menu, which removes the receipt on the
' server and logs a deletion entry. The grid's 18 column positions are shared by CleanHis, ChongIn
' and RowtoKdhmAt, so all three must change together.
Imports ao
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Sales.Connections
Imports App.Sales.Records
Imports AppStorage
Imports Config
Imports cw
Imports DataAccess2
Imports DataAccess3
Imports DeliveryRecords
Imports Dispatch
Imports Logistics
Imports StoreManagement

Namespace Delivery.Forms
Partial Friend Class DeliveryReceiptForm

    ''' <summary>
    ''' Incremented for every row ChongIn adds; unlike scanCount, the link label does not reset it.
    ''' </summary>
    Private recordTotal As Long
    ''' <summary>
    ''' Session counter shown in Label2; LinkLabel1 sets it back to zero.
    ''' </summary>
    Private scanCount As Long
    ''' <summary>
    ''' Handed to ApplySettings before each new server connection is opened.
    ''' </summary>
    Private loader As Object = New ResourceLoader()

    Public Sub New()
        InitializeComponent()
        ' Wired here rather than with Handles; it makes a right-clicked row current so the delete
        ' menu acts on that row.
        AddHandler DataGridView1.CellMouseDown, AddressOf DataGridView1_CellMouseDown
    End Sub

    Private Sub DeliveryReceiptForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears MainForm's SecondDone flag however the form is closed.
        My.Forms.MainForm.SecondDone = False
    End Sub

    Private Sub DeliveryReceiptForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.CleanHis()
    End Sub

    ''' <summary>
    ''' Drops any binding and rebuilds 18 unbound columns so rows can be added by hand with
    ''' Rows.Add, which a data-bound grid refuses. Column n holds argument n of ChongIn's Rows.Add
    ''' and is read back as cell n by RowtoKdhmAt.
    ''' </summary>
    Private Sub CleanHis()
        Me.DataGridView1.Columns.Clear()
        Me.DataGridView1.DataSource = Nothing

        Me.DataGridView1.Columns.Add("0", "01")
        Me.DataGridView1.Columns.Add("1", "01")
        Me.DataGridView1.Columns.Add("2", "01")
        Me.DataGridView1.Columns.Add("3", "01")
        Me.DataGridView1.Columns.Add("4", "01")
        Me.DataGridView1.Columns.Add("5", "01")
        Me.DataGridView1.Columns.Add("6", "01")
        Me.DataGridView1.Columns.Add("7", "01")
        Me.DataGridView1.Columns.Add("8", "01")
        Me.DataGridView1.Columns.Add("9", "01")
        Me.DataGridView1.Columns.Add("10", "01")
        Me.DataGridView1.Columns.Add("11", "01")
        Me.DataGridView1.Columns.Add("12", "01")
        Me.DataGridView1.Columns.Add("13", "01")
        Me.DataGridView1.Columns.Add("14", "01")
        Me.DataGridView1.Columns.Add("15", "01")
        Me.DataGridView1.Columns.Add("16", "01")
        Me.DataGridView1.Columns.Add("17", "01")
    End Sub

    ''' <summary>
    ''' ProductKey is a comma list of allowed lengths; returns True when Str's length equals any of
    ''' them. With "12, 13" a 13-character number passes and an 11-character one fails; Val skips
    ''' the space, and a non-numeric piece becomes 0.
    ''' </summary>
    Private Function existMentMeth(ByVal Str As String) As Boolean
        Dim exist As Boolean
        Dim s() As String = LocalStorage.ProductKey.Split(New Char() {","c})
        Try
            If s.Length > 0 Then
                exist = False
                For i As Integer = 0 To s.Length - 1
                    If Len(Str) = Val(s(i)) Then
                        exist = True
                        Exit For
                    End If
                Next
            Else
                exist = False
            End If
        Catch ex As Exception
            exist = False
        End Try
        Return exist
    End Function

    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim hisWt As DatabaseConnector = Nothing
        Try
            Dim st As String
            ' Trimmed and upper-cased once, so the length check, lookup and stored number all use
            ' the same text.
            st = Trim((Me.TextBox3.Text).ToUpper)
            ' Only Enter with non-blank text does anything; other keys reach the box as typed.
            If e.KeyChar = ChrW(13) And st <> "" Then
                If Me.existMentMeth(st) Then
                    ' A new server connection is opened for each scan and closed on every exit
                    ' path below.
                    hisWt = New DatabaseConnector(ConnectionConfig.LoadMode.Server)
                    hisWt.MySqlLink.ApplySettings(Me.loader)
                    hisWt.TryOpen()
                    Dim his_kdhm As New DeliveryRecord
                    ' The lookup is narrowed by the operator's own WangDianDaiMa. A blank
                    ' WaybillNumber means no match, and since VB compares Nothing as equal to "",
                    ' a Nothing number is also treated as not found.
                    his_kdhm = CType(ShipmentDataAccess.MapRecord(st, LocalStorage.Options.WangDianDaiMa, hisWt.GetMySqlConnection()), DeliveryRecord)
                    If his_kdhm.WaybillNumber = "" Then
                        ScanCues.PlayFailure()
                        Dim kd As New DraggableForm("查询不到单号", "提示")
                        kd.ShowDialog()
                    Else
                        Dim hisList As New Waybill2
                        ' An already-signed number is shown again from its saved receipt and
                        ' nothing new is written. This path exits early and skips the shared reset
                        ' below, so the signer box is left as it is whatever CheckBox1 says.
                        ' ReceiptDataAccess, the twin these calls first named, has blank SQL; DataAccess7 holds the same jobs.
                        If Global.DeliveryData.DataAccess7.ExecuteCheck(st, hisWt.GetMySqlConnection()) Then
                            hisList = CType(Global.DeliveryData.DataAccess7.MapRecord(st, hisWt.GetMySqlConnection()), Waybill2)
                            Me.ChongIn(hisList)
                            ScanCues.PlayFailure()
                            Dim kda As New DraggableForm("新单已记录!", "提示")
                            kda.ShowDialog()
                            Me.TextBox3.Text = ""
                            e.Handled = True
                            hisWt.TryClose()
                            Exit Sub
                        End If

                        ' RowtoKdhm copies operator fields from the looked-up shipment; the next
                        ' lines overwrite them so the receipt names the current user and machine.
                        hisList = Me.RowtoKdhm(his_kdhm)
                        ' Formatting to seconds and parsing back drops fractions, so 10:15:30.742
                        ' is stored as 10:15:30.
                        hisList.QianShouRiQi = CDate(Format(LocalStorage.FirstRunTime, "yyyy-MM-dd HH:mm:ss"))
                        hisList.CaoZuoWangDianDaiMa = LocalStorage.Options.WangDianDaiMa
                        hisList.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, UserAccount).Memo
                        hisList.CaoZuoYuanGongHao = LocalStorage.Options.GongHao
                        hisList.CaoZuoYuanXingMing = LocalStorage.Options.XingMing
                        hisList.CaoZuoDianNaoIP = LocalStorage.KeyText
                        Dim hisList2 As New ParcelScanRecord
                        ' Built after the overrides so the log entry carries the current operator
                        ' too.
                        hisList2 = Me.RowtoKdhm_ShiPai(hisList)
                        ' The scan log is written only after the receipt write succeeds, and its
                        ' own result is not checked; the row and success sound follow.
                        If Global.DeliveryData.DataAccess7.BindAndExecute(hisList, hisWt.GetMySqlConnection()) Then
                            OrderDataAccess.BindSearchParameters(hisList2, hisWt.GetMySqlConnection())
                            ScanCues.PlaySuccess()
                            Me.ChongIn(hisList)
                        Else
                            ScanCues.PlayFailure()
                            Dim kdb As New DraggableForm("提交失败，刷新状态！", "提示")
                            kdb.ShowDialog()
                        End If
                    End If
                    hisWt.TryClose()
                Else
                    ScanCues.PlayFailure()
                    Dim kdc As New DraggableForm("单号长度不正确！", "提示")
                    kdc.ShowDialog()
                End If

                ' Reached after success, write failure, not-found and bad length alike: the scan
                ' box is emptied and the signer is kept only while CheckBox1 is ticked.
                Me.TextBox3.Text = ""
                If Not Me.CheckBox1.Checked Then
                    Me.TextBox2.Text = ""
                    Me.TextBox2.Focus()
                End If
                ' Marking Enter handled stops the key from also reaching the text box.
                e.Handled = True
            End If

        Catch ex As Exception
            ' hisWt is Nothing if the failure came before the connection was made, so it is closed
            ' only when it exists. The reset that follows matches the normal path.
            If hisWt IsNot Nothing Then hisWt.TryClose()
            Dim kde As New DraggableForm("数据库查询失败！", "提示")
            kde.ShowDialog()
            Me.TextBox3.Text = ""
            If Not Me.CheckBox1.Checked Then
                Me.TextBox2.Text = ""
                Me.TextBox2.Focus()
            End If
            e.Handled = True
        End Try
    End Sub

    Private Sub 删除ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 删除ToolStripMenuItem.Click
        Dim hisWt As DatabaseConnector = Nothing
        Try
            Dim His_rq As Long = -1
            ' With no current cell this throws, and the Catch shows the generic failure message.
            His_rq = Me.DataGridView1.CurrentCell.RowIndex
            Dim his As String = CStr(Me.DataGridView1.Rows(CInt(His_rq)).Cells(0).Value)
            Dim kdhm As New ConfirmationDialog("确定删除单号：" & Trim(his), "提醒")
            If kdhm.ShowDialog = DialogResult.OK Then
                hisWt = New DatabaseConnector(ConnectionConfig.LoadMode.Server)
                hisWt.MySqlLink.ApplySettings(Me.loader)
                hisWt.TryOpen()
                ' The receipt is deleted on the server by the number in cell 0; the grid is
                ' changed only if that succeeds.
                If Global.DeliveryData.DataAccess7.ExecuteCommand(Trim(his), hisWt.GetMySqlConnection()) Then
                    Dim hisList2 As New ParcelScanRecord
                    Dim hisList As New Waybill2
                    ' The row must be read into a record before RemoveAt below discards it.
                    hisList = Me.RowtoKdhmAt(CInt(His_rq))
                    hisList2 = Me.RowtoKdhm_ShiPai(hisList)
                    ' Date, operation type and operator are replaced so the log shows a deletion
                    ' by the current user. Status, signer and amounts stay as they were in the
                    ' row.
                    hisList2.OperationDate = CDate(Format(LocalStorage.FirstRunTime, "yyyy-MM-dd HH:mm:ss"))
                    hisList2.CaoZuoLeiXing = "删除签收"
                    hisList2.CaoZuoYuanGongHao = LocalStorage.Options.GongHao
                    hisList2.CaoZuoYuanXingMing = LocalStorage.Options.XingMing
                    hisList2.CaoZuoDianNaoIP = LocalStorage.KeyText
                    OrderDataAccess.BindSearchParameters(hisList2, hisWt.GetMySqlConnection())
                    Me.DataGridView1.Rows.RemoveAt(CInt(His_rq))
                    Dim kd As New DraggableForm("删除成功！", "提示")
                    kd.ShowDialog()
                Else
                    Dim kda As New DraggableForm("删除失败！", "提示")
                    kda.ShowDialog()
                End If
                hisWt.TryClose()
            End If
        Catch ex As Exception
            If hisWt IsNot Nothing Then hisWt.TryClose()
            Dim kde As New DraggableForm("操作失败！", "提示")
            kde.ShowDialog()
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Resets only the visible counter; grid rows and recordTotal are kept.
        Me.Label2.Text = "0"
        scanCount = 0
    End Sub

    ''' <summary>
    ''' Builds a signed receipt from a looked-up shipment, with the status fixed to signed and the
    ''' signer taken from TextBox2 as typed, even when blank. The operator and IP fields are copied
    ''' from the shipment; the scan handler overwrites them afterwards.
    ''' </summary>
    Private Function RowtoKdhm(ByVal his_kdhm As DeliveryRecord) As Waybill2
        Dim hisList As New Waybill2
        hisList.OrderNumber = his_kdhm.WaybillNumber
        hisList.QianShouRiQi = CDate(Format(LocalStorage.FirstRunTime, "yyyy-MM-dd HH:mm:ss"))
        hisList.QianShouZhuangTai = "已签收"
        hisList.QianShouRen = Trim(Me.TextBox2.Text)
        hisList.ZhongLiang = his_kdhm.ZhongLiang
        hisList.DaiShouJinE = his_kdhm.DaiShouJinE
        hisList.DestinationPaymentAmount = his_kdhm.FreightCollectAmount
        hisList.DispatchFee = his_kdhm.DeliveryFee
        hisList.ShangYiWangDianMingCheng = his_kdhm.ShangYiWangDianMingCheng
        hisList.ShangYiWangDianDaiMa = his_kdhm.ShangYiWangDianDaiMa
        hisList.CaoZuoWangDianDaiMa = LocalStorage.Options.WangDianDaiMa
        hisList.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, UserAccount).Memo
        hisList.YeWuYuanGongHao = his_kdhm.YeWuYuanGongHao
        hisList.YeWuYuanXingMing = his_kdhm.YeWuYuanXingMing
        hisList.YeWuYuanDianHua = his_kdhm.YeWuYuanDianHua
        hisList.CaoZuoYuanGongHao = his_kdhm.CaoZuoYuanGongHao
        hisList.CaoZuoYuanXingMing = his_kdhm.CaoZuoYuanXingMing
        hisList.CaoZuoDianNaoIP = his_kdhm.CaoZuoDianNaoIP
        Return hisList
    End Function

    ''' <summary>
    ''' Maps a receipt onto a scan-log record with the operation type fixed to signing. The
    ''' destination payment goes to AmountDue and DispatchFee is not carried over. The operating
    ''' outlet comes from the current options rather than from the receipt.
    ''' </summary>
    Private Function RowtoKdhm_ShiPai(ByVal hisList As Waybill2) As ParcelScanRecord
        Dim hisList2 As New ParcelScanRecord
        hisList2.OrderNo = hisList.OrderNumber
        hisList2.OperationDate = hisList.QianShouRiQi
        hisList2.QianShouZhuangTai = hisList.QianShouZhuangTai
        hisList2.QianShouRen = hisList.QianShouRen
        hisList2.CaoZuoLeiXing = "签收"
        hisList2.ZhongLiang = hisList.ZhongLiang
        hisList2.DaiShouJinE = hisList.DaiShouJinE
        hisList2.AmountDue = hisList.DestinationPaymentAmount
        hisList2.ShangYiWangDianMingCheng = hisList.ShangYiWangDianMingCheng
        hisList2.ShangYiWangDianDaiMa = hisList.ShangYiWangDianDaiMa
        hisList2.CaoZuoWangDianDaiMa = LocalStorage.Options.WangDianDaiMa
        hisList2.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, UserAccount).Memo
        hisList2.YeWuYuanGongHao = hisList.YeWuYuanGongHao
        hisList2.YeWuYuanXingMing = hisList.YeWuYuanXingMing
        hisList2.YeWuYuanDianHua = hisList.YeWuYuanDianHua
        hisList2.CaoZuoYuanGongHao = hisList.CaoZuoYuanGongHao
        hisList2.CaoZuoYuanXingMing = hisList.CaoZuoYuanXingMing
        hisList2.CaoZuoDianNaoIP = hisList.CaoZuoDianNaoIP
        Return hisList2
    End Function

    ''' <summary>
    ''' Reverses ChongIn by reading cells 0 to 17 back into a receipt. The cells hold the values
    ''' ChongIn stored, so CDate and CDec convert them back to dates and decimals.
    ''' </summary>
    Private Function RowtoKdhmAt(ByVal index As Integer) As Waybill2
        Dim hisList As New Waybill2
        hisList.OrderNumber = CStr(Me.DataGridView1.Rows(index).Cells(0).Value)
        hisList.QianShouRiQi = CDate(Me.DataGridView1.Rows(index).Cells(1).Value)
        hisList.QianShouZhuangTai = CStr(Me.DataGridView1.Rows(index).Cells(2).Value)
        hisList.QianShouRen = CStr(Me.DataGridView1.Rows(index).Cells(3).Value)
        hisList.ZhongLiang = CDec(Me.DataGridView1.Rows(index).Cells(4).Value)
        hisList.DaiShouJinE = CDec(Me.DataGridView1.Rows(index).Cells(5).Value)
        hisList.DestinationPaymentAmount = CDec(Me.DataGridView1.Rows(index).Cells(6).Value)
        hisList.DispatchFee = CDec(Me.DataGridView1.Rows(index).Cells(7).Value)
        hisList.ShangYiWangDianDaiMa = CStr(Me.DataGridView1.Rows(index).Cells(8).Value)
        hisList.ShangYiWangDianMingCheng = CStr(Me.DataGridView1.Rows(index).Cells(9).Value)
        hisList.CaoZuoWangDianDaiMa = CStr(Me.DataGridView1.Rows(index).Cells(10).Value)
        hisList.CaoZuoWangDianMingCheng = CStr(Me.DataGridView1.Rows(index).Cells(11).Value)
        hisList.YeWuYuanGongHao = CStr(Me.DataGridView1.Rows(index).Cells(12).Value)
        hisList.YeWuYuanXingMing = CStr(Me.DataGridView1.Rows(index).Cells(13).Value)
        hisList.YeWuYuanDianHua = CStr(Me.DataGridView1.Rows(index).Cells(14).Value)
        hisList.CaoZuoYuanGongHao = CStr(Me.DataGridView1.Rows(index).Cells(15).Value)
        hisList.CaoZuoYuanXingMing = CStr(Me.DataGridView1.Rows(index).Cells(16).Value)
        hisList.CaoZuoDianNaoIP = CStr(Me.DataGridView1.Rows(index).Cells(17).Value)
        Return hisList
    End Function

    ''' <summary>
    ''' Used both for new receipts and for already-signed ones shown again, so both kinds raise the
    ''' counters.
    ''' </summary>
    Private Sub ChongIn(ByVal hisList As Waybill2)
        Me.DataGridView1.Rows.Add(hisList.OrderNumber, hisList.QianShouRiQi, hisList.QianShouZhuangTai, hisList.QianShouRen, hisList.ZhongLiang, hisList.DaiShouJinE, hisList.DestinationPaymentAmount, hisList.DispatchFee, hisList.ShangYiWangDianDaiMa, hisList.ShangYiWangDianMingCheng, hisList.CaoZuoWangDianDaiMa, hisList.CaoZuoWangDianMingCheng, hisList.YeWuYuanGongHao, hisList.YeWuYuanXingMing, hisList.YeWuYuanDianHua, hisList.CaoZuoYuanGongHao, hisList.CaoZuoYuanXingMing, hisList.CaoZuoDianNaoIP)
        scanCount += 1
        recordTotal += 1
        Me.Label2.Text = CStr(scanCount)
    End Sub

    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        ' Only right clicks on data rows count, since the header row has index -1. Math.Max maps a
        ' click on the row header, column -1, to the first cell.
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
            Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(e.RowIndex).Cells(Math.Max(e.ColumnIndex, 0))
        End If
    End Sub

    ''' <summary>
    ''' Enter in the signer box only moves focus to the scan box and is swallowed, so a name can be
    ''' confirmed before scanning.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        If e.KeyChar = ChrW(13) Then
            Me.TextBox3.Focus()
            e.Handled = True
        End If
    End Sub
End Class
End Namespace
