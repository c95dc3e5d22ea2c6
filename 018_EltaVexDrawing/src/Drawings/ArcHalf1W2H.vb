Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElementInfo

Namespace Drawings
#Region " ArcHalf1W2H "

	''' <summary>
	''' An arced window in one direction from the last point in the path to the first point, and in the other direction from
	''' the first point to the last point
	''' </summary>
	<DrawingType(DrawingTypes.ArcHalf1W2H)> _
	Friend NotInheritable Class ArcHalf1W2H
		Inherits Component

#Region " Constants "

		Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcHalf1W2H

#End Region 'Constants

#Region " Fields "

		' The list of DLOs contained within this component.
		Private m_dloList As List(Of Component)
		' The path for the how the window frame is drawn.
		Private m_drawingPath As List(Of Curve)

#End Region 'Fields

#Region " Constructors "

		Public Sub New(ByVal componentInfo As ComponentInfo)
			MyBase.New(componentInfo)
			Initialize(componentInfo)
		End Sub 'New
		Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
			MyBase.New(x, y, componentInfo)
			Initialize(componentInfo)
		End Sub 'New

#End Region 'Constructors

#Region " Functions "

		Public Overrides Sub Draw(ByVal Surface As IDraw)

			' Set the scale if we are being drawn as a component.

			If Not IsMullComponent Then
				Surface.SetDrawingExtents(Bounds)
			End If

			' Draw DLOs.
			For Each dlo As Component In m_dloList
				dlo.Draw(Surface)
			Next dlo

			' Draw frame outline.
			For Each drawing As Curve In m_drawingPath
				drawing.Draw(Surface)
			Next drawing
		End Sub 'Draw

		''' <summary>
		''' Builds an arched top opening above the mullion line and a rectangular one below. Appends
		''' to m_dloList, which must already exist, and reads m_drawingPath(0) as the arc, so
		''' CreateOutline must run first.
		''' </summary>
		Protected Overloads Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
			Dim framingWidth As Double = componentInfo.FramingWidth
			Dim mullWidth As Double = componentInfo.MullionWidth
			Dim topDLOInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
			Dim bottomDLOInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)

			' Find the coordinates for the inner arc.
			Dim innerPoints(2) As PointF
			Dim arcOut As CircleSegment = DirectCast(m_drawingPath(0), CircleSegment)
			Dim innerArc As New CircleSegment(arcOut.Center, arcOut.Radius - framingWidth)
			' Shoulder line plus half the mullion: with Bottom 0, a shoulder of 20 and a mullion
			' of 2 this is 21. The top opening's lower edge sits here.
			Dim mullBuffer As Double = Bounds.Bottom + componentInfo.ShoulderHeight + mullWidth / 2
			Dim mullCut As New LineSegment(Bounds.Left, mullBuffer, Bounds.Right, mullBuffer)
			' The two points are mirrored about the circle's center line; the swap and width below
			' expect both.
			Dim intersects As List(Of PointF) = Calc.LineCircleSegmentIntersection(mullCut, innerArc, False)

			If arcOut.StartAngle > 1 Then
				If intersects(0).X < Bounds.Right Then
					innerPoints(0) = intersects(0)
				Else
					innerPoints(0) = intersects(1)
				End If
				Dim sideCut As New LineSegment(Bounds.Right - framingWidth, Bounds.Bottom, Bounds.Right - framingWidth, Bounds.Top)
				innerPoints(1) = Calc.LineCircleSegmentIntersection(sideCut, innerArc, True)(0)
				' The corner takes the cut's Y, so the top opening's base is level with the
				' mullion line rather than the frame bottom.
				innerPoints(2) = New PointF(Bounds.Right - framingWidth, innerPoints(0).Y)
			Else
				Dim sideCut As New LineSegment(Bounds.Left + framingWidth, Bounds.Bottom, Bounds.Left + framingWidth, Bounds.Top)
				innerPoints(0) = Calc.LineCircleSegmentIntersection(sideCut, innerArc, True)(0)
				If intersects(0).X > Bounds.Left Then
					innerPoints(1) = intersects(0)
				Else
					innerPoints(1) = intersects(1)
				End If
				innerPoints(2) = New PointF(Bounds.Left + framingWidth, innerPoints(1).Y)
			End If

			' PointF is a value type, so innerPoints already hold copies and sorting by X here
			' leaves them unchanged.
			If intersects(0).X > intersects(1).X Then
				'swap
				Dim temp As PointF = intersects(0)
				intersects(0) = intersects(1)
				intersects(1) = temp
			End If

			' Half the chord is the distance from either point to the center line, the unit's edge;
			' less the frame it is the glass width: hits at x 4 and 56 with a frame of 3 give 23.
			Dim topDLOFrame As New RectangleF(innerPoints(0).X, innerPoints(2).Y, (intersects(1).X - intersects(0).X) / 2 - framingWidth, Bounds.Top - framingWidth - mullBuffer)

			' Create the DLO rectangle and build the rectangle curve for the DLO.
			Dim topDLOPath As New List(Of Curve)(New Curve() {New CircleSegment(innerPoints(0), innerPoints(1), innerArc.Radius, True), _
				New LineSegment(innerPoints(1), innerPoints(2)), _
				New LineSegment(innerPoints(2), innerPoints(0))})
			m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.ArcExtended, topDLOFrame, topDLOPath, topDLOInfo))

			' Create the bottom DLO
			Dim bottomDLOFrame As New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, Bounds.Width - (2 * framingWidth), mullBuffer - Bounds.Bottom - mullWidth - framingWidth)
			' The bottom height stops one mullion below mullBuffer: with Bottom 0, mullBuffer 21,
			' a mullion of 2 and framing of 1 it is 18.
			m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, bottomDLOFrame, bottomDLOInfo))

		End Sub 'CreateOpenings

		''' <summary>
		''' Creates the outline of the half arc
		''' </summary>
		''' <param name="componentInfo"></param>
		Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)

			Dim shoulderHeight As Double = componentInfo.ShoulderHeight
			Dim arcPts() As PointF
			Dim arcRadius As Double

			' Create the points which define a circle arc which spans the entire component.
			If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then

				' The 2 points which form the ends of the arc (assuming half arc orientation).
				'  -The location of the intersection of the circle and the lower right opening.
				' Also, needed for scaling purposes (arc is used by a Mull component) the
				' maximum extents of the arc.
				' The ordering of the points defining the curve are: start - bulge - end.

				arcPts = New PointF() {New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight), _
					New PointF(Bounds.Right, Bounds.Top), New PointF(Bounds.Right, Bounds.Bottom), _
					New PointF(Bounds.Left, Bounds.Bottom)}
				' The arc starts at shoulder height, and the mirror point keeps that height, so
				' the center stays on Bounds.Right.
				arcRadius = CircleSegment.RadiusFromPoints(arcPts(0), arcPts(1), New PointF(Bounds.Right + Bounds.Width, Bounds.Bottom + shoulderHeight))
			Else
				arcPts = New PointF() {New PointF(Bounds.Left, Bounds.Top), New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight), _
					New PointF(Bounds.Right, Bounds.Bottom), New PointF(Bounds.Left, Bounds.Bottom)}
				' The mirror point about the left edge puts the center on Bounds.Left. The path
				' runs arc, right side, bottom, left side, closing back at the arc start.
				arcRadius = CircleSegment.RadiusFromPoints(New PointF(Bounds.Left - Bounds.Width, Bounds.Bottom + shoulderHeight), arcPts(0), arcPts(1))
			End If

			' Create the drawing curves which outline the window.
			m_drawingPath = New List(Of Curve)(New Curve() {New CircleSegment(arcPts(0), arcPts(1), arcRadius, True), _
				New LineSegment(arcPts(1), arcPts(2)), _
				New LineSegment(arcPts(2), arcPts(3)), _
				New LineSegment(arcPts(3), arcPts(0))})

		End Sub 'CreateOutline

		''' <summary>
		''' Initializes the instance of this component.
		''' </summary>
		''' <param name="componentInfo"></param>
		Private Sub Initialize(ByVal componentInfo As ComponentInfo)

			' Create the outline of the component.
			CreateOutline(componentInfo)

			' Create DLOs of the component.
			m_dloList = New List(Of Component)

			' Validate the drawing type.
			Debug.Assert(componentInfo.DrawingType = thisDrawingType)

			' m_dloList exists by now; openings are appended top then bottom, and Draw follows
			' that order.
			CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.Bottom})
		End Sub 'Initialize

#End Region 'Functions

	End Class 'ArcHalf1W2H

#End Region 'ArcHalf1W2H

End Namespace
