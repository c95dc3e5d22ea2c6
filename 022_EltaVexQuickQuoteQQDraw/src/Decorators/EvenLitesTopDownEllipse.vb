' Adds evenly spaced glazing bars to the top-down strip above an ellipse-based drawing object,
' acting as a decorator around another component. The constructor builds all bar geometry once
' from the DLOInfo and keeps it in _DrawingPath. Draw then paints the wrapped component and lays
' the stored bars over it. CreateEvenLites turns the row and column counts into pairs of line
' segments, one per bar edge. It clips each edge against the ellipse and straight sides it finds
' in the outline curves, choosing the method by how many curves the outline has.
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Decorators

Namespace Decorators
    ''' <summary>
    ''' The attribute tags this decorator with the EvenLitesTopDown bar type and the Ellipse DLO
    ''' type.
    ''' </summary>
    <BarTypeAttribute(BarType.EvenLitesTopDown, DLO.DLOType.Ellipse)> Friend Class EvenLitesTopDownEllipse
        Inherits EvenLitesTopDown
#Region "Constructors"
        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent)

            ' Bounds and DLOCurves, read by CreateLines, come from the base class, so MyBase.New
            ' must run before this call; the geometry is fixed at construction and not rebuilt
            ' later.
            CreateLines(innerComponent.DLOInfo)
        End Sub
#End Region

#Region "Attributes"
        ''' <summary>
        ''' The initializer gives an empty Curves, but the constructor replaces it with the result
        ''' of CreateEvenLites, so Draw always sees the computed bars.
        ''' </summary>
        Private _DrawingPath As New Geometry.Curves
#End Region

#Region "Public Methods"
        Public Overrides Sub Draw(ByVal surface As IDraw)
            ' The inner component is drawn first so the bars painted by DrawEvenLites appear on
            ' top of it.
            Component.Draw(surface)

            DrawEvenLites(surface, _DrawingPath)
        End Sub
#End Region

#Region "Private Methods"
        Private Sub CreateLines(ByVal dloInfo As DLOInfo)
            ' The strip sits directly above Bounds with the same X and width; for example
            ' Bounds.Top = 100 and TopDownDimension = 20 give a rectangle starting at Y = 80 with
            ' height 20.
            Dim drawArea As New Geometry.RectangleF(Bounds.X, Bounds.Top - dloInfo.TopDownDimension, Bounds.Width, dloInfo.TopDownDimension)

            _DrawingPath = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, drawArea, DLOCurves)
        End Sub
#End Region

