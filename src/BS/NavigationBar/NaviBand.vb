Imports System.ComponentModel

Namespace BS.NavigationBar
    Friend Class NaviBand
        Inherits Panel

        ''' <summary>
        ''' Created once in the constructor and docked to fill the band. ClientArea returns this
        ''' same panel, and LayoutStyle only changes its colour.
        ''' </summary>
        Private ReadOnly _clientArea As Panel
        Private _layoutStyle As NaviLayoutStyle

        Public Sub New()
            _clientArea = New Panel()
            _clientArea.Dock = DockStyle.Fill
            Controls.Add(_clientArea)
            ' Set through the property rather than the field, so the initial Flat style also gives
            ' the client area SystemColors.Control.
            LayoutStyle = NaviLayoutStyle.Flat
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            ' Chains to the default constructor first, so the client area exists before the band
            ' joins the container.
            container.Add(Me)
        End Sub

        Public ReadOnly Property ClientArea As Panel
            Get
                Return _clientArea
            End Get
        End Property

        Public Property SmallImage As Image

        Public Property LayoutStyle As NaviLayoutStyle
            Get
                Return _layoutStyle
            End Get
            Set(ByVal value As NaviLayoutStyle)
                _layoutStyle = value
                If value = NaviLayoutStyle.Gradient Then
                    _clientArea.BackColor = Color.FromArgb(227, 239, 255)
                Else
                    _clientArea.BackColor = SystemColors.Control
                End If
            End Set
        End Property
    End Class
End Namespace
