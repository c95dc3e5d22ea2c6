' Builds closed outlines as ordered lists of curves, where the last curve links back to the first.
' CreatePolygon turns a point list into a loop of line segments. CreateConstantWidthBorder offsets
' every side of a line outline through Calc, using midPoint and sashWidth, and joins neighbouring
' offset sides at their intersections. CreateConstantWidthBorderRadius does the same for outlines
' that mix lines, circle arcs and ellipse arcs: it shrinks each arc's radii by sashWidth and trims
' lines and arcs at their crossings. The class holds no state and cannot be instantiated.
Imports EltaVex.Drawing.Geometry
Namespace Geometry
Friend NotInheritable Class Figure

    ''' <summary>
    ''' The private constructor leaves only the shared methods usable.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Vertex k is the crossing of offset sides k−1 and k, and output segment k runs from vertex
    ''' k−1 to vertex k, so it lies on offset side k−1. The result therefore has as many sides as
    ''' the input but is shifted by one place; for four sides, output segment 0 lies on offset side
    ''' 3.
    ''' </summary>
    Public Shared Function CreateConstantWidthBorder(ByVal outerPolygon As List(Of Curve), ByVal midPoint As PointF, _
                                        ByVal sashWidth As Double) As List(Of Curve)

        Dim i As Integer
        Dim cnt As Integer = outerPolygon.Count()
        Dim lineCollection As New List(Of LineSegment)
        '3. load the parallel points to create the inner rectangle
        For i = 0 To cnt - 1
            lineCollection.Add(Calc.LineParallelPointDistance(outerPolygon(i), midPoint, sashWidth))
        Next

        '4. want to find the intersection to create the inner rectangle
        Dim prev As Integer
        Dim nxt As Integer
        Dim poly As New List(Of PointF)

        ' Starting prev at the last index pairs the last offset side with the first, so vertex 0
        ' is their crossing and the loop closes.
        prev = cnt - 1
        For nxt = 0 To cnt - 1

            poly.Add(Calc.LineLineIntersection(lineCollection(prev), lineCollection(nxt), False))
            prev = nxt
        Next

        Return CreatePolygon(poly)

    End Function

    ''' <summary>
    ''' Segment i runs from points(i−1) to points(i), and segment 0 closes the loop from the last
    ''' point to the first, so points A, B, C, D give DA, AB, BC, CD. An empty list returns an empty
    ''' list, and a single point gives one segment from that point to itself.
    ''' </summary>
    Public Shared Function CreatePolygon(ByVal points As List(Of PointF)) As List(Of Curve)

        Dim i As Integer
        Dim cnt As Integer = points.Count()
        Dim polygon As New List(Of Curve)
        Dim prev As Integer

        prev = cnt - 1
        For i = 0 To cnt - 1
            polygon.Add(New LineSegment(points(prev), points(i)))
            prev = i
        Next

        Return polygon

    End Function

    ''' <summary>
    ''' Intersects two lines: one from the start of sides(0) to the midpoint of sides(1), and one
    ''' from the end of sides(1) to the midpoint of sides(0). When sides(0) ends where sides(1)
    ''' begins, these are medians of the triangle with those three vertices, so they cross at its
    ''' centroid. Both entries must be LineSegments.
    ''' </summary>
    Public Shared Function GetTriangleCentroid(ByVal sides As List(Of Curve)) As PointF

        Dim leftSide As LineSegment = sides(0)
        Dim rightSide As LineSegment = sides(1)
        Dim point1 As New PointF(leftSide.P0.X, leftSide.P0.Y)
        Dim point2 As New PointF(leftSide.P1.X, leftSide.P0.Y)
        Dim point3 As New PointF(rightSide.P1.X, rightSide.P1.Y)
        Dim lineA As New LineSegment(point1, rightSide.Midpoint())
        Dim lineB As New LineSegment(point3, leftSide.Midpoint())
        Return Calc.LineLineIntersection(lineA, lineB, False)

    End Function

#Region " Radius Border "

    ''' <summary>
    ''' Works in three steps. Each outer curve gets an inner counterpart in loadCurves, the number
    ''' of curves then picks one of three assembly paths, and the trimmed inner curves are collected
    ''' into fullList.
    ''' </summary>
    Public Shared Function CreateConstantWidthBorderRadius(ByVal outerShape As List(Of Curve), ByVal midPoint As PointF, _
                                    ByVal sashWidth As Double) As List(Of Curve)

        Dim i As Integer
        Dim IntersectTopEllipseY As Integer
        Dim IntersecCheckEllipseX As Integer
        Dim intersectAngleA As Double
        Dim intersectAngleB As Double
        Dim endAngle As Double

        Dim cnt As Integer = outerShape.Count()
        Dim topCircle As CircleSegment = Nothing
        Dim topEllipse As EllipseSegment = Nothing
        Dim topLine As LineSegment = Nothing
        ' loadCurves keeps the input's indexing, so neighbour lookups by index in step 3 refer to
        ' the matching curves; an entry of any type other than circle, line or ellipse stays
        ' Nothing.
        Dim loadCurves(cnt - 1) As Curve

        ' <!-- 1. --> 
        For i = 0 To cnt - 1
            If TypeOf outerShape(i) Is CircleSegment Then
                topCircle = outerShape(i)
                ' A circle arc keeps its centre and BelowMidpoint flag and loses sashWidth from
                ' its radius; for example, radius 30 with width 5 gives 25.
                loadCurves(i) = New CircleSegment(topCircle.Center, _
                                    topCircle.Radius - sashWidth, topCircle.BelowMidpoint)
            ElseIf TypeOf outerShape(i) Is LineSegment Then
                loadCurves(i) = Calc.LineParallelPointDistance(outerShape(i), midPoint, sashWidth)
            ElseIf TypeOf outerShape(i) Is EllipseSegment Then
                topEllipse = outerShape(i)
                ' Both ellipse radii shrink by the same amount, so a 40 by 20 ellipse with width 5
                ' becomes 35 by 15; the new segment keeps the full default angles until step 3
                ' builds the trimmed arc.
                loadCurves(i) = New EllipseSegment(topEllipse.Center, _
                    topEllipse.RadiusA - sashWidth, topEllipse.RadiusB - sashWidth)
            End If
        Next

        Dim fullList As New List(Of Curve)
        Dim counter1 As Integer = -1
        Dim counter2 As Integer = -1
        Dim firstPass As Boolean = True
        Dim secondPass As Boolean = False

        ' <!-- 2. -->
        For j = 0 To loadCurves.Count - 1
            If TypeOf loadCurves(j) Is LineSegment Then
                topLine = loadCurves(j)
                If Not (Convert.ToInt32(topLine.P0.Y) = Convert.ToInt32(topLine.P1.Y)) Then
                    If counter1 < 0 Then
                        counter1 = Convert.ToInt32(LineSegment.Midpoint(topLine).Y)
                        counter2 = Convert.ToInt32(topLine.P0.X)
                    Else
                        If counter1 = Convert.ToInt32(LineSegment.Midpoint(topLine).Y) Then
                            firstPass = False
                        Else
                            If (counter2 < Convert.ToInt32(topLine.P0.X) And _
                                counter1 > Convert.ToInt32(LineSegment.Midpoint(topLine).Y)) Or _
                                (counter2 > Convert.ToInt32(topLine.P0.X) And _
                                counter1 < Convert.ToInt32(LineSegment.Midpoint(topLine).Y)) Then
                                secondPass = True
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' lastCol and nextCol index the current curve's neighbours in the closed loop; starting
        ' them at cnt−1 and 1 makes the last curve the predecessor of curve 0.
        Dim lastCol As Integer = cnt - 1
        Dim nextCol As Integer = 1
        ' <!-- 3. -->
        Select Case cnt - 1

            ' A single curve is returned as the outer curve itself, not as an offset copy.
            Case 0
                fullList.Add(outerShape(0))

            ' With two curves, the outline is one arc plus one straight side, and the result is
            ' the inner arc cut back to its chord together with that chord; lastCol is reset to 0
            ' so that the first curve is tested as the arc.
            Case 1
                lastCol = 0
                If TypeOf loadCurves(lastCol) Is CircleSegment Then
                    ' first line with the first circle
                    Dim firsCircle As CircleSegment = loadCurves(lastCol)
                    Dim firstLine As LineSegment = loadCurves(nextCol)
                    Dim pointList1 As List(Of PointF) = Calc.LineCircleSegmentIntersection(firstLine, firsCircle, True)

                    fullList.Add(New CircleSegment(pointList1(0), pointList1(1), firsCircle.Radius, firsCircle.BelowMidpoint))
                    fullList.Add(New LineSegment(pointList1(0), pointList1(1)))
                ElseIf TypeOf loadCurves(lastCol) Is EllipseSegment Then
                    Dim firsEllipse As EllipseSegment = loadCurves(lastCol)
                    Dim firstLine As LineSegment = loadCurves(nextCol)
                    Dim firstEllipsePointList() As PointF = firsEllipse.IntersectsLine(firstLine)

                    ' The assert records the precondition that the inner line crosses the inner
                    ' ellipse, and it is checked only in debug builds.
                    Debug.Assert(Not (firstEllipsePointList Is Nothing))

                    ' Each hit's angle around the centre comes from Atan2, in radians between −π
                    ' and π, and the sweep is the second angle minus the first. Hits at angle 0
                    ' then π give a sweep of π, and the reverse order gives −π, so the arc's
                    ' direction follows the order in which IntersectsLine returns its points.
                    intersectAngleA = Math.Atan2(firstEllipsePointList(0).Y - firsEllipse.Center.Y, firstEllipsePointList(0).X - firsEllipse.Center.X)
                    intersectAngleB = Math.Atan2(firstEllipsePointList(1).Y - firsEllipse.Center.Y, firstEllipsePointList(1).X - firsEllipse.Center.X)
                    endAngle = intersectAngleB - intersectAngleA
                    fullList.Add(New EllipseSegment(firsEllipse.Center, firsEllipse.RadiusA, firsEllipse.RadiusB, intersectAngleA, endAngle))
                    fullList.Add(New LineSegment(firstEllipsePointList(0), firstEllipsePointList(1)))


                ElseIf TypeOf loadCurves(lastCol) Is LineSegment AndAlso _
                       TypeOf loadCurves(nextCol) Is CircleSegment Then

                    ' With the line first and the arc second, the result holds the same two curves
                    ' as the arc-first case, in the opposite order.
                    Dim firstLine As LineSegment = loadCurves(lastCol)
                    Dim firsCircle As CircleSegment = loadCurves(nextCol)
                    Dim firstPointList As List(Of PointF) = Calc.LineCircleSegmentIntersection(firstLine, firsCircle, True)

                    fullList.Add(New LineSegment(firstPointList(0), firstPointList(1)))
                    fullList.Add(New CircleSegment(firstPointList(0), firstPointList(1), firsCircle.Radius, firsCircle.BelowMidpoint))

                ElseIf TypeOf loadCurves(lastCol) Is LineSegment AndAlso _
                       TypeOf loadCurves(nextCol) Is EllipseSegment Then

                    Dim firstLine As LineSegment = loadCurves(lastCol)
                    Dim firsEllipse As EllipseSegment = loadCurves(nextCol)
                    Dim firstPointList() As PointF = firsEllipse.IntersectsLine(firstLine)

                    Debug.Assert(Not (firstPointList Is Nothing))

                    intersectAngleA = Math.Atan2(firstPointList(0).Y - firsEllipse.Center.Y, firstPointList(0).X - firsEllipse.Center.X)
                    intersectAngleB = Math.Atan2(firstPointList(1).Y - firsEllipse.Center.Y, firstPointList(1).X - firsEllipse.Center.X)
                    endAngle = intersectAngleB - intersectAngleA

                    fullList.Add(New LineSegment(firstPointList(0), firstPointList(1)))
                    fullList.Add(New EllipseSegment(firsEllipse.Center, firsEllipse.RadiusA, firsEllipse.RadiusB, intersectAngleA, endAngle))

                End If

            ' For three or more curves, each inner curve is trimmed against its two neighbours and
            ' appended, so fullList gets one curve per input in input order. For four curves,
            ' (lastCol, nextCol) goes (3,1), (0,2), (1,3), then (2,0).
            Case Else
                ' main
                For i = 0 To cnt - 1
                    If TypeOf loadCurves(i) Is CircleSegment Then
                        topCircle = loadCurves(i)

                        IntersecCheckEllipseX = -1
                        IntersectTopEllipseY = -1
                        ' Both neighbours are intersected with the inner circle, and the arc runs
                        ' from the chosen crossing with the previous curve to the chosen crossing
                        ' with the next.
                        Dim prevList As List(Of PointF) = Calc.LineCircleSegmentIntersection(loadCurves(lastCol), topCircle, True)
                        Dim nextList As List(Of PointF) = Calc.LineCircleSegmentIntersection(loadCurves(nextCol), topCircle, True)

                        ' find which value is the highest on the Y axis.
                        If prevList.Count < 2 Then
                            ' With a single hit there is nothing to compare, so index 0 is taken.
                            IntersecCheckEllipseX = 0
                        ElseIf prevList(0).Y > prevList(1).Y Then
                            IntersecCheckEllipseX = 0
                        Else
                            IntersecCheckEllipseX = 1
                        End If

                        ' find which value is the highest on the Y axis.
                        If nextList.Count < 2 Then
                            IntersectTopEllipseY = 0
                        ElseIf nextList(0).Y > nextList(1).Y Then
                            IntersectTopEllipseY = 0
                        Else
                            IntersectTopEllipseY = 1
                        End If
                        fullList.Add(New CircleSegment(prevList(IntersecCheckEllipseX), _
                            nextList(IntersectTopEllipseY), topCircle.Radius, topCircle.BelowMidpoint))

                    ElseIf TypeOf loadCurves(i) Is EllipseSegment Then
                        topEllipse = loadCurves(i)

                        ' As for a circle, the arc runs from the larger-Y hit with the curve before
                        ' it to the larger-Y hit with the curve after it.
                        Dim prevPoints() As PointF = topEllipse.IntersectsLine(loadCurves(lastCol))
                        Dim nextPoints() As PointF = topEllipse.IntersectsLine(loadCurves(nextCol))
                        IntersecCheckEllipseX = If(prevPoints(0).Y > prevPoints(1).Y, 0, 1)
                        IntersectTopEllipseY = If(nextPoints(0).Y > nextPoints(1).Y, 0, 1)
                        intersectAngleA = Math.Atan2(prevPoints(IntersecCheckEllipseX).Y - topEllipse.Center.Y, prevPoints(IntersecCheckEllipseX).X - topEllipse.Center.X)
                        intersectAngleB = Math.Atan2(nextPoints(IntersectTopEllipseY).Y - topEllipse.Center.Y, nextPoints(IntersectTopEllipseY).X - topEllipse.Center.X)
                        ' As in the two-curve case, the sweep is the difference of the Atan2
                        ' angles, so its sign depends on which end lies at the larger angle.
                        endAngle = intersectAngleB - intersectAngleA
                        fullList.Add(New EllipseSegment(topEllipse.Center, topEllipse.RadiusA, topEllipse.RadiusB, intersectAngleA, endAngle))

                    ElseIf TypeOf loadCurves(i) Is LineSegment Then
                        ' A line's ends depend on its neighbours. The branches are tried in order
                        ' (next circle, next ellipse, previous ellipse, previous circle), so when
                        ' both neighbours are arcs only the next one decides the curved end.
                        topLine = loadCurves(i)

                        If TypeOf loadCurves(nextCol) Is CircleSegment Then

                            ' The line ends at the larger-Y hit on the next circle, where that
                            ' circle starts.
                            Dim nextList As List(Of PointF) = Calc.LineCircleSegmentIntersection(topLine, loadCurves(nextCol), True)
                            IntersectTopEllipseY = 0
                            ' A single hit leaves index 0; otherwise the larger-Y hit is chosen.
                            ' This matches the rule the circle branch applies to the same line and
                            ' circle, so the line ends exactly where the arc starts.
                            If nextList.Count >= 2 AndAlso Not (nextList(0).Y > nextList(1).Y) Then IntersectTopEllipseY = 1
                            fullList.Add(New LineSegment(Calc.LineLineIntersection(loadCurves(lastCol), _
                                topLine, False), nextList(IntersectTopEllipseY)))

                        ElseIf TypeOf loadCurves(nextCol) Is EllipseSegment Then

                            ' The line ends at the larger-Y hit on the next ellipse, where that
                            ' ellipse starts.
                            Dim nextPoints() As PointF = DirectCast(loadCurves(nextCol), EllipseSegment).IntersectsLine(topLine)
                            ' The same larger-Y rule as in the ellipse branch makes this end
                            ' coincide with the start of the ellipse arc.
                            IntersectTopEllipseY = If(nextPoints(0).Y > nextPoints(1).Y, 0, 1)
                            fullList.Add(New LineSegment(Calc.LineLineIntersection(loadCurves(lastCol), _
                                topLine, False), nextPoints(IntersectTopEllipseY)))

                        ElseIf TypeOf loadCurves(lastCol) Is EllipseSegment Then

                            ' The line starts at the larger-Y hit on the preceding ellipse.
                            Dim prevPoints() As PointF = DirectCast(loadCurves(lastCol), EllipseSegment).IntersectsLine(topLine)
                            IntersecCheckEllipseX = If(prevPoints(0).Y > prevPoints(1).Y, 0, 1)
                            fullList.Add(New LineSegment(prevPoints(IntersecCheckEllipseX), _
                                Calc.LineLineIntersection(loadCurves(nextCol), topLine, False)))

                        ElseIf TypeOf loadCurves(lastCol) Is CircleSegment Then

                            ' find which value is the highest on the Y axis.
                            IntersecCheckEllipseX = -1
                            Dim prevList As List(Of PointF) = Calc.LineCircleSegmentIntersection(topLine, loadCurves(lastCol), True)

                            If prevList.Count < 2 Then
                                IntersecCheckEllipseX = 0
                            ElseIf prevList(0).Y > prevList(1).Y Then
                                IntersecCheckEllipseX = 0
                            Else
                                IntersecCheckEllipseX = 1
                            End If
                            fullList.Add(New LineSegment(prevList(IntersecCheckEllipseX), _
                                Calc.LineLineIntersection(loadCurves(nextCol), topLine, False)))

                        Else

                            ' Between two lines, both ends are plain line crossings, the same
                            ' vertices that CreateConstantWidthBorder uses.
                            fullList.Add(New LineSegment(Calc.LineLineIntersection(loadCurves(lastCol), _
                                topLine, False), Calc.LineLineIntersection(topLine, loadCurves(nextCol), False)))

                        End If

                    End If
                    ' Advancing after each curve keeps lastCol one step behind i; nextCol wraps to
                    ' 0 when i reaches cnt−2, so the final curve's successor is curve 0.
                    lastCol = i
                    If i = cnt - 2 Then
                        nextCol = 0
                    Else
                        nextCol += 1
                    End If
                Next

        End Select

        Return fullList

    End Function

#End Region

End Class
End Namespace
