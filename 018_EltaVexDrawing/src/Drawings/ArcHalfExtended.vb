' Builds a half-arch frame whose inside is filled by one arched light, then draws it. Initialize
' asserts the drawing type, builds the outline into m_drawingPath, and then adds the single light
' from CreateCenterDLO. CreateCenterDLO reads the outline's arc at index 0, so the outline must
' come first. Draw paints the light and then the outline.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DLO

Imports System.Diagnostics

Namespace Drawings
''' <summary>
''' Drawing definition.
''' </summary>
<DrawingType(DrawingTypes.ArcHalfExtended)> _
Friend NotInheritable Class ArcHalfExtended
#Region "Inherited"
	Inherits Component
#End Region
#Region "Overrides"


#End Region

#Region "Constants"
	Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcHalfExtended
#End Region
#Region "Declarations"
	''' <summary>
	''' Holds the single arched light.
	''' </summary>
	Private m_dloList As List(Of Component)
	''' <summary>
	''' Closed outline with the arc at index 0, which CreateCenterDLO casts to CircleSegment.
	''' </summary>
	Private m_drawingPath As List(Of Curve)
#End Region
#Region "Enumerations"

#End Region
#Region "Types"

#End Region
#Region "Constructors"
	Public Sub New(ByVal componentInfo As ComponentInfo)
		MyBase.New(componentInfo)
		Initialize(componentInfo)
	End Sub
	Public Sub New(ByVal x As Double, ByVal y As Double, _
		ByVal componentInfo As ComponentInfo)
		MyBase.new(x, y, componentInfo)
		Initialize(componentInfo)
	End Sub
#End Region
#Region "Methods"
	''' <summary>
	''' Draws this element using the supplied drawing
	''' surface.
	''' </summary>
	''' <param name="Surface">The drawing surface.</param>
	Public Overrides Sub Draw(ByVal Surface As IDraw)

		' The extents come from this component's bounds unless it is a mullion component.
		If Not IsMullComponent Then
			Surface.SetDrawingExtents(Me.Bounds)
		End If

		' Iterate through the openings.
		For Each item As Component In m_dloList
			' Draw it.
            item.Draw(Surface)
		Next
		For Each item As Curve In m_drawingPath
			item.Draw(Surface)
		Next

	End Sub
	''' <summary>
	''' Insets the outline by sashWidth on every side. The arc keeps its centre and loses sashWidth
	''' of radius, and each straight edge moves inward by sashWidth, giving four curves that close
	''' end to end.
	''' </summary>
	Private Function CreateCenterDLO(ByVal dloInfo As DLOInfo, _
	 ByVal sashWidth As Double) As Component
		Dim CirclePoints(3) As PointF

		Dim BigCircle As CircleSegment = DirectCast(m_drawingPath(0), CircleSegment)
		Dim SmallCircle As New CircleSegment(BigCircle.Center, BigCircle.Radius - sashWidth)

		Dim l As New LineSegment(Bounds.Left + sashWidth, Bounds.Bottom, Bounds.Left + sashWidth, Bounds.Top)

		' The inner arc meets the inset left edge here, and the first listed intersection becomes
		' the arc's start.
		CirclePoints(0) = Calc.LineCircleSegmentIntersection(l, SmallCircle, True)(0)

		l = New LineSegment(Bounds.Right - sashWidth, Bounds.Bottom, Bounds.Right - sashWidth, Bounds.Top)

		CirclePoints(1) = Calc.LineCircleSegmentIntersection(l, SmallCircle, True)(0)

        ' The bottom corners sit sashWidth in from the sides and the bottom. Example: left 0,
        ' right 100, bottom 0 and sash 3 give (97, 3) and (3, 3).
        CirclePoints(2) = New PointF(Bounds.Right - sashWidth, Bounds.Bottom + sashWidth)
        CirclePoints(3) = New PointF(Bounds.Left + sashWidth, Bounds.Bottom + sashWidth)

		Dim c(3) As Curve
		c(0) = New CircleSegment(CirclePoints(0), CirclePoints(1), _
		 SmallCircle.Radius, True)
		c(1) = New LineSegment(CirclePoints(1), CirclePoints(2))
		c(2) = New LineSegment(CirclePoints(2), CirclePoints(3))
		c(3) = New LineSegment(CirclePoints(3), CirclePoints(0))

		Dim CurvePath As New List(Of Curve)(c)

		' RectangleF.Inflate with negative amounts shrinks Bounds by sashWidth on each side, so
		' width and height each drop by twice that. Example: width 100 with sash 3 gives 94.
		Return DrawingElement.CreateDLO(DLOTypes.ArcExtended, _
		 RectangleF.Inflate(Me.Bounds, -sashWidth, -sashWidth), _
		   CurvePath, dloInfo)
	End Function
	''' <summary>
	''' Builds the four-curve outline. Its radius comes from the arc ends plus the collar end
	''' mirrored across the tall side, which puts the centre's x on that side.
	''' </summary>
	Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
		Dim x As Double
		Dim shoulderHeight As Double = componentInfo.ShoulderHeight

		Dim defPoints() As PointF

		' Corner points at bottom.
		If (componentInfo.HorizontalOrientation = HorizontalOrientations.Left) Then
			ReDim defPoints(3)
			' Collar top.
			defPoints(0) = New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
			' Top right.
			defPoints(1) = New PointF(Bounds.Right, Bounds.Top)
			' Bottom right.
			defPoints(2) = New PointF(Bounds.Right, Bounds.Bottom)
			' Bottom left.
			defPoints(3) = New PointF(Bounds.Left, Bounds.Bottom)

			' Calculate the radius.
			x = CircleSegment.RadiusFromPoints(defPoints(0), _
			  defPoints(1), New PointF(Bounds.Right + Bounds.Width, _
			   Bounds.Bottom + shoulderHeight))
		Else
			ReDim defPoints(3)
			' Top left.
			defPoints(0) = New PointF(Bounds.Left, Bounds.Top)
			' Collar top.
			defPoints(1) = New PointF(Bounds.Right, _
			 Bounds.Bottom + shoulderHeight)
			' Bottom right.
			defPoints(2) = New PointF(Bounds.Right, Bounds.Bottom)
			' Bottom left.
			defPoints(3) = New PointF(Bounds.Left, Bounds.Bottom)

			' The mirror point at Left - Width puts the centre's x on the left side, which is the
			' full-height side here.
			x = CircleSegment.RadiusFromPoints( _
				New PointF(Bounds.Left - Bounds.Width, Bounds.Bottom + shoulderHeight), _
					defPoints(0), defPoints(1))

		End If

		Dim c(3) As Curve

		' The arc runs from defPoints(0) to defPoints(1), then the lines go down the right side,
		' along the bottom and up the left side.
		c(0) = New CircleSegment(defPoints(0), defPoints(1), x, True)
		c(1) = New LineSegment(defPoints(1), defPoints(2))
		c(2) = New LineSegment(defPoints(2), defPoints(3))
		c(3) = New LineSegment(defPoints(3), defPoints(0))

		m_drawingPath = New List(Of Curve)(c)
	End Sub
	Private Sub Initialize(ByVal componentInfo As ComponentInfo)

		' Check drawing type.
		Debug.Assert(componentInfo.DrawingType = DrawingTypes.ArcHalfExtended)

		' CreateCenterDLO reads m_drawingPath(0), so the outline is built before the light. The
		' frame width serves as the inset.
		CreateOutline(componentInfo)

		m_dloList = New List(Of Component)
		m_dloList.Add(CreateCenterDLO( _
		 componentInfo.DLOInfoCollection(DLOPositions.Center), _
		  componentInfo.FramingWidth))


	End Sub
#End Region
End Class
End Namespace