#Region "Shared Methods"
        ''' <summary>
        ''' Each of the litesHigh horizontal bars and each of the litesWide - 1 vertical dividers
        ''' yields two segments, one per bar edge, offset by barWidth; the outline curves decide
        ''' where each edge is clipped.
        ''' </summary>
        Protected Shared Function CreateEvenLites(ByVal litesWide As Integer, ByVal litesHigh As Integer, ByVal barWidth As Double, _
                                         ByVal bounds As Geometry.RectangleF, ByVal curves As Geometry.Curves) As Geometry.Curves
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")

            Dim pos As Double
            Dim count As Integer = 0
            Dim intersections As Geometry.PointF()
            Dim newCurves As Geometry.Curve()
            Dim numberOfSides As Integer = curves.Count

            count = 0
            ' The upper bound fits every edge exactly; with litesHigh = 2 and litesWide = 3 it is
            ' (2 + 2) * 2 - 1 = 7, giving 8 slots for 4 horizontal and 4 vertical edges.
            ReDim newCurves((litesHigh + (litesWide - 1)) * 2 - 1)

            ' The outline is classified only by its curve count: two or fewer is handled as a
            ' circle, three as a triangle and four as a trapezoid.
            If numberOfSides <= 2 Then

                'Circle
                Dim lineSegment, lineSegment2 As Geometry.LineSegment
                Dim ellipse As Geometry.EllipseSegment
                ' If several EllipseSegment items are present, the last one seen is the one used
                ' for clipping.
                For i As Integer = 0 To numberOfSides - 1
                    If TypeOf curves.Item(i) Is Geometry.EllipseSegment Then
                        ellipse = DirectCast(curves.Item(i), Geometry.EllipseSegment)
                    ElseIf TypeOf curves.Item(i) Is Geometry.LineSegment Then
                        lineSegment2 = DirectCast(curves.Item(i), Geometry.LineSegment)
                    End If
                Next
                ' The line found in the loop is replaced by a horizontal line half a bar above the
                ' strip's bottom; vertical edges end where they cross it.
                lineSegment2 = New Geometry.LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                'horizontal lines
                For j As Integer = 0 To litesHigh - 1
                    ' Each bar is centred on Height * j / litesHigh; with Height = 20, litesHigh =
                    ' 2 and barWidth = 2, row 0 gives edges at -1 and 1 and row 1 at 9 and 11, so
                    ' the first bar straddles the strip's top edge.
                    pos = bounds.Height * (j / litesHigh) - barWidth / 2

                    ' The probe line reaches one unit past each side so it crosses the ellipse,
                    ' and the first two returned points become the ends of the chord; this needs
                    ' IntersectsLine to return at least two points.
                    lineSegment = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + pos, bounds.Right + 1, bounds.Y + pos)
                    intersections = ellipse.IntersectsLine(lineSegment)
                    newCurves(count) = New Geometry.LineSegment(intersections(0), intersections(1))
                    count += 1

                    pos += barWidth
                    lineSegment = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + pos, bounds.Right + 1, bounds.Y + pos)
                    intersections = ellipse.IntersectsLine(lineSegment)
                    newCurves(count) = New Geometry.LineSegment(intersections(0), intersections(1))
                    count += 1
                Next

                'vertical lines
                For k As Integer = 0 To litesWide - 2
                    ' k runs to litesWide - 2, giving litesWide - 1 dividers; with Width = 90,
                    ' litesWide = 3 and barWidth = 2 the edges fall at 29 and 31, then 59 and 61,
                    ' from bounds.X.
                    pos = bounds.Width * (k + 1) / litesWide - barWidth / 2

                    lineSegment = New Geometry.LineSegment(bounds.X + pos, bounds.Bottom - 1, bounds.X + pos, bounds.Top + 1)
                    intersections = ellipse.IntersectsLine(lineSegment)
                    ' A vertical edge runs from its first ellipse intersection to the point where
                    ' it meets the horizontal line built above.
                    newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, lineSegment2, False))
                    count += 1

                    pos += barWidth
                    lineSegment = New Geometry.LineSegment(bounds.X + pos, bounds.Bottom - 1, bounds.X + pos, bounds.Top + 1)
                    intersections = ellipse.IntersectsLine(lineSegment)
                    newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, lineSegment2, False))
                    count += 1
                Next

            ElseIf numberOfSides = 3 Then
                'Triangle
                Dim lineSegment, lineSegment1, longestSide As Geometry.LineSegment
                Dim ellipse As Geometry.EllipseSegment
                For i As Integer = 0 To numberOfSides - 1
                    If TypeOf curves.Item(i) Is Geometry.EllipseSegment Then
                        ellipse = DirectCast(curves.Item(i), Geometry.EllipseSegment)
                    ElseIf TypeOf curves.Item(i) Is Geometry.LineSegment Then
                        ' A side counts as horizontal when its endpoint Y values match after
                        ' Convert.ToInt32 rounding, which rounds halves to even; any other
                        ' straight side becomes longestSide, the last one winning.
                        If Convert.ToInt32(DirectCast(curves.Item(i), Geometry.LineSegment).P0.Y) = Convert.ToInt32(DirectCast(curves.Item(i), Geometry.LineSegment).P1.Y) Then
                            lineSegment1 = DirectCast(curves.Item(i), Geometry.LineSegment)
                        Else
                            longestSide = DirectCast(curves.Item(i), Geometry.LineSegment)
                        End If
                    End If
                Next
                ' As in the circle case, the horizontal side found in the loop is replaced by a
                ' line half a bar above the strip's bottom, used as the stop for vertical edges.
                lineSegment1 = New Geometry.LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                'horizontal lines
                For j As Integer = 0 To litesHigh - 1
                    pos = bounds.Height * (j / litesHigh) - barWidth / 2

                    lineSegment = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + pos, bounds.Right + 1, bounds.Y + pos)
                    intersections = ellipse.IntersectsLine(lineSegment)
                    ' In the triangle each horizontal edge runs from the ellipse to the slanted
                    ' side rather than across a full chord.
                    newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, longestSide, False))
                    count += 1

                    pos += barWidth
                    lineSegment = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + pos, bounds.Right + 1, bounds.Y + pos)
                    intersections = ellipse.IntersectsLine(lineSegment)
                    newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, longestSide, False))
                    count += 1
                Next

                'vertical lines
                For k As Integer = 0 To litesWide - 2
                    pos = bounds.Width * (k + 1) / litesWide - barWidth / 2

                    lineSegment = New Geometry.LineSegment(bounds.X + pos, bounds.Bottom - 1, bounds.X + pos, bounds.Top + 1)
                    intersections = ellipse.IntersectsLine(lineSegment)
                    ' Vertical edges stop at lineSegment1, matching the circle case.
                    newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, lineSegment1, False))
                    count += 1

                    pos += barWidth
                    lineSegment = New Geometry.LineSegment(bounds.X + pos, bounds.Bottom - 1, bounds.X + pos, bounds.Top + 1)
                    intersections = ellipse.IntersectsLine(lineSegment)
                    newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, lineSegment1, False))
                    count += 1
                Next

            ElseIf numberOfSides = 4 Then
                'Trapezoid
                Dim lineSegment, topBottomLine As Geometry.LineSegment
                ' twoSides has three slots; c fills them in order with each non-horizontal side,
                ' and only the first two are read below.
                Dim twoSides(2) As Geometry.LineSegment
                Dim topLongestSide, bottomLongestSide As Geometry.LineSegment
                Dim ellipse As Geometry.EllipseSegment
                Dim c As Integer = 0
                For i As Integer = 0 To numberOfSides - 1
                    If TypeOf curves.Item(i) Is Geometry.EllipseSegment Then
                        ellipse = DirectCast(curves.Item(i), Geometry.EllipseSegment)
                    ElseIf TypeOf curves.Item(i) Is Geometry.LineSegment Then
                        If Convert.ToInt32(DirectCast(curves.Item(i), Geometry.LineSegment).P0.Y) = Convert.ToInt32(DirectCast(curves.Item(i), Geometry.LineSegment).P1.Y) Then
                            topBottomLine = DirectCast(curves.Item(i), Geometry.LineSegment)
                        Else
                            twoSides(c) = DirectCast(curves.Item(i), Geometry.LineSegment)
                            c += 1
                        End If
                    End If
                Next
                Dim t, b As Double

                If twoSides(0).P0.X < twoSides(1).P0.X Then
                    topLongestSide = twoSides(0)
                    bottomLongestSide = twoSides(1)
                Else
                    topLongestSide = twoSides(0)
                    bottomLongestSide = twoSides(1)
                End If

                'Find out which side is longest
                If topLongestSide.P0.Y > topLongestSide.P1.Y Then
                    t = topLongestSide.P0.Y
                Else
                    t = topLongestSide.P1.Y
                End If

                If bottomLongestSide.P0.Y > bottomLongestSide.P1.Y Then
                    b = bottomLongestSide.P0.Y
                Else
                    b = bottomLongestSide.P1.Y
                End If

                topBottomLine = New Geometry.LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                'horizontal lines
                For j As Integer = 0 To litesHigh - 1
                    pos = bounds.Height * (j / litesHigh) - barWidth / 2

                    lineSegment = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + pos, bounds.Right + 1, bounds.Y + pos)
                    ' The area is chosen from the first edge's Y only, and the second edge,
                    ' barWidth further on, reuses the same branch. A row whose Y equals t or b
                    ' matches no branch, adds nothing, and leaves trailing slots of newCurves
                    ' empty.
                    If lineSegment.P1.Y > t And lineSegment.P1.Y > b Then
                        'If we are in area A we will have no chords
                        intersections = ellipse.IntersectsLine(lineSegment)
                        newCurves(count) = New Geometry.LineSegment(intersections(0), intersections(1))
                        count += 1

                        pos += barWidth
                        lineSegment = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + pos, bounds.Right + 1, bounds.Y + pos)
                        intersections = ellipse.IntersectsLine(lineSegment)
                        newCurves(count) = New Geometry.LineSegment(intersections(0), intersections(1))
                        count += 1
                    ElseIf lineSegment.P1.Y > t And lineSegment.P1.Y < b Then
                        'If we are in area B we will have one single chord and will have to use the bar width to create the other one
                        intersections = ellipse.IntersectsLine(lineSegment)
                        ' Past t but not b, one end comes from the ellipse and the other from
                        ' bottomLongestSide.
                        newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, bottomLongestSide, False))
                        count += 1

                        pos += barWidth
                        lineSegment = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + pos, bounds.Right + 1, bounds.Y + pos)
                        intersections = ellipse.IntersectsLine(lineSegment)
                        newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, bottomLongestSide, False))
                        count += 1
                    ElseIf lineSegment.P1.Y < t And lineSegment.P1.Y > b Then
                        'If we are in area C we will have one single chord and will have to use the bar width to create the other one
                        intersections = ellipse.IntersectsLine(lineSegment)
                        ' The reverse of area B: the ellipse gives one end and topLongestSide the
                        ' other.
                        newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, topLongestSide, False))
                        count += 1

                        pos += barWidth
                        lineSegment = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + pos, bounds.Right + 1, bounds.Y + pos)
                        intersections = ellipse.IntersectsLine(lineSegment)
                        newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, topLongestSide, False))
                        count += 1
                    ElseIf lineSegment.P1.Y < t And lineSegment.P1.Y < b Then
                        'If we are in area D
                        newCurves(count) = New Geometry.LineSegment(Calc.LineLineIntersection(lineSegment, topLongestSide, False), _
                                                                    Calc.LineLineIntersection(lineSegment, bottomLongestSide, False))
                        count += 1

                        pos += barWidth
                        lineSegment = New Geometry.LineSegment(bounds.Left - 1, bounds.Y + pos, bounds.Right + 1, bounds.Y + pos)
                        newCurves(count) = New Geometry.LineSegment(Calc.LineLineIntersection(lineSegment, topLongestSide, False), _
                                                                    Calc.LineLineIntersection(lineSegment, bottomLongestSide, False))
                        count += 1
                    End If

                Next

                'vertical lines
                For k As Integer = 0 To litesWide - 2
                    pos = bounds.Width * (k + 1) / litesWide - barWidth / 2

                    lineSegment = New Geometry.LineSegment(bounds.X + pos, bounds.Bottom - 1, bounds.X + pos, bounds.Top + 1)
                    intersections = ellipse.IntersectsLine(lineSegment)
                    ' Vertical edges end at topBottomLine, the line half a bar above the strip's
                    ' bottom built before the row loop.
                    newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, topBottomLine, False))
                    count += 1

                    pos += barWidth
                    lineSegment = New Geometry.LineSegment(bounds.X + pos, bounds.Bottom - 1, bounds.X + pos, bounds.Top + 1)
                    intersections = ellipse.IntersectsLine(lineSegment)
                    newCurves(count) = New Geometry.LineSegment(intersections(0), Calc.LineLineIntersection(lineSegment, topBottomLine, False))
                    count += 1
                Next
            End If

            ' Slots that no branch filled stay Nothing in the array passed to Curves.
            Return New Geometry.Curves(newCurves)
        End Function
#End Region
    End Class
End Namespace
