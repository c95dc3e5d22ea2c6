Option Explicit On
Option Strict On
Imports System.Collections.Generic
Imports System.Linq

Namespace Geometry
    ''' <summary>
    ''' Every drawingPath passed to these helpers is walked as LineSegment items. A path holding any
    ''' other Curve makes the For Each cast throw InvalidCastException.
    ''' </summary>
    Friend NotInheritable Class Calc
        Private Sub New()
            'This class is static, don't allow instantiation.
        End Sub

        ''' <summary>
        ''' Clips the specified curve to the given drawing path
        ''' </summary>
        ''' <param name="curve">LineSegment or CircleSegment curve to clip to drawing path</param>
        ''' <param name="drawingPath">Perimeter of clipping boundary</param>
        ''' <returns>Clipped curve</returns>
        ''' <remarks>Note that depending on the starting and exiting points the returned curve may be a significantly different type than the input curve</remarks>
        Public Shared Function ClipCurveToPolygon(ByVal curve As Curve, ByVal drawingPath As List(Of Curve)) As Curve

            If TypeOf curve Is CircleSegment Then
                Return ClipCircleSegmentToPolygon(DirectCast(curve, CircleSegment), drawingPath)
            ElseIf TypeOf curve Is LineSegment Then
                Return ClipLineSegmentToPolygon(DirectCast(curve, LineSegment), drawingPath)
            Else
                ' A Nothing curve fails both TypeOf tests and reaches this line, where GetType
                ' throws NullReferenceException.
                Throw New GeometryException(String.Format("Invalid curve type '{0}'.", curve.[GetType]().ToString()))
            End If

        End Function

        ''' <summary>
        ''' Clips the specified CircleSegment to the given drawing path
        ''' </summary>
        ''' <param name="circleSegment">CircleSegment to clip to drawing path</param>
        ''' <param name="drawingPath">Perimeter of clipping boundary</param>
        ''' <returns>Clipped CircleSegment</returns>
        Private Shared Function ClipCircleSegmentToPolygon(ByVal circleSegment As CircleSegment, ByVal drawingPath As List(Of Curve)) As CircleSegment

            ' This list holds angles in radians from ParameterFromPoint, each rounded to two
            ' decimals and in [0, 2π).
            Dim parameters As New List(Of Double)()

            ' Loop through each LineSegment in the drawing path
            '   get line/circle intersection point(s)
            '   add these parameters to the list of circle parameters
            For Each line As LineSegment In drawingPath
                ' Passing True keeps only crossings within each edge, not on the edge's infinite
                ' line.
                Dim points As List(Of PointF) = LineCircleSegmentIntersection(line, circleSegment, True)
                For Each point As PointF In points
                    ' A crossing exactly at a vertex shared by two edges is found by both edges
                    ' and added twice.
                    parameters.Add(circleSegment.ParameterFromPoint(point))
                Next
            Next
            Dim crossings As Integer = parameters.Count

            '   Sort the parameter list
            '   Form sub-CircleSegments from the parameter list

            If parameters.Count < 2 Then

                ' Make sure the start and end angles are in the list

                If Not parameters.Contains(circleSegment.StartAngle) Then
                    ' The end angles are added only when there are zero or one crossings.
                    ' StartAngle + SweepAngle can reach 2π, so a full circle starting at 0 gives
                    ' [0, 6.28...].
                    parameters.Add(circleSegment.StartAngle)
                End If

                If Not parameters.Contains(circleSegment.StartAngle + circleSegment.SweepAngle) Then
                    parameters.Add(circleSegment.StartAngle + circleSegment.SweepAngle)
                End If
            End If

            parameters.Sort()

            Dim newP0 As PointF
            Dim newP1 As PointF

            ' Count is 2 in two cases. Either no crossing was found and both end angles were
            ' added, or exactly two crossings were found and no end angle was added.
            If parameters.Count = 2 Then

                ' There were no intersections with the drawing path
                ' Either the circle is fully within the drawing path, fully outside the drawing path, or perpendicular to the edge
                If PointInPolygon(circleSegment.ParameterToPoint(circleSegment.StartAngle), drawingPath) Then
                    ' The start point is inside: the whole input arc is kept, unless it leaves the
                    ' path at a first crossing past its start (angles are rounded to 0.01) and runs
                    ' outside until the second; then it is kept up to the first crossing.
                    Dim endAngle As Double = circleSegment.StartAngle + circleSegment.SweepAngle
                    If crossings = 2 AndAlso parameters(0) >= circleSegment.StartAngle + 0.01 AndAlso Not PointInPolygon(circleSegment.ParameterToPoint((parameters(0) + parameters(1)) / 2), drawingPath) Then
                        endAngle = parameters(0)
                    End If
                    newP0 = circleSegment.ParameterToPoint(circleSegment.StartAngle)
                    newP1 = circleSegment.ParameterToPoint(endAngle)
                ElseIf crossings = 0 Then
                    ' The start point is outside and nothing crosses, so the whole arc is outside
                    ' and is dropped: an arc of no sweep at its start is returned.
                    Return New CircleSegment(circleSegment.Center, circleSegment.Radius, True) With {.StartAngle = circleSegment.StartAngle, .SweepAngle = 0}
                Else
                    With circleSegment
                        newP0 = .ParameterToPoint(parameters(0))
                        newP1 = .ParameterToPoint(parameters(1))
                    End With
                End If

            Else

                ' There were one or more intersections with the drawing path
                If PointInPolygon(circleSegment.ParameterToPoint(circleSegment.StartAngle), drawingPath) Then
                    With circleSegment
                        newP0 = .ParameterToPoint(parameters(0))
                        newP1 = .ParameterToPoint(parameters(1))
                    End With
                Else
                    With circleSegment
                        ' The start point is outside, so the smallest angle is taken as the entry
                        ' and the arc runs from the second to the third entry. Sorting is by angle
                        ' from zero, not from StartAngle, so entry and exit follow that numeric
                        ' order.
                        newP0 = .ParameterToPoint(parameters(1))
                        newP1 = .ParameterToPoint(parameters(2))
                    End With

                End If

            End If

            ' The result is rebuilt from its two end points and the input radius, with the center
            ' forced below the chord midpoint, so its center can differ from the input center. The
            ' constructor throws GeometryException if the points are more than two radii apart.
            Return New CircleSegment(newP0, newP1, circleSegment.Radius, True)

        End Function

        ''' <summary>
        ''' Clips the specified LineSegment to the given drawing path
        ''' </summary>
        ''' <param name="line">LineSegment to clip to drawing path</param>
        ''' <param name="drawingPath">Perimeter of clipping boundary</param>
        ''' <returns>Clipped LineSegment</returns>
        Private Shared Function ClipLineSegmentToPolygon(ByVal line As LineSegment, ByVal drawingPath As List(Of Curve)) As LineSegment

            Dim parameters As New List(Of Double)()
            For Each polyLine As LineSegment In drawingPath
                ' denominator is the cross product of the edge and line directions. It is zero for
                ' parallel or collinear pieces.
                Dim denominator As Double = (polyLine.P1.Y - polyLine.P0.Y) * (line.P1.X - line.P0.X) - (polyLine.P1.X - polyLine.P0.X) * (line.P1.Y - line.P0.Y)

                ' Near-parallel edges, with |denominator| below 1e-6, are skipped, so an edge
                ' lying along the line adds no crossing.
                If Math.Abs(denominator) >= 0.000001 Then
                    Dim tNumerator As Double = (polyLine.P1.X - polyLine.P0.X) * (line.P0.Y - polyLine.P0.Y) - (polyLine.P1.Y - polyLine.P0.Y) * (line.P0.X - polyLine.P0.X)
                    Dim t As Double = tNumerator / denominator
                    Dim uNumerator As Double = (line.P1.X - line.P0.X) * (line.P0.Y - polyLine.P0.Y) - (line.P1.Y - line.P0.Y) * (line.P0.X - polyLine.P0.X)
                    ' t is the position along line, 0 at P0 and 1 at P1, and u is the position
                    ' along the edge.
                    Dim u As Double = uNumerator / denominator

                    ' Both bounds are inclusive, so touching an edge end or the line end still
                    ' counts as a crossing.
                    If 0 <= t AndAlso t <= 1 AndAlso 0 <= u AndAlso u <= 1 AndAlso Not parameters.Contains(t) Then
                        parameters.Add(t)
                    End If
                End If
            Next

            ' Make sure the parameters 0 and 1 are in the list
            If Not parameters.Contains(0) Then
                ' Contains uses exact equality, so a crossing at t = 1e-9 still gets its own entry
                ' beside 0.
                parameters.Add(0)
            End If
            If Not parameters.Contains(1) Then
                parameters.Add(1)
            End If

            parameters.Sort()

            Dim newP0 As PointF
            Dim newP1 As PointF

            ' Count is 2 whenever no crossing fell strictly between 0 and 1. A crossing at exactly
            ' t = 0 or t = 1 adds no entry, so a line that touches the outline only at an end
            ' point is kept or dropped whole.
            If parameters.Count = 2 Then

                ' There were no intersections with the drawing path
                ' Either the line is fully within the drawing path or fully outside the drawing path

                If PointInPolygon(line.P0, drawingPath) Then
                    newP0 = line.P0
                    newP1 = line.P1
                Else
                    ' An outside line comes back as a LineSegment with both ends PointF.Empty, not
                    ' Nothing.
                    newP0 = PointF.Empty
                    newP1 = PointF.Empty
                End If

            Else

                ' There were one or more intersections with the drawing path
                If PointInPolygon(line.P0, drawingPath) Then
                    ' P0 is inside, so the line is kept from t = 0 to the first crossing.
                    With line
                        newP0 = .ParameterToPoint(parameters(0))
                        newP1 = .ParameterToPoint(parameters(1))
                    End With
                Else
                    With line
                        ' P0 lies outside, so parameters(0) is the outside start at 0 and the kept
                        ' piece runs from the first crossing to the next entry. One crossing at t
                        ' = 0.4 gives [0, 0.4, 1] and keeps 0.4 to 1. Only this first inside
                        ' stretch is returned, so any later stretch across a concave outline is
                        ' dropped.
                        newP0 = .ParameterToPoint(parameters(1))
                        newP1 = .ParameterToPoint(parameters(2))
                    End With
                End If
            End If

            Return New LineSegment(newP0, newP1)

        End Function

        ''' <summary>
        ''' Determines if a line segment intersects a circle segment
        ''' </summary>
        ''' <param name="lineSegment">Line defining the segment</param>
        ''' <param name="circleSegment">Circle segment (IE: arc)</param>
        ''' <returns>List of intersection point(s) if any exist, empty list if no intersections exist</returns>
        Public Shared Function LineCircleSegmentIntersection(ByVal lineSegment As LineSegment, ByVal circleSegment As CircleSegment) As List(Of PointF)
            ' With lineSegmentOnly False, crossings anywhere on the infinite line through
            ' lineSegment count.
            Return LineCircleSegmentIntersection(lineSegment, circleSegment, False)
        End Function

        ''' <summary>
        ''' Gets the intersection of a line and an arc
        ''' </summary>
        ''' <param name="lineSegment">LineSegment to check for intersection</param>
        ''' <param name="circleSegment">CircleSegment to check for intersection</param>
        ''' <param name="lineSegmentOnly">Ignore intersections beyond the start and end of the lineSegment</param>
        ''' <returns>List of intersection points</returns>
        Public Shared Function LineCircleSegmentIntersection(ByVal lineSegment As LineSegment, ByVal circleSegment As CircleSegment, ByVal lineSegmentOnly As Boolean) As List(Of PointF)

            Dim tolerance As Double = 0.001
            Dim a, b, c, deltaY, discriminant As Double
            Dim u0 As Double
            Dim result As New List(Of PointF)()

            ' deltaY holds the X spread of the line; under tolerance the line is treated as
            ' vertical.
            deltaY = Math.Abs(lineSegment.P0.X - lineSegment.P1.X)
            Dim deltaClockwise As Double = Math.Abs(lineSegment.P0.X - (circleSegment.Center.X + circleSegment.Radius))
            Dim deltaCounterclockwise As Double = Math.Abs(lineSegment.P0.X - (circleSegment.Center.X - circleSegment.Radius))

            If deltaY < tolerance Then
                ' A vertical line within tolerance of the circle's leftmost or rightmost X is a
                ' tangent. Its single point at the center's Y is returned without the arc-range or
                ' segment-bounds checks below.
                If deltaClockwise < tolerance OrElse deltaCounterclockwise < tolerance Then
                    result.Add(New PointF(lineSegment.P0.X, circleSegment.Center.Y))
                    Return result
                End If
            End If

            ' This solves a·u² + b·u + c = 0 for the point P0 + u·(P1 − P0) lying on the circle,
            ' where a = |P1 − P0|², b = 2(P1 − P0)·(P0 − C) and c = |P0 − C|² − r². Segment
            ' (0,0)-(2,0) against center (1,0) with r 1 gives a = 4, b = −4, c = 0, so the roots
            ' are u = 1 and u = 0.
            a = Math.Pow(lineSegment.P1.X - lineSegment.P0.X, 2) + Math.Pow(lineSegment.P1.Y - lineSegment.P0.Y, 2)
            b = 2 * ((lineSegment.P1.X - lineSegment.P0.X) * (lineSegment.P0.X - circleSegment.Center.X) + (lineSegment.P1.Y - lineSegment.P0.Y) * (lineSegment.P0.Y - circleSegment.Center.Y))
            c = Math.Pow(circleSegment.Center.X, 2) + Math.Pow(circleSegment.Center.Y, 2) + Math.Pow(lineSegment.P0.X, 2) + Math.Pow(lineSegment.P0.Y, 2) - 2 * (circleSegment.Center.X * lineSegment.P0.X + circleSegment.Center.Y * lineSegment.P0.Y) - Math.Pow(circleSegment.Radius, 2)

            discriminant = Math.Pow(b, 2) - 4 * a * c

            Select Case discriminant
                Case Is < 0
                    'No intersection points
                    result.Clear()
                    Exit Select
                ' Only an exact zero lands here. A near-tangent line with a tiny positive
                ' discriminant takes the two-point branch and yields two almost equal points.
                Case 0
                    ' One intersection point
                    u0 = -b / (2 * a)

                    ' With lineSegmentOnly, u must lie in [0, 1], ends included.
                    If (Not lineSegmentOnly) OrElse ((0 <= u0) AndAlso (u0 <= 1)) Then
                        ' The angle from ParameterFromPoint is in [0, 2π) and is compared against
                        ' StartAngle through StartAngle + SweepAngle. An angle below StartAngle is
                        ' shifted by 2π to match an end angle above 2π.
                        Dim radialSpace As Double = circleSegment.ParameterFromPoint(lineSegment.ParameterToPoint(u0))
                        If radialSpace < circleSegment.StartAngle Then radialSpace += 2 * Math.PI
                        If (circleSegment.StartAngle <= radialSpace) AndAlso (radialSpace <= circleSegment.StartAngle + circleSegment.SweepAngle) Then
                            result.Add(lineSegment.ParameterToPoint(u0))
                        End If
                    End If

                    Exit Select
                Case Is > 0
                    ' Two intersection points

                    ' First point
                    u0 = (-b + Math.Sqrt(discriminant)) / (2 * a)

                    If (Not lineSegmentOnly) OrElse ((0 <= u0) AndAlso (u0 <= 1)) Then
                        Dim radialSpace As Double = circleSegment.ParameterFromPoint(lineSegment.ParameterToPoint(u0))
                        If radialSpace < circleSegment.StartAngle Then radialSpace += 2 * Math.PI
                        If (circleSegment.StartAngle <= radialSpace) AndAlso (radialSpace <= (circleSegment.StartAngle + circleSegment.SweepAngle)) Then
                            result.Add(lineSegment.ParameterToPoint(u0))
                        End If
                    End If

                    ' Second point
                    u0 = (-b - Math.Sqrt(discriminant)) / (2 * a)

                    If (Not lineSegmentOnly) OrElse ((0 <= u0) AndAlso (u0 <= 1)) Then
                        Dim radialSpace As Double = circleSegment.ParameterFromPoint(lineSegment.ParameterToPoint(u0))
                        If radialSpace < circleSegment.StartAngle Then radialSpace += 2 * Math.PI
                        If (circleSegment.StartAngle <= radialSpace) AndAlso (radialSpace <= (circleSegment.StartAngle + circleSegment.SweepAngle)) Then
                            result.Add(lineSegment.ParameterToPoint(u0))
                        End If
                    End If
                    Exit Select
            End Select

            Return result
        End Function

        ''' <summary>
        ''' Gets the intersection of two lines or line segments
        ''' </summary>
        ''' <param name="L0">Line segment 1</param>
        ''' <param name="L1">Line segment 2</param>
        ''' <param name="segmentsOnly">Ignore intersections beyond the start and end of the input lines</param>
        ''' <returns>Point of intersection</returns>
        Public Shared Function LineLineIntersection(ByVal L0 As LineSegment, ByVal L1 As LineSegment, Optional ByVal segmentsOnly As Boolean = False) As PointF

            Dim denominator As Double = (L1.P1.Y - L1.P0.Y) * (L0.P1.X - L0.P0.X) - (L1.P1.X - L1.P0.X) * (L0.P1.Y - L0.P0.Y)

            ' This is an exact test. Parallel and collinear lines both return PointF.Empty, while
            ' nearly parallel lines return a far-off point.
            If denominator = 0 Then
                ' Lines are parallel
                Return PointF.Empty
            End If

            Dim numerator_u0 As Double = (L1.P1.X - L1.P0.X) * (L0.P0.Y - L1.P0.Y) - (L1.P1.Y - L1.P0.Y) * (L0.P0.X - L1.P0.X)
            Dim numerator_u1 As Double = (L0.P1.X - L0.P0.X) * (L0.P0.Y - L1.P0.Y) - (L0.P1.Y - L0.P0.Y) * (L0.P0.X - L1.P0.X)
            ' u0 is the position along L0 and u1 the position along L1, 0 at P0 and 1 at P1.
            Dim u0 As Double = numerator_u0 / denominator
            Dim u1 As Double = numerator_u1 / denominator

            If segmentsOnly AndAlso ((0 > u0) OrElse (u0 > 1) OrElse (0 > u1) OrElse (u1 > 1)) Then
                Return PointF.Empty
            End If

            ' Bounds are inclusive, and the point is always computed on L0.
            Return L0.ParameterToPoint(u0)
        End Function

        ''' <summary>
        ''' Gets a line that intersects at 90 degrees and terminates at the given point
        ''' </summary>
        ''' <param name="L0">Line segment</param>
        ''' <param name="P0">End point of normal line</param>
        ''' <returns>Line segment normal to L0</returns>
        Public Shared Function LineNormalPoint(ByVal L0 As LineSegment, ByVal P0 As PointF) As LineSegment
            ' These are exact comparisons, so a nearly vertical line falls through to the slope
            ' formula.
            If L0.P0.X = L0.P1.X Then
                'We are looking at a vertical line, the 90 degree line is horizontal
                Return New LineSegment(P0.X, P0.Y, L0.P0.X, P0.Y)
            End If

            If L0.P0.Y = L0.P1.Y Then
                'We are looking at a horizontal line, the 90 degree line is vertical
                Return New LineSegment(P0.X, P0.Y, P0.X, L0.P0.Y)
            End If

            ' m is the negative reciprocal of L0.Slope(). The second end is at x = 0, the
            ' y-intercept of the perpendicular through P0, not its foot on L0. For example, m = 2
            ' and P0 = (3, 1) give b = 1 − 6 = −5 and the segment (3, 1)-(0, −5). With P0.X = 0
            ' the second end is at x = 1 instead.
            Dim m As Double = -1 / L0.Slope()
            'The equation of a line 90 degrees from L0 is y = mx + b
            'thus b = y - mx
            'b = P0.Y - m * P0.X
            Dim x1 As Integer = If(P0.X = 0, 1, 0)
            Return New LineSegment(P0.X, P0.Y, x1, m * (x1 - P0.X) + P0.Y)
        End Function

        ''' <summary>
        ''' Gets a line that is parallel to the given line and terminates at the given point
        ''' </summary>
        ''' <param name="L0">Line segment</param>
        ''' <param name="P0">End point of parallel line</param>
        ''' <returns>Line segment parallel to L0</returns>
        Public Shared Function LineParallelPoint(ByVal L0 As LineSegment, ByVal P0 As PointF) As LineSegment
            'Check to see if the line is perfectly vertical
            If L0.P0.X = L0.P1.X Then
                ' When P0 is L0's own start, the far end takes L0.P1's coordinate so the result is
                ' not zero length; otherwise it takes L0.P0's. L0 (2,0)-(2,5) with P0 (7,1) gives
                ' (7,1)-(7,0).
                If L0.P0.Equals(P0) Then
                    Return New LineSegment(P0.X, P0.Y, P0.X, L0.P1.Y)
                Else
                    Return New LineSegment(P0.X, P0.Y, P0.X, L0.P0.Y)
                End If
                'Check to see if the line is perfectly horizontal
            ElseIf L0.P0.Y = L0.P1.Y Then
                If L0.P0.Equals(P0) Then
                    Return New LineSegment(P0.X, P0.Y, L0.P1.X, P0.Y)
                Else
                    Return New LineSegment(P0.X, P0.Y, L0.P0.X, P0.Y)
                End If
            End If

            'Line is angled, calculate the parallel line equation
            Dim m As Double = L0.Slope()
            'The equation of a line parallel to L0 is y = mx + b
            'thus b = y - mx
            'b = P0.Y - m * P0.X
            Dim x1 As Integer = If(P0.X = 0, 1, 0)
            Return New LineSegment(P0.X, P0.Y, x1, m * (x1 - P0.X) + P0.Y)
        End Function

        ''' <summary>
        ''' Gets a line that is parallel to the given line and terminates at the specified given distance along the normal line intersection
        ''' </summary>
        ''' <param name="L0">Line segment</param>
        ''' <param name="P0">Point not on the line L0 but from which the distance is calculated</param>
        ''' <param name="distance">The amount of parallel offset</param>
        ''' <returns>Line segment parallel to L0</returns>
        Public Shared Function LineParallelPointDistance(ByVal L0 As LineSegment, ByVal P0 As PointF, ByVal distance As Double) As LineSegment
            Dim returnValue As LineSegment
            ' This is looser than the 0.001 used elsewhere. Lines within 0.02 of vertical or
            ' horizontal are offset straight along X or Y.
            Dim tolerance As Double = 0.02

            If Math.Abs(L0.P0.X - L0.P1.X) <= tolerance Then
                'Check to see if distance crosses a vertical line
                Dim p0_t As New PointF(L0.P0.X + (distance * Math.Sign(P0.X - L0.P0.X)), L0.P0.Y)
                ' Math.Sign puts the offset on P0's side of L0. L0 at x = 2, P0.X = 10 and
                ' distance 3 give x = 5. If P0.X equals L0.P0.X the sign is 0 and no offset is
                ' applied.
                Dim p1_t As New PointF(p0_t.X, L0.P1.Y)
                returnValue = New LineSegment(p0_t, p1_t)
            ElseIf Math.Abs(L0.P0.Y - L0.P1.Y) <= tolerance Then
                'Check to see if distance crosses a horizontal line
                Dim p0_t As New PointF(L0.P0.X, L0.P0.Y + (distance * Math.Sign(P0.Y - L0.P0.Y)))
                Dim p1_t As New PointF(L0.P1.X, p0_t.Y)
                returnValue = New LineSegment(p0_t, p1_t)
            Else
                'Check to see if distance crosses an angled line
                Dim L1 As LineSegment = LineNormalPoint(L0, P0)
                ' L1 runs from P0 perpendicular to L0, and both are intersected as infinite lines,
                ' so this is the foot of the perpendicular from P0.
                Dim p0_normal As PointF = LineLineIntersection(L0, L1)
                ' P0 must not lie on L0, because fullDistance is then zero and the ratio below
                ' divides by it.
                Dim fullDistance As Double = P0.Distance(p0_normal)
                ' This moves from the foot toward P0 by distance. fullDistance 10 and distance 3
                ' place p0_t 30% of the way.
                Dim p0_t As New PointF(p0_normal.X + ((distance / fullDistance) * (P0.X - p0_normal.X)), p0_normal.Y + ((distance / fullDistance) * (P0.Y - p0_normal.Y)))
                ' The result inherits LineParallelPoint's second end at x = 0 (x = 1 when p0_t.X is 0).
                returnValue = LineParallelPoint(L0, p0_t)
            End If
            Return returnValue
        End Function

        ''' <summary>
        ''' Gets point(s) of intersection between two circles
        ''' </summary>
        ''' <param name="C1">Circle 1</param>
        ''' <param name="C2">Circle 2</param>
        ''' <returns>Point(s) of circles intersection</returns>
        Public Shared Function CircleCircleIntersection(ByVal C1 As CircleSegment, ByVal C2 As CircleSegment) As List(Of PointF)

            ' The copies drop StartAngle and SweepAngle, so arc ranges are ignored and crossings
            ' are found on full circles.
            Dim circle1 As New CircleSegment(C1.Center, C1.Radius)
            Dim circle2 As New CircleSegment(C2.Center, C2.Radius)
            Dim line As New LineSegment(circle1.Center, circle2.Center)
            Dim results As New List(Of PointF)()
            Dim iterations As Integer = 0

            Dim tolerance As Double = 0.001
            Dim d As Double = line.Length()
            ' d > r1 + r2 means the circles are apart, and d < |r1 − r2| means one lies inside the
            ' other. Only an exact d = r1 + r2 takes the one-point branch, where the first root on
            ' the center-line segment is the tangent point. Internal tangency falls to the
            ' two-point branch, where h is 0 in exact arithmetic.
            If d = 0 OrElse d > (circle1.Radius + circle2.Radius) OrElse d < Math.Abs(circle1.Radius - circle2.Radius) Then
                'Circles do not overlap
            ElseIf d = circle1.Radius + circle2.Radius Then
                'One intersection point
                results.Add(LineCircleSegmentIntersection(line, circle1, True)(0))
            Else
                'Two intersection points
                Dim a As Double = (circle1.Radius * circle1.Radius - circle2.Radius * circle2.Radius + d * d) / (2 * d)
                ' a is the distance from circle1's center along the center line to the chord
                ' through both crossings, and p2 is that chord's midpoint. r1 = r2 = 5 with d = 8
                ' gives a = 4.
                Dim p2x As Double = circle1.Center.X + (line.Run() * a / d)
                Dim p2y As Double = circle1.Center.Y + (line.Rise() * a / d)
                ' h is half the chord length, 3 for that example.
                Dim h As Double = Math.Sqrt(circle1.Radius * circle1.Radius - a * a)

                Dim p3 As New PointF(p2x + (line.Rise() * (h / d)), p2y - (line.Run() * (h / d)))
                Dim p4 As New PointF(p2x - (line.Rise() * (h / d)), p2y + (line.Run() * (h / d)))
                results.Add(p3)
                results.Add(p4)
            End If
            Return results
        End Function

        ''' <summary>
        ''' Determines if a PointF is located inside the bounding area of a drawing path
        ''' </summary>
        ''' <param name="point">Point inside the drawing path</param>
        ''' <param name="drawingPath">List of points defining the perimeter of the drawing path</param>
        ''' <returns>True if point is in the polygon</returns>
        Public Shared Function PointInPolygon(ByVal point As PointF, ByVal drawingPath As List(Of Curve)) As Boolean
            ' This uses the even-odd rule, toggling once per edge crossed by a ray from point
            ' toward +X.
            Dim oddNodes As Boolean = False

            For Each curve As LineSegment In drawingPath
                With curve
                    ' The Y test is half-open, so a vertex shared by two edges is counted once.
                    ' Horizontal edges never pass, so the division below never sees a zero Y span.
                    If (.P0.Y <= point.Y AndAlso point.Y < .P1.Y) OrElse (.P1.Y <= point.Y AndAlso point.Y < .P0.Y) Then
                        If point.X < (.P1.X - .P0.X) * (point.Y - .P0.Y) / (.P1.Y - .P0.Y) + .P0.X Then
                            oddNodes = Not oddNodes
                        End If
                    End If
                End With

            Next
            Return oddNodes
        End Function

        ''' <summary>
        ''' Extends a line by the given amount along the same slope
        ''' </summary>
        ''' <param name="line">LineSegment to extend</param>
        ''' <param name="amount">Amount to extend the line</param>
        ''' <returns>Extended LineSegment</returns>
        Public Shared Function ExtendLine(ByVal line As LineSegment, ByVal amount As Double) As LineSegment
            ' Run and Rise are scaled by amount, so amount is a multiple of them, not a length. P0
            ' and P1 move by the same vector in opposite directions.
            Return New LineSegment(line.P0.X - (line.Run() * amount), line.P0.Y - (line.Rise() * amount), line.P1.X + (line.Run() * amount), line.P1.Y + (line.Rise() * amount))
        End Function

        ''' <summary>
        ''' Gets the point with the highest Y coordinate from a vertex list
        ''' </summary>
        ''' <param name="points">Vertex list</param>
        ''' <returns>Vertex with highest Y coordinate</returns>
        Public Shared Function TopPoint(ByVal points As List(Of PointF)) As PointF
            ' −1 marks that there is no candidate yet. Fewer than two points use index 0, so an
            ' empty list throws ArgumentOutOfRangeException on return. The strict comparison keeps
            ' the first of tied points.
            Dim returnIndex As Integer = -1

            If points.Count < 2 Then
                returnIndex = 0
            Else
                For i As Integer = 0 To points.Count - 1
                    If returnIndex < 0 Then
                        returnIndex = i
                    Else
                        If points(returnIndex).Y < points(i).Y Then
                            returnIndex = i
                        End If
                    End If
                Next
            End If

            Return points(returnIndex)
        End Function

        ''' <summary>
        ''' Gets the point with the lowest Y coordinate from a vertex list
        ''' </summary>
        ''' <param name="points">Vertex list</param>
        ''' <returns>Vertex with lowest Y coordinate</returns>
        Public Shared Function BottomPoint(ByVal points As List(Of PointF)) As PointF
            ' Same rules as TopPoint: an empty list throws and ties keep the first point.
            Dim returnIndex As Integer = -1

            If points.Count < 2 Then
                returnIndex = 0
            Else
                For i As Integer = 0 To points.Count - 1
                    If returnIndex < 0 Then
                        returnIndex = i
                    Else
                        If points(returnIndex).Y > points(i).Y Then
                            returnIndex = i
                        End If
                    End If
                Next
            End If

            Return points(returnIndex)
        End Function

        ''' <summary>
        ''' Gets the point with the minimum X coordinate from a vertex list (left [0,0] origin)
        ''' </summary>
        ''' <param name="points">Vertex list</param>
        ''' <returns>Vertex with minimum X coordinate</returns>
        Public Shared Function LeftPoint(ByVal points As List(Of PointF)) As PointF
            ' Same rules as TopPoint: an empty list throws and ties keep the first point.
            Dim returnIndex As Integer = -1

            If points.Count < 2 Then
                returnIndex = 0
            Else
                For i As Integer = 0 To points.Count - 1
                    If returnIndex < 0 Then
                        returnIndex = i
                    Else
                        If points(returnIndex).X > points(i).X Then
                            returnIndex = i
                        End If
                    End If
                Next
            End If

            Return points(returnIndex)
        End Function

        ''' <summary>
        ''' Gets the point with the maximum X coordinate from a vertex list (left [0,0] origin)
        ''' </summary>
        ''' <param name="points">Vertex list</param>
        ''' <returns>Vertex with maximum X coordinate</returns>
        Public Shared Function RightPoint(ByVal points As List(Of PointF)) As PointF
            ' Same rules as TopPoint: an empty list throws and ties keep the first point.
            Dim returnIndex As Integer = -1

            If points.Count < 2 Then
                returnIndex = 0
            Else
                For i As Integer = 0 To points.Count - 1
                    If returnIndex < 0 Then
                        returnIndex = i
                    Else
                        If points(returnIndex).X < points(i).X Then
                            returnIndex = i
                        End If
                    End If
                Next
            End If

            Return points(returnIndex)
        End Function
    End Class
End Namespace
