' Computes and draws the edges of evenly spaced bars inside a Gothic opening whose outline is two
' arcs and three lines. The constructor computes the edges once from the inner component's DLOInfo
' and from the inherited Bounds and DLOCurves. Draw paints the inner component and then these
' edges. Horizontal edges switch from two lines to the two arcs past a depth set by one line's
' length. Vertical edges take the arc on their side of the point where the arcs meet.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DLO

Namespace Decorators

    <BarType(BarType.EvenLites, DLOType.Gothic)> _
    Friend Class EvenLitesGothic
        Inherits EvenLites

        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent)
            ' The field initializer runs right after MyBase.New, so the edges computed here
            ' replace the empty Curves.
            CreateLines(innerComponent.DLOInfo)
        End Sub

        Private _DrawingPath As New Geometry.Curves

        Public Overrides Sub Draw(ByVal surface As EltaVex.QuickQuote.QQDraw.IDraw)
            Component.Draw(surface)
            EvenLites.DrawEvenLites(surface, _DrawingPath)
        End Sub

        Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)
            _DrawingPath = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, Me.Bounds, Me.DLOCurves)
        End Sub

        ''' <summary>
        ''' Returns two edges per interior bar, horizontal bars first, like the arc version. The
        ''' outline is read by position, not type: items 0 and 1 must be arcs and items 2 to 4
        ''' lines. A curve of another type fails its conversion at these assignments.
        ''' </summary>
        Protected Shared Function CreateEvenLites(ByVal litesWide As Integer, ByVal litesHigh As Integer, ByVal barWidth As Double, _
                                                  ByVal bounds As RectangleF, ByVal curves As Geometry.Curves) As Geometry.Curves
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")
            'litesWide = number_of_lites - so you only worry about the lites not the bars
            'litesHigh = number_of_lites
            'pixels in a barWidth + 1 pixel
            Dim width As Double
            Dim count As Int32 = curves.Count
            Dim pathPos As Integer = 0
            Dim _DrawingPath(0 To ((litesHigh - 1 + litesWide - 1) * 2) - 1) As Curve
            Dim CurveA As Geometry.CircleSegment = curves.Item(0)
            Dim CurveB As Geometry.CircleSegment = curves.Item(1)
            Dim CurveC As Geometry.LineSegment = curves.Item(2)
            Dim CurveD As Geometry.LineSegment = curves.Item(3)
            Dim CurveE As Geometry.LineSegment = curves.Item(4)
            'start in the top left corner
            For index As Integer = 0 To litesHigh - 2
                width = bounds.Height * (index + 1) / litesHigh - barWidth / 2.0
                Dim line As New Geometry.LineSegment(bounds.Left - 1, bounds.Y + width, bounds.Right + 1, bounds.Y + width)
                ' An edge whose offset from bounds.Y exceeds CurveE's length runs from arc A to
                ' arc B; otherwise it runs from CurveE to CurveC. With a CurveE length of 50,
                ' Height 100, two lites high and barWidth 4, the edges sit at 48 and 52. The first
                ' therefore uses the lines and the second the arcs, since each edge is tested on
                ' its own.
                If bounds.Y + width > bounds.Y + CurveE.Length Then
                    _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineCircleSegmentIntersection(line, CurveB, False, False)(0))
                Else
                    _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineLineIntersection(line, CurveE, False), Calc.LineLineIntersection(line, CurveC, False))
                End If
                pathPos = pathPos + 1
                width = width + barWidth
                line = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + width, bounds.Right + 1, bounds.Y + width)
                If bounds.Y + width > bounds.Y + CurveE.Length Then
                    _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineCircleSegmentIntersection(line, CurveB, False, False)(0))
                Else
                    _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineLineIntersection(line, CurveE, False), Calc.LineLineIntersection(line, CurveC, False))
                End If
                pathPos = pathPos + 1
            Next
            For index As Integer = 0 To litesWide - 2
                width = bounds.Width * (index + 1) / litesWide - barWidth / 2.0
                Dim line As New Geometry.LineSegment(bounds.X + width, bounds.Bottom - 1, bounds.X + width, bounds.Top + 1)
                ' The top point where the two arcs intersect splits the width; it is the same for
                ' every iteration.
                Dim Intersection As Geometry.PointF = Calc.TopPoint(Calc.CircleCircleIntersection(CurveA, CurveB))
                Dim Circle As Geometry.CircleSegment
                ' Edges left of that point end on CurveA, and others, including one exactly at it,
                ' end on CurveB. The choice is redone for the second edge because a bar can
                ' straddle the point. For example, with the point at X 50, bounds.X 0, Width 100,
                ' two lites wide and barWidth 4, the edges at 48 and 52 use CurveA and CurveB.
                If bounds.X + width < Intersection.X Then
                    Circle = CurveA
                Else
                    Circle = CurveB
                End If
                ' Each vertical edge runs from the chosen arc's first crossing to line CurveD.
                _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, Circle, False, False)(0), Calc.LineLineIntersection(line, CurveD, False))
                pathPos = pathPos + 1
                width = width + barWidth
                If bounds.X + width < Intersection.X Then
                    Circle = CurveA
                Else
                    Circle = CurveB
                End If
                line = New Geometry.LineSegment(bounds.X + width, bounds.Bottom - 1, bounds.X + width, bounds.Top + 1)
                _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, Circle, False, False)(0), Calc.LineLineIntersection(line, CurveD, False))
                pathPos = pathPos + 1
            Next
            Return New Geometry.Curves(_DrawingPath)
        End Function

    End Class

End Namespace
