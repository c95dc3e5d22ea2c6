' Builds an arched frame outline and divides its interior into an arched top opening above two
' side-by-side rectangular panes. Each constructor lets the base class set position and bounds.
' Initialize then runs CreateOutline before CreateOpenings, because the openings are measured from
' the outline's arc in drawingPath. Openings are held as child components in dloList and the
' outline as curves in drawingPath. Draw renders both onto the surface it is given.
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Drawings
<DrawingTypeAttribute(DrawingType.Arc2H1W2W)> _
Friend NotInheritable Class Arc2H1W2W
    Inherits Component


#Region " Local Declarations "

    Private Const thisDrawingType As DrawingType = DrawingType.Arc2H1W2W
    Private dloList As ComponentCollection
    ''' <summary>
    ''' Outline curves; item 0 must stay the top arc, because CreateOpenings casts it to
    ''' CircleSegment.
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

    ''' <summary>
    ''' Extents are set from Bounds only when IsMullComponent is false. The openings are drawn
    ''' before the outline curves.
    ''' </summary>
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
        Debug.Assert(componentInfo.DrawingType = DrawingType.Arc2H1W2W)
        CreateOpenings(componentInfo, New DLO.DLOPosition() {DLOPosition.Top, DLOPosition.Center, DLOPosition.Bottom})
    End Sub

    Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)
        With componentInfo
            Dim FramingWidth As Double = .FramingWidth 'Width of the framing around the opening
            Dim mullionWidth As Double = .MullionWidth

            Dim topInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Top)
            Dim bottomLeftInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomLeft)
            Dim bottomRightInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomRight)

            ' Shrinking the outline arc by FramingWidth about the same centre gives the inner edge
            ' of the frame.
            Dim innerArc As CircleSegment = CType(drawingPath.Item(0), CircleSegment)
            Dim innerFrameArc As New CircleSegment(innerArc.Center, innerArc.Radius - FramingWidth)

            ' The split line sits half a mullion above the shoulder; for example, shoulder 20 and
            ' mullion 4 put it 22 above the bottom.
            Dim intoClosureY As Double = Bounds.Bottom + componentInfo.ShoulderHeight + mullionWidth / 2
            Dim intoClosure As New LineSegment(Bounds.Left, intoClosureY, Bounds.Right, intoClosureY)
            ' Indexes 0 and 1 are read, so two intersection points are required. Swapping makes
            ' index 0 the left point, so the width below comes out positive.
            Dim intoClosureInteresctions() As Geometry.PointF = Calc.LineCircleSegmentIntersection(intoClosure, innerFrameArc, True, True)
            If intoClosureInteresctions(0).X > intoClosureInteresctions(1).X Then
                Dim temp As Geometry.PointF = intoClosureInteresctions(0)
                intoClosureInteresctions(0) = intoClosureInteresctions(1)
                intoClosureInteresctions(1) = temp
            End If
            Dim closurePieceBounds As New RectangleF(intoClosureInteresctions(0).X, intoClosureInteresctions(0).Y, intoClosureInteresctions(1).X - intoClosureInteresctions(0).X, Bounds.Top - FramingWidth - intoClosureY)
            Dim closurePiece As New Curves
            ' The arched opening is the inner-frame arc between the two points, closed by the
            ' straight chord. Its bounds rise from the split line to one framing width below the
            ' apex.
            closurePiece = New Curves(New Curve() {New CircleSegment(intoClosureInteresctions(0), intoClosureInteresctions(1), innerFrameArc.Radius, True), New LineSegment(intoClosureInteresctions(0), intoClosureInteresctions(1))})
            dloList.Add(DrawingElement.CreateDLO(DLOType.ArcExtended, closurePieceBounds, closurePiece, topInfo))

            ' OpeningWidth reaches from the outer edge to the mullion centre, so framing and half
            ' a mullion are removed. With Left 0, framing 2, mullion 4 and width 30, the pane
            ' spans 2 to 28.
            Dim dloBounds As RectangleF = New RectangleF( _
                Bounds.Left + FramingWidth, _
                Bounds.Bottom + FramingWidth, _
                bottomLeftInfo.OpeningWidth - FramingWidth - mullionWidth / 2, _
                intoClosureY - mullionWidth - FramingWidth)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBounds, bottomLeftInfo))


            ' The right pane starts one mullion past the left pane. With width 30 it spans 32 to
            ' 58, leaving framing up to 60.
            dloBounds = New RectangleF( _
                Bounds.Left + FramingWidth + dloBounds.Width + mullionWidth, _
                Bounds.Bottom + FramingWidth, _
                bottomRightInfo.OpeningWidth - FramingWidth - mullionWidth / 2, _
                intoClosureY - mullionWidth - FramingWidth)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBounds, bottomRightInfo))

        End With
    End Sub
#End Region
#Region " Create Outline "
    Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
        With componentInfo
            Dim ShoulderHeight As Double = .ShoulderHeight

            Dim outlineVertices() As Geometry.PointF = New Geometry.PointF() { _
                New Geometry.PointF(Bounds.Left, Bounds.Bottom + ShoulderHeight), _
                New Geometry.PointF(Bounds.Left + Bounds.Width / 2, Bounds.Top), _
                New Geometry.PointF(Bounds.Right, Bounds.Bottom + ShoulderHeight), _
                New Geometry.PointF(Bounds.Right, Bounds.Bottom), _
                New Geometry.PointF(Bounds.Left, Bounds.Bottom) _
            }
            ' A 60-wide, 50-tall frame with shoulder 20 gives the points (0,20), (30,50) and
            ' (60,20). The circle through them has centre (30,20) and radius 30.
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
