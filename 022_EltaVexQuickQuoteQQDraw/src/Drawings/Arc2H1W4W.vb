' Builds an arched frame outline and divides its interior into an arched top opening above four
' rectangular panes. Initialize must run CreateOutline before CreateOpenings, because the top
' opening is cut from the outline's first curve, the arc. CreateOpenings then adds the top opening
' and the panes to dloList from left to right. Each pane starts one mullion past the previous
' pane's right edge. Draw sets the drawing extents unless IsMullComponent is true, then draws the
' openings and the outline curves.
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Drawings
<DrawingTypeAttribute(DrawingType.Arc2H1W4W)> _
Friend NotInheritable Class Arc2H1W4W
	Inherits Component
#Region " Local Declarations "
	Private Const thisDrawingType As DrawingType = DrawingType.Arc2H1W4W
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
#Region " Public Methods "
#Region " Draw "
	''' <summary>
	''' Each opening draws itself, then each outline curve is drawn. Extents come from Bounds only
	''' when IsMullComponent is false.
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
		Debug.Assert(componentInfo.DrawingType = DrawingType.Arc2H1W4W)
		CreateOpenings(componentInfo, New DLO.DLOPosition() {DLOPosition.Top, DLOPosition.BottomLeft, DLOPosition.BottomCenterLeft, DLOPosition.BottomCenterRight, DLOPosition.BottomRight})
	End Sub

	Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)
		With componentInfo
			Dim FramingWidth As Double = .FramingWidth 'Width of the framing around the opening
			Dim mullionWidth As Double = .MullionWidth

			Dim topInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Top)
			Dim bottomLeftInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomLeft)
			Dim bottomCenterLeftInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomCenterLeft)
			Dim bottomCenterRightInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomCenterRight)
			Dim bottomRightInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomRight)

			Dim innerArc As CircleSegment = CType(drawingPath.Item(0), CircleSegment)
			' The inner frame edge uses the outline arc's centre with its radius reduced by
			' FramingWidth.
			Dim innerFrameArc As New CircleSegment(innerArc.Center, innerArc.Radius - FramingWidth)

			Dim intoClosureY As Double = Bounds.Bottom + componentInfo.ShoulderHeight + mullionWidth / 2
			Dim intoClosure As New LineSegment(Bounds.Left, intoClosureY, Bounds.Right, intoClosureY)
			' The line at the shoulder plus half a mullion meets the inner arc at two points.
			' These are required at indexes 0 and 1 and are swapped into left-to-right order.
			Dim intoClosureInteresctions() As Geometry.PointF = Calc.LineCircleSegmentIntersection(intoClosure, innerFrameArc, True, True)
			If intoClosureInteresctions(0).X > intoClosureInteresctions(1).X Then
				Dim temp As Geometry.PointF = intoClosureInteresctions(0)
				intoClosureInteresctions(0) = intoClosureInteresctions(1)
				intoClosureInteresctions(1) = temp
			End If
			' The top opening's bounds span between the two points and rise from the split line to
			' one framing width below the apex.
			Dim closurePieceBounds As New RectangleF(intoClosureInteresctions(0).X, intoClosureInteresctions(0).Y, intoClosureInteresctions(1).X - intoClosureInteresctions(0).X, Bounds.Top - FramingWidth - intoClosureY)
			Dim closurePiece As New Curves
			closurePiece = New Curves(New Curve() {New CircleSegment(intoClosureInteresctions(0), intoClosureInteresctions(1), innerFrameArc.Radius, True), New LineSegment(intoClosureInteresctions(0), intoClosureInteresctions(1))})
			dloList.Add(DrawingElement.CreateDLO(DLOType.ArcExtended, closurePieceBounds, closurePiece, topInfo))

			' The outer panes lose the framing and half a mullion from OpeningWidth. With four
			' widths of 25, framing 2 and mullion 4, the left pane spans 2 to 23.
			Dim dloBounds As RectangleF = New RectangleF( _
				Bounds.Left + FramingWidth, _
				Bounds.Bottom + FramingWidth, _
				bottomLeftInfo.OpeningWidth - FramingWidth - mullionWidth / 2, _
				intoClosureY - Bounds.Bottom - mullionWidth - FramingWidth)
			dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBounds, bottomLeftInfo))


			' The inner panes lose one full mullion, half on each side. The centre-left pane spans
			' 27 to 48 and the centre-right pane 52 to 73.
			dloBounds = New RectangleF( _
				dloBounds.Right + mullionWidth, _
				Bounds.Bottom + FramingWidth, _
				bottomCenterLeftInfo.OpeningWidth - mullionWidth, _
				intoClosureY - Bounds.Bottom - mullionWidth - FramingWidth)
			dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBounds, bottomCenterLeftInfo))

			dloBounds = New RectangleF( _
				dloBounds.Right + mullionWidth, _
				Bounds.Bottom + FramingWidth, _
				bottomCenterRightInfo.OpeningWidth - mullionWidth, _
				intoClosureY - Bounds.Bottom - mullionWidth - FramingWidth)
			dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBounds, bottomCenterRightInfo))

			' The right pane spans 77 to 98, leaving framing 2 to reach the 100 total, which is
			' the sum of the four opening widths.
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
	''' <summary>
	''' The outline arc runs from the left shoulder to the right shoulder, using the radius that
	''' RadiusFromPoints derives from both shoulders and the apex at top centre. The three lines
	''' then go down the right side, along the bottom and up the left side.
	''' </summary>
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
