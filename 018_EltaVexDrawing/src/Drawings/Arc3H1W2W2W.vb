' Builds and draws a rectangle topped by a circular arc, framed and split into one arched opening
' above a horizontal bar and a two-by-two grid of rectangular openings below it. Initialize builds
' the outer outline first, because the arched opening is fitted inside its arc, and then adds the
' openings as DLO components. The grid cells are placed from each opening's own width and height,
' while the arched opening is placed from the shoulder height. Draw renders the openings and then
' the outline curves.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DLO

Namespace Drawings
    <DrawingType(DrawingTypes.Arc3H1W2W2W)> Friend NotInheritable Class Arc3H1W2W2W
        Inherits Component

#Region " Private Declarations "
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Arc3H1W2W2W
        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' Entry 0 has to remain the arc, because CreateOpenings casts it to CircleSegment.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)
#End Region

#Region " Constructor "
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub
#End Region

#Region " Draw "
        ''' <summary>
        ''' Extents come from Bounds only when IsMullComponent is false; the outline is drawn over
        ''' the openings.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each e As Component In m_dloList
                e.Draw(Surface)
            Next
            For Each cur As Curve In m_drawingPath
                cur.Draw(Surface)
            Next
        End Sub
#End Region

#Region " Create Openings "
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal positions() As DLOPositions)

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim dlo1Info As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Top)
            Dim dlo2Info As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.CenterLeft)
            Dim dlo3Info As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.CenterRight)
            Dim dlo4Info As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.BottomLeft)
            Dim dlo5Info As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.BottomRight)
            Dim arcCurve1 As CircleSegment = CType(m_drawingPath(0), CircleSegment)
            ' Inner frame edge: same centre as the outer arc, with the radius less the framing
            ' width.
            Dim rectCurve1 As New CircleSegment(arcCurve1.Center, arcCurve1.Radius - framingWidth)
            Dim yMediansPosition As Double = Bounds.Bottom + componentInfo.ShoulderHeight + mullionWidth / 2
            Dim ridgeLine As New LineSegment(Bounds.Left, yMediansPosition, Bounds.Right, yMediansPosition)
            ' A full-width line half a mullion above the shoulder meets the inner arc at two
            ' points, which become the arched opening's lower corners; both are indexed, so two
            ' intersections are expected.
            Dim ridgeIntercepts As List(Of PointF) = Calc.LineCircleSegmentIntersection(ridgeLine, rectCurve1, True)
            If ridgeIntercepts(0).X > ridgeIntercepts(1).X Then
                'swap them so that i0 is on the left and i1 is on the right
                'in this way the points are returned in the same order every time
                Dim i As PointF = ridgeIntercepts(0)
                ridgeIntercepts(0) = ridgeIntercepts(1)
                ridgeIntercepts(1) = i
            End If

            'DLO outlines
            Dim rectF1 As New RectangleF(ridgeIntercepts(0).X, ridgeIntercepts(0).Y, ridgeIntercepts(1).X - ridgeIntercepts(0).X, Bounds.Top - framingWidth - yMediansPosition)
            ' The arched opening is the inner arc between the intercepts, closed by a straight
            ' chord.
            Dim curves1() As Curve = New Curve() {New CircleSegment(ridgeIntercepts(0), ridgeIntercepts(1), rectCurve1.Radius, True), New LineSegment(ridgeIntercepts(0), ridgeIntercepts(1))}
            Dim pathCurves1 As New List(Of Curve)(curves1)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, rectF1, pathCurves1, dlo1Info))

            ' Bottom-left cell: OpeningWidth and OpeningHeight count to the frame's outer edge and
            ' to the mullion centres, so a framing width and half a mullion come off each.
            ' Example: left and bottom 0, framing 3, mullion 2, width and height 20 give a span of
            ' 3 to 19 both ways.
            Dim rectF2 As New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, dlo4Info.OpeningWidth - mullionWidth / 2 - framingWidth, dlo4Info.OpeningHeight - mullionWidth / 2 - framingWidth)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, rectF2, dlo4Info))

            ' The bottom-right cell starts half a mullion past the bottom-left width: with a width
            ' of 20, at 21.
            Dim rectF3 As New RectangleF(Bounds.Left + dlo4Info.OpeningWidth + mullionWidth / 2, Bounds.Bottom + framingWidth, dlo5Info.OpeningWidth - mullionWidth / 2 - framingWidth, dlo5Info.OpeningHeight - mullionWidth / 2 - framingWidth)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, rectF3, dlo5Info))

            ' The centre-left cell sits half a mullion above the bottom-left height, at 21 in the
            ' example. It loses a whole mullion of height, one half for the bar on each side.
            Dim rectF4 As New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + dlo4Info.OpeningHeight + mullionWidth / 2, dlo2Info.OpeningWidth - mullionWidth / 2 - framingWidth, dlo2Info.OpeningHeight - mullionWidth)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, rectF4, dlo2Info))

            ' The centre-right cell takes its x from the centre-left width and its y from the
            ' bottom-right height.
            Dim rectF5 As New RectangleF(Bounds.Left + dlo2Info.OpeningWidth + mullionWidth / 2, Bounds.Bottom + dlo5Info.OpeningHeight + mullionWidth / 2, dlo3Info.OpeningWidth - mullionWidth / 2 - framingWidth, dlo3Info.OpeningHeight - mullionWidth)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, rectF5, dlo3Info))

        End Sub
#End Region

#Region " Create Outline "
        ''' <summary>
        ''' The arc radius comes from the left shoulder, the top-middle apex and the right shoulder;
        ''' the curves close the shape with the arc first, then the right side, the bottom and the
        ''' left side.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim shoulderHt As Double = componentInfo.ShoulderHeight
            Dim pts1() As PointF = New PointF() {New PointF(Bounds.Left, Bounds.Bottom + shoulderHt), New PointF(Bounds.Left + Bounds.Width / 2, Bounds.Top), New PointF(Bounds.Right, Bounds.Bottom + shoulderHt), New PointF(Bounds.Right, Bounds.Bottom), New PointF(Bounds.Left, Bounds.Bottom)}
            Dim r1 As Double = CircleSegment.RadiusFromPoints(pts1(0), pts1(1), pts1(2))
            Dim curves1() As Curve = New Curve() {New CircleSegment(pts1(0), pts1(2), r1, True), New LineSegment(pts1(2), pts1(3)), New LineSegment(pts1(3), pts1(4)), New LineSegment(pts1(4), pts1(0))}
            m_drawingPath = New List(Of Curve)(curves1)
        End Sub
#End Region

#Region " Initialize "
        ''' <summary>
        ''' CreateOutline must come first, since CreateOpenings reads the arc it stores; the
        ''' assertion checks the drawing type only in debug builds.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            CreateOutline(componentInfo)

            m_dloList = New List(Of Component)()
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Arc3H1W2W2W)
            CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Top, DLOPositions.CenterLeft, DLOPositions.CenterRight, DLOPositions.BottomLeft, DLOPositions.BottomRight})
        End Sub
#End Region

    End Class
End Namespace
