' Draws a window outline shaped as a rectangle whose two upper corners are cut off at 45 degrees.
' A horizontal mullion splits it into a polygonal top opening and a rectangular bottom opening.
' Both constructors pass the bounds to the base class and then call Initialize, which builds the
' outline curves first and then the list of openings. Draw uses the two lists Initialize leaves
' behind, painting the openings before the outline so the outline sits on top. Y grows upward: Top
' is the larger value, since the cut corners sit at Top minus the cut length.
Namespace Drawings
    <DrawingType(DrawingTypes.OctagonTop1W2H)>
    Friend NotInheritable Class OctagonTop1W2H
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.OctagonTop1W2H
        ''' <summary>
        ''' Openings made by CreateOpenings, in the order top then bottom, and drawn in that order
        ''' by Draw.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        ''' <summary>
        ''' Outline curves set by CreateOutline; Draw paints them after the openings.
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
            ' When IsMullComponent is set, the surface extents are left as they are and only this
            ' shape's curves are added.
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

            Dim topDLOInfo, bottomDLOInfo As DrawingElementInfo.DLOInfo
            topDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
            bottomDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)
            ' The top opening's frame polygon starts where the bottom opening's height ends,
            ' adjusted by the frame and by half the mullion. With Bottom 0, bottom OpeningHeight
            ' 80, frame 5 and mullion 4, this gives 0 + 80 - 5 + 2 = 77.
            Dim topOpeningBottom As Double = Me.Bounds.Bottom + bottomDLOInfo.OpeningHeight - frameWidth + mullionWidth / 2.0
            Dim polygoPoints As New List(Of Geometry.PointF)

            Dim topSide As Double
            ' The cut length is (1 - tan 22.5°) ≈ 0.586 times half the width when the shape is
            ' taller than it is wide, and times the full height otherwise. Width 100 and height
            ' 200 give about 29.3; width 200 and height 100 give about 58.6. This must match the
            ' deviation in CreateOutline so the opening follows the outline's corners.
            If (Me.Bounds.Width < Me.Bounds.Height) Then
                topSide = Me.Bounds.Width / 2 * (1.0 - Math.Tan(Math.PI / 8.0))
            Else
                topSide = Me.Bounds.Height * (1.0 - Math.Tan(Math.PI / 8.0))
            End If

            ' The points run up the left side, across the cut top and down the right side. The
            ' first and last points sit at topOpeningBottom rather than at Bottom.
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Left, topOpeningBottom)) '0
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Top - topSide))

            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Left + topSide, Me.Bounds.Top))
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Right - topSide, Me.Bounds.Top))

            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Top - topSide))
            polygoPoints.Add(New Geometry.PointF(Me.Bounds.Right, topOpeningBottom)) '5
            Dim polygonCurves As List(Of Geometry.Curve) = Geometry.Figure.CreatePolygon(polygoPoints)

            Dim center As New Geometry.PointF(0.5 * (Me.Bounds.Right + Me.Bounds.Left), 0.5 * (Me.Bounds.Top + topOpeningBottom))
            ' The midpoint between Top and topOpeningBottom is given to CreateConstantWidthBorder,
            ' together with frameWidth, to derive the border curves that shape the polygon
            ' opening.
            Dim topFrameBorder As List(Of Geometry.Curve) = Geometry.Figure.CreateConstantWidthBorder(polygonCurves, center, frameWidth)

            ' Continuing the example with Top 200: y = 77 + 5 = 82 and height = 200 - 5 - 80 - 2 =
            ' 113. The opening therefore reaches 195, one frame width below Top.
            Dim topOpeningBounds As New Geometry.RectangleF(polygoPoints(0).X + frameWidth, polygoPoints(0).Y + frameWidth, Me.Bounds.Width - frameWidth * 2.0, Me.Bounds.Top - Me.Bounds.Bottom - frameWidth - bottomDLOInfo.OpeningHeight - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, topOpeningBounds, topFrameBorder, topDLOInfo))

            Dim bottomOpeningBounds As Geometry.RectangleF
            ' In the same example, y = 5 and height = 80 - 5 - 2 = 73, so this opening ends at 78.
            ' That leaves a 4-unit gap up to 82 for the mullion.
            bottomOpeningBounds = New Geometry.RectangleF(Me.Bounds.Left + frameWidth, Me.Bounds.Bottom + frameWidth, Me.Bounds.Width - 2.0 * frameWidth, bottomDLOInfo.OpeningHeight - frameWidth - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, bottomOpeningBounds, bottomDLOInfo))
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
            ' Debug.Assert is only checked in debug builds; other builds accept any DrawingType
            ' here.
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.OctagonTop1W2H)
            Me.CreateOutline(componentInfo)
            ' The list must exist before CreateOpenings adds to it. CreateOutline runs first and
            ' does not read the list.
            Me.m_dloList = New List(Of DrawingElements.Component)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.Bottom})
        End Sub

    End Class
End Namespace
