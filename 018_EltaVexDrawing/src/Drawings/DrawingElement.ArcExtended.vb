' Builds two window drawings whose outline is a rectangle topped by a circular arc. Each divides
' that outline into three arched openings along the arc, and the second class also adds three
' rectangular openings beneath them. Each constructor calls Initialize, which builds the outline
' from Bounds and ShoulderHeight first, because CreateOpenings derives every arched opening from
' the outline's first curve. Opening sizes come from the DLOInfo entries in
' componentInfo.DLOInfoCollection, the framing width and the mullion width. Draw sets the surface
' extents unless the component is a mullion component, then draws the openings followed by the
' outline.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.FrameMullions
Imports EltaVex.Drawing.Geometry

Namespace Drawings
#Region " Arc Extended 3W "
    <DrawingType(DrawingTypes.ArcExtended3W)> _
    Friend NotInheritable Class ArcExtended3W
        Inherits DrawingElements.Component

        ''' <summary>
        ''' Read only by the Debug.Assert in Initialize, so a mismatched drawing type is caught only
        ''' in debug builds.
        ''' </summary>
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcExtended3W

        ''' <summary>
        ''' Child opening components, appended left to right by CreateOpenings and drawn in that
        ''' order.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        ''' <summary>
        ''' Outline curves; element 0 must stay the arc because CreateOpenings casts it to
        ''' CircleSegment to derive the inner arc.
        ''' </summary>
        Private m_drawingPath As List(Of Geometry.Curve)

        ''' <summary>
        ''' Initialize reads Bounds, so it runs only after the base constructor has finished.
        ''' </summary>
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#Region " Draw "
        ''' <summary>
        ''' The openings are drawn before the outline, so the outline curves are painted last, over
        ''' the opening edges.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)
            ' draw dlo's 
            For Each component As DrawingElements.Component In m_dloList
                component.Draw(Surface)
            Next
            For Each co As Curve In m_drawingPath
                co.Draw(Surface)
            Next
        End Sub
#End Region

#Region " Create Openings "
        ''' <summary>
        ''' For each of the three openings, this finds four corners in a fixed order: the inner arc
        ''' meeting the left edge, the inner arc meeting the right edge, the right edge meeting the
        ''' sill, and the sill meeting the left edge. It then closes them into an
        ''' arc-plus-three-lines path.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
            Dim circleSegment As CircleSegment
            Dim line As LineSegment
            Dim path As List(Of Curve)
            Dim dloBounds As RectangleF
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim points() As PointF

            ' The collection must hold Center, Left and Right entries, since their OpeningWidth
            ' values place every mullion line.
            Dim dliCenter As DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPositions.Center)
            Dim dliLeft As DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPositions.Left)
            Dim dliRight As DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPositions.Right)
            ' arc bottom
            circleSegment = DirectCast(m_drawingPath.Item(0), CircleSegment)
            ' Same centre as the outline arc with the radius reduced by the framing width, so the
            ' openings sit inside the frame; an outline radius of 72.5 with framing 2 gives 70.5.
            circleSegment = New CircleSegment(circleSegment.Center, circleSegment.Radius - framingWidth)

            ' top left
            line = New LineSegment(Bounds.Left + dliLeft.OpeningWidth - mullionWidth / 2, Bounds.Bottom, Bounds.Left + dliLeft.OpeningWidth - mullionWidth / 2, Bounds.Top)
            ' The left opening's left edge lies one framing width inside Bounds.Left, and its
            ' right edge lies half a mullion short of the left OpeningWidth. With Left 0, width
            ' 30, mullion 4 and framing 2, the opening spans x 2 to 28.
            Dim verticalLine As New LineSegment(Bounds.Left + framingWidth, Bounds.Bottom, Bounds.Left + framingWidth, Bounds.Top)
            ' The sill line runs across the full width so that it crosses both vertical edges
            ' wherever they fall.
            Dim arcSill As Double = Bounds.Bottom + framingWidth
            Dim horizontalLine As New LineSegment(Bounds.Left, arcSill, Bounds.Right, arcSill)

            Dim framedPoints(3) As PointF
            ' Element 0 of each intersection result is used as the arc corner, so each vertical
            ' edge must actually reach the inner arc inside Bounds.
            framedPoints(0) = Calc.LineCircleSegmentIntersection(verticalLine, circleSegment, True)(0)
            framedPoints(1) = Calc.LineCircleSegmentIntersection(line, circleSegment, True)(0)
            framedPoints(2) = Calc.LineLineIntersection(line, horizontalLine, False)
            framedPoints(3) = Calc.LineLineIntersection(horizontalLine, verticalLine, False)

            points = framedPoints
            ' The box is anchored at the bottom-left corner, and its width is the horizontal span
            ' between the two arc corners.
            dloBounds = New RectangleF(points(3).X, points(3).Y, points(1).X - points(0).X, Bounds.Top - framingWidth)
            Dim dloCurves As Curve() = New Curve(3) {}
            ' Curve order traces a closed loop: arc from corner 0 to 1 on the inner radius, down
            ' the right edge, back along the sill, and up the left edge to the start.
            dloCurves(0) = New CircleSegment(points(0), points(1), circleSegment.Radius, True)
            dloCurves(1) = New LineSegment(points(1), points(2))
            dloCurves(2) = New LineSegment(points(2), points(3))
            dloCurves(3) = New LineSegment(points(3), points(0))
            path = New List(Of Curve)(dloCurves)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.ArcExtended, dloBounds, path, dliLeft))

            ' do center
            line = New LineSegment(Bounds.Left + dliLeft.OpeningWidth + dliCenter.OpeningWidth - mullionWidth / 2, Bounds.Bottom, _
                                   Bounds.Left + dliLeft.OpeningWidth + dliCenter.OpeningWidth - mullionWidth / 2, Bounds.Top)
            ' The centre opening starts half a mullion past the left width and ends half a mullion
            ' before the left plus centre widths. Continuing the example with centre width 40, it
            ' spans x 32 to 68.
            verticalLine = New LineSegment(Bounds.Left + dliLeft.OpeningWidth + mullionWidth / 2, Bounds.Bottom, Bounds.Left + dliLeft.OpeningWidth + mullionWidth / 2, Bounds.Top)
            ' The sill height is the same for all three openings in this class.
            arcSill = Bounds.Bottom + framingWidth
            horizontalLine = New LineSegment(Bounds.Left, arcSill, Bounds.Right, arcSill)
            framedPoints = New PointF(3) {}
            framedPoints(0) = Calc.LineCircleSegmentIntersection(verticalLine, circleSegment, True)(0)
            framedPoints(1) = Calc.LineCircleSegmentIntersection(line, circleSegment, True)(0)
            framedPoints(2) = Calc.LineLineIntersection(line, horizontalLine, False)
            framedPoints(3) = Calc.LineLineIntersection(horizontalLine, verticalLine, False)

            points = framedPoints
            dloBounds = New RectangleF(points(3).X, points(3).Y, points(1).X - points(0).X, Bounds.Top - framingWidth)
            dloCurves = New Curve(3) {}
            dloCurves(0) = New CircleSegment(points(0), points(1), circleSegment.Radius, True)
            dloCurves(1) = New LineSegment(points(1), points(2))
            dloCurves(2) = New LineSegment(points(2), points(3))
            dloCurves(3) = New LineSegment(points(3), points(0))
            path = New List(Of Curve)(dloCurves)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.ArcExtended, dloBounds, path, dliCenter))

            ' top right
            line = New LineSegment(Bounds.Right - framingWidth, Bounds.Bottom, Bounds.Right - framingWidth, Bounds.Top)
            ' The right opening starts half a mullion past the left and center widths from Bounds.Left.
            verticalLine = New LineSegment(Bounds.Left + dliLeft.OpeningWidth + dliCenter.OpeningWidth + mullionWidth / 2, Bounds.Bottom, _
                 Bounds.Left + dliLeft.OpeningWidth + dliCenter.OpeningWidth + mullionWidth / 2, Bounds.Top)
            ' The right opening's right edge lies one framing width inside Bounds.Right, so with
            ' the example widths it spans x 72 to Bounds.Right minus 2.
            arcSill = Bounds.Bottom + framingWidth
            horizontalLine = New LineSegment(Bounds.Left, arcSill, Bounds.Right, arcSill)

            framedPoints = New PointF(3) {}
            framedPoints(0) = Calc.LineCircleSegmentIntersection(verticalLine, circleSegment, True)(0)
            framedPoints(1) = Calc.LineCircleSegmentIntersection(line, circleSegment, True)(0)
            framedPoints(2) = Calc.LineLineIntersection(line, horizontalLine, False)
            framedPoints(3) = Calc.LineLineIntersection(horizontalLine, verticalLine, False)

            points = framedPoints
            dloBounds = New RectangleF(points(3).X, points(3).Y, points(1).X - points(0).X, Bounds.Top - framingWidth)
            dloCurves = New Curve(3) {}
            dloCurves(0) = New CircleSegment(points(0), points(1), circleSegment.Radius, True)
            dloCurves(1) = New LineSegment(points(1), points(2))
            dloCurves(2) = New LineSegment(points(2), points(3))
            dloCurves(3) = New LineSegment(points(3), points(0))
            path = New List(Of Curve)(dloCurves)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.ArcExtended, dloBounds, path, dliRight))
        End Sub
