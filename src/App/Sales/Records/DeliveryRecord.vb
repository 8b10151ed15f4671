' Holds one delivery entry as seventeen plain fields and writes them out as a single string. Three
' Shared label tables run parallel to the fields: at each index they give a Chinese caption, the
' matching property name and a resource string, in the same order that ToRecordText emits the
' values. Each property only stores and returns its backing field, with no checks, so empty
' strings and zero amounts stay as the defaults until a caller sets them. Callers fill the
' properties and then call ToRecordText; nothing is computed across fields.
Namespace App.Sales.Records
''' <summary>
''' Friend, so only code in the same assembly can create these records or reach the Shared tables.
''' </summary>
Friend Class DeliveryRecord
    ''' <summary>
    ''' The three label tables have 17 entries each and are Shared, so every instance and caller
    ''' sees the same arrays.
    ''' </summary>
    Public Shared LabelTableOne As String() = New String() {"序号", "单号", "排件日期", "重量", "代收金额", "到付金额", "派费", "上一网点代码", "上一网点名称", "操作网点代码", "操作网点名称", "业务员工号", "业务员姓名", "业务员电话", "操作员工号", "操作员姓名", "操作电脑IP"}
    ''' <summary>
    ''' Each entry equals a property name of this class, in declaration order, so index i names the
    ''' field captioned by index i of LabelTableOne and printed in slot 2*i+1 of ToRecordText; for
    ''' example index 5, FreightCollectAmount, lands in slot 11.
    ''' </summary>
    Public Shared LabelTableTwo As String() = New String() {"SerialNumber", "WaybillNumber", "PaiJianRiQi", "ZhongLiang", "DaiShouJinE", "FreightCollectAmount", "DeliveryFee", "ShangYiWangDianDaiMa", "ShangYiWangDianMingCheng", "CaoZuoWangDianDaiMa", "CaoZuoWangDianMingCheng", "YeWuYuanGongHao", "YeWuYuanXingMing", "YeWuYuanDianHua", "CaoZuoYuanGongHao", "CaoZuoYuanXingMing", "CaoZuoDianNaoIP"}
    ''' <summary>
    ''' Filled from Resources2.ResourceStrings by numeric id when the Shared fields are initialised.
    ''' Ids repeat: indexes 3 to 6, the four Decimal fields, share one id, and index 1 shares its id
    ''' with indexes 7 to 16, the String fields after the amounts, so those entries hold equal
    ''' strings.
    ''' </summary>
    Public Shared LabelTableThree As String() = New String() {Resources2.ResourceStrings.GetString(6222), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6238), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230)}

    ''' <summary>
    ''' Stored as Long but exposed through an Integer property; the setter is the only writer after
    ''' construction, so the value always fits in Integer and the getter's narrowing conversion
    ''' cannot overflow.
    ''' </summary>
    Private _SerialNumber As Long = 0
    ''' <summary>
    ''' Strings default to empty rather than Nothing, which keeps the .ToString() calls in
    ''' ToRecordText from failing on a record whose fields were never set; assigning Nothing through
    ''' a property removes that protection for that field.
    ''' </summary>
    Private _WaybillNumber As String = ""
    ''' <summary>
    ''' The default comes from Now when the instance is built, passed through Format and CDate, so
    ''' it depends on the clock and the culture's date parsing rather than being a fixed value.
    ''' </summary>
    Private _PaiJianRiQi As DateTime = CDate(Format(Now, ""))
    ''' <summary>
    ''' Decimal amounts default to zero, so ToRecordText prints "0" for any amount that was never
    ''' set.
    ''' </summary>
    Private _ZhongLiang As Decimal = 0
    Private _DaiShouJinE As Decimal = 0
    Private _FreightCollectAmount As Decimal = 0
    Private _DeliveryFee As Decimal = 0
    Public Property SerialNumber() As Integer
        Get
            Return Me._SerialNumber
        End Get
        Set(ByVal value As Integer)
            Me._SerialNumber = value
        End Set
    End Property

    Public Property WaybillNumber() As String
        Get
            Return Me._WaybillNumber
        End Get
        Set(ByVal value As String)
            Me._WaybillNumber = value
        End Set
    End Property
    Public Property PaiJianRiQi() As DateTime
        Get
            Return Me._PaiJianRiQi
        End Get
        Set(ByVal value As DateTime)
            Me._PaiJianRiQi = value
        End Set
    End Property
    Public Property ZhongLiang() As Decimal
        Get
            Return Me._ZhongLiang
        End Get
        Set(ByVal value As Decimal)
            Me._ZhongLiang = value
        End Set
    End Property
    Public Property DaiShouJinE() As Decimal
        Get
            Return Me._DaiShouJinE
        End Get
        Set(ByVal value As Decimal)
            Me._DaiShouJinE = value
        End Set
    End Property
    Public Property FreightCollectAmount() As Decimal
        Get
            Return Me._FreightCollectAmount
        End Get
        Set(ByVal value As Decimal)
            Me._FreightCollectAmount = value
        End Set
    End Property
    Public Property DeliveryFee() As Decimal
        Get
            Return Me._DeliveryFee
        End Get
        Set(ByVal value As Decimal)
            Me._DeliveryFee = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other String fields declared between the properties, defaults to empty; these ten
    ''' follow the amounts in LabelTableTwo order.
    ''' </summary>
    Private _ShangYiWangDianDaiMa As String = ""

    Public Property ShangYiWangDianDaiMa() As String
        Get
            Return Me._ShangYiWangDianDaiMa
        End Get
        Set(ByVal value As String)
            Me._ShangYiWangDianDaiMa = value
        End Set
    End Property
    Private _ShangYiWangDianMingCheng As String = ""

    Public Property ShangYiWangDianMingCheng() As String
        Get
            Return Me._ShangYiWangDianMingCheng
        End Get
        Set(ByVal value As String)
            Me._ShangYiWangDianMingCheng = value
        End Set
    End Property
    Private _CaoZuoWangDianDaiMa As String = ""

    Public Property CaoZuoWangDianDaiMa() As String
        Get
            Return Me._CaoZuoWangDianDaiMa
        End Get
        Set(ByVal value As String)
            Me._CaoZuoWangDianDaiMa = value
        End Set
    End Property

    Private _CaoZuoWangDianMingCheng As String = ""

    Public Property CaoZuoWangDianMingCheng() As String
        Get
            Return Me._CaoZuoWangDianMingCheng
        End Get
        Set(ByVal value As String)
            Me._CaoZuoWangDianMingCheng = value
        End Set
    End Property

    Private _YeWuYuanGongHao As String = ""
    Public Property YeWuYuanGongHao() As String
        Get
            Return Me._YeWuYuanGongHao
        End Get
        Set(ByVal value As String)
            Me._YeWuYuanGongHao = value
        End Set
    End Property

    Private _YeWuYuanXingMing As String = ""
    Public Property YeWuYuanXingMing() As String
        Get
            Return Me._YeWuYuanXingMing
        End Get
        Set(ByVal value As String)
            Me._YeWuYuanXingMing = value
        End Set
    End Property


    Private _YeWuYuanDianHua As String = ""
    Public Property YeWuYuanDianHua() As String
        Get
            Return Me._YeWuYuanDianHua
        End Get
        Set(ByVal value As String)
            Me._YeWuYuanDianHua = value
        End Set
    End Property
    Private _CaoZuoYuanGongHao As String = ""
    Public Property CaoZuoYuanGongHao() As String
        Get
            Return Me._CaoZuoYuanGongHao
        End Get
        Set(ByVal value As String)
            Me._CaoZuoYuanGongHao = value
        End Set
    End Property
    Private _CaoZuoYuanXingMing As String = ""
    Public Property CaoZuoYuanXingMing() As String
        Get
            Return Me._CaoZuoYuanXingMing
        End Get
        Set(ByVal value As String)
            Me._CaoZuoYuanXingMing = value
        End Set
    End Property

    ''' <summary>
    ''' Last field in table order, so its value fills slot 33, the final value slot in ToRecordText.
    ''' </summary>
    Private _CaoZuoDianNaoIP As String = ""
    Public Property CaoZuoDianNaoIP() As String
        Get
            Return Me._CaoZuoDianNaoIP
        End Get
        Set(ByVal value As String)
            Me._CaoZuoDianNaoIP = value
        End Set
    End Property

    ''' <summary>
    ''' Puts the 17 values in the odd slots of a 35-slot array in LabelTableTwo order and empty
    ''' strings in every even slot, then joins them with String.Concat; since the even slots add
    ''' nothing, the result is the values run together with no separator.
    ''' </summary>
    Public Function ToRecordText() As String
        ' New String(34) sets the upper bound to 34, giving 35 elements: 17 values plus the 18
        ' empty slots around them.
        Dim sb As String() = New String(34) {}
        sb(0) = ""
        ' Example: with SerialNumber 7, WaybillNumber "A1" and every other field left at its
        ' default, the text starts "7A1", then the date text, then "0000" for the four amounts,
        ' and the ten empty strings add nothing.
        sb(1) = Me.SerialNumber.ToString()
        sb(2) = ""
        sb(3) = Me.WaybillNumber.ToString()
        sb(4) = ""
        ' DateTime.ToString() with no format uses the current culture, so this part of the text
        ' can differ between machines.
        sb(5) = Me.PaiJianRiQi.ToString()
        sb(6) = ""
        sb(7) = Me.ZhongLiang.ToString()
        sb(8) = ""
        sb(9) = Me.DaiShouJinE.ToString()
        sb(10) = ""
        sb(11) = Me.FreightCollectAmount.ToString()
        sb(12) = ""
        sb(13) = Me.DeliveryFee.ToString()
        sb(14) = ""
        sb(15) = Me.ShangYiWangDianDaiMa.ToString()
        sb(16) = ""
        sb(17) = Me.ShangYiWangDianMingCheng.ToString()
        sb(18) = ""
        sb(19) = Me.CaoZuoWangDianDaiMa.ToString()
        sb(20) = ""
        sb(21) = Me.CaoZuoWangDianMingCheng.ToString()
        sb(22) = ""
        sb(23) = Me.YeWuYuanGongHao.ToString()
        sb(24) = ""
        sb(25) = Me.YeWuYuanXingMing.ToString()
        sb(26) = ""
        sb(27) = Me.YeWuYuanDianHua.ToString()
        sb(28) = ""
        sb(29) = Me.CaoZuoYuanGongHao.ToString()
        sb(30) = ""
        sb(31) = Me.CaoZuoYuanXingMing.ToString()
        sb(32) = ""
        sb(33) = Me.CaoZuoDianNaoIP.ToString()
        sb(34) = ""
        Return String.Concat(sb)
    End Function
End Class
End Namespace
