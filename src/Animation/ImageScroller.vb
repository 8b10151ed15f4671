' Scrolls a bitmap horizontally on a paint surface, offset by a per-instance slot, and counts how
' many instances have scrolled past a limit. DrawFrame is called on each paint with the elapsed
' milliseconds, and it derives the x position from three offsets. The shared helpers load the
' image and draw it. ResetState rewinds one instance and clears the shared counter.
Namespace Animation
    Friend Class ImageScroller
        Private delayStep As Single
        Private speed As Single
        Private spacing As Single
        Private index As Single
        Private startOffset As Single
        Private baseOffset As Single
        Private enterOffset As Single
        Private exitOffset As Single
        Private finished As Boolean

        ''' <summary>
        ''' Shared by all instances; each instance adds one the first time it passes the limit.
        ''' </summary>
        Public Shared FrameCount As Long

        Shared Sub New()
            FrameCount = 0
        End Sub

        Public Sub New(ByVal slot As Single)
            delayStep = 150
            speed = 100
            spacing = 30
            index = slot
            ' Staggers instances to the left by 30 per slot, so slot 2 starts at -60.
            startOffset = -1 * spacing * slot
            baseOffset = 0
            enterOffset = 0
            exitOffset = 0
            finished = False
        End Sub

        Public Sub DrawFrame(ByRef e As PaintEventArgs, ByRef elapsed As Single, ByVal origin As Long, ByVal limit As Long, ByVal extent As Long)
            ' The enter window for slot i runs from i*150 to 800+i*150 ms; outside it enterOffset
            ' keeps its last value rather than resetting.
            Dim inRange As Boolean = (index * delayStep <= elapsed) And (elapsed <= delayStep * 4 + 200 + index * delayStep)
            If inRange Then
                ' For slot 0 at 500 ms this gives 0.5*100*2 = 100.
                enterOffset = (elapsed - index * delayStep) / 1000.0F * speed * 2
            End If
            ' The exit window runs from 1700+i*150 to 12200+i*150 ms.
            inRange = (delayStep * 4 + 1100 + index * delayStep <= elapsed) And (elapsed <= delayStep * 4 + 11000 + index * delayStep + delayStep * 4)
            If inRange Then
                exitOffset = (elapsed - (delayStep * 4 + 1100 + index * delayStep)) / 1000.0F * speed * 2
            End If
            ' Steady drift of 100 per second from the staggered start, so slot 0 at 500 ms gives
            ' 50.
            baseOffset = startOffset + speed * (elapsed / 1000.0F)
            If Not finished Then
                Try
                    Dim imageHeight As Integer = GetImageHeight(GetImage())
                    Dim imageWidth As Integer = GetImageWidth(GetImage())
                    Dim unit As GraphicsUnit = GraphicsUnit.Pixel
                    Dim x As Single = baseOffset + enterOffset + exitOffset
                    Dim y As Single = 0
                    Dim destRect As New Rectangle(CInt(RoundToPixel(x)), CInt(RoundToPixel(y)), imageWidth, imageHeight)
                    Dim sourceRect As New Rectangle(0, 0, imageWidth, imageHeight)
                    ' Any exception while loading or drawing is caught, and that frame is skipped.
                    DrawImageRegion(GetGraphics(e), GetImage(), destRect, sourceRect, unit)
                Catch ex As Exception
                End Try
            End If
            ' After the first crossing, finished stops further drawing and counting.
            If baseOffset + enterOffset + exitOffset > limit Then
                If Not finished Then
                    finished = True
                    FrameCount += 1
                End If
            End If
        End Sub

        Public Sub ResetState()
            baseOffset = 0
            enterOffset = 0
            exitOffset = 0
            ' Clears the shared counter, which affects every instance and not only this one.
            FrameCount = 0
            finished = False
        End Sub

        Friend Shared Function GetImage() As Object
            Return Global.Resources.ResourceLoader.ResourceBitmap03()
        End Function

        Friend Shared Function GetImageHeight(ByVal image As Object) As Integer
            Return CType(image, Image).Height
        End Function

        Friend Shared Function GetImageWidth(ByVal image As Object) As Integer
            Return CType(image, Image).Width
        End Function

        Friend Shared Function RoundToPixel(ByVal value As Double) As Double
            Return Math.Round(value)
        End Function

        Friend Shared Function GetGraphics(ByVal args As Object) As Object
            Return CType(args, PaintEventArgs).Graphics
        End Function

        Friend Shared Sub DrawImageRegion(ByVal target As Object, ByVal image As Object, ByVal destRect As Rectangle, ByVal sourceRect As Rectangle, ByVal unit As GraphicsUnit)
            CType(target, Graphics).DrawImage(CType(image, Image), destRect, sourceRect, unit)
        End Sub
    End Class
End Namespace
