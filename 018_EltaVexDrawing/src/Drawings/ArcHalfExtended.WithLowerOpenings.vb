' Builds two half-arch window drawings whose top edge is an arc running from a shoulder height on
' one side up to full height on the other. Inside that outline each class places one arched
' opening above either two stacked full-width rectangles or two rectangles side by side. In both
' classes a constructor calls Initialize, which first builds the outline curve list and then
' creates and fills the opening list in CreateOpenings. CreateOpenings reads the outline's first
' curve as the arc, so the outline must exist before any opening is made. Draw renders every
' opening and then the outline curves.
Imports System.Diagnostics

Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DLO.DLOPositions
Imports EltaVex.Drawing.DrawingElementInfo


Namespace Drawings

	''' <summary>
	''' 	The arch has 1 arched opening and 2 even rectangular openings under it.
	''' </summary>
<DrawingType(DrawingTypes.ArcHalfExtended1W3H)> _
	Friend NotInheritable Class ArcHalfExtended1W3H
		Inherits Component

		''' <summary>
		''' Initialize asserts that the incoming info carries this drawing type.
		''' </summary>
		Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcHalfExtended1W3H

		''' <summary>
		''' Openings are built once in Initialize and drawn by Draw in the order they were added:
		''' arched, bottom, then center.
		''' </summary>
		Private m_dloList As List(Of Component)
		''' <summary>
		''' Element 0 is the arc CircleSegment because CreateOutline puts it first, and
		''' CreateOpenings casts it on that basis.
		''' </summary>
		Private m_drawingPath As List(Of Curve)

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

#Region " GDI Drawing "

		Public Overrides Sub Draw(ByVal Surface As IDraw)
			' Don't let the Telescoping Calc use the outer most bound.
			If IsMullComponent = False Then Surface.SetDrawingExtents(Bounds)

			' Openings are drawn before the outline curves, so the outline is painted after them.
			For Each dloComponent As Component In m_dloList
				dloComponent.Draw(Surface)
			Next

			For Each c As Curve In m_drawingPath
				c.Draw(Surface)
			Next

		End Sub

#End Region

