' Draws a window outline shaped as a rectangle with both upper corners cut at 45 degrees. A
' horizontal mullion divides it into a polygonal top opening, and a vertical mullion divides the
' lower part into left and right rectangular openings. Both constructors pass the bounds to the
' base class and then call Initialize, which builds the outline first and then the openings. Draw
' paints the openings in list order and then the outline over them. Y grows upward, so Top is the
' larger value.
Namespace Drawings
    <DrawingType(DrawingTypes.OctagonTop2H1W2W)>
    Friend NotInheritable Class OctagonTop2H1W2W
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.OctagonTop2H1W2W
        ''' <summary>
        ''' Openings in the order top, bottom-left, bottom-right, which is also their drawing order.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        ''' <summary>
        ''' Outline curves set by CreateOutline and drawn after the openings.
        ''' </summary>
        Private m_drawingPath As List(Of Geometry.Curve)

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' When IsMullComponent is set, the surface extents are left unchanged and only this
            ' shape's curves are drawn.
            If Not Me.IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If
            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(Surface)
            Next

            For Each line As Geometry.Curve In m_drawingPath
                line.Draw(Surface)
            Next
        End Sub

        Private Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
            Dim frameWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topDLOInfo, bottomLeftDLOInfo, bottomRightDLOInfo As DrawingElementInfo.DLOInfo
            topDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
            bottomLeftDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.BottomLeft)
            bottomRightDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.BottomRight)

            ' Only the bottom-left height sets where the top opening begins; the bottom-right
            ' height does not move it. With Bottom 0, bottom-left height 80, frame 5 and mullion
            ' 4, this gives 77.
            Dim topOpeningBottom As Double = Me.Bounds.Bottom + bottomLeftDLOInfo.OpeningHeight - frameWidth + mullionWidth / 2.0
            Dim polygoPoints As New List(Of Geometry.PointF)

            Dim topSide As Double
            ' The cut length is (1 - tan 22.5°) ≈ 0.586 times half the width when the shape is
            ' taller than it is wide, and times the height otherwise. Width 100 and height 200
            ' give about 29.3. It must match the deviation in CreateOutline.
            If (Me.Bounds.Width < Me.Bounds.Height) Then
                topSide = Me.Bounds.Width / 2 * (1.0 - Math.Tan(Math.PI / 8.0))
            Else
                topSide = Me.Bounds.Height * (1.0 - Math.Tan(Math.PI / 8.0))
            End If

            ' The points trace the top opening from the left end of its base, over the cut
            ' corners, and down to the right end of its base.
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Left, topOpeningBottom)) '0
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Top - topSide))

            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Left + topSide, Me.Bounds.Top))
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Right - topSide, Me.Bounds.Top))

            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Top - topSide))
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Right, topOpeningBottom)) '5
            Dim polygonCurves As List(Of Geometry.Curve) = Geometry.Figure.CreatePolygon(polygoPoints)

            Dim center As New Geometry.PointF(0.5 * (Me.Bounds.Right + Me.Bounds.Left), 0.5 * (Me.Bounds.Top + topOpeningBottom))
            ' The midpoint between Top and topOpeningBottom, together with frameWidth, is given to
            ' CreateConstantWidthBorder to produce the polygon opening's border curves.
            Dim topFrameBorder As List(Of Geometry.Curve) = Geometry.Figure.CreateConstantWidthBorder(polygonCurves, center, frameWidth)

            ' With Top 200 in the example: y = 82 and height = 200 - 5 - 80 - 2 = 113, so the
            ' opening ends one frame width under Top.
            Dim topOpeningBounds As New Geometry.RectangleF(polygoPoints(0).X + frameWidth, polygoPoints(0).Y + frameWidth, Me.Bounds.Width - frameWidth * 2.0, Me.Bounds.Top - Me.Bounds.Bottom - frameWidth - bottomLeftDLOInfo.OpeningHeight - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, topOpeningBounds, topFrameBorder, topDLOInfo))

            Dim bottomLeftOpeningBounds As Geometry.RectangleF
            ' Width and height each lose the frame on the outer side and half the mullion on the
            ' inner side. A bottom-left OpeningWidth of 100 gives x = 5 and width 93, ending at
            ' 98; a height of 80 gives 73.
            bottomLeftOpeningBounds = New Geometry.RectangleF(Me.Bounds.Left + frameWidth, Me.Bounds.Bottom + frameWidth, bottomLeftDLOInfo.OpeningWidth - frameWidth - mullionWidth / 2.0, bottomLeftDLOInfo.OpeningHeight - frameWidth - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, bottomLeftOpeningBounds, bottomLeftDLOInfo))


            Dim bottomRightOpeningBounds As Geometry.RectangleF
            ' The right opening starts one mullion past the left opening's computed width, so it
            ' must be built after bottomLeftOpeningBounds. In the example, x = 0 + 5 + 93 + 4 =
            ' 102. A bottom-right OpeningWidth of 100 gives width 93, ending at 195, which is one
            ' frame width inside a Right of 200. Its height comes from its own OpeningHeight.
            bottomRightOpeningBounds = New Geometry.RectangleF(Me.Bounds.Left + frameWidth + bottomLeftOpeningBounds.Width + mullionWidth, Me.Bounds.Bottom + frameWidth, bottomRightDLOInfo.OpeningWidth - frameWidth - mullionWidth / 2.0, bottomRightDLOInfo.OpeningHeight - frameWidth - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, bottomRightOpeningBounds, bottomRightDLOInfo))
        End Sub

        Private Sub CreateOutline(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Dim pts As New List(Of Geometry.PointF)
            Dim deviation As Double
            If (Me.Bounds.Width < Me.Bounds.Height) Then
                deviation = Me.Bounds.Width / 2 * (1.0 - Math.Tan(Math.PI / 8.0))
            Else
                deviation = Me.Bounds.Height * (1.0 - Math.Tan(Math.PI / 8.0))
            End If
            pts.Add(New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom))
            pts.Add(New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Top - deviation))

            pts.Add(New Geometry.PointF(Me.Bounds.Left + deviation, Me.Bounds.Top))
            pts.Add(New Geometry.PointF(Me.Bounds.Right - deviation, Me.Bounds.Top))

            pts.Add(New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Top - deviation))
            pts.Add(New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom))

            Me.m_drawingPath = Geometry.Figure.CreatePolygon(pts)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            ' Checked only in debug builds.
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.OctagonTop2H1W2W)
            Me.CreateOutline(componentInfo)
            ' Must exist before CreateOpenings adds to it.
            Me.m_dloList = New List(Of DrawingElements.Component)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.BottomLeft, DLO.DLOPositions.BottomRight})
        End Sub

    End Class
End Namespace
