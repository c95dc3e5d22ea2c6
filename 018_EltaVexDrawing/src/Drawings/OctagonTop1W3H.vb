' Draws a window outline shaped as a rectangle with both upper corners cut at 45 degrees. Two
' horizontal mullions split it into a polygonal top opening, a rectangular center opening and a
' rectangular bottom opening. Both constructors pass the bounds to the base class and then call
' Initialize, which builds the outline before the openings. Draw paints the openings in list order
' and then the outline over them. Y grows upward, so Top is the larger coordinate.
Namespace Drawings
    <DrawingType(DrawingTypes.OctagonTop1W3H)>
    Friend NotInheritable Class OctagonTop1W3H
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.OctagonTop1W3H
        ''' <summary>
        ''' Openings in the order top, bottom, center, which is also the order Draw paints them.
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
            ' When IsMullComponent is set, the surface extents are not changed and only this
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

            Dim topDLOInfo, centerDLOInfo, bottomDLOInfo As DrawingElementInfo.DLOInfo
            topDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
            centerDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
            bottomDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)

            ' The top opening's frame starts above both lower openings. With Bottom 0, bottom
            ' height 80, center height 100, frame 5 and mullion 4, this gives 0 + 80 + 100 - 5 + 2
            ' = 177.
            Dim topOpeningBottom As Double = Me.Bounds.Bottom + bottomDLOInfo.OpeningHeight + centerDLOInfo.OpeningHeight - frameWidth + mullionWidth / 2.0
            Dim polygoPoints As New List(Of Geometry.PointF)


            Dim topSide As Double
            ' The cut length is (1 - tan 22.5°) ≈ 0.586 times half the width for a shape taller
            ' than it is wide, and times the height otherwise. It must equal the deviation in
            ' CreateOutline so the top opening follows the outline's cut corners.
            If (Me.Bounds.Width < Me.Bounds.Height) Then
                topSide = Me.Bounds.Width / 2 * (1.0 - Math.Tan(Math.PI / 8.0))
            Else
                topSide = Me.Bounds.Height * (1.0 - Math.Tan(Math.PI / 8.0))
            End If
            ' The points run from the left end of the top opening's base, up and across the cut
            ' top, and down to its right end.
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Left, topOpeningBottom)) '0
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Top - topSide))

            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Left + topSide, Me.Bounds.Top))
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Right - topSide, Me.Bounds.Top))

            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Top - topSide))
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Right, topOpeningBottom)) '5
            Dim polygonCurves As List(Of Geometry.Curve) = Geometry.Figure.CreatePolygon(polygoPoints)

            Dim center As New Geometry.PointF(0.5 * (Me.Bounds.Right + Me.Bounds.Left), 0.5 * (Me.Bounds.Top + topOpeningBottom))
            ' The midpoint of the top opening's span is given with frameWidth to
            ' CreateConstantWidthBorder, which returns the border curves for the polygon opening.
            Dim topFrameBorder As List(Of Geometry.Curve) = Geometry.Figure.CreateConstantWidthBorder(polygonCurves, center, frameWidth)

            ' With Top 300 in the example: y = 177 + 5 = 182 and height = 300 - 5 - 80 - 100 - 2 =
            ' 113. The opening ends at 295, one frame width under Top.
            Dim topOpeningBounds As New Geometry.RectangleF(polygoPoints(0).X + frameWidth, polygoPoints(0).Y + frameWidth, Me.Bounds.Width - frameWidth * 2.0, Me.Bounds.Top - Me.Bounds.Bottom - frameWidth - bottomDLOInfo.OpeningHeight - centerDLOInfo.OpeningHeight - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, topOpeningBounds, topFrameBorder, topDLOInfo))

            Dim bottomOpeningBounds As Geometry.RectangleF
            ' In the example, y = 5 and height = 80 - 5 - 2 = 73, so the bottom opening ends at
            ' 78.
            bottomOpeningBounds = New Geometry.RectangleF(Me.Bounds.Left + frameWidth, Me.Bounds.Bottom + frameWidth, Me.Bounds.Width - 2.0 * frameWidth, bottomDLOInfo.OpeningHeight - frameWidth - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, bottomOpeningBounds, bottomDLOInfo))

            Dim CenterOpenings As Geometry.RectangleF
            ' The center opening is stacked on the computed bottom opening plus one mullion, so it
            ' has to be built after bottomOpeningBounds. The example gives y = 0 + 73 + 4 + 5 = 82
            ' and height = 100 - 4 = 96, ending at 178. That leaves a 4-unit mullion gap under the
            ' top opening at 182.
            CenterOpenings = New Geometry.RectangleF(Me.Bounds.Left + frameWidth, Me.Bounds.Bottom + bottomOpeningBounds.Height + mullionWidth + frameWidth, Me.Bounds.Width - 2.0 * frameWidth, centerDLOInfo.OpeningHeight - mullionWidth)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, CenterOpenings, centerDLOInfo))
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
            ' Checked in debug builds only.
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.OctagonTop1W3H)
            Me.CreateOutline(componentInfo)
            ' Must be created before CreateOpenings adds to it.
            Me.m_dloList = New List(Of DrawingElements.Component)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.Center, DLO.DLOPositions.Bottom})
        End Sub

    End Class
End Namespace
