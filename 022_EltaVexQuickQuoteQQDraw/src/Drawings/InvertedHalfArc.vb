' Builds and draws a window component shaped as a curved band: an arc joining opposite corners of
' Bounds, a smaller arc inside it, and two short end lines. Construction runs CreateOutline to
' fill drawingPath with those four curves and then creates an empty dloList. Derived classes must
' call CreateOpenings afterwards. It reads curves 0 and 2 of drawingPath, insets them by the
' framing width, cuts the band into equal-angle sectors separated by mullions, and adds one DLO
' per sector to dloList. Draw paints those DLOs and then the outline over them.
Namespace Drawings
    Partial Public MustInherit Class InvertedHalfArc
        Inherits DrawingElements.Component
#Region "Private Variables"
        'Drawing Components
        Private dloList As DrawingElements.ComponentCollection
        'Drawing Paths
        Private drawingPath As Geometry.Curves
#End Region
#Region "Constructors"
        ''' <summary>
        ''' Initialize must finish before a derived constructor calls CreateOpenings, because it
        ''' builds the outline that CreateOpenings reads.
        ''' </summary>
        Protected Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Same setup as the other constructor; x and y go only to the base constructor.
        ''' </summary>
        Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region
#Region "Public Methods"
        ''' <summary>
        ''' Openings are painted first and the outline last, so the frame lines are drawn over the
        ''' DLO edges.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' A mull component leaves the drawing extents as they are instead of resetting them to
            ' its own Bounds.
            If IsMullComponent = False Then
                'Set drawing extents based on component boundries...
                Surface.SetDrawingExtents(Bounds)
            End If
            'Draw Dlos
            For Each dlo As DrawingElements.Component In dloList
                dlo.Draw(Surface)
            Next
            'Draw the outline of the component
            For Each lineCurve As Geometry.Curve In drawingPath
                lineCurve.Draw(Surface)
            Next
        End Sub
