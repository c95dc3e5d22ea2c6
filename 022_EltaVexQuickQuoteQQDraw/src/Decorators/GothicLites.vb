' Builds and draws gothic lites: a grid of straight bars below a row of crossing arcs, one pair of
' arcs per column. CreateGothicLites returns unclipped curves for a given rectangle. The rectangle
' and polygon subclasses clip these to their outline and keep them. DrawGothicLites then paints
' them in blue after the inner component.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators

    Friend MustInherit Class GothicLites
        Inherits DecoratorComponent

        Public Sub New(innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub

        Protected Shared Function CreateGothicLites(litesWide As Integer, litesHigh As Integer, barWidth As Double,
                                                    bounds As RectangleF) As Curves
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")
            Dim drawingCurves As New Curves
            Dim pts1() As PointF
            Dim pts2() As PointF
            Dim y1 As Double
            Dim deltaX As Double = bounds.Width / litesWide
            ' y2 is the position of the last horizontal bar and the base of the arcs: Height 40
            ' with litesHigh 3 gives deltaY 10, bars at Bottom+10 and Bottom+20, and y2 =
            ' Bottom+20. Rows divide by litesHigh+1 rather than litesHigh.
            Dim y2 As Double = bounds.Bottom + ((litesHigh - 1) * bounds.Height / (litesHigh + 1))
            Dim deltaY As Double = bounds.Height / (litesHigh + 1)
            ' Only litesHigh-1 horizontal bars are made; with litesHigh 1 there are none and y2
            ' equals Bottom.
            For i As Integer = 0 To litesHigh - 2
                y1 = bounds.Bottom + ((i + 1) * deltaY)
                drawingCurves.Add(New LineSegment(bounds.Left - 1, y1 - barWidth / 2, bounds.Right + 1, y1 - barWidth / 2))
                drawingCurves.Add(New LineSegment(bounds.Left - 1, y1 + barWidth / 2, bounds.Right + 1, y1 + barWidth / 2))
            Next
            ' Vertical bars run from y2 to 1 unit past Bottom, so they start at the arcs' base and
            ' clipping trims the overshoot.
            For i As Integer = 0 To litesWide - 2
                Dim x1 As Double = bounds.Left + ((i + 1) * deltaX)
                drawingCurves.Add(New LineSegment(x1 - barWidth / 2, y2, x1 - barWidth / 2, bounds.Bottom - 1))
                drawingCurves.Add(New LineSegment(x1 + barWidth / 2, y2, x1 + barWidth / 2, bounds.Bottom - 1))
            Next
            ' pts2 holds the litesWide+1 column division points on Top, and pts1 holds the same X
            ' values on y2; column i lies between index i and i+1.
            ReDim pts2(litesWide)
            ReDim pts1(litesWide)
            For i As Integer = 0 To litesWide
                pts2(i) = New PointF(bounds.Left + (i * deltaX), bounds.Top)
                pts1(i) = New PointF(bounds.Left + (i * deltaX), y2)
            Next i
            Dim radius As Double
            ' radius is 5*deltaX when deltaX exceeds 2*deltaY, otherwise 5*deltaY: deltaX 30 with
            ' deltaY 10 gives 150. A radius this large against one column's width keeps each arc
            ' shallow.
            If deltaX > (2 * deltaY) Then
                radius = deltaX * 2 * 2.5
            Else
                radius = deltaY * 2 * 2.5
            End If
            Dim p1 As New PointF
            Dim p2 As New PointF
            Dim cs As CircleSegment
            ' Each column gets two crossing arcs. The first passes through its top-left point and
            ' its bottom-right point on y2; the second passes through its bottom-left and
            ' top-right points. Each arc becomes a bar of two concentric arcs at radius minus and
            ' plus barWidth/2 around the centre of the reference circle cs. Their end points keep
            ' the Y values of y2 and Top and take their X from CircleSegment.XFromY on the offset
            ' radius.
            For i As Integer = 0 To litesWide - 1
                cs = New CircleSegment(pts2(i), pts1(i + 1), radius, True)
                p1.Y = pts1(i + 1).Y
                p1.X = CircleSegment.XFromY(cs.Center, radius - barWidth / 2, p1.Y, False)
                p2.Y = pts2(i).Y
                p2.X = CircleSegment.XFromY(cs.Center, radius - barWidth / 2, p2.Y, False)
                drawingCurves.Add(New CircleSegment(p1, p2, radius - barWidth / 2, True))
                cs = New CircleSegment(pts2(i), pts1(i + 1), radius, True)
                p1.Y = pts1(i + 1).Y
                p1.X = CircleSegment.XFromY(cs.Center, radius + barWidth / 2, p1.Y, False)
                p2.Y = pts2(i).Y
                p2.X = CircleSegment.XFromY(cs.Center, radius + barWidth / 2, p2.Y, False)
                drawingCurves.Add(New CircleSegment(p1, p2, radius + barWidth / 2, True))
                ' The mirrored arc passes True to XFromY and CircleSegment, where the first arc
                ' passed False to XFromY.
                cs = New CircleSegment(pts1(i), pts2(i + 1), radius, True)
                p1.Y = pts2(i + 1).Y
                p1.X = CircleSegment.XFromY(cs.Center, radius - barWidth / 2, p1.Y, True)
                p2.Y = pts1(i).Y
                p2.X = CircleSegment.XFromY(cs.Center, radius - barWidth / 2, p2.Y, True)
                drawingCurves.Add(New CircleSegment(p1, p2, radius - barWidth / 2, True))
                cs = New CircleSegment(pts1(i), pts2(i + 1), radius, True)
                p1.Y = pts2(i + 1).Y
                p1.X = CircleSegment.XFromY(cs.Center, radius + barWidth / 2, p1.Y, True)
                p2.Y = pts1(i).Y
                p2.X = CircleSegment.XFromY(cs.Center, radius + barWidth / 2, p2.Y, True)
                drawingCurves.Add(New CircleSegment(p1, p2, radius + barWidth / 2, True))
            Next
            ' This holds whenever litesWide is at least 1, because each column adds four arcs.
            Debug.Assert(drawingCurves.Count > 0)
            Return drawingCurves
        End Function

        Protected Shared Sub DrawGothicLites(surface As IDraw, drawingPath As Curves)
            ' The surface colour is restored afterwards so the blue stays limited to the lites.
            Dim oldColor As System.Drawing.Color = surface.ForeColor
            surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)
            For Each curve As Curve In drawingPath
                curve.Draw(surface)
            Next
            surface.ForeColor = oldColor
        End Sub
    End Class
End Namespace