#End Region

#Region " Draw Outline "
        ''' <summary>
        ''' Five vertices define the outline. The arc springs from both sides at ShoulderHeight
        ''' above Bounds.Bottom and peaks at the top centre. The right side, bottom and left side
        ''' then close the shape back to the arc's start.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim vertices() As PointF
            ' Despite the local name, this value is the height of the arc's spring points above
            ' Bounds.Bottom, not a radius.
            Dim radius As Double = componentInfo.ShoulderHeight

            ReDim vertices(4)
            vertices(0) = New PointF(Bounds.Left, Bounds.Bottom + radius)
            vertices(1) = New PointF(Bounds.Left + Bounds.Width / 2, Bounds.Top)
            vertices(2) = New PointF(Bounds.Right, Bounds.Bottom + radius)
            vertices(3) = New PointF(Bounds.Right, Bounds.Bottom)
            vertices(4) = New PointF(Bounds.Left, Bounds.Bottom)
            ' Width 100, height 80 and ShoulderHeight 60 give a rise of 20 over a half-chord of
            ' 50. The circle through those three points then has radius (50² + 20²) / (2 × 20) =
            ' 72.5.
            Dim arc3Pt_Radius As Double = CircleSegment.RadiusFromPoints(vertices(0), vertices(1), vertices(2))
            Dim cusp(3) As Curve
            ' Only the two spring points and the radius define this arc; the peak vertex serves
            ' only to fix the radius.
            cusp(0) = New CircleSegment(vertices(0), vertices(2), arc3Pt_Radius, True)
            cusp(1) = New LineSegment(vertices(2), vertices(3))
            cusp(2) = New LineSegment(vertices(3), vertices(4))
            cusp(3) = New LineSegment(vertices(4), vertices(0))
            m_drawingPath = New List(Of Curve)(cusp)
        End Sub
