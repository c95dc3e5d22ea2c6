' Builds an arched frame outline and divides its interior into an arched top opening above three
' rectangular panes laid out left to right. Initialize creates the outline first, since
' CreateOpenings measures the arched opening from the outline's arc. It then fills dloList with
' the top opening followed by the left, centre and right panes. Each pane is placed from the
' previous pane's right edge, so the order of those steps fixes the layout. Draw sets the extents
' unless IsMullComponent is true, then renders the openings and after them the outline.
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Drawings

<DrawingTypeAttribute(DrawingType.Arc2H1W3W)> _
Friend NotInheritable Class Arc2H1W3W
    Inherits Component

#Region " Local Declarations "

    Private Const thisDrawingType As DrawingType = DrawingType.Arc2H1W3W
    Private dloList As ComponentCollection
    ''' <summary>
    ''' Outline curves; item 0 must be the top arc, which CreateOpenings casts to CircleSegment.
    ''' </summary>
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

#Region " Public Methods "

#Region " Draw "

    Public Overrides Sub Draw(ByVal Surface As Draw.IDraw)
        If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)
        Dim item As Component
        For Each item In dloList
            item.Draw(Surface)
        Next
        Dim curve As Curve
        For Each curve In drawingPath
            curve.Draw(Surface)
        Next
    End Sub

#End Region

#End Region

#Region " Private and Friend Methods "

#Region " Initialize "
    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        CreateOutline(componentInfo)
        dloList = New ComponentCollection
        Debug.Assert(componentInfo.DrawingType = DrawingType.Arc2H1W3W)
        CreateOpenings(componentInfo, New DLO.DLOPosition() {DLOPosition.Top, DLOPosition.Center, DLOPosition.BottomLeft, DLOPosition.BottomRight})
    End Sub

    Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)
        With componentInfo
            Dim FramingWidth As Double = .FramingWidth 'Width of the framing around the opening
            Dim mullionWidth As Double = .MullionWidth

            Dim topInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Top)
            Dim bottomLeftInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomLeft)
            Dim centerInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Center)
            Dim bottomRightInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomRight)

            Dim innerArc As CircleSegment = CType(drawingPath.Item(0), CircleSegment)
            ' The frame's inner edge is the outline arc pulled in by FramingWidth around the same
            ' centre.
            Dim innerFrameArc As New CircleSegment(innerArc.Center, innerArc.Radius - FramingWidth)

            ' The split line between arch and panes lies half a mullion above the shoulder, so
            ' shoulder 20 and mullion 4 give bottom + 22.
            Dim intoClosureY As Double = Bounds.Bottom + componentInfo.ShoulderHeight + mullionWidth / 2
            Dim intoClosure As New LineSegment(Bounds.Left, intoClosureY, Bounds.Right, intoClosureY)
            ' Two points are required, since indexes 0 and 1 are read. They are put in
            ' left-to-right order so the bounds width stays positive.
            Dim intoClosureInteresctions() As Geometry.PointF = Calc.LineCircleSegmentIntersection(intoClosure, innerFrameArc, True, True)
            If intoClosureInteresctions(0).X > intoClosureInteresctions(1).X Then
                Dim temp As Geometry.PointF = intoClosureInteresctions(0)
                intoClosureInteresctions(0) = intoClosureInteresctions(1)
                intoClosureInteresctions(1) = temp
            End If
            Dim closurePieceBounds As New RectangleF(intoClosureInteresctions(0).X, intoClosureInteresctions(0).Y, intoClosureInteresctions(1).X - intoClosureInteresctions(0).X, Bounds.Top - FramingWidth - intoClosureY)
            Dim closurePiece As New Curves
            ' The top opening is the inner-frame arc between the two points, closed by their
            ' chord.
            closurePiece = New Curves(New Curve() {New CircleSegment(intoClosureInteresctions(0), intoClosureInteresctions(1), innerFrameArc.Radius, True), New LineSegment(intoClosureInteresctions(0), intoClosureInteresctions(1))})
            dloList.Add(DrawingElement.CreateDLO(DLOType.ArcExtended, closurePieceBounds, closurePiece, topInfo))

            ' The height leaves framing below and half a mullion under the split line. Shoulder
            ' 20, mullion 4 and framing 2 give 22 - 4 - 2 = 16, so the panes run from bottom + 2
            ' to bottom + 18. The band from 18 to 22 is the mullion, centred on the shoulder.
            Dim dloBounds As RectangleF = New RectangleF( _
                Bounds.Left + FramingWidth, _
                Bounds.Bottom + FramingWidth, _
                bottomLeftInfo.OpeningWidth - FramingWidth - mullionWidth / 2, _
                intoClosureY - Bounds.Bottom - mullionWidth - FramingWidth)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBounds, bottomLeftInfo))


            ' The centre OpeningWidth counts half a mullion on each side, so one full mullion is
            ' removed. With framing 2, mullion 4 and widths 30, 40 and 30, the panes span 2-28,
            ' 32-68 and 72-98 of a 100-wide frame.
            dloBounds = New RectangleF( _
                dloBounds.Right + mullionWidth, _
                Bounds.Bottom + FramingWidth, _
                centerInfo.OpeningWidth - mullionWidth, _
                intoClosureY - Bounds.Bottom - mullionWidth - FramingWidth)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBounds, centerInfo))

            dloBounds = New RectangleF( _
                dloBounds.Right + mullionWidth, _
                Bounds.Bottom + FramingWidth, _
                bottomRightInfo.OpeningWidth - FramingWidth - mullionWidth / 2, _
                intoClosureY - Bounds.Bottom - mullionWidth - FramingWidth)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBounds, bottomRightInfo))
        End With
    End Sub
#End Region
#Region " Create Outline "
    Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
        With componentInfo
            Dim ShoulderHeight As Double = .ShoulderHeight

            ' The vertices are the left shoulder, the apex at top centre, the right shoulder,
            ' bottom right and bottom left. The arc passes through the first three, and three
            ' lines close the shape back to the left shoulder.
            Dim outlineVertices() As Geometry.PointF = New Geometry.PointF() { _
                New Geometry.PointF(Bounds.Left, Bounds.Bottom + ShoulderHeight), _
                New Geometry.PointF(Bounds.Left + Bounds.Width / 2, Bounds.Top), _
                New Geometry.PointF(Bounds.Right, Bounds.Bottom + ShoulderHeight), _
                New Geometry.PointF(Bounds.Right, Bounds.Bottom), _
                New Geometry.PointF(Bounds.Left, Bounds.Bottom) _
            }
            Dim radius As Double = CircleSegment.RadiusFromPoints(outlineVertices(0), outlineVertices(1), outlineVertices(2))

            drawingPath = New Curves(New Curve() { _
                New CircleSegment(outlineVertices(0), outlineVertices(2), radius, True), _
                New LineSegment(outlineVertices(2), outlineVertices(3)), _
                New LineSegment(outlineVertices(3), outlineVertices(4)), _
                New LineSegment(outlineVertices(4), outlineVertices(0)) _
            })
        End With
    End Sub
#End Region

#End Region
End Class

End Namespace
