' Builds and draws prairie-lite bar lines for a daylight opening whose outline includes an arc, as
' a decorator layered over an inner component. The constructor reads the inner component's DLO
' info, and CreateLines turns the outline curves (DLOCurves), the border and bar widths and the
' bounds into a list of arcs and line segments kept in m_drawingPath. The outline is classified by
' curve count: two curves (a circle segment and a line), three (a circle, a near-horizontal line
' and a side line) or four (a circle, a near-horizontal top edge and two side lines), each handled
' by its own branch. Draw renders the inner component first, then these lines through the shared
' PrairieLites.DrawPrairieLites.
Option Strict On
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DLO

Namespace Decorators
    ''' <summary>
    ''' The attribute tags the class with the Prairie bar type and the ArcExtended DLO type.
    ''' </summary>
    <BarType(BarTypes.Prairie, DLOTypes.ArcExtended)>
    Friend Class PrairieLitesArc : Inherits PrairieLites

#Region "Members"
        ''' <summary>
        ''' Curves to draw, replaced wholesale by CreateLines in the constructor; it stays empty
        ''' when the outline has a curve count other than 2, 3 or 4, and DrawPrairieLites then
        ''' receives an empty list.
        ''' </summary>
        Private m_drawingPath As New List(Of Curve)
#End Region

#Region "Constructors"
        ''' <summary>
        ''' The lines are computed once, here, after MyBase.New, because CreateLines reads
        ''' Me.DLOCurves and Me.Bounds; later changes to the DLO info are not picked up.
        ''' </summary>
        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            Me.CreateLines(innerComponent.DLOInfo)
        End Sub
#End Region

