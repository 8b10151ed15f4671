Namespace BS.NavigationBar
    ''' <summary>
    ''' Gives four inherited ThreeDSplitter settings new names. Each Splitter property reads and
    ''' writes the base member directly and holds no state of its own, so the old and new names
    ''' always show the same value.
    ''' </summary>
    Friend Class MTSplitter
        Inherits SplitterControls.ThreeDSplitter

        Public Property SplitterBorderColor() As Color
            Get
                Return OutlineColor
            End Get
            Set(ByVal value As Color)
                OutlineColor = value
            End Set
        End Property

        Public Property SplitterDarkColor() As Color
            Get
                Return SeparatorDarkColor
            End Get
            Set(ByVal value As Color)
                SeparatorDarkColor = value
            End Set
        End Property

        Public Property SplitterLightColor() As Color
            Get
                Return SeparatorLightColor
            End Get
            Set(ByVal value As Color)
                SeparatorLightColor = value
            End Set
        End Property

        ''' <summary>
        ''' Maps to GradientAngle, which is a Single.
        ''' </summary>
        Public Property SplitterPaintAngle() As Single
            Get
                Return GradientAngle
            End Get
            Set(ByVal value As Single)
                GradientAngle = value
            End Set
        End Property

    End Class
End Namespace
