' Builds closed outlines as Curves, and the outline that lies a sash width inside them.
' CreatePolygon turns points into chained edges that each run from the previous point to the
' current one. The two border functions first shift every piece: lines through
' Calc.LineParallelPointDistance with the midpoint and width, and circle and ellipse radii reduced
' by the width. They then trim each shifted piece against its neighbours. Line corners come from
' Calc.LineLineIntersection, and arc ends come from line-circle or line-ellipse hits.
' GetTriangleCentroid relies on the same chaining of edges.
Imports System.Drawing

Namespace Geometry

    Friend Module Figure

#Region " Public Methods "

        ''' <summary>Creates a polygon made of LineSegment's created from an arraylist of points</summary>
        Public Function CreatePolygon(ByVal points As ArrayList) As Geometry.Curves
            ' Items are converted to PointF on assignment, so the list must hold PointF values. An
            ' empty list gives an empty array and no edges.
            Dim polygonPoints(points.Count - 1) As PointF
            For i As Integer = 0 To points.Count - 1
                polygonPoints(i) = points(i)
            Next
            Return CreatePolygon(polygonPoints)
        End Function

        ''' <summary>Creates a polygon made of LineSegment's created from an array of points</summary>
        Public Function CreatePolygon(ByVal points() As PointF) As Geometry.Curves
            ' j trails i by one and starts at the last index, so points A, B, C give the edges C
            ' to A, A to B and B to C. A single point gives one edge from itself to itself.
            Dim polygonEdges(points.Length - 1) As Geometry.Curve
            Dim j As Integer = points.Length - 1
            For i As Integer = 0 To points.Length - 1
                polygonEdges(i) = New Geometry.LineSegment(points(j), points(i))
                j = i
            Next
            Return New Geometry.Curves(polygonEdges)
        End Function

        ''' <summary>Create a constant width border around a polygon of linesegments</summary>
        Public Function CreateConstantWidthBorder(ByVal outerPolygon As Geometry.Curves, ByVal midPoint As PointF, ByVal sashWidth As Double) As Geometry.Curves

            Dim shiftedBorders(outerPolygon.Count - 1) As Geometry.LineSegment
            For i As Integer = 0 To outerPolygon.Count - 1
                shiftedBorders(i) = Calc.LineParallelPointDistance(outerPolygon(i), midPoint, sashWidth)
            Next

            'calculate intersections of the parallel border lines with shifted borders to form a polygon
            Dim borderPolygon(outerPolygon.Count - 1) As PointF
            ' Corner i is where shifted edges i-1 and i meet, with prev wrapping to the last edge.
            ' Output edge k joins corners k-1 and k, which both lie on shifted edge k-1, so the
            ' output edges are rotated by one against the input.
            Dim prev As Integer = outerPolygon.Count - 1
            For i As Integer = 0 To outerPolygon.Count - 1
                borderPolygon(i) = Calc.LineLineIntersection(shiftedBorders(prev), shiftedBorders(i), False)
                prev = i
            Next

            'create polygon made of LineSegment's and return
            Return CreatePolygon(borderPolygon)
        End Function

        ''' <summary>Create a constant width border (taking radius edges into account) around a polygon of linesegments and circles</summary>
        Public Function CreateConstantWidthBorderRadius(ByVal outerShape As Geometry.Curves, ByVal midPoint As PointF, ByVal sashWidth As Double) As Geometry.Curves

            ' Circles keep their center and BelowMidpoint with the radius cut by sashWidth. The
            ' three-argument constructor gives a full circle, so the old arc angles are dropped.
            ' Ellipses lose sashWidth from both radii and get a full sweep. Any other curve type
            ' leaves its entry Nothing.
            Dim shiftedShapes(outerShape.Count - 1) As Geometry.Curve
            For i As Integer = 0 To outerShape.Count - 1
                If TypeOf outerShape(i) Is Geometry.CircleSegment Then
                    shiftedShapes(i) = New Geometry.CircleSegment(CType(outerShape(i), Geometry.CircleSegment).Center, CType(outerShape(i), Geometry.CircleSegment).Radius - sashWidth, CType(outerShape(i), Geometry.CircleSegment).BelowMidpoint)
                ElseIf TypeOf outerShape(i) Is Geometry.LineSegment Then
                    shiftedShapes(i) = Calc.LineParallelPointDistance(CType(outerShape(i), Geometry.LineSegment), midPoint, sashWidth)
                ElseIf TypeOf outerShape(i) Is Geometry.EllipseSegment Then
                    shiftedShapes(i) = New Geometry.EllipseSegment(CType(outerShape(i), Geometry.EllipseSegment).Center, CType(outerShape(i), Geometry.EllipseSegment).RadiusA - sashWidth, CType(outerShape(i), Geometry.EllipseSegment).RadiusB - sashWidth)
                End If
            Next

            'calculate intersections of the parallel shapes with shifted shapes to form a polygon
            Dim shapePolygon(outerShape.Count - 1) As Geometry.Curve

            ' oldY and oldX come from the first shifted non-horizontal line: its rounded midpoint
            ' Y and its P0.X. A negative oldY means no line has been recorded yet, so a first
            ' midpoint Y that rounds below zero is replaced by the next line's. validPHC turns
            ' False when a later line's midpoint Y rounds to oldY.
            Dim oldY As Integer = -1
            Dim oldX As Integer = -1
            Dim validPHC As Boolean = True
            Dim multipleCrossing As Boolean = False
            For i As Integer = 0 To outerShape.Count - 1
                If TypeOf (shiftedShapes(i)) Is Geometry.LineSegment Then
                    ' Lines whose endpoint Y values round to the same integer are skipped as
                    ' horizontal. Convert.ToInt32 rounds halves to even, so 2.5 and 2.4 both give
                    ' 2.
                    If Convert.ToInt32(CType(shiftedShapes(i), Geometry.LineSegment).P0.Y) <> Convert.ToInt32(CType(shiftedShapes(i), Geometry.LineSegment).P1.Y) Then
                        'nonhorizontal line
                        If oldY < 0 Then
                            'first nonhorizontal line segment
                            oldY = Convert.ToInt32(Geometry.LineSegment.Midpoint(CType(shiftedShapes(i), Geometry.LineSegment)).Y)
                            oldX = Convert.ToInt32(CType(shiftedShapes(i), Geometry.LineSegment).P0.X)
                        Else
                            'next nonhorizontal line segment
                            If oldY = Convert.ToInt32(Geometry.LineSegment.Midpoint(CType(shiftedShapes(i), Geometry.LineSegment)).Y) Then
                                'same y as previous
                                validPHC = False
                            Else
                                ' Set when a later line starts right of oldX with a smaller
                                ' midpoint Y, or left of it with a larger one. And and Or evaluate
                                ' every operand here.
                                If (oldX < Convert.ToInt32(CType(shiftedShapes(i), Geometry.LineSegment).P0.X) And oldY > Convert.ToInt32(Geometry.LineSegment.Midpoint(CType(shiftedShapes(i), Geometry.LineSegment)).Y)) Or _
                                   (oldX > Convert.ToInt32(CType(shiftedShapes(i), Geometry.LineSegment).P0.X) And oldY < Convert.ToInt32(Geometry.LineSegment.Midpoint(CType(shiftedShapes(i), Geometry.LineSegment)).Y)) Then
                                    multipleCrossing = True
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            Dim prev As Integer = outerShape.Count - 1
            Dim nextOne As Integer = 1
            Select Case outerShape.Count
                Case 1
                    ' A lone piece is returned unshifted, and the result holds the same Curve
                    ' object as the input.
                    shapePolygon(0) = outerShape(0)
                Case 2
                    ' A circle or ellipse at index 0 needs a line at index 1, or the cast throws.
                    ' Two lines match no branch and leave both entries Nothing. In every handled
                    ' pair, the arc and the chord share the same two hit points.
                    prev = 0
                    If TypeOf (shiftedShapes(prev)) Is Geometry.CircleSegment Then
                        Dim newCircle As Geometry.CircleSegment = CType(shiftedShapes(prev), Geometry.CircleSegment)
                        Dim newLine As Geometry.LineSegment = CType(shiftedShapes(nextOne), Geometry.LineSegment)
                        Dim intersectionPoints() As PointF = Calc.LineCircleSegmentIntersection(newLine, newCircle, True, False)
                        ' The two-point constructor recomputes the center from the hits and the
                        ' shifted radius, with BelowMidpoint choosing between the two possible
                        ' centers. It throws GeometryException when the hits are more than twice
                        ' the radius apart.
                        shapePolygon(prev) = New Geometry.CircleSegment(intersectionPoints(0), intersectionPoints(1), newCircle.Radius, newCircle.BelowMidpoint)
                        shapePolygon(nextOne) = New Geometry.LineSegment(intersectionPoints(0), intersectionPoints(1))
                    ElseIf TypeOf (shiftedShapes(prev)) Is Geometry.EllipseSegment Then
                        Dim newEllipse As Geometry.EllipseSegment = CType(shiftedShapes(prev), Geometry.EllipseSegment)
                        Dim newLine As Geometry.LineSegment = CType(shiftedShapes(nextOne), Geometry.LineSegment)
                        Dim intersectionPoints() As PointF = newEllipse.IntersectsLine(newLine)
                        ' Debug.Assert only checks in debug builds; a miss reaches the indexing
                        ' below as Nothing and throws NullReferenceException.
                        Debug.Assert(Not intersectionPoints Is Nothing)
                        ' Math.Atan2 gives angles in (-pi, pi] about the center with no
                        ' normalising, so SweepAngle, taken as end minus start, can be negative.
                        ' The arc starts at the hit farther along the line's direction.
                        Dim StartingAngle As Double = Math.Atan2(intersectionPoints(0).Y - newEllipse.Center.Y, intersectionPoints(0).X - newEllipse.Center.X)
                        Dim endingAngle As Double = Math.Atan2(intersectionPoints(1).Y - newEllipse.Center.Y, intersectionPoints(1).X - newEllipse.Center.X)
                        Dim SweepAngle As Double = endingAngle - StartingAngle
                        shapePolygon(prev) = New Geometry.EllipseSegment(newEllipse.Center, newEllipse.RadiusA, newEllipse.RadiusB, StartingAngle, SweepAngle)
                        shapePolygon(nextOne) = New Geometry.LineSegment(intersectionPoints(0), intersectionPoints(1))
                    ElseIf TypeOf (shiftedShapes(prev)) Is Geometry.LineSegment And TypeOf (shiftedShapes(nextOne)) Is Geometry.CircleSegment Then
                        Dim newLine As Geometry.LineSegment = CType(shiftedShapes(prev), Geometry.LineSegment)
                        Dim newCircle As Geometry.CircleSegment = CType(shiftedShapes(nextOne), Geometry.CircleSegment)
                        Dim intersectionPoints() As PointF = Calc.LineCircleSegmentIntersection(newLine, newCircle, True, False)
                        shapePolygon(prev) = New Geometry.LineSegment(intersectionPoints(0), intersectionPoints(1))
                        shapePolygon(nextOne) = New Geometry.CircleSegment(intersectionPoints(0), intersectionPoints(1), CType(shiftedShapes(nextOne), Geometry.CircleSegment).Radius, CType(shiftedShapes(nextOne), Geometry.CircleSegment).BelowMidpoint)
                    ElseIf TypeOf (shiftedShapes(prev)) Is Geometry.LineSegment And TypeOf (shiftedShapes(nextOne)) Is Geometry.EllipseSegment Then
                        Dim newLine As Geometry.LineSegment = CType(shiftedShapes(prev), Geometry.LineSegment)
                        Dim newEllipse As Geometry.EllipseSegment = CType(shiftedShapes(nextOne), Geometry.EllipseSegment)
                        Dim intersectionPoints() As PointF = newEllipse.IntersectsLine(newLine)
                        Debug.Assert(Not intersectionPoints Is Nothing)
                        Dim StartingAngle As Double = Math.Atan2(intersectionPoints(0).Y - newEllipse.Center.Y, intersectionPoints(0).X - newEllipse.Center.X)
                        Dim endingAngle As Double = Math.Atan2(intersectionPoints(1).Y - newEllipse.Center.Y, intersectionPoints(1).X - newEllipse.Center.X)
                        Dim SweepAngle As Double = endingAngle - StartingAngle
                        ' Mirror of the ellipse-first branch, with the ellipse at index 1 and the
                        ' chord at index 0.
                        shapePolygon(nextOne) = New Geometry.EllipseSegment(newEllipse.Center, newEllipse.RadiusA, newEllipse.RadiusB, StartingAngle, SweepAngle)
                        shapePolygon(prev) = New Geometry.LineSegment(intersectionPoints(0), intersectionPoints(1))
                    End If
                ' This branch also covers an empty collection, where the loop does not run and an
                ' empty Curves is returned.
                Case Else
                    'calculate intersections of the parallel shapes with shifted shapes to form a polygon
                    For i As Integer = 0 To outerShape.Count - 1
                        ' An arc needs a line on both sides, because both neighbours are cast to
                        ' LineSegment. Against each line, a single hit is used as is; of two hits,
                        ' the one with the larger Y is kept, or the second on a tie. An empty hit
                        ' array throws at index 0. Ellipse entries match neither branch and stay
                        ' Nothing.
                        If TypeOf (shiftedShapes(i)) Is Geometry.CircleSegment Then
                            Dim goodPointFirst As Integer = -1
                            Dim goodPointSecond As Integer = -1
                            Dim firstintersectionPoints() As PointF = Calc.LineCircleSegmentIntersection(CType(shiftedShapes(prev), Geometry.LineSegment), CType(shiftedShapes(i), Geometry.CircleSegment), True, False)
                            Dim secondintersectionPoints() As PointF = Calc.LineCircleSegmentIntersection(CType(shiftedShapes(nextOne), Geometry.LineSegment), CType(shiftedShapes(i), Geometry.CircleSegment), True, False)
                            If firstintersectionPoints.Length < 2 Then
                                goodPointFirst = 0
                            Else
                                If firstintersectionPoints(0).Y > firstintersectionPoints(1).Y Then
                                    goodPointFirst = 0
                                Else
                                    goodPointFirst = 1
                                End If
                            End If
                            If secondintersectionPoints.Length < 2 Then
                                goodPointSecond = 0
                            Else
                                If secondintersectionPoints(0).Y > secondintersectionPoints(1).Y Then
                                    goodPointSecond = 0
                                Else
                                    goodPointSecond = 1
                                End If
                            End If

                            ' Neighbouring lines pick their circle hits by the same larger-Y rule,
                            ' so the arc's ends coincide with their ends.
                            shapePolygon(i) = New Geometry.CircleSegment(firstintersectionPoints(goodPointFirst), secondintersectionPoints(goodPointSecond), CType(shiftedShapes(i), Geometry.CircleSegment).Radius, CType(shiftedShapes(i), Geometry.CircleSegment).BelowMidpoint)
                        ElseIf TypeOf (shiftedShapes(i)) Is Geometry.LineSegment Then
                            If TypeOf (shiftedShapes(nextOne)) Is Geometry.CircleSegment Then
                                ' When the next shape is a circle, the line ends at the hit with
                                ' the larger Y, the same hit the circle starts from.
                                Dim nextintersectionPoints() As PointF = Calc.LineCircleSegmentIntersection(CType(shiftedShapes(i), Geometry.LineSegment), CType(shiftedShapes(nextOne), Geometry.CircleSegment), True, False)
                                Dim goodPointNext As Integer = 0
                                If nextintersectionPoints.Length >= 2 AndAlso Not nextintersectionPoints(0).Y > nextintersectionPoints(1).Y Then goodPointNext = 1
                                ' The start corner needs the previous piece to be a line, since it
                                ' is cast to LineSegment.
                                shapePolygon(i) = New Geometry.LineSegment(Calc.LineLineIntersection(CType(shiftedShapes(prev), Geometry.LineSegment), CType(shiftedShapes(i), Geometry.LineSegment), False), nextintersectionPoints(goodPointNext))
                            ElseIf TypeOf (shiftedShapes(prev)) Is Geometry.CircleSegment Then
                                Dim goodPointFirst As Integer = -1
                                Dim firstintersectionPoints() As PointF = Calc.LineCircleSegmentIntersection(CType(shiftedShapes(i), Geometry.LineSegment), CType(shiftedShapes(prev), Geometry.CircleSegment), True, False)
                                If firstintersectionPoints.Length < 2 Then
                                    goodPointFirst = 0
                                Else
                                    If firstintersectionPoints(0).Y > firstintersectionPoints(1).Y Then
                                        goodPointFirst = 0
                                    Else
                                        goodPointFirst = 1
                                    End If
                                End If
                                ' Starts at the larger-Y hit with the previous circle, matching
                                ' that arc's end, and ends at the corner with the next piece,
                                ' which must be a line.
                                shapePolygon(i) = New Geometry.LineSegment(firstintersectionPoints(goodPointFirst), Calc.LineLineIntersection(CType(shiftedShapes(nextOne), Geometry.LineSegment), CType(shiftedShapes(i), Geometry.LineSegment), False))
                            Else
                                ' Between two lines, the piece runs from its corner with the
                                ' previous line to its corner with the next one.
                                shapePolygon(i) = New Geometry.LineSegment(Calc.LineLineIntersection(CType(shiftedShapes(prev), Geometry.LineSegment), CType(shiftedShapes(i), Geometry.LineSegment), False), Calc.LineLineIntersection(CType(shiftedShapes(i), Geometry.LineSegment), CType(shiftedShapes(nextOne), Geometry.LineSegment), False))
                            End If
                        End If
                        ' This keeps nextOne at (i + 1) mod Count. With three pieces the (prev,
                        ' nextOne) pairs run (2,1), (0,2), (1,0).
                        prev = i
                        If i = outerShape.Count - 2 Then
                            nextOne = 0
                        Else
                            nextOne += 1
                        End If
                    Next
            End Select

            Return New Geometry.Curves(shapePolygon)

        End Function

        ''' <summary>
        ''' sides(0) must run from the first vertex to the second and sides(1) from the second to
        ''' the third, so SideA.P1 equals SideB.P0, as chained edges give. Both items must be
        ''' LineSegment values.
        ''' </summary>
        Public Function GetTriangleCentroid(ByVal sides As Geometry.Curves) As PointF
            Dim SideA As Geometry.LineSegment = sides(0)
            Dim SideB As Geometry.LineSegment = sides(1)

            Dim p0 As New PointF(SideA.P0.X, SideA.P0.Y)
            Dim p1 As New PointF(SideA.P1.X, SideA.P0.Y)
            Dim p2 As New PointF(SideB.P1.X, SideB.P1.Y)

            ' Two medians meet at the centroid: p0 to the midpoint of SideB, and p2 to the
            ' midpoint of SideA. For vertices (0,0), (6,0) and (0,6), the medians y = x and y = 6
            ' - 2x cross at (2,2), the mean of the three vertices.
            Dim line1 As New Geometry.LineSegment(p0, SideB.Midpoint)
            Dim line2 As New Geometry.LineSegment(p2, SideA.Midpoint)
            Dim result As PointF = Calc.LineLineIntersection(line1, line2, False)
            Return result
        End Function

#End Region

    End Module

End Namespace