#Region "Methods"
        ''' <summary>
        ''' The inner component is drawn first so the prairie lines are painted over it; swapping
        ''' the two calls would let the inner drawing cover them.
        ''' </summary>
        Public Overrides Sub Draw(surface As IDraw)
            Me.Component.Draw(surface)
            PrairieLites.DrawPrairieLites(surface, Me.m_drawingPath)
        End Sub

        Private Sub CreateLines(ByVal info As DLOInfo)
            ' Me.Bounds becomes outerBounds, whose center decides the side toward which every
            ' parallel line below is offset.
            m_drawingPath = CreateArcExtendedPrairieLites(Me.DLOCurves, info.BorderWidth, info.BarWidth, Me.Bounds)
        End Sub

        ''' <summary>
        ''' Every new curve lies inside the outline. Offsets are borderWidth for the outer edge of
        ''' the bar and borderWidth + barWidth for its inner edge: arcs shrink the radius, and lines
        ''' move toward the bounds center. Example: radius 50, border 3 and bar 2 give arcs of
        ''' radius 47 and 45 and lines offset by 3 and 5. Input order is not relied on, since each
        ''' branch finds its pieces by type.
        ''' </summary>
        Private Function CreateArcExtendedPrairieLites(ByVal curves As List(Of Curve), ByVal borderWidth As Double, ByVal barWidth As Double, ByVal outerBounds As RectangleF) As List(Of Curve)
            Dim dloCount As Integer = curves.Count
            ' Center of outerBounds, used as the side toward which each parallel line is offset;
            ' for X=10, Y=20, Width=100 and Height=60 it is (60, 50).
            Dim surroundingRectangleCenter As New Geometry.PointF(outerBounds.X + (outerBounds.Width / 2), outerBounds.Y + (outerBounds.Height / 2))
            Dim drawingPath As New List(Of Curve)
            ' Two-curve outline, one CircleSegment and one LineSegment. The output is four curves:
            ' two shrunken arcs trimmed where they cross the line, then two parallel lines trimmed
            ' where they cross the circle.
            If dloCount = 2 Then
                'The only perfect mullion in a 2 segment mullion is the circle.  We will look for and use that
                'as the reference for changing radii.
                Dim lineEdge As LineSegment = Nothing
                ' If a curve type appears twice, the later one wins; if either type is missing,
                ' the variable stays Nothing and the member access below throws a
                ' NullReferenceException.
                Dim circleEdge As CircleSegment = Nothing
                For dloIndex As Integer = 0 To dloCount - 1
                    If TypeOf curves(dloIndex) Is CircleSegment Then
                        circleEdge = DirectCast(curves(dloIndex), CircleSegment)
                    ElseIf TypeOf curves(dloIndex) Is LineSegment Then
                        lineEdge = DirectCast(curves(dloIndex), LineSegment)
                    End If
                Next
                Dim newCircle As New CircleSegment(circleEdge.Center, circleEdge.Radius - borderWidth)
                ' The intersection is computed twice, once per endpoint; indices 0 and 1 need at
                ' least two crossing points, so the shrunken circle must still cut the line.
                drawingPath.Add(New CircleSegment(Calc.LineCircleSegmentIntersection(lineEdge, newCircle, True)(0), Calc.LineCircleSegmentIntersection(lineEdge, newCircle, True)(1), newCircle.Radius, True))

                newCircle = New CircleSegment(circleEdge.Center, circleEdge.Radius - borderWidth - barWidth)
                drawingPath.Add(New CircleSegment(Calc.LineCircleSegmentIntersection(lineEdge, newCircle, True)(0), Calc.LineCircleSegmentIntersection(lineEdge, newCircle, True)(1), newCircle.Radius, True))

                'The above is for the inner left circle.  Below is the inner left vertical line.
                Dim newLine As LineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(lineEdge, surroundingRectangleCenter, borderWidth), 100) 'get parallel line at mullionWidth
                ' The offset lines are trimmed against circleEdge itself, so they reach the outer
                ' arc of the outline.
                drawingPath.Add(New LineSegment(Calc.LineCircleSegmentIntersection(newLine, circleEdge, True)(0), Calc.LineCircleSegmentIntersection(newLine, circleEdge, True)(1)))
                newLine = Calc.ExtendLine(Calc.LineParallelPointDistance(lineEdge, surroundingRectangleCenter, borderWidth + barWidth), 100) 'get parallel line at mullionWidth
                drawingPath.Add(New LineSegment(Calc.LineCircleSegmentIntersection(newLine, circleEdge, True)(0), Calc.LineCircleSegmentIntersection(newLine, circleEdge, True)(1)))
            ElseIf dloCount = 3 Then
                'TUDOR or attic
                Dim circleEdge As CircleSegment = Nothing
                Dim horizontalEdge As LineSegment = Nothing 'start with left, then we look at top as well to find the left-most point.  leftmostline set indicates whether or not we are on the left most point or not
                Dim sideEdge As LineSegment = Nothing
                Dim newLine As LineSegment = Nothing
                Dim newCircle As CircleSegment = Nothing
                ' leftMostLine chooses LeftPoint or RightPoint for the horizontal inner lines
                ' below. It is cleared only when the rounded P0 X values of the two edges match
                ' and the horizontal edge runs left to right, or when the P0 X values differ, the
                ' rounded P1 X values match and it runs right to left; otherwise it stays True.
                ' Convert.ToInt32 rounds, so 10.4 and 9.6 both become 10 and count as equal.
                Dim leftMostLine As Boolean = True
                Dim rightMostLine As Boolean = True
                For dloIndex As Integer = 0 To dloCount - 1
                    If TypeOf curves(dloIndex) Is CircleSegment Then
                        circleEdge = DirectCast(curves(dloIndex), CircleSegment)
                    ElseIf TypeOf curves(dloIndex) Is LineSegment Then
                        Dim tmpLine As LineSegment = DirectCast(curves(dloIndex), LineSegment)
                        ' A line whose Y values differ by less than one unit counts as horizontal.
                        ' So 9.6 and 10.4 count as horizontal, and so do 10.4 and 10.6.
                        ' Every other line becomes sideEdge, and the last one wins.
                        If Math.Abs(tmpLine.P0.Y - tmpLine.P1.Y) < 1 Then
                            horizontalEdge = tmpLine 'found the top edge
                        Else
                            sideEdge = tmpLine
                        End If
                    End If
                Next
                'find out which line is the left most line
                If Convert.ToInt32(horizontalEdge.P0.X) = Convert.ToInt32(sideEdge.P0.X) Then 'the left points are equal
                    If horizontalEdge.P0.X < horizontalEdge.P1.X Then
                        leftMostLine = False 'the horizontal edge goes down to the left
                    Else
                        rightMostLine = False
                    End If
                ElseIf Convert.ToInt32(horizontalEdge.P1.X) = Convert.ToInt32(sideEdge.P1.X) Then 'the right points are equal
                    If horizontalEdge.P0.X < horizontalEdge.P1.X Then
                        'go up to the right, meaning P0 is leftmost
                        rightMostLine = False
                    Else
                        'this means that we go down to the right meaning that P1 is leftmost
                        leftMostLine = False
                    End If
                End If

                ' Holds the arc-side end of each horizontal inner line; despite its name, it is
                ' the right-hand crossing when leftMostLine is False.
                Dim leftMostPoint As Geometry.PointF

                'inner curve
                newCircle = New CircleSegment(circleEdge.Center, circleEdge.Radius - borderWidth) 'get parallel line at mullionWidth
                ' plt holds the crossings of the side edge with the shrunken circle, and TopPoint
                ' picks the arc's start from them. pet(0), the first crossing with the horizontal
                ' edge, is the other end, so the horizontal edge must cut the shrunken circle or
                ' the indexing throws.
                Dim plt As List(Of Geometry.PointF) = Geometry.Calc.LineCircleSegmentIntersection(sideEdge, newCircle, True) 'to split the curve
                Dim pet As List(Of Geometry.PointF) = Geometry.Calc.LineCircleSegmentIntersection(horizontalEdge, newCircle, True)
                drawingPath.Add(New CircleSegment(Geometry.Calc.TopPoint(plt), pet(0), newCircle.Radius, True))

                newCircle = New CircleSegment(circleEdge.Center, circleEdge.Radius - borderWidth - barWidth) 'get parallel line at mullionWidth
                plt = Geometry.Calc.LineCircleSegmentIntersection(sideEdge, newCircle, True) 'to split the curve
                pet = Geometry.Calc.LineCircleSegmentIntersection(horizontalEdge, newCircle, True)
                drawingPath.Add(New CircleSegment(Geometry.Calc.TopPoint(plt), pet(0), newCircle.Radius, True))


                'the left vertical line
                newLine = Geometry.Calc.ExtendLine(Geometry.Calc.LineParallelPointDistance(sideEdge, surroundingRectangleCenter, borderWidth), 100)
                ' Each side-parallel line runs from its top crossing with the original circle to
                ' where it meets the horizontal edge itself, not that edge's offset.
                drawingPath.Add(New LineSegment(Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(newLine, circleEdge, True)), Geometry.Calc.LineLineIntersection(newLine, horizontalEdge, False)))
                newLine = Geometry.Calc.ExtendLine(Geometry.Calc.LineParallelPointDistance(sideEdge, surroundingRectangleCenter, borderWidth + barWidth), 100)
                drawingPath.Add(New LineSegment(Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(newLine, circleEdge, True)), Geometry.Calc.LineLineIntersection(newLine, horizontalEdge, False)))

                ' Lines parallel to the horizontal edge, offset toward the center by border and by
                ' border + bar, start at a circle crossing chosen by leftMostLine and end on the
                ' side edge.
                newLine = Geometry.Calc.ExtendLine(Geometry.Calc.LineParallelPointDistance(horizontalEdge, surroundingRectangleCenter, borderWidth), 100)
                If leftMostLine Then
                    leftMostPoint = Geometry.Calc.LeftPoint(Geometry.Calc.LineCircleSegmentIntersection(newLine, circleEdge, True))
                Else
                    leftMostPoint = Geometry.Calc.RightPoint(Geometry.Calc.LineCircleSegmentIntersection(newLine, circleEdge, True))
                End If
                drawingPath.Add(New LineSegment(leftMostPoint, Geometry.Calc.LineLineIntersection(newLine, sideEdge, False)))

                newLine = Geometry.Calc.ExtendLine(Geometry.Calc.LineParallelPointDistance(horizontalEdge, surroundingRectangleCenter, borderWidth + barWidth), 100)
                If leftMostLine Then
                    leftMostPoint = Geometry.Calc.LeftPoint(Geometry.Calc.LineCircleSegmentIntersection(newLine, circleEdge, True))
                Else
                    leftMostPoint = Geometry.Calc.RightPoint(Geometry.Calc.LineCircleSegmentIntersection(newLine, circleEdge, True))
                End If
                drawingPath.Add(New LineSegment(leftMostPoint, Geometry.Calc.LineLineIntersection(newLine, sideEdge, False)))

            ElseIf dloCount = 4 Then
                'gothic
                Dim circleEdge As CircleSegment = Nothing
                Dim topEdge As LineSegment = Nothing
                Dim newLine As LineSegment = Nothing
                Dim leftTopEdge As LineSegment = Nothing
                Dim rightTopEdge As LineSegment = Nothing
                Dim newCircle As CircleSegment = Nothing
                ' Counts the non-horizontal lines stored so far in lineEdges.
                Dim lineEdgeIndex As Integer = 0
                ' The array has three slots (indices 0 to 2); only the first two are compared
                ' below, so a gothic outline is expected to have two side lines.
                Dim lineEdges As LineSegment() = New LineSegment(2) {}
                Dim newLine2 As LineSegment = Nothing
                Dim leftMostLine As Boolean = True
                Dim point1 As LineSegment = Nothing
                Dim newLine3 As LineSegment = Nothing
                Dim plt As List(Of Geometry.PointF)
                Dim hlp As List(Of Geometry.PointF)
                Dim v2 As Geometry.PointF

                ' Uses the same horizontal test as the three-curve branch: Y values within one
                ' unit mark the top edge, and the last such line wins.
                For dloIndex As Integer = 0 To dloCount - 1
                    If TypeOf curves(dloIndex) Is CircleSegment Then
                        circleEdge = DirectCast(curves(dloIndex), CircleSegment)
                    ElseIf TypeOf curves(dloIndex) Is LineSegment Then
                        Dim tmpLine As LineSegment = DirectCast(curves(dloIndex), LineSegment)
                        If Math.Abs(tmpLine.P0.Y - tmpLine.P1.Y) < 1 Then
                            topEdge = tmpLine 'found the top edge
                        Else
                            lineEdges(lineEdgeIndex) = tmpLine
                            lineEdgeIndex = lineEdgeIndex + 1
                        End If
                    End If
                Next


                'find out which line is which
                If lineEdges(0).P0.X < lineEdges(1).P0.X Then
                    ' The sides are ordered by the X of their P0 point, and the smaller one
                    ' becomes leftTopEdge.
                    leftTopEdge = lineEdges(0)
                    rightTopEdge = lineEdges(1)
                Else
                    leftTopEdge = lineEdges(1)
                    rightTopEdge = lineEdges(0)
                End If

                ' Each side's height is the larger Y of its two endpoints.
                Dim leftHeight As Double
                If leftTopEdge.P0.Y > leftTopEdge.P1.Y Then
                    leftHeight = leftTopEdge.P0.Y
                Else
                    leftHeight = leftTopEdge.P1.Y
                End If

                Dim rightHeight As Double
                If rightTopEdge.P0.Y > rightTopEdge.P1.Y Then
                    rightHeight = rightTopEdge.P0.Y
                Else
                    rightHeight = rightTopEdge.P1.Y
                End If

                ' Heights are compared after rounding with Convert.ToInt32, which rounds halves to
                ' even. So 50.4 and 49.6 both give 50 and the symmetric branch runs, while 50.6
                ' and 49.4 give 51 and 49. Here leftMostLine only records whether the heights
                ' differ.
                If Convert.ToInt32(leftHeight) = Convert.ToInt32(rightHeight) Then
                    leftMostLine = False
                End If

                ' Equal heights, so both sides are drawn unconditionally. At each offset there is
                ' an arc between the top crossings of the two offset side lines with the shrunken
                ' circle, and a line down each offset side to the top edge. A half-bar pair is
                ' then added on each side, and finally two lines parallel to the top edge.
                If Not leftMostLine Then
                    'both sides have the same height
                    newCircle = New CircleSegment(circleEdge.Center, circleEdge.Radius - borderWidth) 'get parallel line at mullionWidth
                    ' newLine and newLine2 are the left and right side edges moved toward the
                    ' center by borderWidth, passed through ExtendLine with 100 before they are
                    ' intersected.
                    newLine = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopEdge, surroundingRectangleCenter, borderWidth), 100) 'get parallel line at mullionWidth
                    newLine2 = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopEdge, surroundingRectangleCenter, borderWidth), 100) 'get parallel line at mullionWidth
                    plt = Geometry.Calc.LineCircleSegmentIntersection(newLine, newCircle, True)
                    hlp = Geometry.Calc.LineCircleSegmentIntersection(newLine2, newCircle, True)
                    ' TopPoint picks one crossing on each offset side line, and the arc spans
                    ' between those two points.
                    drawingPath.Add(New CircleSegment(Geometry.Calc.TopPoint(plt), Geometry.Calc.TopPoint(hlp), newCircle.Radius, True))
                    drawingPath.Add(New LineSegment(Geometry.Calc.TopPoint(plt), Geometry.Calc.LineLineIntersection(newLine, topEdge, False)))
                    drawingPath.Add(New LineSegment(Geometry.Calc.TopPoint(hlp), Geometry.Calc.LineLineIntersection(newLine2, topEdge, False)))

                    'left side
                    point1 = New LineSegment(New Geometry.PointF(leftTopEdge.P0.X, leftHeight), Geometry.Calc.TopPoint(plt))
                    ' v2's X is half the gap between the offset line's P0 and the edge's P0, and
                    ' its Y is the offset line's midpoint Y; it is the reference point for the
                    ' half-bar offsets of point1.
                    v2 = New PointF((newLine.P0.X - leftTopEdge.P0.X) / 2, newLine.Midpoint.Y)
                    ' Offsets of +barWidth/2 and -barWidth/2 put the pair barWidth apart around
                    ' point1, which runs from the edge's P0 X at leftHeight to the arc start; each
                    ' line is trimmed between leftTopEdge and newLine.
                    newLine3 = Calc.ExtendLine(Calc.LineParallelPointDistance(point1, v2, barWidth / 2), 100)
                    drawingPath.Add(New LineSegment(Geometry.Calc.LineLineIntersection(newLine3, leftTopEdge, False), Geometry.Calc.LineLineIntersection(newLine3, newLine, False)))
                    newLine3 = Calc.ExtendLine(Calc.LineParallelPointDistance(point1, v2, -barWidth / 2), 100)
                    drawingPath.Add(New LineSegment(Geometry.Calc.LineLineIntersection(newLine3, leftTopEdge, False), Geometry.Calc.LineLineIntersection(newLine3, newLine, False)))

                    'right side
                    point1 = New LineSegment(New Geometry.PointF(rightTopEdge.P0.X, rightHeight), Geometry.Calc.TopPoint(hlp))
                    ' Mirrors the left side, with the X difference taken as edge minus offset here
                    ' rather than offset minus edge.
                    v2 = New PointF((rightTopEdge.P0.X - newLine2.P0.X) / 2, newLine2.Midpoint.Y)
                    newLine3 = Calc.ExtendLine(Calc.LineParallelPointDistance(point1, v2, barWidth / 2), 100)
                    drawingPath.Add(New LineSegment(Geometry.Calc.LineLineIntersection(newLine3, rightTopEdge, False), Geometry.Calc.LineLineIntersection(newLine3, newLine2, False)))
                    newLine3 = Calc.ExtendLine(Calc.LineParallelPointDistance(point1, v2, -barWidth / 2), 100)
                    drawingPath.Add(New LineSegment(Geometry.Calc.LineLineIntersection(newLine3, rightTopEdge, False), Geometry.Calc.LineLineIntersection(newLine3, newLine2, False)))

                    'width 2e
                    newCircle = New CircleSegment(circleEdge.Center, circleEdge.Radius - borderWidth - barWidth) 'get parallel line at mullionWidth
                    ' The second pass repeats the arc and side lines at the inner offset,
                    ' borderWidth + barWidth; the half-bar pairs are not repeated.
                    newLine = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopEdge, surroundingRectangleCenter, borderWidth + barWidth), 100)
                    newLine2 = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopEdge, surroundingRectangleCenter, borderWidth + barWidth), 100)
                    plt = Geometry.Calc.LineCircleSegmentIntersection(newLine, newCircle, True)
                    hlp = Geometry.Calc.LineCircleSegmentIntersection(newLine2, newCircle, True)
                    drawingPath.Add(New CircleSegment(Geometry.Calc.TopPoint(plt), Geometry.Calc.TopPoint(hlp), newCircle.Radius, True))
                    drawingPath.Add(New LineSegment(Geometry.Calc.TopPoint(plt), Geometry.Calc.LineLineIntersection(newLine, topEdge, False)))
                    drawingPath.Add(New LineSegment(Geometry.Calc.TopPoint(hlp), Geometry.Calc.LineLineIntersection(newLine2, topEdge, False)))

                    'bottom line
                    newLine = Calc.ExtendLine(Calc.LineParallelPointDistance(topEdge, surroundingRectangleCenter, borderWidth), 100) 'get parallel line at mullionWidth
                    ' The bottom lines are parallel to topEdge and trimmed against the original
                    ' side edges, not their offsets.
                    drawingPath.Add(New LineSegment(Geometry.Calc.LineLineIntersection(newLine, leftTopEdge, False), Geometry.Calc.LineLineIntersection(newLine, rightTopEdge, False)))
                    'bottom line 2e
                    newLine = Calc.ExtendLine(Calc.LineParallelPointDistance(topEdge, surroundingRectangleCenter, borderWidth + barWidth), 100) 'get parallel line at mullionWidth
                    drawingPath.Add(New LineSegment(Geometry.Calc.LineLineIntersection(newLine, leftTopEdge, False), Geometry.Calc.LineLineIntersection(newLine, rightTopEdge, False)))
                Else
                    ' Heights differ. The side with the smaller height becomes the reference vLine
                    ' and the other becomes hLine, and each piece is added only when its border
                    ' flag is set.
                    Dim leftReference As Boolean = True
                    If leftHeight > rightHeight Then leftReference = False
                    ' The flags are bit tests on DLOInfo.DLOBorder, read from the property rather
                    ' than from the info parameter.
                    Dim bottom As Boolean = Not (DLOInfo.DLOBorder And DLOBorders.Bottom) = 0
                    Dim top As Boolean = Not (DLOInfo.DLOBorder And DLOBorders.Top) = 0
                    ' LeftHand tests the flag of the reference side and rightHand tests the other
                    ' side's flag. With the right side as reference, LeftHand follows
                    ' DLOBorders.Right and rightHand follows DLOBorders.Left.
                    Dim LeftHand As Boolean = (leftReference AndAlso (DLOInfo.DLOBorder And DLOBorders.Left) <> 0) OrElse ((Not leftReference) AndAlso (DLOInfo.DLOBorder And DLOBorders.Right) <> 0)
                    Dim rightHand As Boolean = (leftReference AndAlso (DLOInfo.DLOBorder And DLOBorders.Right) <> 0) OrElse ((Not leftReference) AndAlso (DLOInfo.DLOBorder And DLOBorders.Left) <> 0)
                    Dim referenceHeight As Double
                    Dim vLine As LineSegment
                    Dim hLine As LineSegment

                    newCircle = New CircleSegment(circleEdge.Center, circleEdge.Radius - borderWidth) 'get parallel line at mullionWidth
                    ' In both arms, newLine is the reference side's offset and newLine2 is the
                    ' other side's.
                    If leftReference Then
                        referenceHeight = leftHeight
                        vLine = leftTopEdge
                        hLine = rightTopEdge
                        newLine = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopEdge, surroundingRectangleCenter, borderWidth), 100) 'get parallel line at mullionWidth
                        newLine2 = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopEdge, surroundingRectangleCenter, borderWidth), 100) 'get parallel line at mullionWidth
                    Else
                        referenceHeight = rightHeight
                        vLine = rightTopEdge  'this must be the longest line to use as the reference line
                        hLine = leftTopEdge
                        newLine = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopEdge, surroundingRectangleCenter, borderWidth), 100) 'get parallel line at mullionWidth
                        newLine2 = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopEdge, surroundingRectangleCenter, borderWidth), 100) 'get parallel line at mullionWidth
                    End If


                    ' The arc's far end comes from hLine itself crossing the shrunken circle, not
                    ' from its offset; the near end comes from the reference side's offset line.
                    hlp = Geometry.Calc.LineCircleSegmentIntersection(hLine, newCircle, True)
                    plt = Geometry.Calc.LineCircleSegmentIntersection(newLine, newCircle, True)

                    '-left/right
                    If top Then drawingPath.Add(New CircleSegment(Geometry.Calc.TopPoint(plt), Geometry.Calc.TopPoint(hlp), newCircle.Radius, True)) 'to split the curve

                    ' LeftHand draws the reference side's offset line from the arc start down to
                    ' topEdge.
                    If LeftHand Then
                        drawingPath.Add(New LineSegment(Geometry.Calc.TopPoint(plt), Geometry.Calc.LineLineIntersection(newLine, topEdge, False)))
                    End If

                    ' The other side's offset line starts at its top crossing with the original
                    ' circle, not the shrunken one.
                    If rightHand Then
                        drawingPath.Add(New LineSegment(Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(newLine2, circleEdge, True)), Geometry.Calc.LineLineIntersection(newLine2, topEdge, False)))
                    End If

                    ' Built as in the symmetric branch, but for the reference side only; the sign
                    ' of v2's X difference depends on which side that is.
                    point1 = New LineSegment(New Geometry.PointF(vLine.P0.X, referenceHeight), Geometry.Calc.TopPoint(plt))

                    If leftReference Then
                        v2 = New PointF((newLine.P0.X - vLine.P0.X) / 2, newLine.Midpoint.Y)
                    Else
                        v2 = New PointF((vLine.P0.X - newLine.P0.X) / 2, newLine.Midpoint.Y)
                    End If

                    ' The half-bar pair is added when either the top flag or the reference-side
                    ' flag is set.
                    If top OrElse LeftHand Then
                        newLine3 = Calc.ExtendLine(Calc.LineParallelPointDistance(point1, v2, barWidth / 2), 100)
                        drawingPath.Add(New LineSegment(Geometry.Calc.LineLineIntersection(newLine3, vLine, False), Geometry.Calc.LineLineIntersection(newLine3, newLine, False)))
                        newLine3 = Calc.ExtendLine(Calc.LineParallelPointDistance(point1, v2, -barWidth / 2), 100)
                        drawingPath.Add(New LineSegment(Geometry.Calc.LineLineIntersection(newLine3, vLine, False), Geometry.Calc.LineLineIntersection(newLine3, newLine, False)))
                    End If

                    'width 2e
                    newCircle = New CircleSegment(circleEdge.Center, circleEdge.Radius - borderWidth - barWidth) 'get parallel line at mullionWidth
                    ' Inner pass at borderWidth + barWidth, with the same reference swap.
                    If leftReference Then
                        newLine = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopEdge, surroundingRectangleCenter, borderWidth + barWidth), 100)
                        'set the line
                        newLine2 = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopEdge, surroundingRectangleCenter, borderWidth + barWidth), 100)
                    Else
                        newLine = Calc.ExtendLine(Calc.LineParallelPointDistance(rightTopEdge, surroundingRectangleCenter, borderWidth + barWidth), 100)
                        'set the line
                        newLine2 = Calc.ExtendLine(Calc.LineParallelPointDistance(leftTopEdge, surroundingRectangleCenter, borderWidth + barWidth), 100)

                    End If

                    hlp = Geometry.Calc.LineCircleSegmentIntersection(hLine, newCircle, True) 'to split the curve
                    plt = Geometry.Calc.LineCircleSegmentIntersection(newLine, newCircle, True)

                    '-left/right
                    If top Then drawingPath.Add(New CircleSegment(Geometry.Calc.TopPoint(plt), Geometry.Calc.TopPoint(hlp), newCircle.Radius, True))

                    If LeftHand Then
                        drawingPath.Add(New LineSegment(Geometry.Calc.TopPoint(plt), Geometry.Calc.LineLineIntersection(newLine, topEdge, False)))
                    End If

                    If rightHand Then
                        drawingPath.Add(New LineSegment(Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(newLine2, circleEdge, True)), Geometry.Calc.LineLineIntersection(newLine2, topEdge, False)))
                    End If

                    ' Both bottom lines are added only when the Bottom flag is set, and both are
                    ' trimmed against the original side edges.
                    If bottom Then
                        'bottom line
                        newLine = Calc.ExtendLine(Calc.LineParallelPointDistance(topEdge, surroundingRectangleCenter, borderWidth), 100) 'get parallel line at mullionWidth

                        drawingPath.Add(New LineSegment(Geometry.Calc.LineLineIntersection(newLine, leftTopEdge, False), Geometry.Calc.LineLineIntersection(newLine, rightTopEdge, False)))
                        'bottom line 2e
                        newLine = Calc.ExtendLine(Calc.LineParallelPointDistance(topEdge, surroundingRectangleCenter, borderWidth + barWidth), 100) 'get parallel line at mullionWidth

                        drawingPath.Add(New LineSegment(Geometry.Calc.LineLineIntersection(newLine, leftTopEdge, False), Geometry.Calc.LineLineIntersection(newLine, rightTopEdge, False)))
                    End If
                End If
            End If
            ' Empty when the curve count is not 2, 3 or 4.
            Return drawingPath
        End Function
#End Region
    End Class
End Namespace
