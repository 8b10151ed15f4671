Namespace t
    ''' <summary>
    ''' Form without a border that, once shown, tries to open an OverlayForm for itself and disposes
    ''' it when closing. LoadCompleted records that OnShown has finished.
    ''' </summary>
    Friend Class BaseForm
        Inherits System.Windows.Forms.Form

        Private _shadow As Overlay.OverlayForm
        Public LoadCompleted As Boolean

        Public Sub New()
            MyBase.New()
            ' The form is borderless by default. BorderMode and WindowBorderStyle both write this
            ' same style, so either can bring a border back.
            MyBase.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        End Sub

        Public Property AllowMaximize() As Boolean
            Get
                Return MyBase.MaximizeBox
            End Get
            Set(ByVal value As Boolean)
                MyBase.MaximizeBox = value
            End Set
        End Property

        Public Property BorderMode() As System.Windows.Forms.FormBorderStyle
            Get
                Return MyBase.FormBorderStyle
            End Get
            Set(ByVal value As System.Windows.Forms.FormBorderStyle)
                MyBase.FormBorderStyle = value
            End Set
        End Property

        Public Property WindowBorderStyle() As System.Windows.Forms.FormBorderStyle
            Get
                Return BorderMode
            End Get
            Set(ByVal value As System.Windows.Forms.FormBorderStyle)
                BorderMode = value
            End Set
        End Property

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            ' Any exception from creating or showing the overlay is also swallowed, leaving the
            ' form without one.
            Try
                ' Without user32/gdi32 (Mono) the layered shadow can't be drawn: no shadow then.
                Interop.NativeMethods.ReleaseDC(IntPtr.Zero, Interop.NativeMethods.GetDC(IntPtr.Zero))
                _shadow = New Overlay.OverlayForm(Me)
                _shadow.Show()
            Catch ex As Exception
                _shadow = Nothing
            End Try
            ' Set whether or not the overlay came up.
            LoadCompleted = True
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            ' The overlay is disposed before the base class raises FormClosed.
            If _shadow IsNot Nothing Then
                _shadow.Dispose()
                _shadow = Nothing
            End If
            MyBase.OnFormClosed(e)
        End Sub

    End Class
End Namespace
