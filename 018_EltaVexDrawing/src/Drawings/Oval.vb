' Draws an oval window as one ellipse that fills the bounds, with a single ellipse-shaped opening
' inset by the framing width. Initialize must build the outline before the opening, because the
' opening copies the outline ellipse's center and radii. Draw paints the opening and then the
' outline over it.
Namespace Drawings
    <DrawingType(DrawingTypes.Oval)>
    Friend NotInheritable Class Oval
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Oval

        Private m_dloList As List(Of DrawingElements.Component)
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
            If Not Me.IsMullComponent Then
                ' When IsMullComponent is set, the surface extents are not changed.
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(Surface)
            Next

            For Each line As Geometry.Curve In m_drawingPath
                line.Draw(Surface)
            Next
        End Sub

        Private Function CreateCenterDLO(ByVal dloInfo As DrawingElementInfo.DLOInfo, ByVal sashWidth As Double) As DrawingElements.Component
            Dim ellipseOpening As Geometry.EllipseSegment
            ' This relies on CreateOutline having stored an EllipseSegment at index 0. CType
            ' throws InvalidCastException for any other curve type.
            ellipseOpening = CType(Me.m_drawingPath(0), Geometry.EllipseSegment)

            Dim ellipsePath As New List(Of Geometry.Curve)
            ' Each radius shrinks by the sash width. Bounds of 120 by 80 with a framing width of
            ' 10 give outline radii 60 and 40, and inner radii 50 and 30.
            ellipsePath.Add(New Geometry.EllipseSegment(ellipseOpening.Center, ellipseOpening.RadiusA - sashWidth, ellipseOpening.RadiusB - sashWidth))

            Return DrawingElement.CreateDLO(DLO.DLOTypes.Ellipse, Geometry.RectangleF.Inflate(Me.Bounds, -sashWidth, -sashWidth), ellipsePath, dloInfo)

        End Function

        Private Sub CreateOutline(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Dim center As New Geometry.PointF(0.5 * (Me.Bounds.Left + Me.Bounds.Right), 0.5 * (Me.Bounds.Bottom + Me.Bounds.Top))

            Me.m_drawingPath = New List(Of Geometry.Curve)
            ' The radii are half the bounds width and half the bounds height, so the ellipse
            ' touches all four sides.
            Me.m_drawingPath.Add(New Geometry.EllipseSegment(center, (Me.Bounds.Right - Me.Bounds.Left) / 2.0, (Me.Bounds.Top - Me.Bounds.Bottom) / 2.0))
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Oval)
            ' This must run before CreateCenterDLO, which reads m_drawingPath(0).
            Me.CreateOutline(componentInfo)
            Me.m_dloList = New List(Of DrawingElements.Component)
            ' The framing width is passed as the sash width that insets the opening.
            Me.m_dloList.Add(Me.CreateCenterDLO(componentInfo.DLOInfoCollection(DLO.DLOPositions.Center), componentInfo.FramingWidth))
        End Sub

    End Class
End Namespace
