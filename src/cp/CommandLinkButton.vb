Namespace cp
    ''' <summary>
    ''' A flat, borderless button that draws its own icon, a title and an optional smaller note on
    ''' top of the base button painting.
    ''' </summary>
    Friend Class CommandLinkButton
        Inherits System.Windows.Forms.Button

        ''' <summary>
        ''' Backs Active, which decides whether the icon is drawn and whether the text is shifted to
        ''' the right of it.
        ''' </summary>
        Private _showIcon As Boolean = True
        Private _title As String = ""
        Private _note As String = ""
        Private _image As Image
        Private _iconSize As Size = New Size(16, 16)

        Public Sub New()
            MyBase.New()
            Me.FlatStyle = FlatStyle.Flat
            Me.FlatAppearance.BorderSize = 0
        End Sub

        ''' <summary>
        ''' Each setter calls Invalidate, so a change is repainted at once.
        ''' </summary>
        Public Property Active() As Boolean
            Get
                Return _showIcon
            End Get
            Set(ByVal value As Boolean)
                _showIcon = value
                Invalidate()
            End Set
        End Property

        Public Property Title() As String
            Get
                Return _title
            End Get
            Set(ByVal value As String)
                _title = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Description, Caption and ImageSize only forward to Title, Note and IconSize, so they
        ''' share the same storage and trigger the same repaint.
        ''' </summary>
        Public Property Description() As String
            Get
                Return Title
            End Get
            Set(ByVal value As String)
                Title = value
            End Set
        End Property

        Public Property Note() As String
            Get
                Return _note
            End Get
            Set(ByVal value As String)
                _note = value
                Invalidate()
            End Set
        End Property

        Public Property Caption() As String
            Get
                Return Note
            End Get
            Set(ByVal value As String)
                Note = value
            End Set
        End Property

        Public Property IconImage() As Image
            Get
                Return _image
            End Get
            Set(ByVal value As Image)
                _image = value
                Invalidate()
            End Set
        End Property

        Public Property IconSize() As Size
            Get
                Return _iconSize
            End Get
            Set(ByVal value As Size)
                _iconSize = value
                Invalidate()
            End Set
        End Property

        Public Property ImageSize() As Size
            Get
                Return IconSize
            End Get
            Set(ByVal value As Size)
                IconSize = value
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' The base painting runs first, so anything it draws, such as Text, lies under the
            ' custom drawing.
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim left As Integer = 4
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            If _showIcon Then
                ' The icon is centred vertically: with Height 40 and the default 16 x 16 size, its
                ' top is (40 - 16) \ 2 = 12.
                Dim icon As New Rectangle(left, (Height - _iconSize.Height) \ 2, _iconSize.Width, _iconSize.Height)
                If _image IsNot Nothing Then
                    g.DrawImage(_image, icon)
                Else
                    ' With no image set, a default arrow is drawn: a horizontal shaft plus a
                    ' chevron running from mid-width to the right edge.
                    Using arrow As New Pen(Color.FromArgb(96, 155, 173), 2)
                        g.DrawLine(arrow, icon.Left + 2, icon.Top + icon.Height \ 2, icon.Right - 2, icon.Top + icon.Height \ 2)
                        g.DrawLines(arrow, New Point() {New Point(icon.Right - icon.Width \ 2, icon.Top + 3), New Point(icon.Right - 2, icon.Top + icon.Height \ 2), New Point(icon.Right - icon.Width \ 2, icon.Bottom - 3)})
                    End Using
                End If
                ' Text starts 4 px after the icon, giving 4 + 16 + 4 = 24 with the default size.
                ' With the icon off it starts at 4.
                left = icon.Right + 4
            End If
            ' Disabled buttons draw both lines in GrayText instead of ForeColor.
            Dim textColor As Color = If(Enabled, ForeColor, SystemColors.GrayText)
            Dim flags As TextFormatFlags = TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine
            ' An empty note centres a single title line vertically. Otherwise the title sits at
            ' top 2 and the note fills the space below it.
            If _note = "" Then
                TextRenderer.DrawText(g, _title, Font, New Rectangle(left, 0, Width - left, Height), textColor, flags Or TextFormatFlags.VerticalCenter)
            Else
                ' The note font is 75% of the button's font, so 12 pt gives 9 pt. Using disposes
                ' it after drawing.
                Using small As New Font(Font.FontFamily, Font.Size * 0.75F)
                    ' The measured height puts the note directly under the title: a title 20 px
                    ' high places the note's box at y 22 with a height of Height - 22.
                    Dim titleHeight As Integer = TextRenderer.MeasureText(_title, Font).Height
                    TextRenderer.DrawText(g, _title, Font, New Rectangle(left, 2, Width - left, titleHeight), textColor, flags)
                    TextRenderer.DrawText(g, _note, small, New Rectangle(left, 2 + titleHeight, Width - left, Height - titleHeight - 2), textColor, flags)
                End Using
            End If
        End Sub

    End Class
End Namespace
