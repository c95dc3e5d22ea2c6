' Computes and draws the edges of evenly spaced bars inside an ArcExtended opening. The
' constructor computes the edges once from the inner component's DLOInfo and from the inherited
' Bounds and DLOCurves. Draw paints the inner component and then these edges through the shared
' EvenLites drawing step. CreateEvenLites reads the outline's curves and, depending on whether
' there are two, three or four, ends each horizontal and vertical edge on the arc or on one of the
' straight lines.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DLO

Namespace Decorators

    ''' <summary>
    ''' Marks this decorator for the EvenLites bar type on ArcExtended DLOs.
    ''' </summary>
    <BarType(BarType.EvenLites, DLOType.ArcExtended)> _
    Friend Class EvenLitesArc
        Inherits EvenLites

        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            ' VB runs the _DrawingPath field initializer right after MyBase.New, so the empty
            ' Curves is already in place when CreateLines replaces it.
            MyBase.New(innerComponent)
            CreateLines(innerComponent.DLOInfo)
        End Sub

        ''' <summary>
        ''' These are the bar edges drawn over the inner component; the field starts empty and is
        ''' replaced once by the constructor.
        ''' </summary>
        Private _DrawingPath As New Geometry.Curves

        Public Overrides Sub Draw(ByVal surface As EltaVex.QuickQuote.QQDraw.IDraw)
            ' The inner component is drawn first so the bar edges are painted on top of it.
            Component.Draw(surface)
            EvenLites.DrawEvenLites(surface, _DrawingPath)
        End Sub

        Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)
            ' Bounds and DLOCurves are inherited members; they give the rectangle used for spacing
            ' and the outline that each edge is cut against.
            _DrawingPath = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, Me.Bounds, Me.DLOCurves)
        End Sub

        ''' <summary>
        ''' Returns two lines per interior bar, (litesHigh − 1 + litesWide − 1) × 2 in all, with
        ''' horizontal edges first and vertical ones after. The outline is either an arc and one
        ''' line, an arc and two lines, or an arc and three lines. For any other count nothing is
        ''' filled, and the result holds only Nothing entries. With one lite each way the array is
        ''' empty.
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
            ' This is a local array, separate from the instance field of the same name. The shared
            ' method cannot reach the field; the caller stores the returned Curves there. Every
            ' branch below writes both edges of each bar, so the array is filled exactly.
            Dim _DrawingPath(0 To ((litesHigh - 1 + litesWide - 1) * 2) - 1) As Curve
            Select Case count
                Case 2
                    Dim CurveA As Geometry.CircleSegment
                    Dim CurveB As Geometry.LineSegment
                    ' Curves are classified by type, not position. A curve of neither type is
                    ' ignored, and a missing type leaves its variable Nothing.
                    For i As Integer = 0 To count - 1
                        If TypeOf curves.Item(i) Is Geometry.CircleSegment Then
                            CurveA = curves.Item(i)
                        ElseIf TypeOf curves.Item(i) Is Geometry.LineSegment Then
                            CurveB = curves.Item(i)
                        End If
                    Next
                    'start in the top left corner
                    For index As Integer = 0 To litesHigh - 2
                        ' The bar centre lies Height × (index + 1) / litesHigh below bounds.Y, and
                        ' subtracting half the bar width gives its first edge. For Height 90,
                        ' litesHigh 3 and barWidth 6 the edges are at 27 and 33, then 57 and 63.
                        width = bounds.Height * (index + 1) / litesHigh - barWidth / 2.0
                        ' The probe line extends one unit past each side, so its ends lie outside
                        ' the bounds.
                        Dim line As New Geometry.LineSegment(bounds.Left - 1, bounds.Y + width, bounds.Right + 1, bounds.Y + width)
                        ' A horizontal edge crosses the arc twice, so both intersection results
                        ' become the segment's ends. The intersection is computed again for each
                        ' end.
                        _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(1))
                        pathPos = pathPos + 1
                        ' Adding the full bar width moves from the first edge to the second edge
                        ' of the same bar.
                        width = width + barWidth
                        line = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + width, bounds.Right + 1, bounds.Y + width)
                        _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(1))
                        pathPos = pathPos + 1
                    Next
                    For index As Integer = 0 To litesWide - 2
                        ' Vertical bars use the same spacing across the width. Each edge runs from
                        ' its first arc crossing to its crossing with the straight line.
                        width = bounds.Width * (index + 1) / litesWide - barWidth / 2.0
                        ' The vertical probe runs from Bottom − 1 to Top + 1, one unit past the
                        ' bounds at each end.
                        Dim line As New Geometry.LineSegment(bounds.X + width, bounds.Bottom - 1, bounds.X + width, bounds.Top + 1)
                        _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveB, False))
                        pathPos = pathPos + 1
                        width = width + barWidth
                        line = New Geometry.LineSegment(bounds.X + width, bounds.Bottom - 1, bounds.X + width, bounds.Top + 1)
                        _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveB, False))
                        pathPos = pathPos + 1
                    Next
                ' With three curves, the outline is the arc plus two lines, told apart by whether
                ' their endpoint Y values round to the same integer.
                Case 3
                    Dim CurveA As Geometry.CircleSegment
                    Dim CurveB As Geometry.LineSegment
                    Dim CurveC As Geometry.LineSegment
                    For index As Integer = 0 To count - 1
                        If TypeOf curves.Item(index) Is Geometry.CircleSegment Then
                            CurveA = curves.Item(index)
                        ElseIf TypeOf curves.Item(index) Is Geometry.LineSegment Then
                            ' Convert.ToInt32 rounds to nearest with ties to even, so endpoints at
                            ' Y 10.4 and 9.6 both give 10 and the line counts as horizontal. If
                            ' both lines pass this test, the later one overwrites CurveB and
                            ' CurveC stays Nothing.
                            If Convert.ToInt32(CType(curves.Item(index), Geometry.LineSegment).P0.Y) = Convert.ToInt32(CType(curves.Item(index), Geometry.LineSegment).P1.Y) Then
                                CurveB = curves.Item(index)
                            Else
                                CurveC = curves.Item(index)
                            End If
                        End If
                    Next
                    'start in the top left corner
                    For index As Integer = 0 To litesHigh - 2
                        width = bounds.Height * (index + 1) / litesHigh - barWidth / 2.0
                        Dim line As New Geometry.LineSegment(bounds.Left - 1, bounds.Y + width, bounds.Right + 1, bounds.Y + width)
                        ' Horizontal edges here run from the arc's first crossing to the
                        ' non-horizontal line CurveC, rather than across the arc twice.
                        _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveC, False))
                        pathPos = pathPos + 1
                        width = width + barWidth
                        line = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + width, bounds.Right + 1, bounds.Y + width)
                        _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveC, False))
                        pathPos = pathPos + 1
                    Next
                    For index As Integer = 0 To litesWide - 2
                        width = bounds.Width * (index + 1) / litesWide - barWidth / 2.0
                        Dim line As New Geometry.LineSegment(bounds.X + width, bounds.Bottom - 1, bounds.X + width, bounds.Top + 1)
                        ' Vertical edges end on the horizontal line CurveB, as in the two-curve
                        ' case.
                        _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveB, False))
                        pathPos = pathPos + 1
                        width = width + barWidth
                        line = New Geometry.LineSegment(bounds.X + width, bounds.Bottom - 1, bounds.X + width, bounds.Top + 1)
                        _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveB, False))
                        pathPos = pathPos + 1
                    Next
                ' With four curves, the outline is the arc, one horizontal line and two other
                ' lines whose roles are set by the X of their first endpoint.
                Case 4
                    Dim pos As Integer = 0
                    Dim CurveA As Geometry.CircleSegment
                    Dim CurveB As Geometry.LineSegment
                    ' There are three slots, but only the first two are read below.
                    Dim ArrayBars(0 To 2) As Geometry.LineSegment
                    Dim CurveBParallel As Geometry.LineSegment
                    Dim CurveBSlanted As Geometry.LineSegment
                    Dim CurveBStartParallel As Double
                    Dim CurveBEndParallel As Double
                    For index As Integer = 0 To count - 1
                        If TypeOf curves.Item(index) Is Geometry.CircleSegment Then
                            CurveA = curves.Item(index)
                        ElseIf TypeOf curves.Item(index) Is Geometry.LineSegment Then
                            ' The same rounded-Y test as the three-curve case picks out the single
                            ' horizontal line.
                            If Convert.ToInt32(CType(curves.Item(index), Geometry.LineSegment).P0.Y) = Convert.ToInt32(CType(curves.Item(index), Geometry.LineSegment).P1.Y) Then
                                CurveB = curves.Item(index)
                            Else
                                ArrayBars(pos) = curves.Item(index)
                                pos = pos + 1
                            End If
                        End If
                    Next
                    ' The line whose P0 lies further left becomes CurveBParallel and the other
                    ' CurveBSlanted; on a tie, CurveBSlanted is ArrayBars(0).
                    If ArrayBars(0).P0.X < ArrayBars(1).P0.X Then
                        CurveBParallel = ArrayBars(0)
                        CurveBSlanted = ArrayBars(1)
                    Else
                        CurveBParallel = ArrayBars(1)
                        CurveBSlanted = ArrayBars(0)
                    End If
                    ' Each threshold is the larger Y of that line's two endpoints, and horizontal
                    ' edges are classed against the two values.
                    If CurveBParallel.P0.Y > CurveBParallel.P1.Y Then
                        CurveBStartParallel = CurveBParallel.P0.Y
                    Else
                        CurveBStartParallel = CurveBParallel.P1.Y
                    End If
                    If CurveBSlanted.P0.Y > CurveBSlanted.P1.Y Then
                        CurveBEndParallel = CurveBSlanted.P0.Y
                    Else
                        CurveBEndParallel = CurveBSlanted.P1.Y
                    End If
                    'start in the top left corner
                    For index As Integer = 0 To litesHigh - 2
                        ' For example, with CurveBStartParallel 40 and CurveBEndParallel 60, an
                        ' edge at Y 70 runs across the arc. At Y 50 it runs from the arc to
                        ' CurveBSlanted, and at Y 30 it runs from CurveBParallel to CurveBSlanted.
                        width = bounds.Height * (index + 1) / litesHigh - barWidth / 2.0
                        Dim line As New Geometry.LineSegment(bounds.Left - 1, bounds.Y + width, bounds.Right + 1, bounds.Y + width)
                        ' If Y is above both values, the bar runs arc to arc. Between them, it
                        ' runs from the arc to one side. Below both, it runs side to side. The
                        ' pair is chosen from the first edge only and reused for the second edge.
                        ' A Y exactly equal to either value is treated as being below that
                        ' value.
                        If line.P1.Y > CurveBStartParallel And line.P1.Y > CurveBEndParallel Then
                            _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(1))
                            pathPos = pathPos + 1
                            width = width + barWidth
                            line = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + width, bounds.Right + 1, bounds.Y + width)
                            _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(1))
                            pathPos = pathPos + 1
                        ElseIf line.P1.Y > CurveBStartParallel And line.P1.Y <= CurveBEndParallel Then
                            _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveBSlanted, False))
                            pathPos = pathPos + 1
                            width = width + barWidth
                            line = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + width, bounds.Right + 1, bounds.Y + width)
                            _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveBSlanted, False))
                            pathPos = pathPos + 1
                        ElseIf line.P1.Y <= CurveBStartParallel And line.P1.Y > CurveBEndParallel Then
                            _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveBParallel, False))
                            pathPos = pathPos + 1
                            width = width + barWidth
                            line = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + width, bounds.Right + 1, bounds.Y + width)
                            _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveBParallel, False))
                            pathPos = pathPos + 1
                        ElseIf line.P1.Y <= CurveBStartParallel And line.P1.Y <= CurveBEndParallel Then
                            ' Neither end touches the arc here; the edge spans between the two
                            ' non-horizontal lines.
                            _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineLineIntersection(line, CurveBParallel, False), Calc.LineLineIntersection(line, CurveBSlanted, False))
                            pathPos = pathPos + 1
                            width = width + barWidth
                            line = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + width, bounds.Right + 1, bounds.Y + width)
                            _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineLineIntersection(line, CurveBParallel, False), Calc.LineLineIntersection(line, CurveBSlanted, False))
                            pathPos = pathPos + 1
                        End If
                    Next
                    ' Vertical edges ignore the two side lines and run from the arc to the
                    ' horizontal line CurveB.
                    For index As Integer = 0 To litesWide - 2
                        width = bounds.Width * (index + 1) / litesWide - barWidth / 2.0
                        Dim line As New Geometry.LineSegment(bounds.X + width, bounds.Bottom - 1, bounds.X + width, bounds.Top + 1)
                        _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveB, False))
                        pathPos = pathPos + 1
                        width = width + barWidth
                        line = New Geometry.LineSegment(bounds.X + width, bounds.Bottom - 1, bounds.X + width, bounds.Top + 1)
                        _DrawingPath(pathPos) = New Geometry.LineSegment(Calc.LineCircleSegmentIntersection(line, CurveA, False, False)(0), Calc.LineLineIntersection(line, CurveB, False))
                        pathPos = pathPos + 1
                    Next
            End Select
            ' The array is wrapped as it stands, including the Nothing entries left when no case
            ' matched.
            Return New Geometry.Curves(_DrawingPath)
        End Function

    End Class

End Namespace
