' Holds one numbered record with two text values, plus shared label arrays read from
' ResourceStrings.zuo. BuildSummary joins resource text and the property values into one string,
' and XuHao reads and writes the same value as SequenceNo.
Imports Resources2

Namespace App.Textbooks
Friend Class TextbookInfo
    Public Shared SetupLabels As String() = New String() {ResourceStrings.zuo(5306), ResourceStrings.zuo(52612), ResourceStrings.zuo(52624)}
    Public Shared TitleLabels As String() = New String() {ResourceStrings.zuo(5566), ResourceStrings.zuo(52636), ResourceStrings.zuo(52672)}
    ''' <summary>
    ''' The last two entries use the same id, 6230, so they hold the same text.
    ''' </summary>
    Public Shared RowLabels As String() = New String() {ResourceStrings.zuo(6222), ResourceStrings.zuo(6230), ResourceStrings.zuo(6230)}

    Property SequenceNo As Integer
    Property JiaoBenMingCheng As String = ""
    Property JiaoBenNeiRong As String = ""

    Function BuildSummary() As String
        ' Dim list(6) makes seven slots, 0 to 6. Resource text alternates with the three values,
        ' and Concat joins them with no separator.
        Dim list(6) As String
        list(0) = ResourceStrings.zuo(6308)
        list(1) = SequenceNo.ToString()
        list(2) = ResourceStrings.zuo(52704)
        list(3) = JiaoBenMingCheng.ToString()
        list(4) = ResourceStrings.zuo(52722)
        list(5) = JiaoBenNeiRong.ToString()
        list(6) = ResourceStrings.zuo(6684)
        Return String.Concat(list)
    End Function

    ' Id 5566 names the first property of every record class that lists it (ShopInfo's XuHao), so each answers to that name.
    Public Property XuHao As Integer
        Get
            Return SequenceNo
        End Get
        Set(value As Integer)
            SequenceNo = value
        End Set
    End Property
End Class
End Namespace
