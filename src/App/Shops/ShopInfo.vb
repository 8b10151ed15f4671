Imports Resources2

Namespace App.Shops
Friend Class ShopInfo

    ''' <summary>
    ''' Nine entries, one per property in declaration order from XuHao to DanHaoWeiShu; all three
    ''' label arrays must keep this length and order.
    ''' </summary>
    Public Shared PrimaryLabels As String() = New String() {ResourceStrings.zuo(5306), ResourceStrings.zuo(17724), ResourceStrings.zuo(54784), ResourceStrings.zuo(53774), ResourceStrings.zuo(55784), ResourceStrings.zuo(55792), ResourceStrings.zuo(55802), ResourceStrings.zuo(55814), ResourceStrings.zuo(54772)}

    Public Shared SecondaryLabels As String() = New String() {ResourceStrings.zuo(5566), ResourceStrings.zuo(55822), ResourceStrings.zuo(54824), ResourceStrings.zuo(53790), ResourceStrings.zuo(55852), ResourceStrings.zuo(55866), ResourceStrings.zuo(55884), ResourceStrings.zuo(55914), ResourceStrings.zuo(54796)}

    ''' <summary>
    ''' Only the first entry differs; the other eight share one resource.
    ''' </summary>
    Public Shared TertiaryLabels As String() = New String() {ResourceStrings.zuo(6222), ResourceStrings.zuo(6230), ResourceStrings.zuo(6230), ResourceStrings.zuo(6230), ResourceStrings.zuo(6230), ResourceStrings.zuo(6230), ResourceStrings.zuo(6230), ResourceStrings.zuo(6230), ResourceStrings.zuo(6230)}

    ''' <summary>
    ''' 自增序号
    ''' </summary>
    Public Property XuHao As Integer = 0

    ''' <summary>
    ''' 网点代码
    ''' </summary>
    Public Property WangDianDaiMa As String = ""

    ''' <summary>
    ''' 网点名称
    ''' </summary>
    Public Property WangDianMingCheng As String = ""

    ''' <summary>
    ''' 省份
    ''' </summary>
    Public Property ShengFen As String = ""

    ''' <summary>
    ''' 地址
    ''' </summary>
    Public Property DiZhi As String = ""

    ''' <summary>
    ''' 负责人姓名
    ''' </summary>
    Public Property FuZeRen As String = ""

    ''' <summary>
    ''' 负责人联系电话
    ''' </summary>
    Public Property LianXiDianHua As String = ""

    ''' <summary>
    ''' 是否启用
    ''' </summary>
    Public Property QiYong As String = ""

    ''' <summary>
    ''' 单号尾数，为一个一版本单号的尾数，该字段是可有可无的
    ''' </summary>
    Public Property DanHaoWeiShu As String = ""

    ''' <summary>
    ''' 拼接网点信息
    ''' </summary>
    Public Function BuildSummary() As String
        ' Labels and values alternate, ending with a closing string; DanHaoWeiShu is left out. No
        ' string property may be Nothing, since ToString on it would throw.
        Dim content = New String() {ResourceStrings.zuo(6308), XuHao.ToString(), ResourceStrings.zuo(55930), WangDianDaiMa.ToString(), ResourceStrings.zuo(54880), WangDianMingCheng.ToString(), ResourceStrings.zuo(53824), ShengFen.ToString(), ResourceStrings.zuo(55948), DiZhi.ToString(), ResourceStrings.zuo(55962), FuZeRen.ToString(), ResourceStrings.zuo(55978), LianXiDianHua.ToString(), ResourceStrings.zuo(55996), QiYong.ToString(), ResourceStrings.zuo(6684)}
        Dim s As String = String.Concat(content)
        Return s
    End Function

End Class
End Namespace