#End Region
#Region "Private Methods"
        ''' <summary>
        ''' Cuts the framed band into dloPositions.Length openings of equal angle, separated by
        ''' mullions MullionWidth wide, and adds one DLO per opening. dloPositions(k) picks the
        ''' DLOInfo for opening k, so the array length sets the opening count and must be at least
        ''' one.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, _
                    ByVal dloPositions As DLO.DLOPosition())


            Dim LineY As Double
            Dim lines1() As Geometry.LineSegment
            Dim lines2() As Geometry.LineSegment
            Dim vector1 As Geometry.LineSegment

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim l1 As Geometry.LineSegment
            Dim mullionWidth As Double = componentInfo.MullionWidth

            Dim lines As Integer = dloPositions.Length
            Dim startPt As Geometry.PointF
            Dim sweepAngle As Double

            Dim l2 As Geometry.LineSegment
            Dim deltaarc As Double
            Dim halfarcoutlinevector1start As Geometry.PointF
            Dim halfarcoutlinevector1end As Geometry.PointF

            Dim p3 As Geometry.PointF
            Dim p4 As Geometry.PointF

            Dim inside_arc As Geometry.CircleSegment
            Dim outside_arc As Geometry.CircleSegment
            ' Curve 0 is the larger-radius arc and curve 2 the smaller one, in the order
            ' CreateOutline builds them. Each is inset by framingWidth toward the other, so
            ' inside_arc is the larger-radius inset and outside_arc the smaller.
            Dim outlineArc As Geometry.CircleSegment = DirectCast(drawingPath.Item(0), Geometry.CircleSegment)
            inside_arc = New Geometry.CircleSegment(outlineArc.Center, outlineArc.Radius - framingWidth)
            outside_arc = DirectCast(drawingPath.Item(2), Geometry.CircleSegment)
            outside_arc = New Geometry.CircleSegment(outside_arc.Center, outside_arc.Radius + framingWidth)
            ReDim lines1(lines - 1), lines2(lines - 1)
            ' Each opening gets an equal share of the outline arc's sweep; a sweep of 90 split
            ' into three openings gives deltaarc 30.
            deltaarc = outlineArc.SweepAngle / lines
            ' sweepAngle starts at the arc's end parameter and steps back one deltaarc per
            ' mullion.
            sweepAngle = outlineArc.StartAngle + outlineArc.SweepAngle
            ' vector1 runs across the box framingWidth in from Bounds.Bottom, and l2 runs
            ' framingWidth in from one side. Their crossings with the two inset arcs give the four
            ' framed corners of the band.
            LineY = Bounds.Bottom + framingWidth
            vector1 = New Geometry.LineSegment(Bounds.Left, LineY, Bounds.Right, LineY)
            ' Left: the band starts on the bottom line, ends on the right-hand vertical, and
            ' mullions radiate from the bottom-right corner. Otherwise it starts on the left-hand
            ' vertical, ends on the bottom line, and mullions radiate from the bottom-left corner.
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
                l2 = New Geometry.LineSegment(Bounds.Right - framingWidth, LineY, Bounds.Right - framingWidth, Bounds.Top)
                startPt = Geometry.Calc.LeftPoint(Geometry.Calc.LineCircleSegmentIntersection(vector1, inside_arc, True, True))
                p3 = Geometry.Calc.LeftPoint(Geometry.Calc.LineCircleSegmentIntersection(vector1, outside_arc, True, True))
                p4 = Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(l2, inside_arc, True, True))
                halfarcoutlinevector1end = Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(l2, outside_arc, True, True))
                halfarcoutlinevector1start = New Geometry.PointF(Bounds.Right, Bounds.Bottom)
            Else
                l2 = New Geometry.LineSegment(Bounds.Left + framingWidth, LineY, Bounds.Left + framingWidth, Bounds.Top)
                startPt = Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(l2, inside_arc, True, True))
                p3 = Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(l2, outside_arc, True, True))
                p4 = Geometry.Calc.LeftPoint(Geometry.Calc.LineCircleSegmentIntersection(vector1, inside_arc, True, True))
                halfarcoutlinevector1end = Geometry.Calc.LeftPoint(Geometry.Calc.LineCircleSegmentIntersection(vector1, outside_arc, True, True))
                halfarcoutlinevector1start = New Geometry.PointF(Bounds.Left, Bounds.Bottom)
            End If
            ' The inset arcs are cut down to the framed corners, so later intersections are taken
            ' only against the part of the band inside the frame.
            inside_arc = New Geometry.CircleSegment(startPt, p4, inside_arc.Radius, True)
            outside_arc = New Geometry.CircleSegment(p3, halfarcoutlinevector1end, outside_arc.Radius, True)
            ' lines1 holds each opening's start edge and lines2 its end edge. The first start edge
            ' and the last end edge are the framed ends of the band; all others are mullion sides.
            lines1(0) = New Geometry.LineSegment(startPt, p3)
            Dim i, j As Integer
            Dim k As Integer

            ' There is one mullion per gap, so for three openings i takes the values 0 and 1. Each
            ' mullion runs from the outline arc at the current angle to the corner pivot. It is
            ' offset by half the mullion width to each side; the side is picked by nudging the
            ' midpoint a third of RadialWidth in X. Each offset line is then extended by 100 so it
            ' reaches past both arcs before trimming.
            For i = 0 To lines - 2
                sweepAngle -= deltaarc
                l1 = New Geometry.LineSegment(outlineArc.ParameterToPoint(sweepAngle), halfarcoutlinevector1start)
                lines1(i + 1) = Geometry.Calc.ExtendLine(Geometry.Calc.LineParallelPointDistance(l1, New Geometry.PointF(l1.Midpoint.X + componentInfo.RadialWidth / 3.0, l1.Midpoint.Y), mullionWidth / 2.0), 100)
                lines2(i) = Geometry.Calc.ExtendLine(Geometry.Calc.LineParallelPointDistance(l1, New Geometry.PointF(l1.Midpoint.X - componentInfo.RadialWidth / 3.0, l1.Midpoint.Y), mullionWidth / 2.0), 100)
            Next

            ' The closing edge of the last opening is the framed end of the band.
            lines2(lines - 1) = New Geometry.LineSegment(p4, halfarcoutlinevector1end)
            ' Only mullion sides are trimmed, since lines1(0) and the last lines2 already end on
            ' the arcs. Each side is first turned so that P0 holds the larger Y. Then P0 moves to
            ' its first crossing with the larger-radius inset arc and P1 to its first crossing
            ' with the smaller one.
            For j = 0 To lines1.Length - 1

                If j > 0 Then
                    If lines1(j).P1.Y > lines1(j).P0.Y Then
                        Dim temp As Geometry.PointF
                        temp = lines1(j).P1
                        lines1(j).P1 = lines1(j).P0
                        lines1(j).P0 = temp
                    End If
                    lines1(j).P0 = Geometry.Calc.LineCircleSegmentIntersection(lines1(j), inside_arc, True, False)(0)
                    lines1(j).P1 = Geometry.Calc.LineCircleSegmentIntersection(lines1(j), outside_arc, True, False)(0)
                End If
                If j < lines1.Length - 1 Then
                    If lines2(j).P1.Y > lines2(j).P0.Y Then
                        Dim temp As Geometry.PointF
                        temp = lines2(j).P1
                        lines2(j).P1 = lines2(j).P0
                        lines2(j).P0 = temp
                    End If
                    lines2(j).P0 = Geometry.Calc.LineCircleSegmentIntersection(lines2(j), inside_arc, True, False)(0)
                    lines2(j).P1 = Geometry.Calc.LineCircleSegmentIntersection(lines2(j), outside_arc, True, False)(0)
                End If
            Next
            'Create the openings
            Dim vertex() As Geometry.PointF
            Dim curveArray() As Geometry.Curve
            Dim rect As Geometry.RectangleF
            Dim pointFArray As Geometry.PointF()
            ' Vertex order follows the path: the larger inset arc from start edge to end edge, the
            ' end edge, the smaller arc back, and the start edge to close.
            For k = 0 To lines1.Length - 1
                ReDim vertex(3)
                vertex(0) = lines1(k).P0
                vertex(1) = lines2(k).P0
                vertex(2) = lines2(k).P1
                vertex(3) = lines1(k).P1
                pointFArray = {vertex(0), vertex(1), vertex(2), vertex(3)}

                Dim newPath As New Geometry.Curves
                ReDim curveArray(3)
                'Create the lookalike circle segments
                curveArray(0) = New Geometry.CircleSegment(pointFArray(0), pointFArray(1), inside_arc.Radius, True)
                curveArray(1) = New Geometry.LineSegment(pointFArray(1), pointFArray(2))
                curveArray(2) = New Geometry.CircleSegment(pointFArray(2), pointFArray(3), outside_arc.Radius, True)
                curveArray(3) = New Geometry.LineSegment(pointFArray(3), pointFArray(0))
                newPath = New Geometry.Curves(curveArray)

                'Get the dloRectangle
                Dim dloItem As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(dloPositions(k))
                ' The DLO rectangle is the axis-aligned box around the four corners. If all four
                ' share one Y, the box would have no height, so its top is set framingWidth inside
                ' Bounds.Top.
                Dim min As Double = Math.Min(pointFArray(0).X, pointFArray(3).X)
                Dim max As Double = Math.Max(pointFArray(0).X, pointFArray(3).X)
                min = Math.Min(min, Math.Min(pointFArray(1).X, pointFArray(2).X))
                max = Math.Max(max, Math.Max(pointFArray(1).X, pointFArray(2).X))
                Dim minY As Double = Math.Min(pointFArray(0).Y, pointFArray(3).Y)
                Dim maxY As Double = Math.Max(pointFArray(0).Y, pointFArray(3).Y)
                minY = Math.Min(minY, Math.Min(pointFArray(1).Y, pointFArray(2).Y))
                maxY = Math.Max(maxY, Math.Max(pointFArray(1).Y, pointFArray(2).Y))
                If minY = maxY Then
                    maxY = Bounds.Top - framingWidth
                End If
                rect = New Geometry.RectangleF(min, minY, max - min, maxY - minY)

                ' Openings are added in k order, matching dloPositions.
                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.InvertedArc, rect, newPath, dloItem))
            Next
        End Sub

        ''' <summary>
        ''' The larger arc joins opposite corners of Bounds. An end line RadialWidth long runs along
        ''' one edge, the smaller arc comes back, and a second RadialWidth line along the other edge
        ''' closes the path.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)
            Dim inSideRadius As Double
            Dim outsideRadius As Double

            Dim c2 As Geometry.PointF
            Dim c3 As Geometry.PointF
            Dim aelv(3) As Geometry.PointF

            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
                ReDim aelv(3)
                aelv(0) = New Geometry.PointF(Bounds.Left, Bounds.Bottom)
                aelv(1) = New Geometry.PointF(Bounds.Right, Bounds.Top)
                aelv(2) = New Geometry.PointF(Bounds.Right, Bounds.Top - componentInfo.RadialWidth)
                aelv(3) = New Geometry.PointF(Bounds.Left + componentInfo.RadialWidth, Bounds.Bottom)
                ' The third point mirrors the start corner across the right side on the bottom
                ' line, which puts the arc's centre on that side. For Bounds from 0 to 10 on both
                ' axes, the points are (0,0), (10,10) and (20,0), which gives centre (10,0) and
                ' radius 10.
                c2 = New Geometry.PointF(Bounds.Right + Bounds.Width, Bounds.Bottom)
                outsideRadius = Geometry.CircleSegment.RadiusFromPoints(aelv(0), aelv(1), c2)
            Else
                ReDim aelv(3)
                aelv(0) = New Geometry.PointF(Bounds.Left, Bounds.Top)
                aelv(1) = New Geometry.PointF(Bounds.Right, Bounds.Bottom)
                aelv(2) = New Geometry.PointF(Bounds.Right - componentInfo.RadialWidth, Bounds.Bottom)
                aelv(3) = New Geometry.PointF(Bounds.Left, Bounds.Top - componentInfo.RadialWidth)
                ' Mirror of the left case: the third point lies one width beyond the left side.
                c3 = New Geometry.PointF(Bounds.Left - Bounds.Width, Bounds.Bottom)
                outsideRadius = Geometry.CircleSegment.RadiusFromPoints(c3, aelv(0), aelv(1))
            End If
            ' In the 10 by 10 example, both inner end points lie 10 minus RadialWidth from (10,0),
            ' matching this radius.
            inSideRadius = outsideRadius - componentInfo.RadialWidth
            'create the path.
            drawingPath = New Geometry.Curves( _
                                New Geometry.CircleSegment(aelv(0), aelv(1), outsideRadius, True), _
                                New Geometry.LineSegment(aelv(1), aelv(2)), _
                                New Geometry.CircleSegment(aelv(2), aelv(3), inSideRadius, True), _
                                New Geometry.LineSegment(aelv(3), aelv(0)))
        End Sub

        ''' <summary>
        ''' The outline comes first, then a fresh empty DLO list; CreateOpenings, called later from
        ''' derived constructors, needs both.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            CreateOutline(componentInfo)
            dloList = New DrawingElements.ComponentCollection
        End Sub
#End Region
    End Class
End Namespace
