' Holds the fields of one parcel scan record and renders them as a single labelled text line. The
' three shared arrays each hold 22 entries, parallel by index to the properties in declaration
' order, and ToExportLine writes its pairs in that same order. TertiaryTexts is filled from
' resource lookups once, when the shared fields initialize on first use of the class. Instances
' keep no state beyond their own properties.
Namespace Logistics
Friend Class ParcelScanRecord
    ''' <summary>
    ''' Holds 22 entries, the same count as the properties below. Being Shared and Public, any
    ''' change is seen by every record.
    ''' </summary>
    ' The column names are the labels ToExportLine writes.
    Public Shared PrimaryTexts As String() = New String() {"XuHao", "DanHao", "CaoZuoRiQi", "CaoZuoLeiXing", "ZhongLiang", "DaiShouJinE", "DaoFuJinE", "QianShouZhuangTai", "QianShouRen", "ShangYiWangDianDaiMa", "ShangYiWangDianMingCheng", "XiaYiWangDianDaiMa", "XiaYiWangDianMingCheng", "CaoZuoWangDianDaiMa", "CaoZuoWangDianMingCheng", "YeWuYuanGongHao", "YeWuYuanXingMing", "YeWuYuanDianHua", "CaoZuoYuanGongHao", "CaoZuoYuanXingMing", "CaoZuoDianNaoIP", "WenTiMiaoShu"}

    ''' <summary>
    ''' Index i holds the property name whose label is PrimaryTexts(i), so the two arrays translate
    ''' between label and property. They differ only at indices 0, 1, 2 and 6, for example
    ''' "DaoFuJinE" against "AmountDue".
    ''' </summary>
    Public Shared SecondaryTexts As String() = New String() {"SequenceNo", "OrderNo", "OperationDate", "CaoZuoLeiXing", "ZhongLiang", "DaiShouJinE", "AmountDue", "QianShouZhuangTai", "QianShouRen", "ShangYiWangDianDaiMa", "ShangYiWangDianMingCheng", "XiaYiWangDianDaiMa", "XiaYiWangDianMingCheng", "CaoZuoWangDianDaiMa", "CaoZuoWangDianMingCheng", "YeWuYuanGongHao", "YeWuYuanXingMing", "YeWuYuanDianHua", "CaoZuoYuanGongHao", "CaoZuoYuanXingMing", "CaoZuoDianNaoIP", "WenTiMiaoShu"}

    ''' <summary>
    ''' The resource keys follow the property types: 6222 sits at the Integer index 0, 6238 at the
    ''' DateTime index 2, 6246 at the three Decimal indices 4 to 6, and 6230 at every String index.
    ''' </summary>
    Public Shared TertiaryTexts As String() = New String() {Resources2.ResourceStrings.GetString(6222), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6238), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230)}

#Region "模型代码"
    ''' <summary>
    ''' The field is a Long but is reached only through the Integer property, so the Integer setter
    ''' is its only source of values after the initial 0.
    ''' </summary>
    Private _sequenceNo As Long = 0

    ''' <summary>
    ''' Because the setter only widens Integer values into the Long field, the CInt in the getter
    ''' always gets a value inside Integer range and cannot overflow.
    ''' </summary>
    Public Property SequenceNo() As Integer
        Get
            Return CInt(_sequenceNo)
        End Get
        Set(value As Integer)
            _sequenceNo = value
        End Set
    End Property

    Public Property OrderNo() As String = ""


    Public Property OperationDate() As DateTime = CDate(Format(Now, ""))

    Public Property CaoZuoLeiXing() As String = ""

    Public Property ZhongLiang() As Decimal = 0D

    Public Property DaiShouJinE() As Decimal = 0D

    ''' <summary>
    ''' ToExportLine writes this value under the label "DaoFuJinE", matching PrimaryTexts(6).
    ''' </summary>
    Public Property AmountDue() As Decimal = 0D

    Public Property QianShouZhuangTai() As String = ""

    Public Property QianShouRen() As String = ""

    Public Property ShangYiWangDianDaiMa() As String = ""

    Public Property ShangYiWangDianMingCheng() As String = ""

    Public Property XiaYiWangDianDaiMa() As String = ""

    Public Property XiaYiWangDianMingCheng() As String = ""

    Public Property CaoZuoWangDianDaiMa() As String = ""

    Public Property CaoZuoWangDianMingCheng() As String = ""

