' Builds a half-arch frame that a horizontal mullion splits into an arched upper light and a
' rectangular lower light, then draws them. Initialize builds the outline into m_drawingPath
' first. CreateOpenings then derives both lights from that outline's arc and the bottom light's
' opening height, and stores them in m_dloList. Draw paints the lights and then the outline.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DLO

Imports System.Diagnostics

Namespace Drawings
''' <summary>
''' Drawing definition.
''' </summary>
<DrawingType(DrawingTypes.ArcHalfExtended1W2H)> _
Friend NotInheritable Class ArcHalfExtended1W2H
#Region "Inherited"
	Inherits Component
#End Region
#Region "Overrides"


#End Region

#Region "Constants"
	Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcHalfExtended1W2H
#End Region
#Region "Declarations"
	''' <summary>
	''' The arched top light comes first, then the bottom rectangle.
	''' </summary>
	Private m_dloList As List(Of Component)
	''' <summary>
	''' Closed outline with the arc at index 0, which CreateOpenings casts to CircleSegment.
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
	''' The mullion is centred at the bottom opening's height above Bounds.Bottom. The arched light
	''' sits above it and the rectangle below it, both inset by the frame width.
	''' </summary>
	Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, _
		ByVal positions() As DLOPositions)
		Dim FrameWidth As Double = componentInfo.FramingWidth

        Dim MullionWidth As Double = componentInfo.MullionWidth
        Dim TopDLO As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Top)
        Dim BottomDLO As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Bottom)


        Dim BigCircle As CircleSegment = DirectCast(m_drawingPath(0), CircleSegment)
        ' The inner arc keeps the outline's centre and is smaller by the frame width, so it
        ' follows the frame's inner edge.
        Dim SmallCircle As New CircleSegment(BigCircle.Center, BigCircle.Radius - FrameWidth)


        Dim RightLine As New LineSegment(Bounds.Right - FrameWidth, Bounds.Bottom, Bounds.Right - FrameWidth, Bounds.Top)

        Dim LeftLine As New LineSegment(Bounds.Left + FrameWidth, Bounds.Bottom, Bounds.Left + FrameWidth, Bounds.Top)


        ' x is the mullion's top edge. Example: bottom 0, opening height 60 and mullion 4 give x =
        ' 62, so the mullion spans 58 to 62.
        Dim x As Double = Bounds.Bottom + BottomDLO.OpeningHeight + MullionWidth / 2.0!

        Dim l As New LineSegment(Bounds.Left, x, Bounds.Right, x)

        Dim TopRect As RectangleF

        Dim p(3) As PointF

        ' p(0) and p(1) are where the inset side lines meet the inner arc, each taken as the first
        ' listed intersection. p(2) and p(3) are where those side lines cross the mullion top
        ' line.
        p(0) = Calc.LineCircleSegmentIntersection(LeftLine, SmallCircle, True)(0)
        p(1) = Calc.LineCircleSegmentIntersection(RightLine, SmallCircle, True)(0)
        p(2) = Calc.LineLineIntersection(RightLine, l, False)
        p(3) = Calc.LineLineIntersection(l, LeftLine, False)

        ' The light's rectangle starts at the inner left corner on the mullion line. Its width is
        ' the gap between the arc ends, and its height runs to the frame's inner top. Example:
        ' left 0, width 100, frame 3, top 120 and x 62 give width 94 and height 55.
        TopRect = New RectangleF(p(3).X, p(3).Y, p(1).X - p(0).X, Bounds.Top - FrameWidth - x)
        Dim c(3) As Curve

        ' The path goes across the top arc, down the right, along the mullion top and up the left,
        ' with each curve ending where the next one starts.
        c(0) = New CircleSegment(p(0), p(1), SmallCircle.Radius, True)
        c(1) = New LineSegment(p(1), p(2))
        c(2) = New LineSegment(p(2), p(3))
        c(3) = New LineSegment(p(3), p(0))

        Dim CurvePath As New List(Of Curve)(c)

        m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, TopRect, CurvePath, TopDLO))


        ' Bottom
        Dim BottomRect As New RectangleF(Bounds.Left + FrameWidth, Bounds.Bottom + FrameWidth, Bounds.Width - 2.0! * FrameWidth, x - Bounds.Bottom - MullionWidth - FrameWidth)

        ' The bottom light spans the full inner width and stops at the mullion's lower edge.
        ' Example: bottom 0, frame 3, mullion 4, x 62 and width 100 give height 55, a top edge at
        ' 58 and width 94.
        m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, BottomRect, BottomDLO))

    End Sub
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

			x = CircleSegment.RadiusFromPoints( _
				New PointF(Bounds.Left - Bounds.Width, Bounds.Bottom + shoulderHeight), _
					defPoints(0), defPoints(1))

		End If

		Dim c(3) As Curve

		' The arc runs from defPoints(0) to defPoints(1), then the lines go down the right side,
		' along the bottom and up the left side back to the start.
		c(0) = New CircleSegment(defPoints(0), defPoints(1), x, True)
		c(1) = New LineSegment(defPoints(1), defPoints(2))
		c(2) = New LineSegment(defPoints(2), defPoints(3))
		c(3) = New LineSegment(defPoints(3), defPoints(0))

		m_drawingPath = New List(Of Curve)(c)
	End Sub
	''' <summary>
	''' The outline must be built before CreateOpenings, which reads its arc. CreateOpenings fetches
	''' the Top and Bottom infos from DLOInfoCollection by key.
	''' </summary>
	Private Sub Initialize(ByVal componentInfo As ComponentInfo)
		CreateOutline(componentInfo)

		m_dloList = New List(Of Component)
		' Check drawing type.
		Debug.Assert(componentInfo.DrawingType = DrawingTypes.ArcHalfExtended1W2H)

		Dim positions() As DLOPositions = { _
			DLOPositions.Top, _
			DLOPositions.Bottom}
		' Set openings.
		CreateOpenings(componentInfo, positions)
	End Sub
#End Region
End Class
End Namespace
