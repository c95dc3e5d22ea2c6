' Builds and draws the bars of a band of evenly divided lites for both the rectangle and polygon
' variants. A subclass works out a rectangle and passes it, with the lite counts and bar width, to
' CreateEvenLites. It clips each returned line to its outline and keeps the results. Its Draw then
' calls DrawEvenLites after the inner component has drawn.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators

    Friend MustInherit Class EvenLitesTopDown
        Inherits DecoratorComponent

        Public Sub New(innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub

        ''' <summary>
        ''' Each bar is two parallel lines barWidth apart, so the array holds exactly 2*litesHigh +
        ''' 2*(litesWide-1) segments, and the two loops fill every slot.
        ''' </summary>
        Protected Shared Function CreateEvenLites(litesWide As Integer, litesHigh As Integer, barWidth As Double,
                                                  bounds As RectangleF) As LineSegment()
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")
            Dim count As Integer = 0
            Dim litesHoriz As LineSegment() = New LineSegment((litesHigh + (litesWide - 1)) * 2 - 1) {}
            Dim deltaY As Double = bounds.Height / litesHigh
            ' Rows start at bounds.Bottom itself and step by Height/litesHigh: Height 30 with
            ' litesHigh 3 puts bars at Bottom, Bottom+10 and Bottom+20. Lines overshoot Left and
            ' Right by 1, so the callers' clipping sets their ends.
            For i As Integer = 0 To litesHigh - 1
                Dim y As Double = bounds.Bottom + i * deltaY
                litesHoriz(count) = New LineSegment(bounds.Left - 1, y + barWidth / 2, bounds.Right + 1, y + barWidth / 2)
                count += 1
                litesHoriz(count) = New LineSegment(bounds.Left - 1, y - barWidth / 2, bounds.Right + 1, y - barWidth / 2)
                count += 1
            Next
            Dim deltaX As Double = bounds.Width / litesWide
            ' Only interior divisions get a vertical bar: Width 90 with litesWide 3 puts bars at
            ' Left+30 and Left+60.
            For i As Integer = 0 To litesWide - 2
                Dim x As Double = bounds.Left + (i + 1) * deltaX
                litesHoriz(count) = New LineSegment(x + barWidth / 2, bounds.Bottom - barWidth / 2, x + barWidth / 2,
                                                    bounds.Top + 1)
                count += 1
                litesHoriz(count) = New LineSegment(x - barWidth / 2, bounds.Bottom - barWidth / 2, x - barWidth / 2,
                                                    bounds.Top + 1)
                count += 1
            Next
            Debug.Assert(Not (litesHoriz Is Nothing))
            If litesHigh > 1 Or litesWide > 1 Then Debug.Assert(litesHoriz.Length > 0)
            Return litesHoriz
        End Function

        Protected Shared Sub DrawEvenLites(surface As IDraw, drawingPath As Curves)
            ' ForeColor is saved and restored so the blue used for the bars does not carry into
            ' later drawing on the same surface.
            Dim oldColor As System.Drawing.Color = surface.ForeColor
            surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)
            For Each curve As Curve In drawingPath
                curve.Draw(surface)
            Next
            surface.ForeColor = oldColor
        End Sub
    End Class
End Namespace
