#Region " Imports "

Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

#End Region 

Namespace Drawings

    ''' <summary>
    ''' Right-triangle unit with a triangular opening over two side-by-side rectangles. All shapes
    ''' are built once from Bounds at construction and stored, so later changes to Bounds do not
    ''' move them.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.TriangleRight2H1W2W)> _
    Friend NotInheritable Class TriangleRight2H1W2W
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.TriangleRight2H1W2W

#Region " Class Members "
        Private dloList As ComponentCollection
        Private drawingPath As Curves
#End Region


#Region " Constructors "

        Public Sub New(ByVal componentInfo As ComponentInfo)

            MyBase.New(componentInfo)
            Initialize(componentInfo)

        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)

        End Sub

#End Region


#Region " Class Methods "
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            ' Only a standalone unit sets the drawing extents to its own bounds; a mull component
            ' leaves them unchanged.
            If IsMullComponent = False Then Surface.SetDrawingExtents(Bounds)
            For Each element As Component In dloList
                element.Draw(Surface)
            Next

            'draw the outline last so it goes over the glass cut edges
            For Each c As Curve In Me.drawingPath
                'stokes from the stylesheet, drawing.styles.xml, are applied during draw
                c.Draw(Surface)
            Next

        End Sub


        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPosition)

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim dloInfoTop As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)
            Dim dloInfoBottomLeft As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.BottomLeft)
            Dim dloInfoBottomRight As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.BottomRight)

            'note the mull width is split up because one part of it is connected to the bottom sash and the other to the top sash
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            ' Example: ShoulderHeight 30 and MullionWidth 2 put the triangle's base 31 above Bottom.
            Dim bottomLeftY As Double = Me.Bounds.Bottom + shoulderHeight + (mullionWidth / 2)

            Dim verticies(2) As PointF
            'we need to know that vertical offset of the points that made up the main shape
            Dim points((2)) As PointF
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then

                ' Left-facing: the right angle is at verticies(2) and the peak sits on the right
                ' edge, matching the full-height side of the outline.
                verticies(0) = New PointF(Me.Bounds.Left, bottomLeftY)
                verticies(1) = New PointF(Me.Bounds.Right, Me.Bounds.Top)
                verticies(2) = New PointF(Me.Bounds.Right, bottomLeftY)
                Dim tri As Curves = Figure.CreatePolygon(verticies)

                Dim innerTriangle As Curves
                Dim centroid As PointF

                centroid = Figure.GetTriangleCentroid(tri)
                ' The centroid is always inside the triangle, so it marks the inward side of each
                ' edge for the framing offset.
                Dim baseVertexCutLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(verticies(0), verticies(1)), centroid, framingWidth)
                ' The base is used as-is, not offset, so the inner triangle shares its bottom edge
                ' with the outer one.
                Dim leftAngleCutLine As New LineSegment(verticies(0), verticies(2))
                Dim rightAngleCutLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(verticies(1), verticies(2)), centroid, framingWidth)

                ' Each inner corner is where two of the three cut lines cross: hypotenuse with
                ' base, hypotenuse with the vertical side, and base with the vertical side.
                points(0) = Calc.LineLineIntersection(baseVertexCutLine, leftAngleCutLine, False)
                points(1) = Calc.LineLineIntersection(baseVertexCutLine, rightAngleCutLine, False)
                points(2) = Calc.LineLineIntersection(leftAngleCutLine, rightAngleCutLine, False)

                'just make one with the points from this component, we don't seem to care about the glass size since you can't even order 2 lites of glass to fit in here.
                innerTriangle = Figure.CreatePolygon(points)

                'setup the bounds based on the shoulder height and framing width.
                Dim topBounds As New RectangleF(verticies(0).X + framingWidth, verticies(0).Y, Me.Bounds.Width - (framingWidth * 2), Me.Bounds.Top - bottomLeftY)
                
                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, topBounds, innerTriangle, dloInfoTop))


                'one of the bottom sash
                Dim bottomLeftBounds As New RectangleF(Me.Bounds.Left + framingWidth, (Me.Bounds.Bottom) + framingWidth, dloInfoBottomLeft.OpeningWidth - framingWidth - (mullionWidth / 2), bottomLeftY - Me.Bounds.Bottom - mullionWidth - framingWidth)
                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomLeftBounds, dloInfoBottomLeft))

                'one of the bottom sash
                Dim bottomRightBounds As New RectangleF(Me.Bounds.Left + framingWidth + bottomLeftBounds.Width + mullionWidth, (Me.Bounds.Bottom) + framingWidth, dloInfoBottomRight.OpeningWidth - framingWidth - (mullionWidth / 2), bottomLeftY - Me.Bounds.Bottom - mullionWidth - framingWidth)
                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomRightBounds, dloInfoBottomRight))

            Else
                verticies(0) = New PointF(Me.Bounds.Left, bottomLeftY)
                verticies(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top)
                verticies(2) = New PointF(Me.Bounds.Right, bottomLeftY)
                Dim tri As Curves = Figure.CreatePolygon(verticies)

                Dim innerTriangle As Curves
                Dim centroid As PointF

                centroid = Figure.GetTriangleCentroid(tri)
                ' In this branch the names trade sides: rightAngleCutLine is offset from the
                ' hypotenuse v1-v2, and baseVertexCutLine from the vertical side v0-v1.
                Dim rightAngleCutLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(verticies(1), verticies(2)), centroid, framingWidth)
                Dim leftAngleCutLine As New LineSegment(verticies(0), verticies(2))
                Dim baseVertexCutLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(verticies(0), verticies(1)), centroid, framingWidth)

                points(0) = Calc.LineLineIntersection(baseVertexCutLine, leftAngleCutLine, False)
                points(1) = Calc.LineLineIntersection(rightAngleCutLine, baseVertexCutLine, False)
                points(2) = Calc.LineLineIntersection(leftAngleCutLine, rightAngleCutLine, False)

                'just make one with the points from this component, we don't seem to care about the glass size since you can't even order 2 lites of glass to fit in here.
                innerTriangle = Figure.CreatePolygon(points)

                'setup the bounds based on the shoulder height and framing width.
                Dim topBounds As New RectangleF(verticies(0).X + framingWidth, verticies(0).Y, Me.Bounds.Width - (framingWidth * 2), Me.Bounds.Top - bottomLeftY)

                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, topBounds, innerTriangle, dloInfoTop))


                'one of the bottom sash
                Dim bottomLeftBounds As New RectangleF(Me.Bounds.Left + framingWidth, (Me.Bounds.Bottom) + framingWidth, dloInfoBottomLeft.OpeningWidth - framingWidth - (mullionWidth / 2), bottomLeftY - Me.Bounds.Bottom - mullionWidth - framingWidth)
                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomLeftBounds, dloInfoBottomLeft))

                'one of the bottom sash
                Dim bottomRightBounds As New RectangleF(Me.Bounds.Left + framingWidth + bottomLeftBounds.Width + mullionWidth, (Me.Bounds.Bottom) + framingWidth, dloInfoBottomRight.OpeningWidth - framingWidth - (mullionWidth / 2), bottomLeftY - Me.Bounds.Bottom - mullionWidth - framingWidth)
                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomRightBounds, dloInfoBottomRight))

            End If

        End Sub

        ''' <summary>
        ''' The full-height side is on the right when facing left and on the left otherwise. The
        ''' other side rises only ShoulderHeight above Bottom.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim verticies(3) As PointF
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
                verticies(0) = New PointF(Bounds.Left, Bounds.Bottom)
                verticies(1) = New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
                verticies(2) = New PointF(Bounds.Right, Bounds.Top)
                verticies(3) = New PointF(Bounds.Right, Bounds.Bottom)
            Else
                verticies(0) = New PointF(Bounds.Left, Bounds.Bottom)
                verticies(1) = New PointF(Bounds.Left, Bounds.Top)
                verticies(2) = New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
                verticies(3) = New PointF(Bounds.Right, Bounds.Bottom)
            End If
            Me.drawingPath = Figure.CreatePolygon(verticies)

        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            ' Debug.Assert runs only in debug builds, so a wrong DrawingType goes unchecked in
            ' release.
            Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleRight2H1W2W)
            CreateOutline(componentInfo)
            ' Must exist before CreateOpenings adds to it.
            Me.dloList = New ComponentCollection
            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Top, DLO.DLOPosition.BottomLeft, DLO.DLOPosition.BottomRight})

        End Sub

#End Region

    End Class

End Namespace
