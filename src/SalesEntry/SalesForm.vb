' Captures two amounts for the number typed into TextBox3 and saves them through DeliveryData2 as
' a SettlementRecord built from the matching DeliveryRecord. Pressing Enter in TextBox3 loads any
' stored amounts into TextBox2 and TextBox1 and the delivery details into TextBox4 and TextBox5,
' then moves focus to TextBox2. The key handlers on TextBox2 and TextBox1 accept only digits,
' backspace and the zuo(3738) string, and Enter leads from TextBox2 to TextBox1 and then clicks
' Button1. Every lookup and save is keyed by the trimmed TextBox3 text together with
' LocalStorage.Options.WangDianDaiMa, and each handler opens and closes its own MySQL connection.
Imports App.Dialogs
Imports App.Sales.Connections
Imports App.Sales.Records
Imports AppStorage
Imports DataAccess2
Imports Delivery2
Imports Resources2
Imports Settlement

Namespace SalesEntry
Partial Class SalesForm
    ''' <summary>
    ''' Settings source passed to ApplySettings each time a handler builds a new DatabaseConnector.
    ''' </summary>
    Private configLoader As New Global.Config.ResourceLoader

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Digits, backspace (ChrW(8)) and the zuo(3738) string pass the first test and every other key
    ''' is swallowed, but Enter also clicks Button1 so the entry can be saved without the mouse.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim isAllowed As Boolean = Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(8) Or CStr(e.KeyChar) = ResourceStrings.zuo(3738)
        Dim matched As Boolean
        If isAllowed Then
            ' The zuo(3738) string may appear at most once, so a second press is discarded before
            ' the other checks run.
            matched = CStr(e.KeyChar) = ResourceStrings.zuo(3738) And InStr(TextBox1.Text, ResourceStrings.zuo(3738)) > 0
            If matched Then
                e.Handled = True
                Return
            End If
            matched = CStr(e.KeyChar) = ResourceStrings.zuo(3738)
            If matched Then
                ' It is also refused as the first character, so an empty box can't start with it.
                isAllowed = TextBox1.Text.Length > 0
                If isAllowed Then
                    e.Handled = False
                Else
                    e.Handled = True
                End If
            Else
                ' A repeat of the zuo(3744) string is blocked only when the box holds exactly that
                ' string and nothing else; other text followed by it is accepted.
                matched = TextBox1.Text = ResourceStrings.zuo(3744) And CStr(e.KeyChar) = ResourceStrings.zuo(3744)
                If matched Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            End If
        Else
            matched = e.KeyChar = ChrW(13)
            If matched Then
                e.Handled = True
                Button1.PerformClick()
            Else
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same filter as TextBox1, except Enter moves focus to TextBox1 instead of saving, so entry
    ''' goes TextBox2, then TextBox1, then save.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim isAllowed As Boolean = Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(8) Or CStr(e.KeyChar) = ResourceStrings.zuo(3738)
        Dim matched As Boolean
        If isAllowed Then
            matched = CStr(e.KeyChar) = ResourceStrings.zuo(3738) And InStr(TextBox2.Text, ResourceStrings.zuo(3738)) > 0
            If matched Then
                e.Handled = True
                Return
            End If
            matched = CStr(e.KeyChar) = ResourceStrings.zuo(3738)
            If matched Then
                isAllowed = TextBox2.Text.Length > 0
                If isAllowed Then
                    e.Handled = False
                Else
                    e.Handled = True
                End If
            Else
                matched = TextBox2.Text = ResourceStrings.zuo(3744) And CStr(e.KeyChar) = ResourceStrings.zuo(3744)
                If matched Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            End If
        Else
            matched = e.KeyChar = ChrW(13)
            If matched Then
                e.Handled = True
                TextBox1.Focus()
            Else
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        ' Only Enter starts a lookup; other keys return early with e.Handled left False, so they
        ' are typed normally.
        Dim isEnter As Boolean = e.KeyChar = ChrW(13)
        If Not isEnter Then
            Return
        End If
        e.Handled = True
        ' Blank or whitespace-only input does nothing beyond suppressing the Enter key.
        Dim hasNumber As Boolean = Not (TextBox3.Text.Trim() = "")
        If hasNumber Then
            Dim connector As New DatabaseConnector(cw.ln.LoadMode.MySql)
            connector.MySqlLink.ApplySettings(configLoader)
            connector.TryOpen()
            Dim settlementInfo As New SettlementRecord()
            ' Stored amounts are shown so the user edits existing values; TextBox2 gets
            ' DaiShouJinE and TextBox1 gets DaoFuJinE, the same pairing CreateSettlementRecord
            ' reads back.
            settlementInfo = DeliveryData2.FindRecord(TextBox3.Text.Trim(), LocalStorage.Options.WangDianDaiMa, connector.GetMySqlConnection())
            TextBox2.Text = CStr(settlementInfo.DaiShouJinE)
            TextBox1.Text = CStr(settlementInfo.DaoFuJinE)
            Dim deliveryInfo As New DeliveryRecord()
            deliveryInfo = ShipmentDataAccess.MapRecord(TextBox3.Text.Trim(), LocalStorage.Options.WangDianDaiMa, connector.GetMySqlConnection())
            TextBox4.Text = deliveryInfo.YeWuYuanXingMing
            TextBox5.Text = deliveryInfo.ShangYiWangDianMingCheng
            ' The connection is closed before focus moves, so none stays open while the user
            ' types.
            connector.TryClose()
            TextBox2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' ExistsWithParameters must find the number first; ValidateRecord then chooses between
    ''' UpdateRecord and ExecuteWithParameters.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim hasNumber As Boolean = Not (TextBox3.Text.Trim() = "")
        If Not hasNumber Then
            Return
        End If
        Dim connector As New DatabaseConnector(cw.ln.LoadMode.MySql)
        connector.MySqlLink.ApplySettings(configLoader)
        connector.TryOpen()
        Dim exists As Boolean = ShipmentDataAccess.ExistsWithParameters(TextBox3.Text.Trim(), LocalStorage.Options.WangDianDaiMa, connector.GetMySqlConnection())
        ' Without a match nothing is written and the zuo(12466) dialog is shown.
        If exists Then
            Dim deliveryInfo As New DeliveryRecord()
            deliveryInfo = ShipmentDataAccess.MapRecord(TextBox3.Text.Trim(), LocalStorage.Options.WangDianDaiMa, connector.GetMySqlConnection())
            Dim settlementInfo As New SettlementRecord()
            settlementInfo = CreateSettlementRecord(deliveryInfo)
            ' True sends the record to UpdateRecord with the number and WangDianDaiMa; False
            ' passes it to ExecuteWithParameters alone, relying on the DanHao it already carries.
            Dim isRecorded As Boolean = DeliveryData2.ValidateRecord(TextBox3.Text.Trim(), LocalStorage.Options.WangDianDaiMa, connector.GetMySqlConnection())
            Dim saved As Boolean
            If isRecorded Then
                saved = DeliveryData2.UpdateRecord(settlementInfo, TextBox3.Text.Trim(), LocalStorage.Options.WangDianDaiMa, connector.GetMySqlConnection())
                If saved Then
                    Dim successDialog As New DraggableForm(ResourceStrings.zuo(12438), ResourceStrings.zuo(3560))
                    successDialog.ShowDialog()
                    ' After a successful save all five boxes are cleared and focus returns to
                    ' TextBox3 for the next number; on failure the typed values stay so the user
                    ' can retry.
                    TextBox1.Text = ""
                    TextBox2.Text = ""
                    TextBox3.Text = ""
                    TextBox4.Text = ""
                    TextBox5.Text = ""
                    TextBox3.Focus()
                Else
                    Dim failureDialog As New DraggableForm(ResourceStrings.zuo(12452), ResourceStrings.zuo(3560))
                    failureDialog.ShowDialog()
                End If
            Else
                saved = DeliveryData2.ExecuteWithParameters(settlementInfo, connector.GetMySqlConnection())
                If saved Then
                    Dim successDialog As New DraggableForm(ResourceStrings.zuo(12438), ResourceStrings.zuo(3560))
                    successDialog.ShowDialog()
                    TextBox1.Text = ""
                    TextBox2.Text = ""
                    TextBox3.Text = ""
                    TextBox4.Text = ""
                    TextBox5.Text = ""
                    TextBox3.Focus()
                Else
                    Dim failureDialog As New DraggableForm(ResourceStrings.zuo(12452), ResourceStrings.zuo(3560))
                    failureDialog.ShowDialog()
                End If
            End If
        Else
            Dim missingDialog As New DraggableForm(ResourceStrings.zuo(12466), ResourceStrings.zuo(3560))
            missingDialog.ShowDialog()
        End If
        ' Every branch of the If above reaches this line, so each click closes the connection it
        ' opened.
        connector.TryClose()
    End Sub

    ''' <summary>
    ''' Number, date, weight, site and staff fields come from the DeliveryRecord, the two amounts
    ''' from the text boxes, and CaoZuoDianNaoIP from LocalStorage.KeyText.
    ''' </summary>
    Private Function CreateSettlementRecord(ByVal delivery As DeliveryRecord) As SettlementRecord
        Dim record As New SettlementRecord()
        record.DanHao = delivery.WaybillNumber
        record.PaiJianRiQi = delivery.PaiJianRiQi
        record.ZhongLiang = delivery.ZhongLiang
        ' Val reads the leading numeric part and yields 0 when there is none, so an empty box
        ' saves 0 and "12.5" saves 12.5.
        record.DaiShouJinE = CDec(Val(TextBox2.Text))
        record.DaoFuJinE = CDec(Val(TextBox1.Text))
        record.ShangYiWangDianDaiMa = delivery.ShangYiWangDianDaiMa
        record.ShangYiWangDianMingCheng = delivery.ShangYiWangDianMingCheng
        record.CaoZuoWangDianDaiMa = delivery.CaoZuoWangDianDaiMa
        record.CaoZuoWangDianMingCheng = delivery.CaoZuoWangDianMingCheng
        record.YeWuYuanGongHao = delivery.YeWuYuanGongHao
        record.YeWuYuanXingMing = delivery.YeWuYuanXingMing
        record.CaoZuoYuanGongHao = delivery.CaoZuoYuanGongHao
        record.CaoZuoYuanXingMing = delivery.CaoZuoYuanXingMing
        record.CaoZuoDianNaoIP = LocalStorage.KeyText

        Return record
    End Function

    Private Sub SalesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
End Namespace
