#Region " Imports "

Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

#End Region

Namespace Drawings

    ''' <summary>
    ''' Right-triangle unit with a triangular opening over two full-width rectangles stacked one on
    ''' the other. Shapes are computed once from Bounds at construction and kept.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.TriangleRight1W3H)> _
    Friend NotInheritable Class TriangleRight1W3H
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.TriangleRight1W3H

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

            ' The extents are set only when this is not a mull component.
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
            Dim dloInfoRectLarge As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
            Dim dloInfoBottomLarge As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)


            'note the mull width is split up because one part of it is connected to the bottom sash and the other to the top sash
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            ' Only the triangle's base comes from ShoulderHeight. The rectangles below take their
            ' heights from OpeningHeight, so changing one does not move the other. Example:
            ' shoulder 30 and mullion 2 give a base 31 above Bottom.
            Dim bottomLeftY As Double = Me.Bounds.Bottom + shoulderHeight + (mullionWidth / 2)

            Dim verticies(2) As PointF
            'we need to know that vertical offset of the points that made up the main shape
            Dim points((2)) As PointF
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then

                ' Left-facing: the right angle is at verticies(2) and the peak is on the right
                ' edge, like the tall side of the outline.
                verticies(0) = New PointF(Me.Bounds.Left, bottomLeftY)
                verticies(1) = New PointF(Me.Bounds.Right, Me.Bounds.Top)
                verticies(2) = New PointF(Me.Bounds.Right, bottomLeftY)
                Dim tri As Curves = Figure.CreatePolygon(verticies)

                Dim innerTriangle As Curves
                Dim centroid As PointF

                ' The centroid always lies inside the triangle, which gives the inward side for
                ' each framing offset.
                centroid = Figure.GetTriangleCentroid(tri)
                Dim baseVertexCutLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(verticies(0), verticies(1)), centroid, framingWidth)
                ' This edge is the base itself with no framing offset, so the inner triangle keeps
                ' the outer base line.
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
                Dim bottomBounds As New RectangleF(Me.Bounds.Left + framingWidth, (Me.Bounds.Bottom) + framingWidth, Me.Bounds.Width - (2 * framingWidth), dloInfoBottomLarge.OpeningHeight - framingWidth - (mullionWidth / 2))

                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomBounds, dloInfoBottomLarge))

                'setup the bounds for the rectangle
                Dim rectBounds As New RectangleF(Me.Bounds.Left + framingWidth, (Me.Bounds.Bottom) + bottomBounds.Height + mullionWidth + framingWidth, Bounds.Width - (2 * framingWidth), dloInfoRectLarge.OpeningHeight - mullionWidth)

                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectBounds, dloInfoRectLarge))

            Else
                verticies(0) = New PointF(Me.Bounds.Left, bottomLeftY)
                verticies(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top)
                ' Right-facing: the right angle moves to verticies(0) and the peak to the left
                ' edge.
                verticies(2) = New PointF(Me.Bounds.Right, bottomLeftY)
                Dim tri As Curves = Figure.CreatePolygon(verticies)

                Dim innerTriangle As Curves
                Dim centroid As PointF

                centroid = Figure.GetTriangleCentroid(tri)
                ' Here rightAngleCutLine follows the hypotenuse v1-v2 and baseVertexCutLine the
                ' vertical side v0-v1, the reverse of the other branch.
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
                Dim bottomBounds As New RectangleF(Me.Bounds.Left + framingWidth, (Me.Bounds.Bottom) + framingWidth, Bounds.Width - (2 * framingWidth), dloInfoBottomLarge.OpeningHeight - framingWidth - (mullionWidth / 2))

                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomBounds, dloInfoBottomLarge))

                'setup the bounds for the rectangle
                Dim rectBounds As New RectangleF(Me.Bounds.Left + framingWidth, (Me.Bounds.Bottom) + bottomBounds.Height + mullionWidth + framingWidth, Bounds.Width - (2 * framingWidth), dloInfoRectLarge.OpeningHeight - mullionWidth)

                Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectBounds, dloInfoRectLarge))


            End If

        End Sub

        ''' <summary>
        ''' The tall side is on the right when facing left and on the left otherwise. The short side
        ''' reaches ShoulderHeight above Bottom.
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

            ' Checked only in debug builds.
            Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleRight1W3H)
            CreateOutline(componentInfo)
            ' Created before CreateOpenings, which adds the openings to it.
            Me.dloList = New ComponentCollection
            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Top, DLO.DLOPosition.Center, DLO.DLOPosition.Bottom})

        End Sub

#End Region

    End Class

End Namespace
