' Builds a half-arch frame outline split into an arched upper light and two rectangular bottom
' lights side by side, then draws them. Each constructor runs Initialize, which builds the outline
' in m_drawingPath first and then the openings in m_dloList. CreateOpenings casts the outline's
' first curve to a circle, so it must run after CreateOutline. Heights are added to Bounds.Bottom,
' so y grows toward Bounds.Top. Draw paints every opening and then the outline curves.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DLO

Imports System.Diagnostics

Namespace Drawings
''' <summary>
''' Drawing definition.
''' </summary>
<DrawingType(DrawingTypes.ArcHalf2H1W2W)> _
Friend NotInheritable Class ArcHalf2H1W2W
#Region "Inherited"
	Inherits Component
#End Region
#Region "Overrides"


#End Region

#Region "Constants"
	Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcHalf2H1W2W
#End Region
#Region "Declarations"
	''' <summary>
	''' Openings made by CreateOpenings: the arched light first, then the bottom-left and
	''' bottom-right rectangles.
	''' </summary>
	Private m_dloList As List(Of Component)
	''' <summary>
	''' Closed outline with the arc at index 0, followed by three lines that lead back to the arc's
	''' start.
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

		' The extents come from this component's own bounds only when it is not a mullion
		' component; otherwise this call is skipped.
		If Not IsMullComponent Then
			Surface.SetDrawingExtents(Me.Bounds)
		End If

		' Iterate through the openings.
		For Each item As Component In m_dloList
			' Draw it.
            item.Draw(Surface)
		Next
		' The outline curves are drawn last, after every opening.
		For Each item As Curve In m_drawingPath
			item.Draw(Surface)
		Next

	End Sub
	Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, _
		ByVal positions() As DLOPositions)
        Dim FrameWidth As Double = componentInfo.FramingWidth
        Dim MullionWidth As Double = componentInfo.MullionWidth
        Dim TopDLO As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Top)
        Dim BottomLeftDLO As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.BottomLeft)
        Dim BottomRightDLO As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.BottomRight)

        Dim CirclePoints(2) As PointF

        ' The inner arc shares the outline arc's centre and is smaller by the frame width, so the
        ' light's curve follows the frame's inner edge. Example: a radius of 120 and a frame of 3
        ' give 117.
        Dim BigCircle As CircleSegment = DirectCast(m_drawingPath(0), CircleSegment)
        Dim SmallCircle As New CircleSegment(BigCircle.Center, BigCircle.Radius - FrameWidth)

        ' x is the top edge of a horizontal mullion centred on the shoulder line. Example: bottom
        ' 0, shoulder 40 and mullion 4 give x = 42, so the mullion spans 38 to 42.
        Dim x As Double = Bounds.Bottom + componentInfo.ShoulderHeight + MullionWidth / 2.0!

        Dim c1 As PointF

        Dim TopRect As RectangleF

        Dim l As New LineSegment(Bounds.Left, x, Bounds.Right, x)

        ' These are both crossings of the mullion top line with the inner arc; the branches below
        ' pick one by comparing its X with a bounds edge.
        Dim p As List(Of PointF) = Calc.LineCircleSegmentIntersection(l, SmallCircle, False)

        ' The outline arc's StartAngle picks the side. Above 1.0 the light's arc runs from the
        ' mullion line to the inner right edge; otherwise it runs from the inner left edge to the
        ' mullion line.
        If (BigCircle.StartAngle > 1.0) Then
            If (p(0).X < Bounds.Right) Then
                CirclePoints(0) = p(0)
            Else
                CirclePoints(0) = p(1)
            End If

            l = New LineSegment(Bounds.Right - FrameWidth, Bounds.Bottom, Bounds.Right - FrameWidth, Bounds.Top)
            ' The arc end on the inner right edge is the first intersection listed for that
            ' vertical line.
            CirclePoints(1) = Calc.LineCircleSegmentIntersection(l, SmallCircle, True)(0)

            ' The third corner sits on the inner right edge at the mullion line's height, so an
            ' arc and two straight edges enclose the light.
            CirclePoints(2) = New PointF(Bounds.Right - FrameWidth, CirclePoints(0).Y)
        Else
            l = New LineSegment(Bounds.Left + FrameWidth, Bounds.Bottom, Bounds.Left + FrameWidth, Bounds.Top)
            CirclePoints(0) = Calc.LineCircleSegmentIntersection(l, SmallCircle, True)(0)

            If (p(0).X > Bounds.Left) Then
                CirclePoints(1) = p(0)
            Else
                CirclePoints(1) = p(1)
            End If

            ' This mirrors the other branch, with the third corner on the inner left edge at the
            ' mullion line's height.
            CirclePoints(2) = New PointF(Bounds.Left + FrameWidth, CirclePoints(1).Y)
        End If

        ' Order the intersections left to right. Half their gap less the frame is the arched
        ' light's rectangle width. Example: X 10 and 90 with a frame of 3 give 37.
        If (p(0).X > p(1).X) Then
            c1 = p(0)
            p(0) = p(1)
            p(1) = c1
        End If

        ' Y is the mullion top line, because CirclePoints(2) shares that height; the height runs
        ' up to the frame's inner top. Example: top 100, frame 3 and x 42 give 55.
        TopRect = New RectangleF(CirclePoints(0).X, CirclePoints(2).Y, (p(1).X - p(0).X) / 2.0! - FrameWidth, Bounds.Top - FrameWidth - x)
        Dim c(2) As Curve

        ' Each curve ends where the next one starts, so the three form one closed path.
        c(0) = New CircleSegment(CirclePoints(0), CirclePoints(1), SmallCircle.Radius, True)
        c(1) = New LineSegment(CirclePoints(1), CirclePoints(2))
        c(2) = New LineSegment(CirclePoints(2), CirclePoints(0))

        Dim CurvePath As New List(Of Curve)(c)

        m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, TopRect, _
                       CurvePath, TopDLO))

        Dim TopLeftRect As RectangleF
        Dim TopRightRect As RectangleF

        ' Bottom Left
        TopLeftRect = New RectangleF(Bounds.Left + FrameWidth, Bounds.Bottom + FrameWidth, BottomLeftDLO.OpeningWidth - FrameWidth - MullionWidth / 2.0!, x - Bounds.Bottom - MullionWidth - FrameWidth)

        m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, TopLeftRect, BottomLeftDLO))

        ' Bottom Right
        TopRightRect = New RectangleF(Bounds.Left + FrameWidth + TopLeftRect.Width + MullionWidth, _
         Bounds.Bottom + FrameWidth, BottomRightDLO.OpeningWidth - FrameWidth - MullionWidth / 2.0!, x - Bounds.Bottom - MullionWidth - FrameWidth)

        ' The bottom-right light starts one full mullion width past the left light's end, and its
        ' width comes from its own opening width in the same way.
        m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, TopRightRect, BottomRightDLO))

    End Sub
	''' <summary>
	''' Builds the four-curve outline from Bounds and the shoulder height. The radius comes from
	''' three points: the two arc ends, plus the collar end mirrored across the tall side. This puts
	''' the circle's centre on the tall side's x, so the arc peaks at the top corner. Example: with
	''' left orientation, left 0 and width 100, the mirror point is at x 200 and the centre x at
	''' 100.
	''' </summary>
	Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
		Dim x As Double
		Dim shoulderHeight As Double = componentInfo.ShoulderHeight

		Dim defPoints() As PointF

		' Corner points at bottom.
		If (componentInfo.HorizontalOrientation = HorizontalOrientations.Left) Then
			' In left orientation the collar is low on the left and the right side rises to the
			' full height.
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
			' In every other orientation the full height is on the left and the collar is on the
			' right.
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

		' The arc runs from defPoints(0) to defPoints(1). The lines then go down the right side,
		' along the bottom and up the left side, back to the arc's start.
		c(0) = New CircleSegment(defPoints(0), defPoints(1), x, True)
		c(1) = New LineSegment(defPoints(1), defPoints(2))
		c(2) = New LineSegment(defPoints(2), defPoints(3))
		c(3) = New LineSegment(defPoints(3), defPoints(0))

		m_drawingPath = New List(Of Curve)(c)
	End Sub
	''' <summary>
	''' The outline must exist before CreateOpenings, which reads its arc. CreateOpenings fetches
	''' the Top, BottomLeft and BottomRight infos from DLOInfoCollection by key.
	''' </summary>
	Private Sub Initialize(ByVal componentInfo As ComponentInfo)
		CreateOutline(componentInfo)

		m_dloList = New List(Of Component)
		' Check drawing type.
		Debug.Assert(componentInfo.DrawingType = DrawingTypes.ArcHalf2H1W2W)

		Dim positions() As DLOPositions = { _
			DLOPositions.Top, _
			DLOPositions.Center, _
			DLOPositions.Bottom}
		' Set openings.
		CreateOpenings(componentInfo, positions)
	End Sub
#End Region
End Class
End Namespace
