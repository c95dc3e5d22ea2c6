Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo

Namespace Drawings
#Region " ArcHalf "

	''' <summary>
	''' An arced window in one direction from the last point in the path to the first point, and in the other direction from
	''' the first point to the last point
	''' </summary>
	<DrawingType(DrawingTypes.ArcHalf)> _
	Friend NotInheritable Class ArcHalf
		Inherits Component

#Region " Constants "

		Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcHalf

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

		''' <summary>
		''' The bounds set the surface extents only when this component stands alone; as a mull
		''' component it leaves the extents as the caller set them.
		''' </summary>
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
				' The outline is drawn after the DLOs, so where they overlap it lands on top.
				drawing.Draw(Surface)
			Next drawing
		End Sub 'Draw

		''' <summary>
		''' Creates a center DLO that is slightly smaller than the exterior of the component
		''' </summary>
		''' <param name="dloInfo"></param>
		''' <param name="sashWidth"></param>
		Private Function CreateCenterDLO(ByVal dloInfo As DrawingElementInfo.DLOInfo, ByVal sashWidth As Double) As EltaVex.Drawing.DrawingElements.Component
			' Find the coordinates for the inner arc.
			Dim innerPoints(2) As PointF
			' CreateOutline always puts the arc first in m_drawingPath, so it must run before this
			' or the cast fails.
			Dim arcOut As CircleSegment = DirectCast(m_drawingPath(0), CircleSegment)
			' The inner arc shares the outer center, so the frame band is sashWidth wide all along
			' the arc: a radius of 40 with a sash of 2 gives 38.
			Dim innerArc As New CircleSegment(arcOut.Center, arcOut.Radius - sashWidth)
			Dim mullCut As New LineSegment(Bounds.Left, Bounds.Bottom + sashWidth, Bounds.Right, Bounds.Bottom + sashWidth)
			' The circle's center lies on a vertical edge of Bounds, so this cut meets it at two
			' points mirrored about that edge.
			Dim intersects As List(Of PointF) = Calc.LineCircleSegmentIntersection(mullCut, innerArc, False)

			' This branch has the straight side on the right, the other on the left. Inner points
			' keep the outline's start-to-end order so the inner arc runs the same way.
			If arcOut.StartAngle > 1 Then
				' Keep whichever mirrored point falls left of the right edge, inside Bounds.
				If intersects(0).X < Bounds.Right Then
					innerPoints(0) = intersects(0)
				Else
					innerPoints(0) = intersects(1)
				End If
				Dim sideCut As New LineSegment(Bounds.Right - sashWidth, Bounds.Bottom, Bounds.Right - sashWidth, Bounds.Top)
				' Takes the first hit; an empty result throws.
				innerPoints(1) = Calc.LineCircleSegmentIntersection(sideCut, innerArc, True)(0)
				innerPoints(2) = New PointF(Bounds.Right - sashWidth, Bounds.Bottom + sashWidth)
			Else
				Dim sideCut As New LineSegment(Bounds.Left + sashWidth, Bounds.Bottom, Bounds.Left + sashWidth, Bounds.Top)
				innerPoints(0) = Calc.LineCircleSegmentIntersection(sideCut, innerArc, True)(0)
				' Keep whichever mirrored point falls right of the left edge, inside Bounds.
				If intersects(0).X > Bounds.Left Then
					innerPoints(1) = intersects(0)
				Else
					innerPoints(1) = intersects(1)
				End If
				innerPoints(2) = New PointF(Bounds.Left + sashWidth, Bounds.Bottom + sashWidth)
			End If

			' Create the DLO rectangle and build the rectangle curve for the DLO.
			Dim dloPath As New List(Of Curve)(New Curve() {New CircleSegment(innerPoints(0), innerPoints(1), innerArc.Radius, True), _
				New LineSegment(innerPoints(1), innerPoints(2)), _
				New LineSegment(innerPoints(2), innerPoints(0))})
			' Negative inflation shrinks every side: a 30 by 40 bounds with a sash of 2 gives 26
			' by 36.
			Return DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.ArcExtended, RectangleF.Inflate(Bounds, -sashWidth, -sashWidth), dloPath, dloInfo)
		End Function 'CreateCenterDLO

		''' <summary>
		''' Creates the outline of the half arc
		''' </summary>
		''' <param name="componentInfo"></param>
		Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)

			' Create the points which define a circle arc which spans the entire component.
			Dim arcPts() As PointF
			Dim arcRadius As Double

			If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then

				' The 2 points which form the ends of the arc (assuming half arc orientation).
				'  -The location of the intersection of the circle and the lower right opening.
				' Also, needed for scaling purposes (arc is used by a Mull component) the
				' maximum extents of the arc.
				' The ordering of the points defining the curve are: start - bulge - end.

				arcPts = New PointF() {New PointF(Bounds.Left, Bounds.Bottom), New PointF(Bounds.Right, Bounds.Top), _
					New PointF(Bounds.Right, Bounds.Bottom)}
				' The third point mirrors the start about the right edge (Left 0, Right 30 gives x
				' 60), which puts the circle's center on Bounds.Right, so the arc is one half of a
				' symmetric arch.
				arcRadius = CircleSegment.RadiusFromPoints(arcPts(0), arcPts(1), New PointF(Bounds.Right + Bounds.Width, Bounds.Bottom))
			Else
				arcPts = New PointF() {New PointF(Bounds.Left, Bounds.Top), New PointF(Bounds.Right, Bounds.Bottom), _
					New PointF(Bounds.Left, Bounds.Bottom)}
				' Mirrors the arc's end about the left edge, putting the center on Bounds.Left.
				arcRadius = CircleSegment.RadiusFromPoints(New PointF(Bounds.Left - Bounds.Width, Bounds.Bottom), arcPts(0), arcPts(1))
			End If

			' Create the drawing curves which outline the window.
			m_drawingPath = New List(Of Curve)(New Curve() {New CircleSegment(arcPts(0), arcPts(1), arcRadius, True), _
				New LineSegment(arcPts(1), arcPts(2)), _
				New LineSegment(arcPts(2), arcPts(0))})

		End Sub 'CreateOutline

		''' <summary>
		''' Initializes the instance of this component.
		''' </summary>
		''' <param name="componentInfo"></param>
		Private Sub Initialize(ByVal componentInfo As ComponentInfo)

			' Validate the drawing type.
			Debug.Assert(componentInfo.DrawingType = thisDrawingType)

			' Create the outline of the component.
			CreateOutline(componentInfo)

			' Create DLOs of the component.
			m_dloList = New List(Of Component)
			' Only the Center DLO info is read, and FramingWidth serves as the sash width.
			m_dloList.Add(CreateCenterDLO(componentInfo.DLOInfoCollection(EltaVex.Drawing.DLO.DLOPositions.Center), componentInfo.FramingWidth))
		End Sub 'Initialize

#End Region 'Functions

	End Class 'ArcHalf

#End Region 'ArcHalf

End Namespace
