Namespace ap
    ''' <summary>
    ''' The count and totals of a summary query. Each slot has one field; the other names that
    ''' writers and readers use are properties over that field.
    ''' </summary>
    Friend Class QueryResult
        ''' <summary>
        ''' Backs RecordCount, Count and TotalCount, so a write through any one of the three changes
        ''' what all three return.
        ''' </summary>
        Public fyw As Integer
        ''' <summary>
        ''' Backs TotalAmount, TotalValue and Total, shared the same way as fyw.
        ''' </summary>
        Public fza As Double
        Public fzb As Double

        ''' <summary>
        ''' Setting RecordCount to 5 and then reading Count or TotalCount gives 5, because all three
        ''' go through fyw.
        ''' </summary>
        Public Property RecordCount As Integer
            Get
                Return fyw
            End Get
            Set(ByVal value As Integer)
                fyw = value
            End Set
        End Property

        Public Property Count As Integer
            Get
                Return fyw
            End Get
            Set(ByVal value As Integer)
                fyw = value
            End Set
        End Property

        Public Property TotalCount As Integer
            Get
                Return fyw
            End Get
            Set(ByVal value As Integer)
                fyw = value
            End Set
        End Property

        ''' <summary>
        ''' Setting Total to 12.5 makes TotalAmount and TotalValue read 12.5 as well.
        ''' </summary>
        Public Property TotalAmount As Double
            Get
                Return fza
            End Get
            Set(ByVal value As Double)
                fza = value
            End Set
        End Property

        Public Property TotalValue As Double
            Get
                Return fza
            End Get
            Set(ByVal value As Double)
                fza = value
            End Set
        End Property

        Public Property Total As Double
            Get
                Return fza
            End Get
            Set(ByVal value As Double)
                fza = value
            End Set
        End Property
    End Class
End Namespace
