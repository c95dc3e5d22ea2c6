' Builds and draws a half arch: one end rests on the bottom edge of its bounds and the crown meets
' the top corner on the side set by HorizontalOrientation, and mullions aimed at the bottom corner
' under the crown divide it into openings. Construction follows the same order as the full arch:
' the base constructor builds the outline and an empty opening list, then a subclass calls
' CreateOpenings. CreateOpenings takes one end of the openings from a line near the bottom and the
' other from a vertical framing line near the crown. It then trims mullion edges against two inset
' circles and adds one closed-loop DLO per position. Draw draws the openings first and the outline
' after them.
Imports EltaVex.Drawing.DrawingElementInfo

Namespace Drawings
Public MustInherit Class InvertedHalfArc
    Inherits DrawingElements.Component
#Region "Constructor"

    ''' <summary>
    ''' CreateOutline reads Bounds, so the base constructor has to set them before Initialize runs.
    ''' </summary>
    Protected Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

#End Region


#Region "Draw"

    Public Overrides Sub Draw(ByVal Surface As IDraw)
        ' Only a component that is not a mull component sets the surface extents to its own
        ' Bounds.
        If Not IsMullComponent Then
            Surface.SetDrawingExtents(Me.Bounds)
        End If

        'draw DLO
        For Each DLO As DrawingElements.Component In m_dloList
            DLO.Draw(Surface)
        Next
        For Each SubPath As Geometry.Curve In m_drawingPath
            SubPath.Draw(Surface)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' ParamArray lets a caller list the positions one by one. At least one position is needed, and
    ''' each must be a key of DLOInfoCollection.
    ''' </summary>
    Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal ParamArray dloPositions As DLO.DLOPositions())
        Dim radialWidth As Double = componentInfo.FramingWidth
        Dim framingSpiner As Geometry.LineSegment
        Dim mullionWidth As Double = componentInfo.MullionWidth
        Dim dlonum As Integer = dloPositions.Length

        Dim midP As Geometry.PointF
        Dim currentAngle As Double
        Dim parameterAngle As Double
        Dim topP0, topP1, bottomP0, bottomP1 As Geometry.PointF
        Dim outerCircularSegment, innerArcSeg As Geometry.CircleSegment
        Dim outerArc As Geometry.CircleSegment = CType(Me.m_drawingPath(0), Geometry.CircleSegment)
        ' The outer arc is shrunk by the framing width and the inner arc grown by it, giving the
        ' two circles that carry the opening corners.
        innerArcSeg = New Geometry.CircleSegment(outerArc.Center, outerArc.Radius - radialWidth)

        Dim innerArc As Geometry.CircleSegment = CType(Me.m_drawingPath(2), Geometry.CircleSegment)
        outerCircularSegment = New Geometry.CircleSegment(innerArc.Center, innerArc.Radius + radialWidth)
        ' This line, one framing width off the bottom edge, is where the foot end of the openings
        ' stops.
        Dim bottomY As Double = Me.Bounds.Bottom + radialWidth
        Dim bottomLine As New Geometry.LineSegment(Me.Bounds.Left, bottomY, Me.Bounds.Right, bottomY)


        Dim framing As Geometry.LineSegment
        Dim lineAnchorPoint As Geometry.PointF
        ' With Left orientation the foot is at the left and the crown at the right. The crown-end
        ' corners are the upper crossings of a vertical framing line one framing width in from the
        ' right edge.
        If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
            framing = New Geometry.LineSegment(Me.Bounds.Right - radialWidth, bottomY, Me.Bounds.Right - radialWidth, Me.Bounds.Top)
            topP0 = Geometry.Calc.LeftPoint(Geometry.Calc.LineCircleSegmentIntersection(bottomLine, innerArcSeg, True))
            bottomP0 = Geometry.Calc.LeftPoint(Geometry.Calc.LineCircleSegmentIntersection(bottomLine, outerCircularSegment, True))
            topP1 = Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(framing, innerArcSeg, True))
            bottomP1 = Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(framing, outerCircularSegment, True))
            ' The anchor is the bottom right corner, which lies on the vertical through the full
            ' arc's centre, because CreateOutline mirrored the arc about the right edge.
            lineAnchorPoint = New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom)
        Else
            ' Otherwise the crown is at the left, so the framing line stands one framing width in
            ' from the left edge and the foot lies at the right.
            framing = New Geometry.LineSegment(Me.Bounds.Left + radialWidth, bottomY, Me.Bounds.Left + radialWidth, Me.Bounds.Top)
            topP0 = Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(framing, innerArcSeg, True))
            bottomP0 = Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(framing, outerCircularSegment, True))
            ' The foot end takes the higher-X crossing, the mirror of the lower-X one about the centre.
            topP1 = Geometry.Calc.LeftPoint(Geometry.Calc.LineCircleSegmentIntersection(bottomLine, innerArcSeg, True))
            topP1 = New Geometry.PointF(2 * innerArcSeg.Center.X - topP1.X, topP1.Y)
            bottomP1 = Geometry.Calc.LeftPoint(Geometry.Calc.LineCircleSegmentIntersection(bottomLine, outerCircularSegment, True))
            bottomP1 = New Geometry.PointF(2 * outerCircularSegment.Center.X - bottomP1.X, bottomP1.Y)
            ' The anchor is the bottom left corner, the crown-side corner and the axis of the
            ' mirrored full arc.
            lineAnchorPoint = New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom)
        End If

        ' Both circles are cut down to arcs that run only between the two ends just found, so the
        ' trimming below stays on the arched part.
        innerArcSeg = New Geometry.CircleSegment(topP0, topP1, innerArcSeg.Radius, True)
        outerCircularSegment = New Geometry.CircleSegment(bottomP0, bottomP1, outerCircularSegment.Radius, True)
        Dim OuterArcLineSegment As Geometry.LineSegment() = New Geometry.LineSegment(dlonum - 1) {}
        Dim InnerArcLineSegment As Geometry.LineSegment() = New Geometry.LineSegment(dlonum - 1) {}

        ' For example, a sweep of 90 with three positions gives a step of 30, with mullions at
        ' start + 60 and start + 30.
        parameterAngle = outerArc.SweepAngle / dlonum
        currentAngle = outerArc.StartAngle + outerArc.SweepAngle


        ' In both orientations the first opening's lower-X edge is a framing end: the foot end for
        ' Left, the crown end otherwise.
        OuterArcLineSegment(0) = New Geometry.LineSegment(topP0, bottomP0)
        For i As Integer = 0 To dlonum - 2
            currentAngle -= parameterAngle
            ' Each mullion runs from the outer arc to the anchor corner. Its two edges are offset
            ' half the mullion width to either side, chosen by probes RadialWidth / 3 off its
            ' midpoint in X, then lengthened by 100.
            framingSpiner = New Geometry.LineSegment(outerArc.ParameterToPoint(currentAngle), lineAnchorPoint)
            midP = New Geometry.PointF(framingSpiner.Midpoint.X + componentInfo.RadialWidth / 3, framingSpiner.Midpoint.Y)
            ' The +X edge belongs to opening i + 1 and the -X edge to opening i, so opening i lies
            ' between OuterArcLineSegment(i) and InnerArcLineSegment(i).
            OuterArcLineSegment(i + 1) = Geometry.Calc.ExtendLine(Geometry.Calc.LineParallelPointDistance(framingSpiner, midP, mullionWidth / 2), 100)

            midP = New Geometry.PointF(framingSpiner.Midpoint.X - componentInfo.RadialWidth / 3, framingSpiner.Midpoint.Y)
            InnerArcLineSegment(i) = Geometry.Calc.ExtendLine(Geometry.Calc.LineParallelPointDistance(framingSpiner, midP, mullionWidth / 2), 100)
        Next
        ' The last opening's higher-X edge is the other framing end.
        InnerArcLineSegment(dlonum - 1) = New Geometry.LineSegment(topP1, bottomP1)

        'extend all line
        For i As Integer = 0 To OuterArcLineSegment.Length - 1
            ' Only mullion edges are trimmed; the two framing ends are already on both circles.
            If i > 0 Then
                ' P0 is made the larger-Y end before trimming. Only the first crossing returned is
                ' kept, with P0 placed on innerArcSeg and P1 on outerCircularSegment.
                If OuterArcLineSegment(i).P1.Y > OuterArcLineSegment(i).P0.Y Then
                    Dim temp As Geometry.PointF = OuterArcLineSegment(i).P1
                    OuterArcLineSegment(i).P1 = OuterArcLineSegment(i).P0
                    OuterArcLineSegment(i).P0 = temp
                End If
                OuterArcLineSegment(i).P0 = Geometry.Calc.LineCircleSegmentIntersection(OuterArcLineSegment(i), innerArcSeg, True)(0)
                OuterArcLineSegment(i).P1 = Geometry.Calc.LineCircleSegmentIntersection(OuterArcLineSegment(i), outerCircularSegment, True)(0)
            End If

            If i < OuterArcLineSegment.Length - 1 Then
                If InnerArcLineSegment(i).P1.Y > InnerArcLineSegment(i).P0.Y Then
                    Dim temp As Geometry.PointF = InnerArcLineSegment(i).P1
                    InnerArcLineSegment(i).P1 = InnerArcLineSegment(i).P0
                    InnerArcLineSegment(i).P0 = temp
                End If
                InnerArcLineSegment(i).P0 = Geometry.Calc.LineCircleSegmentIntersection(InnerArcLineSegment(i), innerArcSeg, True)(0)
                InnerArcLineSegment(i).P1 = Geometry.Calc.LineCircleSegmentIntersection(InnerArcLineSegment(i), outerCircularSegment, True)(0)
            End If
        Next


        Dim dloPoints As Geometry.PointF()
        Dim dloSegments As Geometry.Curve()
        For i As Integer = 0 To OuterArcLineSegment.Length - 1

            ' Corners 0 and 1 sit on innerArcSeg and corners 2 and 3 on outerCircularSegment, so
            ' the four curves form one closed loop.
            dloPoints = New Geometry.PointF(3) {}

            dloPoints(0) = OuterArcLineSegment(i).P0
            dloPoints(1) = InnerArcLineSegment(i).P0
            dloPoints(2) = InnerArcLineSegment(i).P1
            dloPoints(3) = OuterArcLineSegment(i).P1


            dloSegments = New Geometry.Curve(3) {}
            dloSegments(0) = New Geometry.CircleSegment(dloPoints(0), dloPoints(1), innerArcSeg.Radius, True)
            dloSegments(1) = New Geometry.LineSegment(dloPoints(1), dloPoints(2))
            dloSegments(2) = New Geometry.CircleSegment(dloPoints(2), dloPoints(3), outerCircularSegment.Radius, True)
            dloSegments(3) = New Geometry.LineSegment(dloPoints(3), dloPoints(0))

            Dim segments As New List(Of Geometry.Curve)(dloSegments)

            ' Positions are matched to openings from low X to high X.
            Dim dloInfo As DLOInfo = componentInfo.DLOInfoCollection(dloPositions(i))

            Dim xMin, yMin, xMax, yMax, x, y As Double

            ' The box spans only the four corners.
            xMin = Math.Min(dloPoints(0).X, dloPoints(3).X)
            x = Math.Min(dloPoints(1).X, dloPoints(2).X)
            xMin = Math.Min(xMin, x)

            xMax = Math.Max(dloPoints(0).X, dloPoints(3).X)
            x = Math.Max(dloPoints(1).X, dloPoints(2).X)
            xMax = Math.Max(xMax, x)

            yMin = Math.Min(dloPoints(0).Y, dloPoints(3).Y)
            y = Math.Min(dloPoints(1).Y, dloPoints(2).Y)
            yMin = Math.Min(yMin, y)

            yMax = Math.Max(dloPoints(0).Y, dloPoints(3).Y)
            y = Math.Max(dloPoints(1).Y, dloPoints(2).Y)
            yMax = Math.Max(yMax, y)

            ' If all four corners share one Y, the box is given height by stretching it to
            ' Bounds.Top minus the framing width.
            If yMin = yMax Then
                yMax = Me.Bounds.Top - radialWidth
            End If

            Dim dloBounds As New Geometry.RectangleF(xMin, yMin, xMax - xMin, yMax - yMin)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.InvertedArc, dloBounds, segments, dloInfo))
        Next
    End Sub


#Region "Initialization"

    ''' <summary>
    ''' The outer radius comes from the circle that also passes through the foot mirrored across the
    ''' crown edge. This makes the half arch one half of a symmetric arch twice as wide; for
    ''' example, a width of 50 and a height of 50 give a full chord of 100 and a radius of 50. Arcs
    ''' stay at path indexes 0 and 2 for CreateOpenings.
    ''' </summary>
    Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
        Dim outerRadius, innerRadius As Double
        Dim pts(3) As Geometry.PointF

        ' With Left orientation the outline runs from the bottom left foot to the top right crown;
        ' the else branch mirrors this, with the crown at the top left and the foot at the bottom
        ' right.
        If (componentInfo.HorizontalOrientation = HorizontalOrientations.Left) Then
            pts = New Geometry.PointF(3) {}
            pts(0) = New Geometry.PointF(Bounds.Left, Bounds.Bottom)            ' Lower Left
            pts(1) = New Geometry.PointF(Bounds.Right, Bounds.Top)              ' Top Right
            pts(2) = New Geometry.PointF(Bounds.Right, Bounds.Top - componentInfo.RadialWidth)    ' Top Right minus Radial Width
            pts(3) = New Geometry.PointF(Bounds.Left + componentInfo.RadialWidth, Bounds.Bottom)  ' Lower Left plus Radial Width

            'get the radii of the heads
            outerRadius = Geometry.CircleSegment.RadiusFromPoints(pts(0), pts(1), New Geometry.PointF(Bounds.Right + Bounds.Width, Bounds.Bottom))

        Else
            pts = New Geometry.PointF(3) {}
            pts(0) = New Geometry.PointF(Bounds.Left, Bounds.Top)               ' Top Left
            pts(1) = New Geometry.PointF(Bounds.Right, Bounds.Bottom)           ' Lower Right
            pts(2) = New Geometry.PointF(Bounds.Right - componentInfo.RadialWidth, Bounds.Bottom) ' Lower Right minus Radial Width
            pts(3) = New Geometry.PointF(Bounds.Left, Bounds.Top - componentInfo.RadialWidth) ' Top Left minus Radial Width

            'get the radii of the heads
            outerRadius = Geometry.CircleSegment.RadiusFromPoints(New Geometry.PointF(Bounds.Left - Bounds.Width, Bounds.Bottom), pts(0), pts(1))
        End If

        ' The inner arc is thinner by RadialWidth and ends at the points inset by RadialWidth at
        ' both ends.
        innerRadius = outerRadius - componentInfo.RadialWidth

        'create component subpaths
        Me.m_drawingPath = New List(Of Geometry.Curve)(New Geometry.Curve() {
            New Geometry.CircleSegment(pts(0), pts(1), outerRadius, True), 'arc1
            New Geometry.LineSegment(pts(1), pts(2)),                      'framingEdge
            New Geometry.CircleSegment(pts(2), pts(3), innerRadius, True), 'arc2
            New Geometry.LineSegment(pts(3), pts(0))                       'framingEdge
        })
    End Sub

    ''' <summary>
    ''' The outline must exist before CreateOpenings casts its entries back to arcs.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        CreateOutline(componentInfo)
        Me.m_dloList = New List(Of DrawingElements.Component)()
    End Sub

#End Region

    ''' <summary>
    ''' Filled only by CreateOpenings, one DLO per position.
    ''' </summary>
    Private m_dloList As List(Of DrawingElements.Component)
    ''' <summary>
    ''' The four outline curves in loop order, with arcs at indexes 0 and 2.
    ''' </summary>
    Private m_drawingPath As List(Of Geometry.Curve)

End Class

End Namespace
