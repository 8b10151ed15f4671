Namespace Records
Class CodeRecord
    Public Shared CodeTemplates, LabelTemplates, HintTemplates As String()
    ''' <summary>
    ''' Runs once, before the class is first used, and fills each of the three shared arrays with
    ''' three resource strings; in HintTemplates the second and third entries come from the same id.
    ''' </summary>
    Shared Sub New()
        CodeTemplates = New String() {Resources2.ResourceStrings.zuo(5306), Resources2.ResourceStrings.zuo(53774), Resources2.ResourceStrings.zuo(53782)}
        LabelTemplates = New String() {Resources2.ResourceStrings.zuo(5566), Resources2.ResourceStrings.zuo(53790), Resources2.ResourceStrings.zuo(53810)}
        HintTemplates = New String() {Resources2.ResourceStrings.zuo(6222), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230)}
    End Sub
    ''' <summary>
    ''' Stored as Int64 but written only through the Integer setter, so any value read back fits in
    ''' an Integer.
    ''' </summary>
    Private sequenceNumberValue As Int64 = 0
    ''' <summary> 唯一编号
    ''' </summary>
    Public Property SequenceNumber As Integer
        Get
            Return sequenceNumberValue
        End Get
        Set(ByVal value As Integer)
            sequenceNumberValue = value
        End Set
    End Property
    Private provinceValue = ""
    ''' <summary>省份
    ''' </summary>
    Public Property ShengFen As String
        Get
            Return provinceValue
        End Get
        Set(ByVal value As String)
            provinceValue = value
        End Set
    End Property
    Private codeValue = ""
    ''' <summary>代码
    ''' </summary>
    Public Property Code As String
        Get
            Return codeValue
        End Get
        Set(ByVal value As String)
            codeValue = value
        End Set
    End Property

    ''' <summary>
    ''' Builds seven pieces, resource text alternating with the three property values, and joins
    ''' them; with SequenceNumber 3, ShengFen "A" and Code "B" the result is text, "3", text, "A",
    ''' text, "B", text. ShengFen and Code must not be Nothing, or the ToString calls throw.
    ''' </summary>
    Public Function FormatRecord() As String
        Dim parts = New String(6) {}
        parts(0) = Resources2.ResourceStrings.zuo(6308)
        parts(1) = SequenceNumber.ToString()
        parts(2) = Resources2.ResourceStrings.zuo(53824)
        parts(3) = ShengFen.ToString()
        parts(4) = Resources2.ResourceStrings.zuo(53838)
        parts(5) = Code.ToString()
        parts(6) = Resources2.ResourceStrings.zuo(6684)
        Return String.Concat(parts)
    End Function

    ' Id 5566 names the first property of every record class that lists it (ShopInfo's XuHao), so each answers to that name.
    Public Property XuHao As Integer
        Get
            ' Reads and writes the same field as SequenceNumber.
            Return SequenceNumber
        End Get
        Set(value As Integer)
            SequenceNumber = value
        End Set
    End Property
End Class
End Namespace
