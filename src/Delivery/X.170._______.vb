' Defines a record class with seventeen fields, each starting at an empty or zero value except the
' date. Each field has a property, and three extra properties give other names for three of them.
' BuildRecordLine reads the properties in field order and joins each value after a resource
' string, giving one line of text. Three shared arrays hold seventeen resource strings each, one
' position per field. The class reads resource strings only through
' Resources2.ResourceStrings.zuo, and every value in the arrays and the line comes from it.
Namespace Delivery
Friend Class ShipmentRecord
    ''' <summary>
    ''' Holds 17 entries, one per field.
    ''' </summary>
    Public Shared StringTableA As String() = New String() {
        Resources2.ResourceStrings.zuo(5306),
        Resources2.ResourceStrings.zuo(5314),
        Resources2.ResourceStrings.zuo(45212),
        Resources2.ResourceStrings.zuo(5334),
        Resources2.ResourceStrings.zuo(5342),
        Resources2.ResourceStrings.zuo(5354),
        Resources2.ResourceStrings.zuo(45224),
        Resources2.ResourceStrings.zuo(5430),
        Resources2.ResourceStrings.zuo(5446),
        Resources2.ResourceStrings.zuo(5462),
        Resources2.ResourceStrings.zuo(5478),
        Resources2.ResourceStrings.zuo(5494),
        Resources2.ResourceStrings.zuo(5508),
        Resources2.ResourceStrings.zuo(26712),
        Resources2.ResourceStrings.zuo(5522),
        Resources2.ResourceStrings.zuo(5536),
        Resources2.ResourceStrings.zuo(5550)
    }
    ''' <summary>
    ''' Holds seventeen resource strings, one more entry per field in the same order as
    ''' StringTableA, so the same index reaches both arrays.
    ''' </summary>
    Public Shared StringTableB As String() = New String() {
        Resources2.ResourceStrings.zuo(5566),
        Resources2.ResourceStrings.zuo(5580),
        Resources2.ResourceStrings.zuo(45236),
        Resources2.ResourceStrings.zuo(5622),
        Resources2.ResourceStrings.zuo(5646),
        Resources2.ResourceStrings.zuo(5672),
        Resources2.ResourceStrings.zuo(45264),
        Resources2.ResourceStrings.zuo(5852),
        Resources2.ResourceStrings.zuo(5896),
        Resources2.ResourceStrings.zuo(5948),
        Resources2.ResourceStrings.zuo(5990),
        Resources2.ResourceStrings.zuo(6040),
        Resources2.ResourceStrings.zuo(6074),
        Resources2.ResourceStrings.zuo(26926),
        Resources2.ResourceStrings.zuo(6110),
        Resources2.ResourceStrings.zuo(6148),
        Resources2.ResourceStrings.zuo(6188)
    }
    ''' <summary>
    ''' Repeated ids line up with repeated field types: with fields taken in declaration order,
    ''' index 0 is the Long, 1 is a String, 2 the DateTime, 3 to 5 the three Decimals (all id 6246)
    ''' and 6 to 16 the remaining Strings (all id 6230). Reordering fields means reordering this
    ''' array too.
    ''' </summary>
    Public Shared StringTableC As String() = New String() {
        Resources2.ResourceStrings.zuo(6222),
        Resources2.ResourceStrings.zuo(6230),
        Resources2.ResourceStrings.zuo(6238),
        Resources2.ResourceStrings.zuo(6246),
        Resources2.ResourceStrings.zuo(6246),
        Resources2.ResourceStrings.zuo(6246),
        Resources2.ResourceStrings.zuo(6230),
        Resources2.ResourceStrings.zuo(6230),
        Resources2.ResourceStrings.zuo(6230),
        Resources2.ResourceStrings.zuo(6230),
        Resources2.ResourceStrings.zuo(6230),
        Resources2.ResourceStrings.zuo(6230),
        Resources2.ResourceStrings.zuo(6230),
        Resources2.ResourceStrings.zuo(6230),
        Resources2.ResourceStrings.zuo(6230),
        Resources2.ResourceStrings.zuo(6230),
        Resources2.ResourceStrings.zuo(6230)
    }

    ''' <summary>
    ''' Stored as Long but exposed only through the Integer property SequenceNumber, so it never
    ''' holds a value outside Integer range.
    ''' </summary>
    Private _SequenceNumber As Long = 0
    Private _OrderNumber As String = ""
    ''' <summary>
    ''' Formats the current time as text with a resource format, then parses it back with CDate, so
    ''' the stored value keeps only the parts that format writes out. This runs once per new
    ''' instance. CDate parses with the current culture, so text it cannot read makes construction
    ''' throw InvalidCastException.
    ''' </summary>
    Private _ShangBaoRiQi As DateTime = CDate(Format(Now, Resources2.ResourceStrings.zuo(6256)))
    Private _ZhongLiang As Decimal = 0
    Private _DaiShouJinE As Decimal = 0
    Private _ArrivalPayAmount As Decimal = 0
    Private _WenTiMiaoShu As String = ""
    Private _ShangYiWangDianDaiMa As String = ""
    Private _ShangYiWangDianMingCheng As String = ""
    Private _CaoZuoWangDianDaiMa As String = ""
    Private _CaoZuoWangDianMingCheng As String = ""
    Private _YeWuYuanGongHao As String = ""
    Private _YeWuYuanXingMing As String = ""
    Private _YeWuYuanDianHua As String = ""
    Private _CaoZuoYuanGongHao As String = ""
    Private _CaoZuoYuanXingMing As String = ""
    Private _CaoZuoDianNaoIP As String = ""

    ''' <summary>
    ''' The getter's CInt cannot overflow because the setter only takes Integer values, which widen
    ''' into the Long field without loss.
    ''' </summary>
    Public Property SequenceNumber As Integer
        Get
            Return CInt(_SequenceNumber)
        End Get
        Set(value As Integer)
            _SequenceNumber = value
        End Set
    End Property

    Public Property OrderNumber As String
        Get
            Return _OrderNumber
        End Get
        Set(value As String)
            _OrderNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at the construction-time value from the field initializer until a caller sets it.
    ''' </summary>
    Public Property ShangBaoRiQi As DateTime
        Get
            Return _ShangBaoRiQi
        End Get
        Set(value As DateTime)
            _ShangBaoRiQi = value
        End Set
    End Property

    Public Property ZhongLiang As Decimal
        Get
            Return _ZhongLiang
        End Get
        Set(value As Decimal)
            _ZhongLiang = value
        End Set
    End Property

    Public Property DaiShouJinE As Decimal
        Get
            Return _DaiShouJinE
        End Get
        Set(value As Decimal)
            _DaiShouJinE = value
        End Set
    End Property

    Public Property ArrivalPayAmount As Decimal
        Get
            Return _ArrivalPayAmount
        End Get
        Set(value As Decimal)
            _ArrivalPayAmount = value
        End Set
    End Property

    ''' <summary>
    ''' Every String property starts as an empty string, but the setters take Nothing without
    ''' checking, and BuildRecordLine then fails on it.
    ''' </summary>
    Public Property WenTiMiaoShu As String
        Get
            Return _WenTiMiaoShu
        End Get
        Set(value As String)
            _WenTiMiaoShu = value
        End Set
    End Property

    Public Property ShangYiWangDianDaiMa As String
        Get
            Return _ShangYiWangDianDaiMa
        End Get
        Set(value As String)
            _ShangYiWangDianDaiMa = value
        End Set
    End Property

    Public Property ShangYiWangDianMingCheng As String
        Get
            Return _ShangYiWangDianMingCheng
        End Get
        Set(value As String)
            _ShangYiWangDianMingCheng = value
        End Set
    End Property

    Public Property CaoZuoWangDianDaiMa As String
        Get
            Return _CaoZuoWangDianDaiMa
        End Get
        Set(value As String)
            _CaoZuoWangDianDaiMa = value
        End Set
    End Property

    Public Property CaoZuoWangDianMingCheng As String
        Get
            Return _CaoZuoWangDianMingCheng
        End Get
        Set(value As String)
            _CaoZuoWangDianMingCheng = value
        End Set
    End Property

    Public Property YeWuYuanGongHao As String
        Get
            Return _YeWuYuanGongHao
        End Get
        Set(value As String)
            _YeWuYuanGongHao = value
        End Set
    End Property

    Public Property YeWuYuanXingMing As String
        Get
            Return _YeWuYuanXingMing
        End Get
        Set(value As String)
            _YeWuYuanXingMing = value
        End Set
    End Property

    Public Property YeWuYuanDianHua As String
        Get
            Return _YeWuYuanDianHua
        End Get
        Set(value As String)
            _YeWuYuanDianHua = value
        End Set
    End Property

    Public Property CaoZuoYuanGongHao As String
        Get
            Return _CaoZuoYuanGongHao
        End Get
        Set(value As String)
            _CaoZuoYuanGongHao = value
        End Set
    End Property

    Public Property CaoZuoYuanXingMing As String
        Get
            Return _CaoZuoYuanXingMing
        End Get
        Set(value As String)
            _CaoZuoYuanXingMing = value
        End Set
    End Property

    Public Property CaoZuoDianNaoIP As String
        Get
            Return _CaoZuoDianNaoIP
        End Get
        Set(value As String)
            _CaoZuoDianNaoIP = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the record's text form by alternating eighteen resource strings with the seventeen
    ''' property values in field order, ending with a closing resource string. It reads through the
    ''' properties, so it uses the Integer form of the sequence number.
    ''' </summary>
    Public Function BuildRecordLine() As String
        ' DateTime and Decimal ToString use the current culture, so the same record can render
        ' differently on machines with different regional settings. For example, a weight of 1.5
        ' may appear as "1,5". Calling ToString on a String property that was set to Nothing
        ' throws NullReferenceException, so callers keep those properties non-null before calling
        ' this.
        Return Resources2.ResourceStrings.zuo(6308) + SequenceNumber.ToString +
               Resources2.ResourceStrings.zuo(6318) + OrderNumber.ToString +
               Resources2.ResourceStrings.zuo(45292) + ShangBaoRiQi.ToString +
               Resources2.ResourceStrings.zuo(6350) + ZhongLiang.ToString +
               Resources2.ResourceStrings.zuo(6364) + DaiShouJinE.ToString +
               Resources2.ResourceStrings.zuo(6382) + ArrivalPayAmount.ToString +
               Resources2.ResourceStrings.zuo(45310) + WenTiMiaoShu.ToString +
               Resources2.ResourceStrings.zuo(6494) + ShangYiWangDianDaiMa.ToString +
               Resources2.ResourceStrings.zuo(6516) + ShangYiWangDianMingCheng.ToString +
               Resources2.ResourceStrings.zuo(6538) + CaoZuoWangDianDaiMa.ToString +
               Resources2.ResourceStrings.zuo(6560) + CaoZuoWangDianMingCheng.ToString +
               Resources2.ResourceStrings.zuo(6582) + YeWuYuanGongHao.ToString +
               Resources2.ResourceStrings.zuo(6602) + YeWuYuanXingMing.ToString +
               Resources2.ResourceStrings.zuo(27076) + YeWuYuanDianHua.ToString +
               Resources2.ResourceStrings.zuo(6622) + CaoZuoYuanGongHao.ToString +
               Resources2.ResourceStrings.zuo(6642) + CaoZuoYuanXingMing.ToString +
               Resources2.ResourceStrings.zuo(6662) + CaoZuoDianNaoIP.ToString +
               Resources2.ResourceStrings.zuo(6684)
    End Function

    ' Id 5566 names the first property of every record class that lists it (ShopInfo's XuHao), so each answers to that name.
    Public Property XuHao As Integer
        Get
            ' Delegates to SequenceNumber rather than the field, so both names share one stored
            ' value and the same Long-to-Integer conversion. Setting XuHao to 7 makes
            ' SequenceNumber return 7.
            Return SequenceNumber
        End Get
        Set(value As Integer)
            SequenceNumber = value
        End Set
    End Property

    ' Ids 5580 and 5672 name the bill number and the to-pay amount in every record class that lists
    ' them (WaybillRecord's _DanHao, _DaoFuJinE), so each answers to those names too.
    Public Property DanHao As String
        Get
            ' Reads and writes OrderNumber, so the two names can never hold different bill
            ' numbers.
            Return OrderNumber
        End Get
        Set(value As String)
            OrderNumber = value
        End Set
    End Property

    Public Property DaoFuJinE As Decimal
        Get
            ' Shares storage with ArrivalPayAmount through its property. A value set under either
            ' name appears under the other and in BuildRecordLine's sixth value.
            Return ArrivalPayAmount
        End Get
        Set(value As Decimal)
            ArrivalPayAmount = value
        End Set
    End Property
End Class
End Namespace