#End Region

        ''' <summary>
        ''' The outline must exist before CreateOpenings reads its first curve, and the list must
        ''' exist before openings are added to it.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            CreateOutline(componentInfo)
            m_dloList = New List(Of DrawingElements.Component)

            Debug.Assert(componentInfo.DrawingType = ArcExtended3W.thisDrawingType)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.Right, DLO.DLOPositions.Center})
        End Sub

    End Class
#End Region

#Region " Arc Extended 3W 2H "
    <DrawingType(DrawingTypes.ArcExtended3W2H)> _
    Friend NotInheritable Class ArcExtended3W2H
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcExtended3W2H

        ''' <summary>
        ''' Filled with the upper-left, upper-centre and upper-right arched openings, then the
        ''' lower-left, lower-centre and lower-right rectangles.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        Private m_drawingPath As List(Of Geometry.Curve)

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#Region " Draw "
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)
            ' draw dlo's 
            For Each component As DrawingElements.Component In m_dloList
                component.Draw(Surface)
            Next
            For Each co As Curve In m_drawingPath
                co.Draw(Surface)
            Next
        End Sub
#End Region

#Region " Create Openings "
        ''' <summary>
        ''' The upper three openings follow the same arc-and-corner construction as the single-row
        ''' class. Their sills are set from the matching lower opening heights. The lower three are
        ''' plain rectangles laid out from the lower OpeningWidth values.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
            Dim circleSegment As CircleSegment
            Dim line As LineSegment
            Dim path As List(Of Curve)
            Dim dloBounds As RectangleF
            Dim openingWidth, openingHeight, x, y As Double
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim points() As PointF

            ' All six position entries must be present in the collection, since each one sizes one
            ' opening.
            Dim dliUpperLeft As DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPositions.UpperLeft)
            Dim dliLowerLeft As DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPositions.LowerLeft)
            Dim dliUpperCenter As DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPositions.UpperCenter)
            Dim dliLowerCenter As DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPositions.LowerCenter)
            Dim dliUpperRight As DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPositions.UpperRight)
            Dim dliLowerRight As DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPositions.LowerRight)

            ' arc bottom
            circleSegment = DirectCast(m_drawingPath.Item(0), CircleSegment)
            ' The inner arc is shared by all three upper openings, set one framing width in from
            ' the outline arc.
            circleSegment = New CircleSegment(circleSegment.Center, circleSegment.Radius - framingWidth)


            ' Upper left
            line = New LineSegment(Bounds.Left + dliUpperLeft.OpeningWidth - mullionWidth / 2, Bounds.Bottom, Bounds.Left + dliUpperLeft.OpeningWidth - mullionWidth / 2, Bounds.Top)
            ' The upper-left opening spans from one framing width inside Bounds.Left to half a
            ' mullion short of the upper-left width.
            Dim verticalLine As New LineSegment(Bounds.Left + framingWidth, Bounds.Bottom, Bounds.Left + framingWidth, Bounds.Top)
            ' The sill sits half a mullion above the lower-left opening height, so a height of 50
            ' with mullion 4 gives 52.
            Dim arcSill As Double = dliLowerLeft.OpeningHeight + mullionWidth / 2
            Dim horizontalLine As New LineSegment(Bounds.Left, arcSill, Bounds.Right, arcSill)

            Dim framedPoints(3) As PointF
            framedPoints(0) = Calc.LineCircleSegmentIntersection(verticalLine, circleSegment, True)(0)
            framedPoints(1) = Calc.LineCircleSegmentIntersection(line, circleSegment, True)(0)
            framedPoints(2) = Calc.LineLineIntersection(line, horizontalLine, False)
            framedPoints(3) = Calc.LineLineIntersection(horizontalLine, verticalLine, False)

            points = framedPoints
            dloBounds = New RectangleF(points(3).X, points(3).Y, points(1).X - points(0).X, Bounds.Top - framingWidth)
            Dim dloCurves As Curve() = New Curve(3) {}
            dloCurves(0) = New CircleSegment(points(0), points(1), circleSegment.Radius, True)
            dloCurves(1) = New LineSegment(points(1), points(2))
            dloCurves(2) = New LineSegment(points(2), points(3))
            dloCurves(3) = New LineSegment(points(3), points(0))
            path = New List(Of Curve)(dloCurves)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.ArcExtended, dloBounds, path, dliUpperLeft))

            ' upper center
            line = New LineSegment(Bounds.Right - dliUpperRight.OpeningWidth - mullionWidth / 2, Bounds.Bottom, Bounds.Right - dliUpperRight.OpeningWidth - mullionWidth / 2, Bounds.Top)
            ' The upper-centre edges are measured from both sides. The left edge sits half a
            ' mullion past the upper-left width, and the right edge sits half a mullion inside
            ' Bounds.Right minus the upper-right width. Bounds 0 to 120 with both side widths 30
            ' and mullion 4 give x 32 to 88.
            verticalLine = New LineSegment(Bounds.Left + dliUpperLeft.OpeningWidth + mullionWidth / 2, Bounds.Bottom, Bounds.Left + dliUpperLeft.OpeningWidth + mullionWidth / 2, Bounds.Top)
            ' The centre sill follows the lower-centre height, so the three upper sills can
            ' differ.
            arcSill = dliLowerCenter.OpeningHeight + mullionWidth / 2
            horizontalLine = New LineSegment(Bounds.Left, arcSill, Bounds.Right, arcSill)
            framedPoints = New PointF(3) {}
            framedPoints(0) = Calc.LineCircleSegmentIntersection(verticalLine, circleSegment, True)(0)
            framedPoints(1) = Calc.LineCircleSegmentIntersection(line, circleSegment, True)(0)
            framedPoints(2) = Calc.LineLineIntersection(line, horizontalLine, False)
            framedPoints(3) = Calc.LineLineIntersection(horizontalLine, verticalLine, False)

            points = framedPoints
            dloBounds = New RectangleF(points(3).X, points(3).Y, points(1).X - points(0).X, Bounds.Top - framingWidth)
            dloCurves = New Curve(3) {}
            dloCurves(0) = New CircleSegment(points(0), points(1), circleSegment.Radius, True)
            dloCurves(1) = New LineSegment(points(1), points(2))
            dloCurves(2) = New LineSegment(points(2), points(3))
            dloCurves(3) = New LineSegment(points(3), points(0))
            path = New List(Of Curve)(dloCurves)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.ArcExtended, dloBounds, path, dliUpperCenter))

            ' top right
            line = New LineSegment(Bounds.Right - framingWidth, Bounds.Bottom, Bounds.Right - framingWidth, Bounds.Top)
            ' The upper-right left edge is half a mullion past Bounds.Right minus the upper-right
            ' width (92 in the example), and its right edge is one framing width inside
            ' Bounds.Right.
            verticalLine = New LineSegment((Bounds.Right - dliUpperRight.OpeningWidth) + mullionWidth / 2, Bounds.Bottom, (Bounds.Right - dliUpperRight.OpeningWidth) + mullionWidth / 2, Bounds.Top)
            arcSill = dliLowerRight.OpeningHeight + mullionWidth / 2
            horizontalLine = New LineSegment(Bounds.Left, arcSill, Bounds.Right, arcSill)

            framedPoints = New PointF(3) {}
            framedPoints(0) = Calc.LineCircleSegmentIntersection(verticalLine, circleSegment, True)(0)
            framedPoints(1) = Calc.LineCircleSegmentIntersection(line, circleSegment, True)(0)
            framedPoints(2) = Calc.LineLineIntersection(line, horizontalLine, False)
            framedPoints(3) = Calc.LineLineIntersection(horizontalLine, verticalLine, False)

            points = framedPoints
            dloBounds = New RectangleF(points(3).X, points(3).Y, points(1).X - points(0).X, Bounds.Top - framingWidth)
            dloCurves = New Curve(3) {}
            dloCurves(0) = New CircleSegment(points(0), points(1), circleSegment.Radius, True)
            dloCurves(1) = New LineSegment(points(1), points(2))
            dloCurves(2) = New LineSegment(points(2), points(3))
            dloCurves(3) = New LineSegment(points(3), points(0))
            path = New List(Of Curve)(dloCurves)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.ArcExtended, dloBounds, path, dliUpperRight))

            'create lower openings
            x = Bounds.Left + framingWidth
            ' All three lower rectangles share this bottom edge, one framing width above
            ' Bounds.Bottom, and the first starts one framing width inside Bounds.Left.
            y = Bounds.Bottom + framingWidth
            ' The outer lower openings lose half a mullion on the inner side and a framing width
            ' on the outer side. A width of 30 with mullion 4 and framing 2 leaves 26, spanning x
            ' 2 to 28.
            openingWidth = dliLowerLeft.OpeningWidth - (mullionWidth / 2) - framingWidth
            openingHeight = dliLowerLeft.OpeningHeight - (mullionWidth / 2) - framingWidth
            dloBounds = New RectangleF(x, y, openingWidth, openingHeight)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, dloBounds, dliLowerLeft))

            ' The centre rectangle loses half a mullion on each side; a width of 40 gives 36,
            ' spanning x 32 to 68.
            x = Bounds.Left + dliLowerLeft.OpeningWidth + (mullionWidth / 2)
            openingWidth = dliLowerCenter.OpeningWidth - mullionWidth
            openingHeight = dliLowerCenter.OpeningHeight - (mullionWidth / 2) - framingWidth
            dloBounds = New RectangleF(x, y, openingWidth, openingHeight)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, dloBounds, dliLowerCenter))

            ' The right rectangle starts half a mullion past the lower-left and lower-centre
            ' widths. With 30 and 40 it starts at 72, and with width 30 it spans x 72 to 98.
            x = Bounds.Left + dliLowerLeft.OpeningWidth + dliLowerCenter.OpeningWidth + (mullionWidth / 2)
            openingWidth = dliLowerRight.OpeningWidth - (mullionWidth / 2) - framingWidth
            openingHeight = dliLowerRight.OpeningHeight - (mullionWidth / 2) - framingWidth
            dloBounds = New RectangleF(x, y, openingWidth, openingHeight)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, dloBounds, dliLowerRight))

        End Sub
