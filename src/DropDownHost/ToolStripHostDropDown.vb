Namespace DropDownHost
    ''' <summary>
    ''' Hosts a single content control inside a ToolStripControlHost so it pops up as a drop-down,
    ''' and disposes itself when that content is disposed.
    ''' </summary>
    Friend Class ToolStripHostDropDown

        Private _content As Control
        Private _host As ToolStripControlHost
        ''' <summary>
        ''' Whether showing fades in; the constructor replaces the True default from the system menu
        ''' settings.
        ''' </summary>
        Private _fade As Boolean = True

#Region "构造函数."

        Public Sub New(ByVal content As Control)
            InitializeComponent()

            If content Is Nothing Then
                Throw New ArgumentNullException(Resources2.ResourceStrings.zuo(18194))
            End If

            Me._content = content
            ' Fade only when both menu animation and menu fading are enabled in the system
            ' settings.
            Me._fade = SystemInformation.IsMenuAnimationEnabled AndAlso SystemInformation.IsMenuFadeEnabled
            Me._host = New ToolStripControlHost(content)
            ' AutoSize off keeps the host's size from being recomputed by layout.
            Me._host.AutoSize = False

            ' Chained assignment zeroes the host's margin and padding and this drop-down's margin
            ' and padding, so the content fills it edge to edge.
            Me.Padding = InlineAssignHelper(Me.Margin, InlineAssignHelper(Me._host.Padding, InlineAssignHelper(Me._host.Margin, Padding.Empty)))
            content.Location = Point.Empty
            Me.Items.Add(Me._host)
            ' Tying disposal to the content means the drop-down never outlives the control it
            ' shows.
            AddHandler content.Disposed, Sub(sender, e)
                                             content = Nothing
                                             Me.Dispose(True)
                                         End Sub

        End Sub

#End Region

#Region "重写函数."

        Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
            Dim result As Boolean
            ' Any key combined with Alt reports not handled and skips the base dialog-key
            ' processing.
            Dim altDown As Boolean = (keyData And Keys.Alt) = Keys.Alt

            If altDown Then
                result = False
            Else
                result = MyBase.ProcessDialogKey(keyData)
            End If

            Return result
        End Function

        Public Sub ShowOnControl(ByVal control As Control)
            If control Is Nothing Then
                Throw New ArgumentNullException(Resources2.ResourceStrings.zuo(18212))
            End If

            Me.PositionAndShow(control, control.ClientRectangle)
        End Sub

        Public Sub ShowAtPoint(ByVal form As Form, ByVal location As Point)
            ' A zero-size area makes the drop-down open directly at the given point.
            Me.PositionAndShow(form, New Rectangle(location, New System.Drawing.Size(0, 0)))
        End Sub

        Private Sub PositionAndShow(ByVal control As Control, ByVal area As Rectangle)
            Dim point As System.Drawing.Point
            Dim rectangle2 As Rectangle

            If control Is Nothing Then
                Throw New ArgumentNullException(Resources2.ResourceStrings.zuo(18212))
            End If

            ' Anchor at the area's bottom-left corner, converted to screen coordinates.
            point = control.PointToScreen(New System.Drawing.Point(area.Left, area.Top + area.Height))
            rectangle2 = Screen.FromControl(control).WorkingArea

            ' Shift left to stay on screen; with a working area spanning 0 to 1920, a width of 300
            ' and X of 1800, X becomes 1620.
            If point.X + Me.Size.Width > rectangle2.Left + rectangle2.Width Then
                point.X = rectangle2.Left + rectangle2.Width - Me.Size.Width
            End If

            ' Flip above the area; with area top 1000, height 20 and drop height 200 on a
            ' 1080-high screen, Y goes from 1020 to 800, ending at the area's top.
            If point.Y + Me.Size.Height > rectangle2.Top + rectangle2.Height Then
                point.Y = point.Y - (Me.Size.Height + area.Height)
            End If

            ' Show expects coordinates relative to the control.
            point = control.PointToClient(point)
            Me.Show(control, point, ToolStripDropDownDirection.BelowRight)
        End Sub

        Protected Overrides Sub SetVisibleCore(ByVal visible As Boolean)

            Const frames As Integer = 5
            ' The fade climbs to the configured opacity, not to 1.
            Dim targetOpacity As Double = Me.Opacity

            If visible AndAlso Me._fade Then
                ' Start transparent before the base call makes it visible, avoiding a flash at
                ' full opacity.
                Me.Opacity = 0
            End If

            MyBase.SetVisibleCore(visible)

            If Not visible OrElse Not Me._fade Then
                Return
            End If

            ' Five steps about 20 ms apart, for example 0.2 to 1.0, blocking the calling thread
            ' for about 80 ms.
            For frame As Integer = 1 To frames
                If frame > 1 Then
                    System.Threading.Thread.Sleep(20)
                End If
                Me.Opacity = targetOpacity * frame / frames
            Next

            ' Sets the exact target after the division steps.
            Me.Opacity = targetOpacity
        End Sub

        Protected Overrides Sub OnOpening(ByVal e As System.ComponentModel.CancelEventArgs)
            ' Cancel opening once the content is disposed or being disposed.
            If Me._content.IsDisposed OrElse Me._content.Disposing Then
                e.Cancel = True
            Else
                MyBase.OnOpening(e)
            End If
        End Sub

        Protected Overrides Sub OnOpened(ByVal e As EventArgs)
            ' Give the content focus once shown, so keyboard input goes to it.
            Me._content.Focus()
            MyBase.OnOpened(e)
        End Sub

        ''' <summary>
        ''' Assigns and returns the value, letting the constructor chain assignments in one
        ''' expression.
        ''' </summary>
        Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
            target = value
            Return value
        End Function

#End Region

    End Class
End Namespace
