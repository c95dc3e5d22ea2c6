' Draws a hexagonal window with one centre opening. Initialize builds a six-sided outline that
' fills Bounds. The outline lies flat along the top and bottom when the bounds are wider than
' tall, and otherwise stands on a vertex. Initialize then derives the opening from that outline
' and the framing width. Draw sets extents, paints the opening, then draws the outline over it.
Option Strict On

Namespace Drawings
    <DrawingType(DrawingTypes.Hexagon1W)> _
    Friend NotInheritable Class Hexagon
        Inherits DrawingElements.Component
        Private Shadows Const thisDrawingType As DrawingTypes = DrawingTypes.Hexagon1W

        ''' <summary>
        ''' Holds one DLO, the centre opening added in Initialize.
        ''' </summary>
        Private m_dloList As Collections.Generic.List(Of DrawingElements.Component)
        ''' <summary>
        ''' Polygon built by CreateOutline; CreateCenterDLO reads it, so it must exist first.
        ''' </summary>
        Private m_drawingPath As Collections.Generic.List(Of Geometry.Curve)

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal surface As IDraw)
            If Not Me.IsMullComponent Then
                surface.SetDrawingExtents(Me.Bounds)
            End If
            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(surface)
            Next

            For Each curve As Geometry.Curve In m_drawingPath
                curve.Draw(surface)
            Next
        End Sub

        Private Function CreateCenterDLO(ByVal dloInfo As DrawingElementInfo.DLOInfo, ByVal sashWidth As Double) As DrawingElements.Component
            Dim center As Geometry.PointF
            With Me.Bounds
                ' Centre of Bounds, used as the reference point for the constant-width border.
                center = New Geometry.PointF(.X + .Width / 2, .Y + .Height / 2)
            End With
            ' The opening's path is built from the outline, this centre and sashWidth, which
            ' Initialize passes as the framing width.
            Dim drawingPath As Collections.Generic.List(Of Geometry.Curve) = Geometry.Figure.CreateConstantWidthBorder(m_drawingPath, center, sashWidth)
            ' Opening bounds are the component bounds inset by sashWidth on every side.
            Return DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, Geometry.RectangleF.Inflate(Me.Bounds, -sashWidth, -sashWidth), drawingPath, dloInfo)
        End Function

        Private Sub CreateOutline(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Dim points As List(Of Geometry.PointF) = New List(Of Geometry.PointF)
            ' Equal width and height take the Else branch, giving the pointed-top form.
            If Me.Bounds.Width > Me.Bounds.Height Then
                ' dx is half the length of the flat top and bottom edges; for Bounds 200 wide and
                ' 100 high, 50/√3 ≈ 28.87, so dx ≈ 71.13 and the top edge runs from about 28.87 to
                ' 171.13 past the left edge.
                Dim dx As Double = (Me.Bounds.Width * 0.5F) - (Me.Bounds.Height * 0.5F / Math.Sqrt(3))
                ' Vertices go left middle, top left, top right, right middle, bottom right, bottom
                ' left, one trip round the shape, which CreatePolygon then turns into the outline.
                points.Add(New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom + (Me.Bounds.Height * 0.5F)))
                points.Add(New Geometry.PointF(Me.Bounds.Left + (Me.Bounds.Width * 0.5F) - dx, Me.Bounds.Top))
                points.Add(New Geometry.PointF(Me.Bounds.Left + (Me.Bounds.Width * 0.5F) + dx, Me.Bounds.Top))
                points.Add(New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom + (Me.Bounds.Height * 0.5F)))
                points.Add(New Geometry.PointF(Me.Bounds.Left + (Me.Bounds.Width * 0.5F) + dx, Me.Bounds.Bottom))
                points.Add(New Geometry.PointF(Me.Bounds.Left + (Me.Bounds.Width * 0.5F) - dx, Me.Bounds.Bottom))
            Else
                ' Same rule turned a quarter turn: dy is half the length of the vertical side
                ' edges, about 71.13 for Bounds 100 wide and 200 high.
                Dim dy As Double = (Me.Bounds.Height * 0.5F) - (Me.Bounds.Width * 0.5F / Math.Sqrt(3))
                points.Add(New Geometry.PointF(Me.Bounds.Left + (Me.Bounds.Width * 0.5F), Me.Bounds.Bottom))
                points.Add(New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom + (Me.Bounds.Height * 0.5F) - dy))
                points.Add(New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom + (Me.Bounds.Height * 0.5F) + dy))
                points.Add(New Geometry.PointF(Me.Bounds.Left + (Me.Bounds.Width * 0.5F), Me.Bounds.Top))
                points.Add(New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom + (Me.Bounds.Height * 0.5F) + dy))
                points.Add(New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom + (Me.Bounds.Height * 0.5F) - dy))
            End If
            m_drawingPath = Geometry.Figure.CreatePolygon(points)
        End Sub

        Private Overloads Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Hexagon1W)
            CreateOutline(componentInfo)
            m_dloList = New List(Of DrawingElements.Component)
            ' The outline must already exist because the opening is derived from m_drawingPath;
            ' componentInfo needs a DLOInfo under the Center key.
            m_dloList.Add(CreateCenterDLO(componentInfo.DLOInfoCollection(DLO.DLOPositions.Center), componentInfo.FramingWidth))
        End Sub
    End Class
End Namespace