#End Region

#Region " Draw Outline "
        ''' <summary>
        ''' Builds the same arch-topped outline as the single-row class from Bounds and
        ''' ShoulderHeight.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim vertices() As PointF
            Dim radius As Double = componentInfo.ShoulderHeight

            ReDim vertices(4)
            vertices(0) = New PointF(Bounds.Left, Bounds.Bottom + radius)
            vertices(1) = New PointF(Bounds.Left + Bounds.Width / 2, Bounds.Top)
            vertices(2) = New PointF(Bounds.Right, Bounds.Bottom + radius)
            vertices(3) = New PointF(Bounds.Right, Bounds.Bottom)
            vertices(4) = New PointF(Bounds.Left, Bounds.Bottom)
            Dim arc3Pt_Radius As Double = CircleSegment.RadiusFromPoints(vertices(0), vertices(1), vertices(2))
            Dim cusp(3) As Curve
            cusp(0) = New CircleSegment(vertices(0), vertices(2), arc3Pt_Radius, True)
            cusp(1) = New LineSegment(vertices(2), vertices(3))
            cusp(2) = New LineSegment(vertices(3), vertices(4))
            cusp(3) = New LineSegment(vertices(4), vertices(0))
            m_drawingPath = New List(Of Curve)(cusp)
        End Sub
#End Region

        ''' <summary>
        ''' The same ordering rule applies here: the outline is built first, then the list, then the
        ''' six openings.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            CreateOutline(componentInfo)
            m_dloList = New List(Of DrawingElements.Component)

            Debug.Assert(componentInfo.DrawingType = ArcExtended3W2H.thisDrawingType)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.TopLeft, _
                                                                  DLO.DLOPositions.TopRight, _
                                                                  DLO.DLOPositions.BottomLeft, _
                                                                  DLO.DLOPositions.BottomRight})
        End Sub

    End Class
#End Region
End Namespace
