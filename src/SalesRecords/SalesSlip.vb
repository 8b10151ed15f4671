' Holds one sales slip as a flat record of amounts, a date, outlet codes and staff details, and
' renders it as one labelled text block. Both constructors call RunPendingTask before anything
' else. The instance constructor then passes the new object to lya and sets every property to a
' zero or empty default. The shared constructor fills three 19-entry string tables from resource
' ids, one entry per data property. BuildPrintText reads the properties in declaration order, and
' XuHao, DanHao and DaoFuJinE read and write the same storage as the properties they wrap.
Imports Resources2

Namespace SalesRecords
Partial Friend Class SalesSlip

    ''' <summary>
    ''' Declared As String(), so callers index a table directly.
    ''' </summary>
    Public Shared StringTableOne, StringTableTwo, StringTableThree As String()

    Sub New()
        ' Runs before lya and before any default is set, so the bootstrap call has finished by the
        ' time the new object is first touched.
        RunPendingTask()
        lya(Me)
        SequenceNumber = 0
        ' Every string property starts as an empty string rather than Nothing, which
        ' BuildPrintText relies on because it calls ToString on each one.
        ReceiptNumber = ""
        ' The current time is formatted with a resource pattern and parsed back by CDate, so only
        ' the parts that pattern keeps survive. CDate parses with the current culture and throws
        ' InvalidCastException if it cannot read the formatted text.
        LanShouRiQi = CDate(Format(Now, ResourceStrings.zuo(6256)))
        ZhongLiang = 0D
        MuDeShengFen = ""
        FreightAmount = 0D
        DaiShouJinE = 0D
        ArrivalPaymentAmount = 0D
        KuaiJianLeiXing = ""
        XiaYiWangDianDaiMa = ""
        XiaYiWangDianMingCheng = ""
        CaoZuoWangDianDaiMa = ""
        CaoZuoWangDianMingCheng = ""
        YeWuYuanGongHao = ""
        YeWuYuanXingMing = ""
        YeWuYuanDianHua = ""
        CaoZuoYuanGongHao = ""
        CaoZuoYuanXingMing = ""
        CaoZuoDianNaoIP = ""
    End Sub

    Shared Sub New()
        RunPendingTask()
        ' All three tables have 19 entries, the same count as the data properties, so one index
        ' can be used across them.
        StringTableOne = New String() {
            ResourceStrings.zuo(5306), ResourceStrings.zuo(5314), ResourceStrings.zuo(26632),
            ResourceStrings.zuo(5334), ResourceStrings.zuo(26644), ResourceStrings.zuo(26656),
            ResourceStrings.zuo(5342), ResourceStrings.zuo(5354), ResourceStrings.zuo(26668),
            ResourceStrings.zuo(26680), ResourceStrings.zuo(26696), ResourceStrings.zuo(5462),
            ResourceStrings.zuo(5478), ResourceStrings.zuo(5494), ResourceStrings.zuo(5508),
            ResourceStrings.zuo(26712), ResourceStrings.zuo(5522), ResourceStrings.zuo(5536),
            ResourceStrings.zuo(5550)}
        StringTableTwo = New String() {
            ResourceStrings.zuo(5566), ResourceStrings.zuo(5580), ResourceStrings.zuo(26726),
            ResourceStrings.zuo(5622), ResourceStrings.zuo(26752), ResourceStrings.zuo(26780),
            ResourceStrings.zuo(5646), ResourceStrings.zuo(5672), ResourceStrings.zuo(26804),
            ResourceStrings.zuo(26838), ResourceStrings.zuo(26878), ResourceStrings.zuo(5948),
            ResourceStrings.zuo(5990), ResourceStrings.zuo(6040), ResourceStrings.zuo(6074),
            ResourceStrings.zuo(26926), ResourceStrings.zuo(6110), ResourceStrings.zuo(6148),
            ResourceStrings.zuo(6188)}
        ' Only four distinct ids appear here, and 6230 fills most positions, so many slots hold
        ' the same string.
        StringTableThree = New String() {
            ResourceStrings.zuo(6222), ResourceStrings.zuo(6230), ResourceStrings.zuo(6238),
            ResourceStrings.zuo(6246), ResourceStrings.zuo(6230), ResourceStrings.zuo(6246),
            ResourceStrings.zuo(6246), ResourceStrings.zuo(6246), ResourceStrings.zuo(6230),
            ResourceStrings.zuo(6230), ResourceStrings.zuo(6230), ResourceStrings.zuo(6230),
            ResourceStrings.zuo(6230), ResourceStrings.zuo(6230), ResourceStrings.zuo(6230),
            ResourceStrings.zuo(6230), ResourceStrings.zuo(6230), ResourceStrings.zuo(6230),
            ResourceStrings.zuo(6230)}
    End Sub
    Public Property SequenceNumber As Integer
    Public Property ReceiptNumber As String
    Public Property LanShouRiQi As Date

    Public Property ZhongLiang As Decimal
    Public Property MuDeShengFen As String
    Public Property FreightAmount As Decimal
    Public Property DaiShouJinE As Decimal

    Public Property ArrivalPaymentAmount As Decimal
    Public Property KuaiJianLeiXing As String

    Public Property XiaYiWangDianDaiMa As String
    Public Property XiaYiWangDianMingCheng As String
    Public Property CaoZuoWangDianDaiMa As String
    Public Property CaoZuoWangDianMingCheng As String

    Public Property YeWuYuanGongHao As String

    Public Property YeWuYuanXingMing As String

    Public Property YeWuYuanDianHua As String
    Public Property CaoZuoYuanGongHao As String
    Public Property CaoZuoYuanXingMing As String
    Public Property CaoZuoDianNaoIP As String

    ''' <summary>
    ''' Builds a 39-element array that alternates resource labels and property values, ending with
    ''' one more resource string, and joins it with no separator. Dates and decimals are formatted
    ''' with the current culture. A string property set to Nothing makes its ToString call throw
    ''' NullReferenceException.
    ''' </summary>
    Public Function BuildPrintText() As String
        Dim parts() As String = New String() {
            ResourceStrings.zuo(6308), SequenceNumber.ToString(),
            ResourceStrings.zuo(6318), ReceiptNumber.ToString(),
            ResourceStrings.zuo(26960), LanShouRiQi.ToString(),
            ResourceStrings.zuo(6350), ZhongLiang.ToString(),
            ResourceStrings.zuo(26978), MuDeShengFen.ToString(),
            ResourceStrings.zuo(26996), FreightAmount.ToString(),
            ResourceStrings.zuo(6364), DaiShouJinE.ToString(),
            ResourceStrings.zuo(6382), ArrivalPaymentAmount.ToString(),
            ResourceStrings.zuo(27014), KuaiJianLeiXing.ToString(),
            ResourceStrings.zuo(27032), XiaYiWangDianDaiMa.ToString(),
            ResourceStrings.zuo(27054), XiaYiWangDianMingCheng.ToString(),
            ResourceStrings.zuo(6538), CaoZuoWangDianDaiMa.ToString(),
            ResourceStrings.zuo(6560), CaoZuoWangDianMingCheng.ToString(),
            ResourceStrings.zuo(6582), YeWuYuanGongHao.ToString(),
            ResourceStrings.zuo(6602), YeWuYuanXingMing.ToString(),
            ResourceStrings.zuo(27076), YeWuYuanDianHua.ToString(),
            ResourceStrings.zuo(6622), CaoZuoYuanGongHao.ToString(),
            ResourceStrings.zuo(6642), CaoZuoYuanXingMing.ToString(),
            ResourceStrings.zuo(6662), CaoZuoDianNaoIP.ToString(),
            ResourceStrings.zuo(6684)}

        Return String.Concat(parts)
    End Function
    ''' <summary>
    ''' Called first from both constructors. An exception here inside the shared constructor
    ''' surfaces as a TypeInitializationException and leaves the type unusable for the rest of the
    ''' application domain.
    ''' </summary>
    Friend Shared Sub RunPendingTask()
        Platform.AppBootstrap.zwy()
    End Sub

    ' Id 5566 names the first property of every record class that lists it (ShopInfo's XuHao), so each answers to that name.
    Public Property XuHao As Integer
        Get
            ' Has no storage of its own, so XuHao and SequenceNumber always hold the same value.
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
            ' Reads and writes ReceiptNumber directly, so setting DanHao to Nothing also breaks
            ' BuildPrintText.
            Return ReceiptNumber
        End Get
        Set(value As String)
            ReceiptNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Writes straight through to ArrivalPaymentAmount, so a change made under either name is the
    ''' value BuildPrintText prints.
    ''' </summary>
    Public Property DaoFuJinE As Decimal
        Get
            Return ArrivalPaymentAmount
        End Get
        Set(value As Decimal)
            ArrivalPaymentAmount = value
        End Set
    End Property
End Class
End Namespace
