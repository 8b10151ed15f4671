' Keeps one record's nine values in auto-implemented properties. A second set of English-named
' properties reads and writes the same compiler-generated backing fields, so both names share one
' value. Describe joins the nine values in a fixed order, with resource-string pieces between
' them, into one string. Three shared nine-entry string arrays are filled once from resource
' lookups when the class is first used.
Imports System.Text

Namespace Dispatch2
''' <summary>
''' Holds one record's nine properties. Each of the three shared tables also has nine entries.
''' </summary>
Friend Class DispatchRecord
    ''' <summary>
    ''' Public shared fields that any code can read or replace; no member of this class reads them
    ''' after the shared constructor fills them.
    ''' </summary>
    Public Shared StaticTableA As String()
    Public Shared StaticTableB As String()
    Public Shared StaticTableC As String()
    ''' <summary>
    ''' The runtime runs this once, before the first instance is created or a shared member is used.
    ''' Each entry is a lookup by integer id. In StaticTableC, id 6230 fills seven of the nine
    ''' slots, so those slots hold equal text.
    ''' </summary>
    Shared Sub New()
        StaticTableA = New String() {Resources2.ResourceStrings.zuo(5306), Resources2.ResourceStrings.zuo(16552), Resources2.ResourceStrings.zuo(10476), Resources2.ResourceStrings.zuo(34644), Resources2.ResourceStrings.zuo(616), Resources2.ResourceStrings.zuo(55802), Resources2.ResourceStrings.zuo(57400), Resources2.ResourceStrings.zuo(55814), Resources2.ResourceStrings.zuo(17724)}
        StaticTableB = New String() {Resources2.ResourceStrings.zuo(5566), Resources2.ResourceStrings.zuo(57412), Resources2.ResourceStrings.zuo(57430), Resources2.ResourceStrings.zuo(40568), Resources2.ResourceStrings.zuo(57450), Resources2.ResourceStrings.zuo(55884), Resources2.ResourceStrings.zuo(57480), Resources2.ResourceStrings.zuo(55914), Resources2.ResourceStrings.zuo(55822)}
        StaticTableC = New String() {Resources2.ResourceStrings.zuo(6222), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6246), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230), Resources2.ResourceStrings.zuo(6230)}
    End Sub

    ''' <summary>
    ''' Starting every string at "" lets Describe call ToString on a fresh record. A string later
    ''' set to Nothing makes Describe throw NullReferenceException.
    ''' </summary>
    Public Sub New()
        Me.SequenceNumber = 0
        Me.GongHao = ""
        Me.XingMing = ""
        Me.DispatchAmount = 0D
        Me.DispatchTemplate = ""
        Me.LianXiDianHua = ""
        Me.PaiJianQuYu = ""
        Me.QiYong = ""
        Me.WangDianDaiMa = ""
    End Sub

    ''' <summary>
    ''' Auto-properties get backing fields named with a leading underscore (_GongHao,
    ''' _DispatchAmount, and so on). The alias properties below use these fields directly.
    ''' </summary>
    Property SequenceNumber As Integer
    Property GongHao As String
    Property XingMing As String

    Property DispatchAmount As Decimal

    Property DispatchTemplate As String

    Property LianXiDianHua As String

    Property PaiJianQuYu As String

    Property QiYong As String

    Property WangDianDaiMa As String

    ''' <summary>
    ''' Shares _GongHao with GongHao. Setting EmployeeCode to "A1" makes GongHao return "A1" as
    ''' well.
    ''' </summary>
    Property EmployeeCode As String
        Get
            Return _GongHao
        End Get
        Set(value As String)
            _GongHao = value
        End Set
    End Property

    Property EmployeeName As String
        Get
            Return _XingMing
        End Get
        Set(value As String)
            _XingMing = value
        End Set
    End Property

    Property DispatchFee As Decimal
        Get
            Return _DispatchAmount
        End Get
        Set(value As Decimal)
            _DispatchAmount = value
        End Set
    End Property

    Property DispatchScript As String
        Get
            Return _DispatchTemplate
        End Get
        Set(value As String)
            _DispatchTemplate = value
        End Set
    End Property

    Property ContactPhone As String
        Get
            Return _LianXiDianHua
        End Get
        Set(value As String)
            _LianXiDianHua = value
        End Set
    End Property

    Property DispatchArea As String
        Get
            Return _PaiJianQuYu
        End Get
        Set(value As String)
            _PaiJianQuYu = value
        End Set
    End Property

    ''' <summary>
    ''' Holds free text rather than a Boolean, so no value is checked or normalised.
    ''' </summary>
    Property EnabledFlag As String
        Get
            Return _QiYong
        End Get
        Set(value As String)
            _QiYong = value
        End Set
    End Property

    Property OutletCode As String
        Get
            Return _WangDianDaiMa
        End Get
        Set(value As String)
            _WangDianDaiMa = value
        End Set
    End Property

    ''' <summary>
    ''' Makes 19 appends: ten resource pieces, with the nine values between them, in declaration
    ''' order. On a new record, every value slot is empty except SequenceNumber "0" and
    ''' DispatchAmount "0".
    ''' </summary>
    Public Function Describe() As String
        Dim sql As New StringBuilder
        sql.Append(Resources2.ResourceStrings.zuo(6308))
        sql.Append(SequenceNumber.ToString())
        sql.Append(Resources2.ResourceStrings.zuo(57506))
        sql.Append(GongHao.ToString())
        sql.Append(Resources2.ResourceStrings.zuo(57520))
        sql.Append(XingMing.ToString())
        sql.Append(Resources2.ResourceStrings.zuo(40584))
        ' Decimal.ToString() uses the current culture, so 12.5 can appear as "12,5".
        sql.Append(DispatchAmount.ToString())
        sql.Append(Resources2.ResourceStrings.zuo(57534))
        sql.Append(DispatchTemplate.ToString())
        sql.Append(Resources2.ResourceStrings.zuo(55978))
        sql.Append(LianXiDianHua.ToString())
        sql.Append(Resources2.ResourceStrings.zuo(57552))
        sql.Append(PaiJianQuYu.ToString())
        sql.Append(Resources2.ResourceStrings.zuo(55996))
        sql.Append(QiYong.ToString())
        sql.Append(Resources2.ResourceStrings.zuo(55930))
        sql.Append(WangDianDaiMa.ToString())
        sql.Append(Resources2.ResourceStrings.zuo(6684))

        Return sql.ToString()
    End Function

    ' Id 5566 names the first property of every record class that lists it (ShopInfo's XuHao), so each answers to that name.
    Public Property XuHao As Integer
        Get
            ' Goes through the SequenceNumber property rather than its field, so XuHao and
            ' SequenceNumber always agree.
            Return SequenceNumber
        End Get
        Set(value As Integer)
            SequenceNumber = value
        End Set
    End Property
End Class
End Namespace