#Region " Create Structure "

		''' <summary>
		''' All three openings come from the framing width, the mullion width and the opening
		''' heights in the info, with rows stacked upward by adding heights to Bounds.Bottom.
		''' </summary>
		Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
			Dim framingWidth As Double = componentInfo.FramingWidth
			Dim mullionWidth As Double = componentInfo.MullionWidth
			Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(Top)
			Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(Center)
			Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(Bottom)

			Dim cs As CircleSegment
			Dim verticalRight As LineSegment
			Dim verticalLeft As LineSegment
			Dim horizontalTop As LineSegment
			Dim horizontalBottom As Double
			Dim topOpeningBounds As RectangleF
			Dim bottomOpeningBounds As RectangleF
			Dim drawingList As List(Of Curve)
			Dim intersections() As PointF

			'-- creates the arched opening in the the top portion
			cs = CType(m_drawingPath(0), CircleSegment)
			' Concentric circle shrunk by the framing width, giving the inner edge of the frame
			' along the arch.
			cs = New CircleSegment(cs.Center, cs.Radius - framingWidth)
			' The uprights are inset by the framing width, and where they cross the inner arc they
			' give the arched opening's two upper corners.
			verticalRight = New LineSegment(Bounds.Right - framingWidth, Bounds.Bottom, Bounds.Right - framingWidth, Bounds.Top)
			verticalLeft = New LineSegment(Bounds.Left + framingWidth, Bounds.Bottom, Bounds.Left + framingWidth, Bounds.Top)
			' This is the arched opening's lower edge, placed above both lower rows plus half a
			' mullion; Bottom 0, bottom height 30, center height 40 and mullion 4 give 72.
			horizontalBottom = (Bounds.Bottom + bottomDLOInfo.OpeningHeight + centerDLOInfo.OpeningHeight + (mullionWidth / 2))
			horizontalTop = New LineSegment(Bounds.Left, horizontalBottom, Bounds.Right, horizontalBottom)

			' ArcExtended DLO Drawing List
			intersections = New PointF() {Calc.LineCircleSegmentIntersection(verticalLeft, cs, True)(0), _
																	Calc.LineCircleSegmentIntersection(verticalRight, cs, True)(0), _
																	Calc.LineLineIntersection(verticalRight, horizontalTop, False), _
																	Calc.LineLineIntersection(horizontalTop, verticalLeft, False)}
			' Intersections are ordered left upright with arc, right upright with arc, right
			' upright with the horizontal, horizontal with left upright, and the first point each
			' arc call returns is used; the origin is the lower-left corner, the width is the span
			' between the uprights, and the height runs from horizontalBottom to one framing width
			' below Top.
			topOpeningBounds = New RectangleF(intersections(3).X, intersections(3).Y, intersections(1).X - intersections(0).X, _
			Bounds.Top - framingWidth - horizontalBottom)
			' The closed path goes along the inner arc from left to right, down the right upright,
			' across the bottom and up the left upright.
			drawingList = New List(Of Curve)(New Curve() {New CircleSegment(intersections(0), intersections(1), cs.Radius, True), _
																	New LineSegment(intersections(1), intersections(2)), _
																	New LineSegment(intersections(2), intersections(3)), _
																	New LineSegment(intersections(3), intersections(0))})
			m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.ArcExtended, topOpeningBounds, drawingList, topDLOInfo))

			'-- creates the opening in the bottom row
			bottomOpeningBounds = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, _
							Bounds.Width - (2 * framingWidth), bottomDLOInfo.OpeningHeight - (mullionWidth / 2) - framingWidth)
			' With Bottom 0, framing 2, mullion 4 and bottom height 30, this opening starts at 2
			' and is 26 high (top at 28), and it is the inner width wide.
			m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, bottomOpeningBounds, bottomDLOInfo))

			'-- creates the opening in the center row
			topOpeningBounds = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + bottomOpeningBounds.Height + mullionWidth + framingWidth, _
							Bounds.Width - (2 * framingWidth), centerDLOInfo.OpeningHeight - mullionWidth)
			' The center row starts one mullion above the bottom row: y = 0 + 26 + 4 + 2 = 32,
			' height 40 - 4 = 36, top at 68, which leaves a 4-unit gap below horizontalBottom 72.
			m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, topOpeningBounds, centerDLOInfo))

		End Sub

		''' <summary>
		''' Builds the closed outline as the arc followed by three straight edges back to the arc's
		''' start.
		''' </summary>
		Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
			Dim shoulderHeight As Double = componentInfo.ShoulderHeight
			Dim outlineVertexes() As PointF
			Dim radius As Double

			' Left orientation raises the arc from shoulder height at the left edge to Top at the
			' right corner; the other branch mirrors this.
			If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
				outlineVertexes = New PointF() { _
												New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight), _
												New PointF(Bounds.Right, Bounds.Top), _
												New PointF(Bounds.Right, Bounds.Bottom), _
												New PointF(Bounds.Left, Bounds.Bottom)}
				' The third point mirrors vertex 0 across the right edge, so a circle through the
				' three points is centered on x = Right; for Left 0, Right 100, Bottom 0, Top 150
				' and shoulder 100 the points (0,100), (100,150), (200,100) give center (100,25)
				' and radius 125.
				radius = CircleSegment.RadiusFromPoints(outlineVertexes(0), outlineVertexes(1), _
																								 New PointF(Bounds.Right + Bounds.Width, Bounds.Bottom + shoulderHeight))
			Else
				outlineVertexes = New PointF() { _
								New PointF(Bounds.Left, Bounds.Top), _
								New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight), _
								New PointF(Bounds.Right, Bounds.Bottom), _
								New PointF(Bounds.Left, Bounds.Bottom)}
				' Here vertex 1 is mirrored across the left edge, so the arc peaks at the left
				' corner.
				radius = CircleSegment.RadiusFromPoints(New PointF(Bounds.Left - Bounds.Width, Bounds.Bottom + shoulderHeight), _
																										 outlineVertexes(0), outlineVertexes(1))
			End If

			m_drawingPath = _
				New List(Of Curve)(New Curve() {New CircleSegment(outlineVertexes(0), outlineVertexes(1), radius, True), _
																											 New LineSegment(outlineVertexes(1), outlineVertexes(2)), _
																											 New LineSegment(outlineVertexes(2), outlineVertexes(3)), _
																											 New LineSegment(outlineVertexes(3), outlineVertexes(0))})
		End Sub

		''' <summary>
		''' CreateOutline must run first because CreateOpenings reads m_drawingPath(0), and the list
		''' must exist before CreateOpenings adds to it.
		''' </summary>
		Private Sub Initialize(ByVal componentInfo As ComponentInfo)
			CreateOutline(componentInfo)

			m_dloList = New List(Of Component)

			Debug.Assert(componentInfo.DrawingType = thisDrawingType)

			'-- add the 1 arched and 2 even openings to the m_dloList
			CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.Center, DLO.DLOPositions.Bottom})
		End Sub

