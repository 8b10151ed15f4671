' Holds one record's fields (a serial number, a bill number, a date, three decimal amounts and
' seven text fields for two sites, an operator and a machine) and joins them into one labelled
' text with BuildLabelText. The constructor stamps the date from the clock. Every other field
' starts at zero or an empty string and is set by callers. XuHao, DanHao and DaoFuJinE forward to
' SerialNumber, BillNumber and CashOnArrivalAmount, so writes through those names change what
' BuildLabelText prints. The three shared string tables are filled once, when the type is first
' used.
Namespace Logistics.Waybill
Friend Class WaybillRecord

    ''' <summary>
    ''' Each of the three shared tables holds 13 strings fetched by id when the type initializes,
    ''' and every instance sees the same arrays.
    ''' </summary>
    Public Shared StringTableA As String() = New String() {Resources2.ResourceStrings.zuo(5306), Resources2.ResourceStrings.zuo(5314), Resources2.ResourceStrings.zuo(33594), Resources2.ResourceStrings.zuo(5334), Resources2.ResourceStrings.zuo(5342), Resources2.ResourceStrings.zuo(5354), Resources2.ResourceStrings.zuo(5430), Resources2.ResourceStrings.zuo(5446), Resources2.ResourceStrings.zuo(5462), Resources2.ResourceStrings.zuo(5478), Resources2.ResourceStrings.zuo(5522), Resources2.ResourceStrings.zuo(5536), Resources2.ResourceStrings.zuo(5550)}
    Public Shared StringTableB As String() = New String() {Resources2.ResourceStrings.zuo(5566), Resources2.ResourceStrings.zuo(5580), Resources2.ResourceStrings.zuo(47264), Resources2.ResourceStrings.zuo(5622), Resources2.ResourceStrings.zuo(5646), Resources2.ResourceStrings.zuo(5672), Resources2.ResourceStrings.zuo(5852), Resources2.ResourceStrings.zuo(5896), Resources2.ResourceStrings.zuo(5948), Resources2.ResourceStrings.zuo(5990), Resources2.ResourceStrings.zuo(6110), Resources2.ResourceStrings.zuo(6148), Resources2.ResourceStrings.zuo(6188)}
    ''' <summary>
    ''' Several ids repeat here, so entries at those positions hold equal strings.
    ''' </summary>
    Public Shared StringTableC As String() = New String() {Resources2.ResourceStrings.zuo(6222), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6238), Resources2.ResourceStrings.zuo(6246), Resources2.ResourceStrings.zuo(6246), Resources2.ResourceStrings.zuo(6246), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230)}

    Sub New()
        ' Formatting Now with the resource pattern and parsing it back with CDate keeps only the
        ' parts of the time that the pattern writes out. The parse follows the current culture, so
        ' text it cannot read makes construction throw InvalidCastException.
        _XiaCheRiQi = CDate(Format(Now, Resources2.ResourceStrings.zuo(6256)))
    End Sub

    ''' <summary>
    ''' The field is stored as Long but exposed as Integer. The Integer setter is its only writer,
    ''' so the value always fits and the narrowing in the getter cannot overflow.
    ''' </summary>
    Private _XuHao As Long = 0
    Public Property SerialNumber As Integer
        Get
            Return _XuHao
        End Get
        Set(value As Integer)
            _XuHao = value
        End Set
    End Property

    ''' <summary>
    ''' The field is declared without a type, so it holds an Object that the getter converts back to
    ''' String. Because of the default, a new record returns an empty string, not Nothing.
    ''' </summary>
    Private _DanHao = ""
    Public Property BillNumber As String
        Get
            Return _DanHao
        End Get
        Set(value As String)
            _DanHao = value
        End Set
    End Property

    Private _XiaCheRiQi As Date  '时间

    ''' <summary>
    ''' 下车日期
    ''' </summary>
    Public Property DropOffDate As Date
        Get
            Return _XiaCheRiQi
        End Get
        Set(value As Date)
            ' Assigning the date replaces the constructor's clock value as given, and no format
            ' round-trip is applied here.
            _XiaCheRiQi = value
        End Set
    End Property

    Private _ZhongLiang As Decimal = 0
    ''' <summary>
    ''' 重量
    ''' </summary>
    Public Property ZhongLiang As Decimal
        Get
            Return _ZhongLiang
        End Get
        Set(value As Decimal)
            ' No range check is made, so zero or negative weights and amounts are stored and
            ' printed unchanged.
            _ZhongLiang = value
        End Set
    End Property

    Private _DaiShouJinE As Decimal = 0
    ''' <summary>
    ''' 代收金额
    ''' </summary>
    Public Property DaiShouJinE As Decimal
        Get
            Return _DaiShouJinE
        End Get
        Set(value As Decimal)
            _DaiShouJinE = value
        End Set
    End Property

    Private _DaoFuJinE As Decimal = 0
    ''' <summary>
    ''' 到付金额
    ''' </summary>
    Public Property CashOnArrivalAmount As Decimal
        Get
            Return _DaoFuJinE
        End Get
        Set(value As Decimal)
            _DaoFuJinE = value
        End Set
    End Property

    ''' <summary>
    ''' 上一网点代码
    ''' </summary>
    Public Property ShangYiWangDianDaiMa As String = ""
    ''' <summary>
    ''' 上一网点名称
    ''' </summary>
    Public Property ShangYiWangDianMingCheng As String = ""

    ''' <summary>
    ''' 操作网点代码
    ''' </summary>
    Public Property CaoZuoWangDianDaiMa As String = ""

    ''' <summary>
    ''' 操作网点名称
    ''' </summary>
    Public Property CaoZuoWangDianMingCheng As String = ""

    ''' <summary>
    ''' 操作人员工号
    ''' </summary>
    Public Property CaoZuoYuanGongHao As String = ""
    ''' <summary>
    ''' 操作人员姓名
    ''' </summary>
    Public Property CaoZuoYuanXingMing As String = ""

    ''' <summary>
    ''' 操作电脑IP
    ''' </summary>
    Public Property CaoZuoDianNaoIP As String = ""
    Public Function BuildLabelText() As String
        ' The array has twenty-seven slots. Each even index up to 24 takes a resource label, the
        ' odd index after it takes the matching value, and slot 26 closes the text. For example,
        ' serial 7 lands in slot 1, right after the label in slot 0.
        Dim str(26) As String
        str(0) = Resources2.ResourceStrings.zuo(6308)
        str(1) = SerialNumber.ToString()
        str(2) = Resources2.ResourceStrings.zuo(6318)
        ' ToString on a String returns that string, but it throws NullReferenceException if a
        ' caller set the property to Nothing. The same holds for each text field below.
        str(3) = BillNumber.ToString()

        str(4) = Resources2.ResourceStrings.zuo(47288)
        ' Date and Decimal values are written in the current culture, so the same record can print
        ' differently under other regional settings.
        str(5) = DropOffDate.ToString()
        str(6) = Resources2.ResourceStrings.zuo(6350)
        str(7) = ZhongLiang.ToString()

        str(8) = Resources2.ResourceStrings.zuo(6364)
        str(9) = DaiShouJinE.ToString()
        str(10) = Resources2.ResourceStrings.zuo(6382)
        str(11) = CashOnArrivalAmount.ToString()

        str(12) = Resources2.ResourceStrings.zuo(6494)
        str(13) = ShangYiWangDianDaiMa.ToString()
        str(14) = Resources2.ResourceStrings.zuo(6516)
        str(15) = ShangYiWangDianMingCheng.ToString()

        str(16) = Resources2.ResourceStrings.zuo(6538)
        str(17) = CaoZuoWangDianDaiMa.ToString()
        str(18) = Resources2.ResourceStrings.zuo(6560)
        str(19) = CaoZuoWangDianMingCheng.ToString()

        str(20) = Resources2.ResourceStrings.zuo(6622)
        str(21) = CaoZuoYuanGongHao.ToString()
        str(22) = Resources2.ResourceStrings.zuo(6642)
        str(23) = CaoZuoYuanXingMing.ToString()

        str(24) = Resources2.ResourceStrings.zuo(6662)
        str(25) = CaoZuoDianNaoIP.ToString()
        str(26) = Resources2.ResourceStrings.zuo(6684)
        ' Concat joins the slots with no separator, so any spacing or line breaks must come from
        ' the resource labels.
        Return String.Concat(str)
    End Function

    ' Id 5566 names the first property of every record class that lists it (ShopInfo's XuHao), so each answers to that name.
    Public Property XuHao As Integer
        Get
            ' Reads and writes go through SerialNumber, so both names share one stored value.
            Return SerialNumber
        End Get
        Set(value As Integer)
            SerialNumber = value
        End Set
    End Property

    ' Ids 5580 and 5672 name the bill number and the to-pay amount in every record class that lists
    ' them (WaybillRecord's _DanHao, _DaoFuJinE), so each answers to those names too.
    Public Property DanHao As String
        Get
            Return BillNumber
        End Get
        Set(value As String)
            BillNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Like the aliases above, this property has no storage of its own. A write here changes the
    ''' value printed in slot 11.
    ''' </summary>
    Public Property DaoFuJinE As Decimal
        Get
            Return CashOnArrivalAmount
        End Get
        Set(value As Decimal)
            CashOnArrivalAmount = value
        End Set
    End Property
End Class
End Namespace