#Region "临时新增项目"
    ''' <summary>
    ''' These seven properties fill indices 15 to 21 of the shared arrays and the last seven label
    ''' and value pairs of the export line.
    ''' </summary>
    Public Property YeWuYuanGongHao() As String = ""

    Public Property YeWuYuanXingMing() As String = ""

    Public Property YeWuYuanDianHua() As String = ""

    Public Property CaoZuoYuanGongHao() As String = ""

    Public Property CaoZuoYuanXingMing() As String = ""

    Public Property CaoZuoDianNaoIP() As String = ""

    Public Property WenTiMiaoShu() As String = ""
#End Region
#End Region

    ''' <summary>
    ''' Builds the line as 22 label and value pairs with no separator between a value and the next
    ''' label. For example, SequenceNo 7 and OrderNo "A1" start the result as "XuHao:    7DanHao:
    ''' A1CaoZuoRiQi:    ". The date and decimal values use the current culture's formatting. Each
    ''' String property must be non-Nothing, because calling ToString on Nothing throws.
    ''' </summary>
    Public Function ToExportLine() As String
        ' The upper bound 44 gives 45 slots, with even indices holding labels and odd indices
        ' holding values.
        Dim strText As String() = New String(44) {}
        strText(0) = "XuHao:    "
        strText(1) = SequenceNo.ToString()
        strText(2) = "DanHao:    "
        strText(3) = OrderNo.ToString()
        strText(4) = "CaoZuoRiQi:    "
        strText(5) = OperationDate.ToString()
        strText(6) = "CaoZuoLeiXing:    "
        strText(7) = CaoZuoLeiXing.ToString()
        strText(8) = "ZhongLiang:    "
        strText(9) = ZhongLiang.ToString()
        strText(10) = "DaiShouJinE:    "
        strText(11) = DaiShouJinE.ToString()
        strText(12) = "DaoFuJinE:    "
        strText(13) = AmountDue.ToString()
        strText(14) = "QianShouZhuangTai:    "
        strText(15) = QianShouZhuangTai.ToString()
        strText(16) = "QianShouRen:    "
        strText(17) = QianShouRen.ToString()
        strText(18) = "ShangYiWangDianDaiMa:    "
        strText(19) = ShangYiWangDianDaiMa.ToString()
        strText(20) = "ShangYiWangDianMingCheng:    "
        strText(21) = ShangYiWangDianMingCheng.ToString()
        strText(22) = "XiaYiWangDianDaiMa:    "
        strText(23) = XiaYiWangDianDaiMa.ToString()
        strText(24) = "XiaYiWangDianMingCheng:    "
        strText(25) = XiaYiWangDianMingCheng.ToString()
        strText(26) = "CaoZuoWangDianDaiMa:    "
        strText(27) = CaoZuoWangDianDaiMa.ToString()
        strText(28) = "CaoZuoWangDianMingCheng:    "
        strText(29) = CaoZuoWangDianMingCheng.ToString()
        strText(30) = "YeWuYuanGongHao:    "
        strText(31) = YeWuYuanGongHao.ToString()
        strText(32) = "YeWuYuanXingMing:    "
        strText(33) = YeWuYuanXingMing.ToString()
        strText(34) = "YeWuYuanDianHua:    "
        strText(35) = YeWuYuanDianHua.ToString()
        strText(36) = "CaoZuoYuanGongHao:    "
        strText(37) = CaoZuoYuanGongHao.ToString()
        strText(38) = "CaoZuoYuanXingMing:    "
        strText(39) = CaoZuoYuanXingMing.ToString()
        strText(40) = "CaoZuoDianNaoIP:    "
        strText(41) = CaoZuoDianNaoIP.ToString()
        strText(42) = "WenTiMiaoShu:    "
        strText(43) = WenTiMiaoShu.ToString()
        ' The last slot is empty, so the line ends directly after the WenTiMiaoShu value.
        strText(44) = ""
        Return String.Concat(strText)
    End Function
End Class
End Namespace