#End Region

	End Class

	''' <summary>
	''' 	The arch contains an arched opening and below it there are
	''' 	two rectangular openings side by side.
	''' </summary>
<DrawingType(DrawingTypes.ArcHalfExtended2H1W2W)> _
	Friend NotInheritable Class ArcHalfExtended2H1W2W
		Inherits Component

		Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcHalfExtended2H1W2W

		Private m_dloList As List(Of Component)
		''' <summary>
		''' Element 0 must stay the arc, because CreateOpenings casts it to CircleSegment.
		''' </summary>
		Private m_drawingPath As List(Of Curve)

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

#Region " GDI Drawing "

		Public Overrides Sub Draw(ByVal Surface As IDraw)
			' Don't let the Telescoping Calc use the outer most bound.
			If IsMullComponent = False Then Surface.SetDrawingExtents(Bounds)

			For Each dloComponent As Component In m_dloList
				dloComponent.Draw(Surface)
			Next

			For Each c As Curve In m_drawingPath
				c.Draw(Surface)
			Next

		End Sub

#End Region

#Region " Create Structure "

		''' <summary>
		''' Lays out the arched opening above a single row of two side-by-side openings, and that
		''' row's height comes only from the bottom-left info.
		''' </summary>
		Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
			Dim framingWidth As Double = componentInfo.FramingWidth
			Dim mullionWidth As Double = componentInfo.MullionWidth
			Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(Top)
			Dim bottomLeftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(BottomLeft)
			Dim bottomRightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(BottomRight)

			Dim cs As CircleSegment
			Dim verticalRight As LineSegment
			Dim verticalLeft As LineSegment
			Dim horizontal As LineSegment
			Dim horizontalBottom As Double
			Dim topOpeningBounds As RectangleF
			Dim bottomOpeningBounds As RectangleF
			Dim drawingList As List(Of Curve)
			Dim intersections() As PointF

			'-- creates the arched opening in the the top portion
			cs = CType(m_drawingPath(0), CircleSegment)
			cs = New CircleSegment(cs.Center, cs.Radius - framingWidth)
			verticalRight = New LineSegment(Bounds.Right - framingWidth, Bounds.Bottom, Bounds.Right - framingWidth, Bounds.Top)
			verticalLeft = New LineSegment(Bounds.Left + framingWidth, Bounds.Bottom, Bounds.Left + framingWidth, Bounds.Top)
			' Bottom 0, bottom-left height 30 and mullion 4 put the arched opening's lower edge at
			' 32.
			horizontalBottom = Bounds.Bottom + bottomLeftDLOInfo.OpeningHeight + (mullionWidth / 2)
			horizontal = New LineSegment(Bounds.Left, horizontalBottom, Bounds.Right, horizontalBottom)

			' ArcExtended DLO Drawing List
			intersections = New PointF() {Calc.LineCircleSegmentIntersection(verticalLeft, cs, True)(0), _
																 Calc.LineCircleSegmentIntersection(verticalRight, cs, True)(0), _
																 Calc.LineLineIntersection(verticalRight, horizontal, False), _
																 Calc.LineLineIntersection(horizontal, verticalLeft, False)}
			topOpeningBounds = New RectangleF(intersections(3).X, intersections(3).Y, intersections(1).X - intersections(0).X, _
			Bounds.Top - framingWidth - horizontalBottom)
			drawingList = New List(Of Curve)(New Curve() {New CircleSegment(intersections(0), intersections(1), cs.Radius, True), _
																	New LineSegment(intersections(1), intersections(2)), _
																	New LineSegment(intersections(2), intersections(3)), _
																	New LineSegment(intersections(3), intersections(0))})
			m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.ArcExtended, topOpeningBounds, drawingList, topDLOInfo))

			'-- creates the 2 openings in the bottom row
			bottomOpeningBounds = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, _
						 bottomLeftDLOInfo.OpeningWidth - framingWidth - (mullionWidth / 2), horizontalBottom - Bounds.Bottom - mullionWidth - framingWidth)
			' The height works out to the bottom-left height minus half a mullion minus framing,
			' and the width is its OpeningWidth minus framing and half a mullion.
			m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, bottomOpeningBounds, bottomLeftDLOInfo))

			' The right opening starts one mullion past the left one; with Left 0, framing 2,
			' mullion 4 and both widths 50, the left spans 2 to 48 and the right spans 52 to 98,
			' and both take the bottom-left row height.
			bottomOpeningBounds = New RectangleF(Bounds.Left + framingWidth + bottomOpeningBounds.Width + mullionWidth, Bounds.Bottom + framingWidth, _
						 bottomRightDLOInfo.OpeningWidth - framingWidth - (mullionWidth / 2), horizontalBottom - Bounds.Bottom - mullionWidth - framingWidth)
			m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, bottomOpeningBounds, bottomRightDLOInfo))

		End Sub

		Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
			Dim shoulderHeight As Double = componentInfo.ShoulderHeight
			Dim outlineVertexes() As PointF
			Dim radius As Double

			' Uses the same vertex and mirror-point rules as the stacked layout, so the arc peaks
			' at the right corner for Left orientation and at the left corner otherwise.
			If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
				outlineVertexes = New PointF() { _
										New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight), _
										New PointF(Bounds.Right, Bounds.Top), _
										New PointF(Bounds.Right, Bounds.Bottom), _
										New PointF(Bounds.Left, Bounds.Bottom)}
				radius = CircleSegment.RadiusFromPoints(outlineVertexes(0), outlineVertexes(1), _
																								 New PointF(Bounds.Right + Bounds.Width, Bounds.Bottom + shoulderHeight))
			Else
				outlineVertexes = New PointF() { _
						New PointF(Bounds.Left, Bounds.Top), _
						New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight), _
						New PointF(Bounds.Right, Bounds.Bottom), _
						New PointF(Bounds.Left, Bounds.Bottom)}
				radius = CircleSegment.RadiusFromPoints(New PointF(Bounds.Left - Bounds.Width, Bounds.Bottom + shoulderHeight), _
																										 outlineVertexes(0), outlineVertexes(1))
			End If

			m_drawingPath = _
				New List(Of Curve)(New Curve() {New CircleSegment(outlineVertexes(0), outlineVertexes(1), radius, True), _
																											 New LineSegment(outlineVertexes(1), outlineVertexes(2)), _
																											 New LineSegment(outlineVertexes(2), outlineVertexes(3)), _
																											 New LineSegment(outlineVertexes(3), outlineVertexes(0))})
		End Sub

		''' <summary>
		''' The outline is built before CreateOpenings because that method casts m_drawingPath(0) to
		''' the arc.
		''' </summary>
		Private Sub Initialize(ByVal componentInfo As ComponentInfo)
			CreateOutline(componentInfo)

			m_dloList = New List(Of Component)

			Debug.Assert(componentInfo.DrawingType = thisDrawingType)

			'-- add the arched opening and the 2 bottom openings to the m_dloList
			CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.BottomLeft, DLO.DLOPositions.BottomRight})
		End Sub

#End Region

	End Class

End Namespace
