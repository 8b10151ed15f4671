Namespace Labeling
''' <summary>
''' Holds a query split into shared text pieces, plus per-instance values that BuildLabel turns into
''' an extra filter clause.
''' </summary>
Class OrderLabel
    '日叶片表加角标 序号 单号位数 旺店编号
    Public Shared LabelTextPrimary As String()
    Public Shared LabelTextSecondary As String()
    Public Shared LabelTextTertiary As String()
    ''' <summary>
    ''' Fills the arrays once, before any shared member is first used.
    ''' </summary>
    Shared Sub New()
        LabelTextPrimary = {"select ", "sqrtjb.SMALL_INT1 as 序号,", "sqrtjb.VARCHAR0 as 单号位数, swddw.VARCHAR1 as 旺店名称 "}
        ' The self-join matches rows whose BIGINT1 equals the outer SMALL_INT1 and whose
        ' SMALL_INT0 is the same.
        LabelTextSecondary = {"    from ", "    sys_macro_query_t as sqrtjb", "    left join sys_macro_query_t as swddw on swddw.BIGINT1 = sqrtjb.SMALL_INT1 and swddw.SMALL_INT0=sqrtjb.SMALL_INT0 "}
        LabelTextTertiary = {"where sqrtjb.mark = 4 and   report_date(@WOR宏.BDate,@WOR宏.EDate,1,'sqrtjb.LONG_INT0=report_date.')  ", "", ""}

    End Sub
    Property SequenceNumber As Integer
    Property OrderNumberTail As String = ""
    Property WangDianMingCheng As String = ""
    Function BuildLabel() As String
        ' With SequenceNumber 5, an empty tail and name X, this yields " and sqrtjb.SMALL_INT1 = 5
        ' or sqrtjb.SMALL_INT1 = 1 and sqrtjb.VARCHAR0 = ', X'" and then a line break.
        Return String.Concat({" and sqrtjb.SMALL_INT1 = ", SequenceNumber.ToString, "", OrderNumberTail.ToString, " or sqrtjb.SMALL_INT1 = 1 and sqrtjb.VARCHAR0 = ', ", WangDianMingCheng.ToString, "'  " & vbCrLf})
    End Function
End Class

End Namespace
