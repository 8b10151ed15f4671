Namespace Dispatch
''' <summary>
''' Holds one record of 19 values, one per property below. The three shared tables each have 19
''' entries that line up by index with the properties in declaration order, so one index picks out
''' the same column in every table.
''' </summary>
Friend Class Waybill2
    ''' <summary>
    ''' These labels are the same ones, in the same order, that ToExportLine writes before each
    ''' value. Changing one here does not change the export.
    ''' </summary>
    Public Shared TextTableA As String() = New String() {"序号", "单号", "签收日期", "签收状态", "签收人", "重量", "代收金额", "到付金额", "派费", "上一网点代码", "上一网点名称", "操作网点代码", "操作网点名称", "业务员工号", "业务员姓名", "业务员电话", "操作员工号", "操作员姓名", "操作电脑IP"}
    ''' <summary>
    ''' Each entry spells the name of the property at the same index. They are plain string
    ''' literals, so renaming a property needs a matching edit here.
    ''' </summary>
    Public Shared TextTableB As String() = New String() {"SerialNumber", "OrderNumber", "QianShouRiQi", "QianShouZhuangTai", "QianShouRen", "ZhongLiang", "DaiShouJinE", "DestinationPaymentAmount", "DispatchFee", "ShangYiWangDianDaiMa", "ShangYiWangDianMingCheng", "CaoZuoWangDianDaiMa", "CaoZuoWangDianMingCheng", "YeWuYuanGongHao", "YeWuYuanXingMing", "YeWuYuanDianHua", "CaoZuoYuanGongHao", "CaoZuoYuanXingMing", "CaoZuoDianNaoIP"}
    ''' <summary>
    ''' The strings are fetched once, from Resources2.ResourceStrings, when the shared fields are
    ''' first initialized. Ids follow the property types: 6222 for the Integer serial, 6238 for the
    ''' Date, 6246 for the four Decimal columns (indexes 5 to 8), and 6230 for every String column.
    ''' </summary>
    Public Shared TextTableC As String() = New String() {Resources2.ResourceStrings.GetString(6222), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6238), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6246), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230)}

    Private _serialNumber As Long = 0

    ''' <summary>
    ''' The backing field is a Long but is only ever assigned through this Integer setter, so the
    ''' CInt in the getter always stays in range.
    ''' </summary>
    Public Property SerialNumber As Integer
        Get
            Return CInt(_serialNumber)
        End Get
        Set(value As Integer)
            _serialNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Every string property starts as "" rather than Nothing, so a fresh instance exports without
    ''' throwing. Only a caller assigning Nothing breaks ToExportLine.
    ''' </summary>
    Public Property OrderNumber As String = ""
    ''' <summary>
    ''' Each new instance takes its default from the clock when it is created. The value is
    ''' formatted to text and parsed back with CDate, so both steps use the current culture.
    ''' </summary>
    Public Property QianShouRiQi As Date = CDate(Format(Now, ""))
    Public Property QianShouZhuangTai As String = ""
    Public Property QianShouRen As String = ""
    ''' <summary>
    ''' The four Decimal amounts start at 0 and export as "0" until they are set.
    ''' </summary>
    Public Property ZhongLiang As Decimal = 0
    Public Property DaiShouJinE As Decimal = 0
    Public Property DestinationPaymentAmount As Decimal = 0
    Public Property DispatchFee As Decimal = 0
    Public Property ShangYiWangDianDaiMa As String = ""
    Public Property ShangYiWangDianMingCheng As String = ""
    Public Property CaoZuoWangDianDaiMa As String = ""
    Public Property CaoZuoWangDianMingCheng As String = ""
    Public Property YeWuYuanGongHao As String = ""
    Public Property YeWuYuanXingMing As String = ""
    Public Property YeWuYuanDianHua As String = ""
    Public Property CaoZuoYuanGongHao As String = ""
    Public Property CaoZuoYuanXingMing As String = ""
    Public Property CaoZuoDianNaoIP As String = ""

    ''' <summary>
    ''' Emits label-value pairs in fixed order, each pair after the first led by ",  ", plus a
    ''' trailing ",  ". For serial 5 and order A1 the line starts "序号: 5,  单号: A1,  ".
    ''' </summary>
    Public Function ToExportLine() As String
        ' Each string property must not be Nothing, since calling ToString on Nothing throws. The
        ' date and decimals format with the current culture.
        Dim args() As String = { _
         "序号: ", Me.SerialNumber.ToString() _
         , ",  单号: ", Me.OrderNumber.ToString() _
         , ",  签收日期: ", Me.QianShouRiQi.ToString() _
         , ",  签收状态: ", Me.QianShouZhuangTai.ToString() _
         , ",  签收人: ", Me.QianShouRen.ToString() _
         , ",  重量: ", Me.ZhongLiang.ToString() _
         , ",  代收金额: ", Me.DaiShouJinE.ToString() _
         , ",  到付金额: ", Me.DestinationPaymentAmount.ToString() _
         , ",  派费: ", Me.DispatchFee.ToString() _
         , ",  上一网点代码: ", Me.ShangYiWangDianDaiMa.ToString() _
         , ",  上一网点名称: ", Me.ShangYiWangDianMingCheng.ToString() _
         , ",  操作网点代码: ", Me.CaoZuoWangDianDaiMa.ToString() _
         , ",  操作网点名称: ", Me.CaoZuoWangDianMingCheng.ToString() _
         , ",  业务员工号: ", Me.YeWuYuanGongHao.ToString() _
         , ",  业务员姓名: ", Me.YeWuYuanXingMing.ToString() _
         , ",  业务员电话: ", Me.YeWuYuanDianHua.ToString() _
         , ",  操作员工号: ", Me.CaoZuoYuanGongHao.ToString() _
         , ",  操作员姓名: ", Me.CaoZuoYuanXingMing.ToString() _
         , ",  操作电脑IP: ", Me.CaoZuoDianNaoIP.ToString() _
         , ",  " _
        }
        ' The array holds 39 pieces: 19 label-value pairs plus the closing separator. They are
        ' joined with no extra delimiter, so the spacing comes entirely from the literals above.
        Return String.Concat(args)
    End Function
End Class
End Namespace
