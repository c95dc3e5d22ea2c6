' Plane-geometry helpers over LineSegment, CircleSegment and Curves. They clip a line or arc to a
' polygon, intersect lines and circles, build perpendicular and parallel lines, test points
' against polygons and pick extreme points. ClipCurveToPolygon dispatches by curve type. Both
' clippers collect crossing parameters along the curve, add its endpoints, sort them, and use
' PointInPolygon on the curve's start to choose which span lies inside. LineParallelPointDistance
' chains LineLineIntersection and LineParallelPoint, and polygons are Curves whose members must
' all be LineSegments.
Imports System.Math

Namespace Geometry
Friend Module Calc

    ''' <summary>
    ''' Only CircleSegment and LineSegment are clipped; any other curve type raises
    ''' GeometryException naming the type.
    ''' </summary>
    Public Function ClipCurveToPolygon(ByVal curve As Curve, ByVal drawingPath As Curves) As Curve
        If TypeOf (curve) Is CircleSegment Then
            ClipCurveToPolygon = ClipCircleSegmentToPolygon(CType(curve, CircleSegment), drawingPath)
        ElseIf TypeOf (curve) Is LineSegment Then
            ClipCurveToPolygon = ClipLineSegmentToPolygon(CType(curve, LineSegment), drawingPath)
        Else
            Throw New GeometryException(String.Format("Invalid curve type '{0}'.", curve.GetType.ToString))
        End If
    End Function

    ''' <summary>
    ''' Returns the part of the arc inside the polygon as a new arc of the same radius, built from
    ''' two PointF.Empty ends when the arc has no part inside.
    ''' </summary>
    Private Function ClipCircleSegmentToPolygon(ByVal arc As CircleSegment, _
                                                ByVal drawingPath As Curves) As CircleSegment
        Dim parameters As New ArrayList
        ' The loop converts each polygon member to LineSegment, so a non-line member throws;
        ' lineSegmentOnly True keeps only hits within each edge, and the arc-range check keeps
        ' only hits within the arc.
        For Each drawingCrv As LineSegment In drawingPath
            Dim intersections As PointF() = LineCircleSegmentIntersection(drawingCrv, arc, True)
            For Each pt As PointF In intersections
                parameters.Add(arc.ParameterFromPoint(pt))
            Next pt
        Next
        ' The crossing count is saved before the arc ends are added, so later branches can tell
        ' real crossings from added endpoints.
        Dim crossings As Integer = parameters.Count
        ' With fewer than two crossings the arc's own ends become span limits; Contains compares
        ' the boxed Doubles exactly, so an end equal to a crossing is not added twice.
        If parameters.Count < 2 Then
            If Not parameters.Contains(arc.StartAngle) Then parameters.Add(arc.StartAngle)
            If Not parameters.Contains(arc.StartAngle + arc.SweepAngle) Then _
                parameters.Add(arc.StartAngle + arc.SweepAngle)
        End If
        parameters.Sort()
        Dim startPt As PointF
        Dim endPt As PointF
        ' Two entries come from zero crossings (both ends added), exactly two crossings, or one
        ' crossing that coincides with an arc end.
        If parameters.Count = 2 Then
            ' The start point decides which span is inside. If the start is inside, the arc begins
            ' inside; otherwise, when there are crossings, the first crossing enters the polygon.
            If PointInPolygon(arc.ParameterToPoint(arc.StartAngle), drawingPath) Then
                startPt = arc.ParameterToPoint(arc.StartAngle)
                ' With two crossings and the start inside, the inside span stops at the first
                ' crossing; otherwise it runs to the arc's end.
                If crossings = 2 Then
                    endPt = arc.ParameterToPoint(CDbl(parameters(0)))
                Else
                    endPt = arc.ParameterToPoint(arc.StartAngle + arc.SweepAngle)
                End If
            ElseIf crossings = 0 Then
                ' Start outside and no crossing: no part of the arc is inside, signalled by empty
                ' points.
                startPt = PointF.Empty
                endPt = PointF.Empty
            Else
                ' Start outside with crossings: the span between the two sorted parameters is the
                ' inside part.
                With arc
                    startPt = .ParameterToPoint(CDbl(parameters(0)))
                    endPt = .ParameterToPoint(CDbl(parameters(1)))
                End With
            End If
        ElseIf PointInPolygon(arc.ParameterToPoint(arc.StartAngle), drawingPath) Then
            ' Three or more parameters, start inside, so the first span is kept. E.g. StartAngle
            ' 0, SweepAngle 90 and one crossing at 30 sort to {0, 30, 90}: an inside start keeps
            ' 0–30, an outside start keeps 30–90 below.
            With arc
                startPt = .ParameterToPoint(CDbl(parameters(0)))
                endPt = .ParameterToPoint(CDbl(parameters(1)))
            End With
        Else
            With arc
                startPt = .ParameterToPoint(CDbl(parameters(1)))
                endPt = .ParameterToPoint(CDbl(parameters(2)))
            End With
        End If
        ' Rebuilt from the two chosen points and the original radius.
        Return New CircleSegment(startPt, endPt, arc.Radius, True)
    End Function

    ''' <summary>
    ''' Uses the arc scheme with the line's own 0–1 parameter: each edge crossing's position along
    ''' the line is collected, 0 and 1 are added, and the inside/outside state of P0 chooses the
    ''' span.
    ''' </summary>
    Private Function ClipLineSegmentToPolygon(ByVal line As LineSegment, _
                                              ByVal drawingPath As Curves) As LineSegment
        Dim parameters As New ArrayList
        For Each drawingCrv As LineSegment In drawingPath
            ' Edges whose |denom| is below 1e-6 count as parallel to the line and add no crossing.
            Const minimalDenominator As Double = 0.000001
            Dim denom As Double = (drawingCrv.P1.Y - drawingCrv.P0.Y) * _
                                  (line.P1.X - line.P0.X) - _
                                  (drawingCrv.P1.X - drawingCrv.P0.X) * _
                                  (line.P1.Y - line.P0.Y)
            If Abs(denom) >= minimalDenominator Then
                Dim numerator As Double = (drawingCrv.P1.X - drawingCrv.P0.X) * _
                                          (line.P0.Y - drawingCrv.P0.Y) - _
                                          (drawingCrv.P1.Y - drawingCrv.P0.Y) * _
                                          (line.P0.X - drawingCrv.P0.X)
                ' parameter1 is the position along line and parameter2 along the edge, and a
                ' crossing counts only when both lie in 0–1. E.g. line (0, 5)–(20, 5) against edge
                ' (10, 0)–(10, 10): denom = 200, both numerators are 100, so both parameters are
                ' 0.5.
                Dim parameter1 As Double = numerator / denom
                numerator = (line.P1.X - line.P0.X) * _
                            (line.P0.Y - drawingCrv.P0.Y) - _
                            (line.P1.Y - line.P0.Y) * (line.P0.X - drawingCrv.P0.X)
                Dim parameter2 As Double = numerator / denom
                If (0 <= parameter1 AndAlso parameter1 <= 1) AndAlso (0 <= parameter2 AndAlso parameter2 <= 1) Then
                    parameters.Add(parameter1)
                End If
            End If
        Next
        ' Exact-match Contains keeps a crossing at an end from being listed twice.
        If Not parameters.Contains(0.0) Then parameters.Add(0.0)
        If Not parameters.Contains(1.0) Then parameters.Add(1.0)
        parameters.Sort()
        Dim startPt As PointF
        Dim endPt As PointF
        ' No interior crossing: the whole line is inside or outside together, decided by P0;
        ' outside yields a segment between two PointF.Empty points.
        If parameters.Count = 2 Then
            If PointInPolygon(line.P0, drawingPath) Then
                startPt = line.P0
                endPt = line.P1
            Else
                startPt = PointF.Empty
                endPt = PointF.Empty
            End If
        Else
            ' Continuing the example, P0 (0, 5) lies outside a square spanning x 10–30 and y 0–10,
            ' the parameters are {0, 0.5, 1}, and the second span 0.5–1 is kept.
            If PointInPolygon(line.P0, drawingPath) Then
                With line
                    startPt = .ParameterToPoint(CDbl(parameters(0)))
                    endPt = .ParameterToPoint(CDbl(parameters(1)))
                End With
            Else
                With line
                    startPt = .ParameterToPoint(CDbl(parameters(1)))
                    endPt = .ParameterToPoint(CDbl(parameters(2)))
                End With
            End If
        End If
        Return New LineSegment(startPt, endPt)
    End Function

    ''' <summary>
    ''' Solves |P0 + u·(P1 − P0) − Center|² = r² as a quadratic in u. Each root is kept only if its
    ''' arc parameter lies between StartAngle and StartAngle + SweepAngle, and, with
    ''' lineSegmentOnly, only if u is within 0–1.
    ''' </summary>
    Public Function LineCircleSegmentIntersection(ByVal lineSegment As LineSegment, _
                                                  ByVal circleSegment As CircleSegment, _
                                                  Optional ByVal lineSegmentOnly As Boolean = False, _
                                                  Optional ByVal circleSegmentOnly As Boolean = False) As PointF()
        ' Grown one slot at a time with ReDim Preserve, so it stays empty when nothing qualifies.
        Dim res As PointF() = New PointF() {}
        Dim count As Integer = 0
        ' Determine if the line is vertical in our coordinate system using a very small tolerance
        Const tolerance As Double = 0.001
        Dim lineDeltaX As Double = Abs(lineSegment.P0.X - lineSegment.P1.X)
        Dim lineToCircleCenterDeltaX As Double = Abs(lineSegment.P0.X - (circleSegment.Center.X + circleSegment.Radius))
        Dim lineToCircleCenterNegDeltaX As Double = Abs(lineSegment.P0.X - (circleSegment.Center.X - circleSegment.Radius))
        ' A near-vertical line within 0.001 of the circle's leftmost or rightmost x counts as
        ' tangent and returns that one point at the center's height, without the segment or arc
        ' range checks. Other vertical lines go on to the quadratic, where a is then the squared
        ' vertical length.
        If lineDeltaX < tolerance Then
            If (lineToCircleCenterDeltaX < tolerance) Or (lineToCircleCenterNegDeltaX < tolerance) Then
                ReDim Preserve res(count)
                res(count) = New PointF(lineSegment.P0.X, circleSegment.Center.Y)
                Return res
            End If
        End If

        ' Non-vertical line procedure
        Dim a As Double = (lineSegment.P1.X - lineSegment.P0.X) ^ 2 + _
                          (lineSegment.P1.Y - lineSegment.P0.Y) ^ 2
        Dim b As Double = 2 * ((lineSegment.P1.X - lineSegment.P0.X) * _
                               (lineSegment.P0.X - circleSegment.Center.X) + _
                               (lineSegment.P1.Y - lineSegment.P0.Y) * _
                               (lineSegment.P0.Y - circleSegment.Center.Y))
        ' c expands to |P0 − Center|² − r².
        Dim c As Double = circleSegment.Center.X ^ 2 + _
                          circleSegment.Center.Y ^ 2 + _
                          lineSegment.P0.X ^ 2 + _
                          lineSegment.P0.Y ^ 2 - _
                          2 * (circleSegment.Center.X * _
                               lineSegment.P0.X + circleSegment.Center.Y * lineSegment.P0.Y) - _
                          circleSegment.Radius ^ 2
        ' Example: line (0, 0)–(10, 0), center (5, 0), radius 2 gives a = 100, b = −100, c = 21
        ' and discriminant 1600, so u = 0.7 and u = 0.3.
        Dim discriminant As Double = b * b - 4 * a * c
        Select Case discriminant
            Case Is < 0
                res = New PointF() {}
            ' Only an exact zero lands here; a near-tangent line with a tiny positive discriminant
            ' takes the two-root branch.
            Case 0
                ' The line is tangent to the circle
                Dim u As Double = -b / (2 * a)
                If (Not lineSegmentOnly OrElse _
                    (0 <= u AndAlso u <= 1)) Then
                    Dim parameter As Double = circleSegment.ParameterFromPoint(lineSegment.ParameterToPoint(u))
                    If circleSegment.StartAngle <= parameter And _
                       parameter <= circleSegment.StartAngle + circleSegment.SweepAngle Then
                        ReDim Preserve res(count)
                        res(count) = lineSegment.ParameterToPoint(u)
                        count += 1
                    End If
                End If
            Case Is > 0
                ' Two intersections
                Dim u As Double = (-b + System.Math.Sqrt(discriminant)) / (2 * a)
                If (Not lineSegmentOnly OrElse _
                    (0 <= u AndAlso u <= 1)) Then
                    Dim parameter As Double = circleSegment.ParameterFromPoint(lineSegment.ParameterToPoint(u))
                    If circleSegment.StartAngle <= parameter And
                       parameter <= circleSegment.StartAngle + circleSegment.SweepAngle Then
                        ReDim Preserve res(count)
                        res(count) = lineSegment.ParameterToPoint(u)
                        count += 1
                    End If
                End If
                u = (-b - System.Math.Sqrt(discriminant)) / (2 * a)
                If (Not lineSegmentOnly OrElse _
                    (0 <= u AndAlso u <= 1)) Then
                    Dim parameter As Double = circleSegment.ParameterFromPoint(lineSegment.ParameterToPoint(u))
                    If circleSegment.StartAngle <= parameter And
                       parameter <= circleSegment.StartAngle + circleSegment.SweepAngle Then
                        ReDim Preserve res(count)
                        res(count) = lineSegment.ParameterToPoint(u)
                        count += 1
                    End If
                End If
        End Select
        Return res
    End Function

    ''' <summary>
    ''' Intersects the infinite lines through L0 and L1 with the formulas used in
    ''' ClipLineSegmentToPolygon; parameter1 runs along L0 and the point is taken from L0. A
    ''' denominator of exactly zero returns PointF.Empty, as does a hit outside either segment when
    ''' segmentsOnly is set.
    ''' </summary>
    Public Function LineLineIntersection(ByVal L0 As LineSegment, _
                                         ByVal L1 As LineSegment, _
                                         Optional ByVal segmentsOnly As Boolean = False) As PointF
        ' Note: parallel lines intersect at infinity - for these Point Empty is returned
        Dim denominator As Double = (L1.P1.Y - L1.P0.Y) * (L0.P1.X - L0.P0.X) - _
                                    (L1.P1.X - L1.P0.X) * (L0.P1.Y - L0.P0.Y)
        If denominator = 0 Then Return PointF.Empty
        Dim numerator As Double = (L1.P1.X - L1.P0.X) * (L0.P0.Y - L1.P0.Y) - _
                                  (L1.P1.Y - L1.P0.Y) * (L0.P0.X - L1.P0.X)
        Dim parameter1 As Double = numerator / denominator
        numerator = (L0.P1.X - L0.P0.X) * (L0.P0.Y - L1.P0.Y) - _
                    (L0.P1.Y - L0.P0.Y) * (L0.P0.X - L1.P0.X)
        Dim parameter2 As Double = numerator / denominator
        If segmentsOnly AndAlso (parameter1 < 0 OrElse parameter1 > 1 OrElse _
                                 parameter2 < 0 OrElse parameter2 > 1) Then
            Return PointF.Empty
        End If
        Return L0.ParameterToPoint(parameter1)
    End Function

    ''' <summary>
    ''' Builds a perpendicular to L0 through P0. A vertical or horizontal L0 ends the segment on L0
    ''' itself; otherwise the segment runs from P0 to where the perpendicular, with slope −1 /
    ''' L0.Slope(), meets x = 0.
    ''' </summary>
    Public Function LineNormalPoint(ByVal L0 As LineSegment, ByVal P0 As PointF) As LineSegment
        If L0.P0.X = L0.P1.X Then
            Return New LineSegment(P0.X, P0.Y, L0.P0.X, P0.Y)
        ElseIf L0.P0.Y = L0.P1.Y Then
            Return New LineSegment(P0.X, P0.Y, P0.X, L0.P0.Y)
        Else
            Dim m As Double = -1 / L0.Slope()
            ' Example: L0.Slope() = 2 and P0 (4, 1) give m = −0.5 and the end (0, 3).
            Return New LineSegment(P0.X, P0.Y, 0, m * (-P0.X) + P0.Y)
        End If
    End Function

    ''' <summary>
    ''' Builds a line through P0 parallel to L0; both parameters are ByRef but only read. An
    ''' axis-aligned L0 takes its span from L0.P1 when P0 equals L0.P0, else from L0.P0. Other
    ''' slopes run from P0 to the y-axis intercept, e.g. slope 2 and P0 (3, 10) give b = 4 and the
    ''' segment (3, 10)–(0, 4).
    ''' </summary>
    Public Function LineParallelPoint(ByRef L0 As LineSegment, ByRef P0 As PointF) As LineSegment
        If L0.P0.X = L0.P1.X Then
            If L0.P0.Equals(P0) Then
                Return New LineSegment(P0.X, P0.Y, P0.X, L0.P1.Y)
            Else
                Return New LineSegment(P0.X, P0.Y, P0.X, L0.P0.Y)
            End If
        ElseIf L0.P0.Y = L0.P1.Y Then
            If L0.P0.Equals(P0) Then
                Return New LineSegment(P0.X, P0.Y, L0.P1.X, P0.Y)
            Else
                Return New LineSegment(P0.X, P0.Y, L0.P0.X, P0.Y)
            End If
        Else
            Dim b As Double = L0.Slope() * (-P0.X) + P0.Y
            Return New LineSegment(P0.X, P0.Y, 0, b)
        End If
    End Function

    ''' <summary>
    ''' Returns a line parallel to L0 at the given distance, on the side where P0 lies.
    ''' </summary>
    Public Function LineParallelPointDistance(ByVal L0 As LineSegment, _
                                              ByVal P0 As PointF, _
                                              ByVal distance As Double) As LineSegment
        ' If line or normal points are very close compensate for round-off error
        Const minimumDistanceFromLine As Double = 0.02
        ' Assume p0 is positioned exactly on the parallel line L0 if L0 is vertical
        If Abs(L0.P0.X - L0.P1.X) <= minimumDistanceFromLine Then
            Dim parallelPt As PointF = New PointF(L0.P0.X + distance * Sign(P0.X - L0.P0.X), L0.P0.Y)
            Dim parallelPt2 As PointF = New PointF(parallelPt.X, L0.P1.Y)
            Return New LineSegment(parallelPt, parallelPt2)

            ' Assume p0 is positioned exactly on the parallel line L0 if L0 is horizontal
        ElseIf Abs(L0.P0.Y - L0.P1.Y) <= minimumDistanceFromLine Then
            ' Horizontal counterpart: the offset moves y toward P0 and the line spans L0's x
            ' range.
            Dim parallelPt As PointF = New PointF(L0.P0.X, L0.P0.Y + distance * Sign(P0.Y - L0.P0.Y))
            Dim parallelPt2 As PointF = New PointF(L0.P1.X, parallelPt.Y)
            Return New LineSegment(parallelPt, parallelPt2)
        End If
        ' If the algorithm reaches this point L0 is neither vertical nor horizontal
        Dim n As LineSegment = New LineSegment(P0.X, P0.Y, P0.X - L0.Rise, P0.Y + L0.Run)
        Dim IsectPt As PointF = LineLineIntersection(L0, n)
        ' When P0 lies on L0 this distance is 0, and the division below gives non-finite
        ' coordinates.
        Dim pointDistance As Double = P0.Distance(IsectPt)
        ' Scales the foot-to-P0 vector by distance / pointDistance; a foot 2.828 from P0 with
        ' distance 1.414 lands halfway from the foot to P0.
        Dim dLPoint As PointF = New PointF(IsectPt.X + (distance / pointDistance) * (P0.X - IsectPt.X), _
                                           IsectPt.Y + (distance / pointDistance) * (P0.Y - IsectPt.Y))
        ' LineParallelPoint runs the result from that point to the y-axis intercept, so its extent
        ' comes from the intercept rather than from L0's ends.
        Dim dL As LineSegment = LineParallelPoint(L0, dLPoint)
        Return dL
    End Function

    ''' <summary>
    ''' Intersects the full circles rebuilt from each center and radius. Centers too far apart or
    ''' one circle inside the other give an empty array, exact outer tangency gives one point, and
    ''' any other case gives two points.
    ''' </summary>
    Public Function CircleCircleIntersection(ByVal C1 As CircleSegment, ByVal C2 As CircleSegment) As PointF()
        Dim Sc0 As New CircleSegment(C1.Center, C1.Radius)
        Dim Sc1 As New CircleSegment(C2.Center, C2.Radius)
        Dim P0 As PointF
        Dim P1 As PointF

        Dim C0C1 As New LineSegment(Sc0.Center, Sc1.Center)

        Dim sp() As PointF = {}
        Dim count As Integer = 0

        Const tolerance As Double = 0.001

        Dim d As Double = C0C1.Length
        If (d > (Sc0.Radius + Sc1.Radius)) Or _
            (d < (Abs(Sc0.Radius - Sc1.Radius))) Then
            ' No solution. Circles do not intersect.
            Return New PointF() {}
        ElseIf d = Sc0.Radius + Sc1.Radius Then
            ReDim Preserve sp(count)
            ' Outer tangency: restricted to the center-to-center segment, the only root is the
            ' point at distance r0 from the first center toward the second.
            sp(count) = Calc.LineCircleSegmentIntersection(C0C1, Sc0, True)(0)
            count += 1
        Else

            ' a is the distance from the first center along the center line to the chord midpoint
            ' (x2, y2), and h is half the chord. Example: centers 8 apart with both radii 5 give a
            ' = (25 − 25 + 64) / 16 = 4 and h = √(25 − 16) = 3.
            Dim a As Double = (Sc0.Radius * Sc0.Radius - _
                               Sc1.Radius * Sc1.Radius + _
                               d * d) / (2 * d)
            Dim x2 As Double = Sc0.Center.X + _
                               (C0C1.Run * a / d)
            Dim y2 As Double = Sc0.Center.Y + _
                               (C0C1.Rise * a / d)
            Dim h As Double = System.Math.Sqrt(Sc0.Radius * Sc0.Radius - a * a)
            ' The two points sit h to either side of the midpoint, across the center line; when d
            ' equals the radius difference, h is 0 and both entries are the same point.
            P0 = New PointF(x2 + C0C1.Rise * (h / d), _
                            y2 - C0C1.Run * (h / d))
            P1 = New PointF(x2 - C0C1.Rise * (h / d), _
                            y2 + C0C1.Run * (h / d))
            ReDim Preserve sp(1)
            sp(0) = P0
            sp(1) = P1
            count += 2
        End If
        Return sp
    End Function

    ''' <summary>
    ''' Even-odd ray test: each edge crossed by a ray from point toward larger x flips the result,
    ''' so an odd count means inside; every member must convert to LineSegment.
    ''' </summary>
    Public Function PointInPolygon(ByVal point As PointF, ByVal drawingPath As Curves) As Boolean
        Dim inside As Boolean = False
        For Each Crv As Curve In drawingPath
            Dim lineSeg As LineSegment = CType(Crv, LineSegment)
            ' The half-open y range counts a vertex shared by two edges once and skips horizontal
            ' edges, so the division below never has a zero denominator.
            If ((lineSeg.P0.Y <= point.Y AndAlso point.Y < lineSeg.P1.Y) OrElse _
               (lineSeg.P1.Y <= point.Y AndAlso _
                point.Y < lineSeg.P0.Y)) Then
                ' Example: triangle (0, 0), (10, 0), (0, 10) and point (2, 2). The slanted edge
                ' crosses y = 2 at x = 8 > 2 and flips the result, the edge at x = 0 does not, so
                ' the result is True.
                If point.X < ((lineSeg.P1.X - lineSeg.P0.X) * _
                              (point.Y - lineSeg.P0.Y) / _
                              (lineSeg.P1.Y - lineSeg.P0.Y) + _
                              lineSeg.P0.X) Then
                    inside = Not inside
                End If
            End If
        Next Crv
        Return inside
    End Function

    ''' <summary>
    ''' Moves each end outward by amount times Run and Rise; amount 0.5 with Run 10 and Rise 0
    ''' shifts P0.X back by 5 and P1.X forward by 5.
    ''' </summary>
    Public Function ExtendLine(ByVal line As LineSegment, ByVal amount As Double) As LineSegment
        Return New LineSegment(line.P0.X - line.Run * amount, _
                               line.P0.Y - line.Rise * amount, _
                               line.P1.X + line.Run * amount, _
                               line.P1.Y + line.Rise * amount)
    End Function

    ''' <summary>
    ''' Returns the point with the largest Y; the strict comparison keeps the first of equal values.
    ''' A one-element array returns that element directly, and an empty array makes points(0) throw
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Function TopPoint(ByVal points() As PointF) As PointF
        Dim topPointIndex As Integer = -1
        If points.Length < 2 Then
            topPointIndex = 0
        Else
            For index As Integer = 0 To points.Length - 1
                If topPointIndex < 0 Then
                    topPointIndex = index
                ElseIf points(topPointIndex).Y < points(index).Y Then
                    topPointIndex = index
                End If
            Next index
        End If
        Return points(topPointIndex)
    End Function

    ''' <summary>
    ''' Same scan as TopPoint, keeping the smallest Y.
    ''' </summary>
    Public Function BottomPoint(ByVal points() As PointF) As PointF
        Dim bottomPointIndex As Integer = -1
        If points.Length < 2 Then
            bottomPointIndex = 0
        Else
            For index As Integer = 0 To points.Length - 1
                If bottomPointIndex < 0 Then
                    bottomPointIndex = index
                ElseIf points(bottomPointIndex).Y > points(index).Y Then
                    bottomPointIndex = index
                End If
            Next index
        End If
        Return points(bottomPointIndex)
    End Function

    ''' <summary>
    ''' Same scan, keeping the smallest X, first on ties.
    ''' </summary>
    Public Function LeftPoint(ByVal points() As PointF) As PointF
        Dim leftPointIndex As Integer = -1
        If points.Length < 2 Then
            leftPointIndex = 0
        Else
            For index As Integer = 0 To points.Length - 1
                If leftPointIndex < 0 Then
                    leftPointIndex = index
                ElseIf points(leftPointIndex).X > points(index).X Then
                    leftPointIndex = index
                End If
            Next index
        End If
        Return points(leftPointIndex)
    End Function

    ''' <summary>
    ''' Same scan, keeping the largest X, first on ties.
    ''' </summary>
    Public Function RightPoint(ByVal points() As PointF) As PointF
        Dim rightPointIndex As Integer = -1
        If points.Length < 2 Then
            rightPointIndex = 0
        Else
            For index As Integer = 0 To points.Length - 1
                If rightPointIndex < 0 Then
                    rightPointIndex = index
                ElseIf points(rightPointIndex).X < points(index).X Then
                    rightPointIndex = index
                End If
            Next index
        End If
        Return points(rightPointIndex)
    End Function

End Module
End Namespace
