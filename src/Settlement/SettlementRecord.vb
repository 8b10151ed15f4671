' Holds one settlement row of twenty values and turns it into a single export string. Three shared
' arrays describe those twenty columns in the same order as the properties: captions, property
' names, and resource strings grouped by value type. The constructor gives every property a
' non-Nothing default. BuildExportLine calls ToString on each property and reads them in that same
' column order.
Namespace Settlement
Class SettlementRecord
    ''' <summary>
    ''' Twenty entries, indexes 0 to 19.
    ''' </summary>
    ' The column names are the ones the properties' comments give.
    Public Shared LookupTableA As String() = New String() {"序号", "物流单单号", "物流单日期", "重量", "待收金额", "到付金额", "提交待收金额", "提交到付金额", "上交状态", "上交日期", "备注", "上一网点代码", "上一网点名称", "操作网点代码", "操作网点名称", "业务员工号", "业务员姓名", "操作员工号", "操作员姓名", "操作电脑IP"}

    ''' <summary>
    ''' Property names in the same index order as LookupTableA, so index i of either array refers to
    ''' the same column; for example, index 4 pairs 待收金额 with DaiShouJinE.
    ''' </summary>
    Public Shared LookupTableB As String() = New String() {"XuHao", "DanHao", "PaiJianRiQi", "ZhongLiang", "DaiShouJinE", "DaoFuJinE", "TiJiaoDaiShouJinE", "TiJiaoDaoFuJinE", "ShangJiaoZhuangTai", "ShangJiaoRiQi", "BeiZhu", "ShangYiWangDianDaiMa", "ShangYiWangDianMingCheng", "CaoZuoWangDianDaiMa", "CaoZuoWangDianMingCheng", "YeWuYuanGongHao", "YeWuYuanXingMing", "CaoZuoYuanGongHao", "CaoZuoYuanXingMing", "CaoZuoDianNaoIP"}

    ''' <summary>
    ''' One resource string per column, chosen by the column's property type: 6222 for the Integer
    ''' XuHao at index 0, 6230 for String columns, 6238 for the two Date columns at indexes 2 and 9,
    ''' and 6246 for the five Decimal columns at indexes 3 to 7.
    ''' </summary>
    Public Shared LookupTableC As String() = New String() {Resources2.ResourceStrings.GetString(6222), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6238), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6238), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230)}

    ''' <summary>
    ''' Numbers start at 0, strings start empty and both dates start at today, so a freshly built
    ''' record can be exported without any property being set.
    ''' </summary>
    Sub New()
        _XuHao = 0
        _DanHao = ""
        ' Formatting Now as yyyy-MM-dd and converting it back drops the time of day, so the date
        ' is today at midnight; the submission date below is set the same way.
        _PaiJianRiQi = CDate(Format(Now(), "yyyy-MM-dd"))
        _ZhongLiang = 0
        _DaiShouJinE = 0
        _DaoFuJinE = 0
        _TiJiaoDaiShouJinE = 0
        _TiJiaoDaoFuJinE = 0
        ' A new record starts with status 草稿 rather than an empty status.
        _ShangJiaoZhuangTai = "草稿"
        _ShangJiaoRiQi = CDate(Format(Now(), "yyyy-MM-dd"))
        _BeiZhu = ""
        _ShangYiWangDianDaiMa = ""
        _ShangYiWangDianMingCheng = ""
        _CaoZuoWangDianDaiMa = ""
        _CaoZuoWangDianMingCheng = ""
        _YeWuYuanGongHao = ""
        _YeWuYuanXingMing = ""
        _CaoZuoYuanGongHao = ""
        _CaoZuoYuanXingMing = ""
        _CaoZuoDianNaoIP = ""
    End Sub

    ''' <summary>
    ''' 序号
    ''' </summary>
    Public Property XuHao As Integer

    ''' <summary>
    ''' 物流单单号
    ''' </summary>
    Public Property DanHao As String

    ''' <summary>
    ''' 物流单日期
    ''' </summary>
    Public Property PaiJianRiQi As Date

    ''' <summary>
    ''' 重量
    ''' </summary>
    Public Property ZhongLiang As Decimal

    ''' <summary>
    ''' 待收金额
    ''' </summary>
    Public Property DaiShouJinE As Decimal

    ''' <summary>
    ''' 到付金额
    ''' </summary>
    Public Property DaoFuJinE As Decimal

    ''' <summary>
    ''' 提交待收金额
    ''' </summary>
    Public Property TiJiaoDaiShouJinE As Decimal

    ''' <summary>
    ''' 提交到付金额
    ''' </summary>
    Public Property TiJiaoDaoFuJinE As Decimal

    ''' <summary>
    ''' 上交状态
    ''' </summary>
    Public Property ShangJiaoZhuangTai As String

    ''' <summary>
    ''' 上交日期
    ''' </summary>
    Public Property ShangJiaoRiQi As Date

    ''' <summary>
    ''' 备注
    ''' </summary>
    Public Property BeiZhu As String

    ''' <summary>
    ''' 上一网点代码
    ''' </summary>
    Public Property ShangYiWangDianDaiMa As String

    ''' <summary>
    ''' 上一网点名称
    ''' </summary>
    Public Property ShangYiWangDianMingCheng As String

    ''' <summary>
    ''' 操作网点代码
    ''' </summary>
    Public Property CaoZuoWangDianDaiMa As String

    ''' <summary>
    ''' 操作网点名称
    ''' </summary>
    Public Property CaoZuoWangDianMingCheng As String

    ''' <summary>
    ''' 业务员工号
    ''' </summary>
    Public Property YeWuYuanGongHao As String

    ''' <summary>
    ''' 业务员姓名
    ''' </summary>
    Public Property YeWuYuanXingMing As String

    ''' <summary>
    ''' 操作员工号
    ''' </summary>
    Public Property CaoZuoYuanGongHao As String

    ''' <summary>
    ''' 操作员姓名
    ''' </summary>
    Public Property CaoZuoYuanXingMing As String

    ''' <summary>
    ''' 操作电脑IP
    ''' </summary>
    Public Property CaoZuoDianNaoIP As String

    ''' <summary>
    ''' Joins the twenty column values in LookupTableB order into one string. Numbers and dates use
    ''' ToString with the current culture. A String property set to Nothing after construction makes
    ''' its ToString call throw NullReferenceException.
    ''' </summary>
    Public Function BuildExportLine() As String
        ' An upper bound of 40 gives 41 slots. The even indexes 0 to 40 hold empty strings, and
        ' the odd indexes 1 to 39 hold the values, with column k going to slot 2k+1.
        Dim danhaoObject As String() = New [String](40) {}
        danhaoObject(0) = ""
        danhaoObject(1) = XuHao.ToString()
        danhaoObject(2) = ""
        danhaoObject(3) = Me.DanHao.ToString()
        danhaoObject(4) = ""
        danhaoObject(5) = PaiJianRiQi.ToString()
        danhaoObject(6) = ""
        danhaoObject(7) = ZhongLiang.ToString()

        danhaoObject(8) = ""
        danhaoObject(9) = DaiShouJinE.ToString()

        danhaoObject(10) = ""
        danhaoObject(11) = DaoFuJinE.ToString()

        danhaoObject(12) = ""
        danhaoObject(13) = TiJiaoDaiShouJinE.ToString()
        danhaoObject(14) = ""

        danhaoObject(15) = TiJiaoDaoFuJinE.ToString()
        danhaoObject(16) = ""

        danhaoObject(17) = ShangJiaoZhuangTai.ToString()

        danhaoObject(18) = ""
        danhaoObject(19) = ShangJiaoRiQi.ToString()
        danhaoObject(20) = ""

        danhaoObject(21) = BeiZhu.ToString()
        danhaoObject(22) = ""

        danhaoObject(23) = ShangYiWangDianDaiMa.ToString()
        danhaoObject(24) = ""

        danhaoObject(25) = ShangYiWangDianMingCheng.ToString()

        danhaoObject(26) = ""
        danhaoObject(27) = CaoZuoWangDianDaiMa.ToString()

        danhaoObject(28) = ""
        danhaoObject(29) = CaoZuoWangDianMingCheng.ToString()

        danhaoObject(30) = ""
        danhaoObject(31) = YeWuYuanGongHao.ToString()
        danhaoObject(32) = ""

        danhaoObject(33) = YeWuYuanXingMing.ToString()
        danhaoObject(34) = ""

        danhaoObject(35) = CaoZuoYuanGongHao.ToString()
        danhaoObject(36) = ""

        danhaoObject(37) = CaoZuoYuanXingMing.ToString()
        danhaoObject(38) = ""
        danhaoObject(39) = CaoZuoDianNaoIP.ToString()
        danhaoObject(40) = ""


        ' String.Concat adds no separator and the even slots are empty, so the values run
        ' together; for example, XuHao 3 and DanHao "A1" begin the result as "3A1".
        Dim danhao As String = String.Concat(danhaoObject)
        Return danhao
    End Function

End Class
End Namespace
