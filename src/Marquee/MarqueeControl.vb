' Scrolls a row of five ImageScroller items: each timer tick adds 10 to a shared offset and
' repaints, and each paint has every item draw at that offset with its index and the control size.
' Once ImageScroller.FrameCount reaches 4, the offset returns to zero and every item resets.
' Nothing moves until Start is called.
Imports Animation

Namespace Marquee
Friend Class MarqueeControl

    Public Sub New()
        InitializeComponent()
    End Sub

    Private scrollOffset As Single = 0


    Private items As ImageScroller()


    Private Sub MarqueeControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Upper bound 4 gives five slots, indices 0 through 4.
        Me.items = New ImageScroller(4) {}

        For i As Integer = 0 To items.Length - 1

            Me.items(i) = New ImageScroller(i)

        Next

    End Sub


    Private Sub MarqueeControl_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        For i As Integer = 0 To items.Length - 1

            items(i).DrawFrame(e, scrollOffset, i, Me.Width, Me.Height)

        Next

        If ImageScroller.FrameCount >= 4 Then

            scrollOffset = 0

            For j As Integer = 0 To items.Length - 1

                items(j).ResetState()

            Next

        End If

    End Sub


    Private Sub MarqueeControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Me.Refresh()

    End Sub


    Public Sub Start()

        Me.AnimationTimer.Enabled = True

        Me.AnimationTimer.Interval = 10

    End Sub


    Public Sub [Stop]()

        Me.AnimationTimer.Enabled = False

    End Sub


    Private Sub AnimationTimer_Tick(sender As Object, e As EventArgs) Handles AnimationTimer.Tick

        ' Added before Refresh, so the paint that follows draws at the new offset.
        Me.scrollOffset += 10

        Me.Refresh()
    End Sub

End Class


End Namespace
