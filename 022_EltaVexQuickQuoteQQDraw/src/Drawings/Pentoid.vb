' Draws a five-sided window: the bounds rectangle with one corner cut off by a slanted edge, the
' corner chosen by the horizontal and vertical orientation. Both constructors run the base
' constructor and then Initialize, which must build the outline first because the single center
' opening is an inset of that outline by the framing width. Draw renders the opening and then the
' outline.
Namespace Drawings
    <DrawingTypeAttribute(DrawingType.Pentoid)> _
    Friend NotInheritable Class Pentoid
        Inherits DrawingElements.Component
        Private Const thisDrawingType As Drawings.DrawingType = Drawings.DrawingType.Pentoid
        ''' <summary>
        ''' Holds the single center opening added by Initialize.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        ''' <summary>
        ''' Outline polygon set by CreateOutline and reused by CreateCenterDLO.
        ''' </summary>
        Private drawingPath As Geometry.Curves

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Extents follow bounds only for a component that is not a mull component.
            If Not IsMullComponent Then Surface.SetDrawingExtents(bounds)
            For Each element As DrawingElements.Component In dloList
                element.Draw(Surface)
            Next
            For Each currentPath As Geometry.Curve In drawingPath
                currentPath.Draw(Surface)
            Next
        End Sub

        ''' <summary>
        ''' Needs drawingPath already set. The glass shape is the outline inset by sashWidth toward
        ''' the bounds center, and its rectangle is bounds shrunk by sashWidth on each side: bounds
        ''' 60 by 40 with sashWidth 2 gives 56 by 36 around the same center.
        ''' </summary>
        Private Function CreateCenterDLO(ByVal dloInfo As DrawingElementInfo.DLOInfo, ByVal sashWidth As Double) As DrawingElements.Component
            Dim center As Geometry.PointF
            With bounds
                center = New Geometry.PointF(.X + .Width / 2, .Y + .Height / 2)
            End With
            Dim centerFrames As Geometry.Curves = Geometry.Figure.CreateConstantWidthBorder(drawingPath, center, sashWidth)
            Return DrawingElement.CreateDLO(DLO.DLOType.Polygon, Geometry.RectangleF.Inflate(bounds, -sashWidth, -sashWidth), centerFrames, dloInfo)
        End Function

        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)
            Dim orientation As HorizontalOrientation = componentInfo.HorizontalOrientation
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim shoulderWidth As Double = componentInfo.ShoulderWidth
            Dim vertOrientation As VerticalOrientation = componentInfo.VerticalOrientation

            Debug.Assert(orientation = HorizontalOrientation.Left Or orientation = HorizontalOrientation.Right)
            Debug.Assert(vertOrientation = VerticalOrientation.Down Or vertOrientation = VerticalOrientation.Up)

            ' Points run around the perimeter; in every branch the slanted edge joins the
            ' shoulderHeight point on a side edge to the shoulderWidth point on the top or bottom
            ' edge.
            Dim outerPoints(4) As Geometry.PointF
            If orientation = HorizontalOrientation.Left AndAlso _
            vertOrientation = VerticalOrientation.Down Then
                'I.E. "Down and left"(t.l. of bound), "left side down"(sh.size),
                'and "left side down"(b.r. of bounding rectangle)
                outerPoints(0) = New Geometry.PointF(bounds.Left, bounds.Bottom)
                ' E.g. X 0..50, Y 0..40, shoulderHeight 25, shoulderWidth 15 gives
                ' (0,0),(0,25),(15,40),(50,40),(50,0), cutting the corner at (Left, Top) with an
                ' edge from (0,25) to (15,40).
                outerPoints(1) = New Geometry.PointF(bounds.Left, bounds.Bottom + shoulderHeight)
                outerPoints(2) = New Geometry.PointF(bounds.Left + shoulderWidth, bounds.Top)
                outerPoints(3) = New Geometry.PointF(bounds.Right, bounds.Top)
                outerPoints(4) = New Geometry.PointF(bounds.Right, bounds.Bottom)
            ElseIf orientation = HorizontalOrientation.Left AndAlso _
            vertOrientation = VerticalOrientation.Up Then
                'I.E. "Up and left"(t.l. of bound), "left side up"(sh.size), 
                'and "left side down"(b.r. of bounding rectangle)
                outerPoints(0) = New Geometry.PointF(bounds.Left, bounds.Top)
                ' Here the cut corner is (Left, Bottom) and shoulderHeight is measured down from
                ' Top.
                outerPoints(1) = New Geometry.PointF(bounds.Right, bounds.Top)
                outerPoints(2) = New Geometry.PointF(bounds.Right, bounds.Bottom)
                outerPoints(3) = New Geometry.PointF(bounds.Left + shoulderWidth, bounds.Bottom)
                outerPoints(4) = New Geometry.PointF(bounds.Left, bounds.Top - shoulderHeight)
            ElseIf orientation = HorizontalOrientation.Right AndAlso _
            vertOrientation = VerticalOrientation.Down Then
                'Down and rt.(t.l. of bound), "rt down"(sh.size)
                'and "rt down"(b.r. of bounding rectangle)
                outerPoints(0) = New Geometry.PointF(bounds.Left, bounds.Bottom)
                ' Mirror of the first case: the cut corner is (Right, Top).
                outerPoints(1) = New Geometry.PointF(bounds.Left, bounds.Top)
                outerPoints(2) = New Geometry.PointF(bounds.Right - shoulderWidth, bounds.Top)
                outerPoints(3) = New Geometry.PointF(bounds.Right, bounds.Bottom + shoulderHeight)
                outerPoints(4) = New Geometry.PointF(bounds.Right, bounds.Bottom)
            Else
                'I.E. upandright..
                outerPoints(0) = New Geometry.PointF(bounds.Left, bounds.Bottom)
                ' Right with Up, and any combination the asserts would reject in a release build,
                ' ends here, cutting the corner at (Right, Bottom).
                outerPoints(1) = New Geometry.PointF(bounds.Left, bounds.Top)
                outerPoints(2) = New Geometry.PointF(bounds.Right, bounds.Top)
                outerPoints(3) = New Geometry.PointF(bounds.Right, bounds.Top - shoulderHeight)
                outerPoints(4) = New Geometry.PointF(bounds.Right - shoulderWidth, bounds.Bottom)
            End If
            drawingPath = Geometry.Figure.CreatePolygon(outerPoints)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Pentoid)
            CreateOutline(componentInfo)
            dloList = New DrawingElements.ComponentCollection()
            ' The opening reads the Center DLO info and uses FramingWidth as its inset.
            dloList.Add(CreateCenterDLO(componentInfo.DLOInfoCollection(DLO.DLOPosition.Center), componentInfo.FramingWidth))
        End Sub

    End Class
End Namespace
