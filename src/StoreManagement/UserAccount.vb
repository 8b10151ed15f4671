' Holds one account row and builds an SQL UPDATE text for the 账号 table from it. Three shared
' twelve-entry arrays line up by index: column labels, matching property names, and resource
' strings. BuildRecord writes ten columns, 序号 through 移动端有效日期, passing text fields through
' EscapeSqlText and dates through DateTime.ToString. Memo and the two ID properties are left out
' of the statement.
Namespace StoreManagement
Friend Class UserAccount
    ' No visible SQL names the columns of DianNaoDuanID and YiDongDuanID; they bear the names of their properties.
    Public Shared LabelTable As String() = New String() {"序号", "工号", "姓名", "密码", "管理员", "所属王店", "权限", "启用", "电脑端有效日期", "移动端有效日期", "DianNaoDuanID", "YiDongDuanID"}
    ''' <summary>
    ''' Entry i names the property for column LabelTable(i), so all three arrays must keep the same
    ''' order and length.
    ''' </summary>
    Public Shared LabelTableB As String() = New String() {"SerialNumber", "GongHao", "XingMing", "Password", "GuanLiYuan", "WangDianDaiMa", "QuanXian", "QiYong", "DianNaoDuan", "YiDongDuan", "DianNaoDuanID", "YiDongDuanID"}
    ''' <summary>
    ''' The date columns at indexes 8 and 9 take string 6238, index 0 takes 6222, and the rest take
    ''' 6230.
    ''' </summary>
    Public Shared LabelTableC As String() = New String() {Resources2.ResourceStrings.GetString(6222), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6238), Resources2.ResourceStrings.GetString(6238), Resources2.ResourceStrings.GetString(6230), Resources2.ResourceStrings.GetString(6230)}
    Public Memo As Object
    Public Property SerialNumber As Int32
    Public Property GongHao As String = ""
    Public Property XingMing As String = ""
    Public Property Password As String = ""

    '关联管理员
    Public Property GuanLiYuan As String = ""

    '关联王店代码
    Public Property WangDianDaiMa As String = ""


    '权限
    Public Property QuanXian As String = ""


    '启用
    Public Property QiYong As String = ""

    '电脑端显示有效日期
    Public Property DianNaoDuan As DateTime = Format(Now, "yyyy-MM-dd")

    '移动端显示有效日期
    Public Property YiDongDuan As DateTime = Format(Now, "yyyy-MM-dd")

    Public Property DianNaoDuanID As String = ""
    Public Property YiDongDuanID As String = ""

    Public Function BuildRecord() As String
        ' Slots 0 to 20 alternate: even slots hold fixed SQL text, odd slots hold values, and slot
        ' 20 closes the last quote.
        Dim suo() As String = New String(20) {}
        suo(0) = "update 账号 set  序号=  '"
        suo(1) = SerialNumber.ToString()
        suo(2) = "', 工号=  '"
        suo(3) = EscapeSqlText(GongHao.ToString())
        suo(4) = "', 姓名=  '"
        suo(5) = EscapeSqlText(XingMing.ToString())
        suo(6) = "', 密码= '"
        suo(7) = EscapeSqlText(Password.ToString())
        suo(8) = "', 管理员= '"
        suo(9) = EscapeSqlText(GuanLiYuan.ToString())
        suo(10) = "', 所属王店= '"
        suo(11) = EscapeSqlText(WangDianDaiMa.ToString())
        suo(12) = "', 权限= '"
        suo(13) = EscapeSqlText(QuanXian.ToString())
        suo(14) = "', 启用= '"
        suo(15) = EscapeSqlText(QiYong.ToString())
        suo(16) = "', 电脑端有效日期= '"
        ' Uses the current culture's default DateTime format, not the yyyy-MM-dd pattern of the
        ' defaults.
        suo(17) = DianNaoDuan.ToString()
        suo(18) = "', 移动端有效日期= '"
        suo(19) = YiDongDuan.ToString()
        suo(20) = "'"

        BuildRecord = String.Concat(suo)
    End Function

    Private Shared Function EscapeSqlText(ByVal value As String) As String
        ' For example, O'Ne\il becomes O''Ne\\il. A Nothing value would throw, which the ""
        ' defaults avoid.
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    Public Sub New()
        YiDongDuanID = ""
        DianNaoDuanID = ""
        QiYong = ""
        Memo = ""
        WangDianDaiMa = ""
        QuanXian = ""
        ' The yyyy-MM-dd text converts back to today at midnight.
        DianNaoDuan = Format(Now, "yyyy-MM-dd")
        SerialNumber = 0
        GuanLiYuan = ""
        YiDongDuan = Format(Now, "yyyy-MM-dd")
        GongHao = ""
        Password = ""
        XingMing = ""
    End Sub
End Class
End Namespace
