' Keeps a borderless layered window framed around another form, 5 pixels larger on every side,
' showing a nine-grid image with per-pixel alpha. The constructor copies the followed form's
' geometry and subscribes to its move, resize and visibility events. It then renders the bitmap
' and adds click-through styles. After that, moves only reposition the overlay, while resizes also
' redraw the bitmap to the new size.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Interop

Namespace Overlay
Partial Friend Class OverlayForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Followed form whose bounds and visibility drive every handler; set once in the constructor.
    ''' </summary>
    Private _baseform As Form

    Public Sub New(ByVal baseForm As t.BaseForm)
        _baseform = baseForm
        InitializeComponent()

        Me.TopMost = baseForm.TopMost
        baseForm.BringToFront()
        Me.ShowInTaskbar = False
        Me.FormBorderStyle = FormBorderStyle.None
        ' Base at (100,200) sized 300x400 gives an overlay at (95,195) sized 310x410, a 5-pixel
        ' band around it.
        Me.Location = New System.Drawing.Point(baseForm.Location.X - 5, baseForm.Location.Y - 5)
        Me.Icon = baseForm.Icon
        Me.ShowIcon = baseForm.ShowIcon
        Me.Width = baseForm.Width + 10
        Me.Height = baseForm.Height + 10
        Me.Text = baseForm.Text

        ' The window handle must exist before RenderLayeredBitmap and DefUpDate run, since both
        ' pass Me.Handle to native calls.
        AddHandler baseForm.LocationChanged, AddressOf Me_LocationChanged
        AddHandler baseForm.SizeChanged, AddressOf Me_SizeChanged
        AddHandler baseForm.VisibleChanged, AddressOf Me_VisibleChanged

        RenderLayeredBitmap()
        DefUpDate()
    End Sub

    ''' <summary>
    ''' Repeats the constructor setup against _baseform; each call subscribes the three handlers
    ''' once more.
    ''' </summary>
    Private Sub 实现跟随父窗体移动()
        Me.TopMost = _baseform.TopMost
        _baseform.BringToFront()
        Me.ShowInTaskbar = False
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Location = New System.Drawing.Point(_baseform.Location.X - 5, _baseform.Location.Y - 5)
        Me.Icon = _baseform.Icon
        Me.ShowIcon = _baseform.ShowIcon
        Me.Width = _baseform.Width + 10
        Me.Height = _baseform.Height + 10
        Me.Text = _baseform.Text

        AddHandler _baseform.LocationChanged, AddressOf Me_LocationChanged
        AddHandler _baseform.SizeChanged, AddressOf Me_SizeChanged
        AddHandler _baseform.VisibleChanged, AddressOf Me_VisibleChanged

        RenderLayeredBitmap()
        DefUpDate()
    End Sub

    Protected Overloads Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' WS_EX_LAYERED is added at creation so UpdateLayeredWindow can supply the window's
            ' whole appearance.
            Dim baseParams As CreateParams = MyBase.CreateParams
            ' WS_EX_LAYERED
            baseParams.ExStyle = baseParams.ExStyle Or &H80000
            Return baseParams
        End Get
    End Property

    Private Sub ApplyPaintStyles()
        ' Disables autoscaling so the pixel size copied from the base form is not rescaled.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.OptimizedDoubleBuffer, True)
        Me.UpdateStyles()
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.None
    End Sub

    Private Sub Me_LocationChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.Location = New System.Drawing.Point(_baseform.Left - 5, _baseform.Top - 5)
    End Sub

    ''' <summary>
    ''' Layered content is a fixed-size bitmap, so a new size needs a fresh render matching Me.Width
    ''' and Me.Height.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.Width = _baseform.Width + 10
        Me.Height = _baseform.Height + 10
        RenderLayeredBitmap()
    End Sub

    Private Sub Me_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.Visible = _baseform.Visible
    End Sub

    Private Sub DefUpDate()
        ' GWL_EXSTYLE (-20) is read and extended; WS_EX_TRANSPARENT lets mouse input pass through
        ' to windows beneath. The return value is not used.
        Dim exStyle = NativeMethods.GetWindowLong(Me.Handle, -20)
        ' WS_EX_LAYERED Or WS_EX_TRANSPARENT
        Dim styleRes = NativeMethods.SetWindowLong(Me.Handle, -20, exStyle Or &H80020)
    End Sub

    ''' <summary>
    ''' Draws the frame into an ARGB bitmap, converts it to a GDI bitmap in a screen-compatible
    ''' memory DC, and pushes it with UpdateLayeredWindow at the overlay's current position and
    ''' size.
    ''' </summary>
    Public Sub RenderLayeredBitmap()
        Dim margins As Rectangle
        Dim bmp As Bitmap
        Dim g As Graphics
        Dim hbmp As IntPtr
        Dim memDc As IntPtr
        Dim oldBmp As IntPtr
        Dim screenDc As IntPtr
        Dim beginSize As NativeMethods.SIZE
        Dim blend As NativeMethods.BLENDFUNCTION
        Dim srcPos As NativeMethods.POINT
        Dim invalidFormat As Boolean

        ' 将图像画到bitmap里
        bmp = New Bitmap(_baseform.Width + 10, _baseform.Height + 10)
        margins = New Rectangle(20, 20, 20, 20)
        g = Graphics.FromImage(bmp)
        g.SmoothingMode = SmoothingMode.HighQuality
        g.PixelOffsetMode = PixelOffsetMode.HighQuality
        Painting.SkinPainter.DrawNineGrid(g, Resources.ResourceLoader.ResourceBitmap18(), Me.ClientRectangle, Rectangle.FromLTRB(margins.X, margins.Y, margins.Width, margins.Height), 1, 1)
        g.Dispose()

        ' Per-pixel alpha blending needs a canonical format with an alpha channel; the default
        ' Bitmap constructor yields 32bppArgb, which passes.
        invalidFormat = Not Image.IsCanonicalPixelFormat(bmp.PixelFormat) Or Not Image.IsAlphaPixelFormat(bmp.PixelFormat)
        If invalidFormat Then
            Throw New ApplicationException(Resources2.ResourceStrings.GetString(5232))
        End If

        oldBmp = IntPtr.Zero
        ' 获取内存dc
        screenDc = NativeMethods.GetDC(IntPtr.Zero)
        hbmp = IntPtr.Zero
        memDc = NativeMethods.CreateCompatibleDC(screenDc)

        Try
            Dim topLoc As New NativeMethods.POINT(Me.Left, Me.Top)
            beginSize = New NativeMethods.SIZE(Me.Width, Me.Height)
            blend = New NativeMethods.BLENDFUNCTION()
            srcPos = New NativeMethods.POINT(0, 0)

            ' 获取位图句柄
            hbmp = bmp.GetHbitmap(Color.FromArgb(0))
            oldBmp = NativeMethods.SelectObject(memDc, hbmp)

            ' 设置坐标和透明度
            blend.BlendOp = 0
            ' Byte.Parse throws unless the resource text is an integer from 0 to 255.
            blend.SourceConstantAlpha = Byte.Parse(Resources2.ResourceStrings.GetString(5276))
            ' AlphaFormat 1 is AC_SRC_ALPHA and BlendOp 0 is AC_SRC_OVER; the final argument 2 is
            ' ULW_ALPHA.
            blend.AlphaFormat = 1
            blend.BlendFlags = 0

            ' 更新图片到桌面
            NativeMethods.UpdateLayeredWindow(Me.Handle, screenDc, topLoc, beginSize, memDc, srcPos, 0, blend, 2)
        Finally
            ' If GetHbitmap failed, hbmp stays zero and nothing is reselected or deleted.
            ' Otherwise the previous bitmap is selected back first, because GDI objects should not
            ' be deleted while selected into a DC.
            If hbmp <> IntPtr.Zero Then
                ' 恢复bmp
                NativeMethods.SelectObject(memDc, oldBmp)
                NativeMethods.DeleteObject(hbmp)
            End If
            NativeMethods.ReleaseDC(IntPtr.Zero, screenDc)
            NativeMethods.DeleteDC(memDc)
            bmp.Dispose()
        End Try
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
    End Sub

    Friend Class WindowStyler

        ''' <summary>
        ''' DirectCast throws unless target is a Control. HandleRef keeps target reachable during
        ''' the native calls, and WS_SYSMENU and WS_MINIMIZEBOX are ORed into GWL_STYLE (-16).
        ''' </summary>
        Public Shared Sub ApplyWindowStyle(ByVal target As Object)
            Dim style As Integer
            Dim handle As New HandleRef(target, DirectCast(target, Control).Handle)
            ' GWL_STYLE
            style = NativeMethods.GetWindowLong(handle.Handle, -16)
            handle = New HandleRef(target, DirectCast(target, Control).Handle)
            ' WS_SYSMENU Or WS_MINIMIZEBOX
            NativeMethods.SetWindowLong(handle.Handle, -16, style Or &H80000 Or &H20000)
        End Sub

    End Class

End Class
End Namespace
