#Region " Imports "

Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

#End Region

Namespace Drawings

    ''' <summary>
    ''' Right-triangle unit with a triangular opening over one full-width rectangle. All shapes are
    ''' built once from Bounds at construction.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.TriangleRight1W2H)> _
    Friend NotInheritable Class TriangleRight1W2H
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.TriangleRight1W2H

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

            ' A mull component does not set the drawing extents; only a standalone unit does.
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
            Dim dloInfoTopTriangle As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)
            Dim dloInfoBottomLarge As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)

            'note the mull width is split up because one part of it is connected to the bottom sash and the other to the top sash
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            ' Example: ShoulderHeight 30 and MullionWidth 2 give a base 31 above Bounds.Bottom.
            Dim bottomLeftY As Double = Me.Bounds.Bottom + shoulderHeight + (mullionWidth / 2)

            Dim verticies(2) As PointF
            'we need to know that vertical offset of the points that made up the main shape
            Dim points((2)) As PointF
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then

                ' Left-facing: the right angle is at verticies(2) and the peak on the right edge,
                ' matching the outline's tall side.
                verticies(0) = New PointF(Me.Bounds.Left, bottomLeftY)
                verticies(1) = New PointF(Me.Bounds.Right, Me.Bounds.Top)
                verticies(2) = New PointF(Me.Bounds.Right, bottomLeftY)
                Dim tri As Curves = Figure.CreatePolygon(verticies)

                Dim innerTriangle As Curves
                Dim centroid As PointF

                ' The centroid is always inside the triangle, so it shows which side of each edge
                ' is inward.
                centroid = Figure.GetTriangleCentroid(tri)
                Dim baseVertexCutLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(verticies(0), verticies(1)), centroid, framingWidth)
                ' The base stays unoffset, so the inner triangle shares the outer base line.
                Dim leftAngleCutLine As New LineSegment(verticies(0), verticies(2))
                Dim rightAngleCutLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(verticies(1), verticies(2)), centroid, framingWidth)

                points(0) = Calc.LineLineIntersection(baseVertexCutLine, leftAngleCutLine, False)
                points(1) = Calc.LineLineIntersection(baseVertexCutLine, rightAngleCutLine, False)
                points(2) = Calc.LineLineIntersection(leftAngleCutLine, rightAngleCutLine, False)

                'just make one with the points from this component, we don't seem to care about the glass size since you can't even order 2 lites of glass to fit in here.
                innerTriangle = Figure.CreatePolygon(points)

                'setup the bounds based on the shoulder height and framing width.
                Dim topBounds As New RectangleF(verticies(0).X + framingWidth, verticies(0).Y, Me.Bounds.Width - (framingWidth * 2), Me.Bounds.Top - bottomLeftY)

                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, topBounds, innerTriangle, dloInfoTopTriangle))


                'setup the bounds based on the shoulder height and framing width.
                Dim bottomBounds As New RectangleF(Me.Bounds.Left + framingWidth, (Me.Bounds.Bottom) + framingWidth, Me.Bounds.Width - (2 * framingWidth), (bottomLeftY - Me.Bounds.Bottom) - framingWidth - mullionWidth)

                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomBounds, dloInfoBottomLarge))

            Else
                ' Right-facing: the right angle is at verticies(0) and the peak on the left edge.
                verticies(0) = New PointF(Me.Bounds.Left, bottomLeftY)
                verticies(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top)
                verticies(2) = New PointF(Me.Bounds.Right, bottomLeftY)
                Dim tri As Curves = Figure.CreatePolygon(verticies)

                Dim innerTriangle As Curves
                Dim centroid As PointF

                centroid = Figure.GetTriangleCentroid(tri)
                ' The names swap in this branch: rightAngleCutLine is offset from the hypotenuse
                ' v1-v2 and baseVertexCutLine from the vertical side v0-v1.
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

                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, topBounds, innerTriangle, dloInfoTopTriangle))


                'setup the bounds based on the shoulder height and framing width.
                Dim bottomBounds As New RectangleF(Me.Bounds.Left + framingWidth, (Me.Bounds.Bottom) + framingWidth, Bounds.Width - (2 * framingWidth), (bottomLeftY - Me.Bounds.Bottom) - framingWidth - mullionWidth)

                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomBounds, dloInfoBottomLarge))


            End If

        End Sub

        ''' <summary>
        ''' The full-height side is on the right when facing left and on the left otherwise. The
        ''' opposite side is ShoulderHeight tall.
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

            ' Only checked in debug builds.
            Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleRight1W2H)
            CreateOutline(componentInfo)
            ' Must be created before CreateOpenings fills it.
            Me.dloList = New ComponentCollection
            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Top, DLO.DLOPosition.Bottom})

        End Sub

#End Region

    End Class

End Namespace
