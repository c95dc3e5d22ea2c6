'> SECTION Name Space Imports
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.Geometry
'< END SECTION

Namespace Drawings
	''' <summary>
	''' Lays out a frame as three lights side by side (Left, Center, Right) plus a Top light
	''' spanning them all. A midrail splits one of the three lights whenever both its lower and
	''' upper positions have info; no MidRailRequired flag is consulted.
	''' </summary>
	<DrawingTypeAttribute(DrawingType.Rect2H1W3W)> _
	Friend NotInheritable Class Rect2H1W3W
		Inherits Component

#Region " Variable Declarations "
		Private Const thisDrawingType As DrawingType = DrawingType.Rect2H1W3W
		''' <summary>
		''' Holds the lights in creation order: Left, Center, Right, Top, then any lower/upper
		''' pairs. Draw renders them in this order.
		''' </summary>
		Private dloList As ComponentCollection
		Private framingWidth As Double
		Private mullionWidth As Double
		''' <summary>
		''' Must stay the same length as transomTop, because Draw indexes both arrays with one
		''' counter.
		''' </summary>
		Private transomBottom() As Double
		Private transomTop() As Double
#End Region

#Region " Constructors "
		''' <summary>
		''' Constructor
		''' </summary>
		''' <param name="componentInfo"></param>
		''' <remarks></remarks>
		Public Sub New(ByVal componentInfo As ComponentInfo)
			MyBase.New(componentInfo)
			Initialize(componentInfo)
		End Sub

		''' <summary>
		''' Constructor
		''' </summary>
		''' <param name="x"></param>
		''' <param name="y"></param>
		''' <param name="componentInfo"></param>
		''' <remarks></remarks>
		Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
			MyBase.New(x, y, componentInfo)
			Initialize(componentInfo)
		End Sub
#End Region

#Region " Base Class Overrides "
		''' <summary>
		''' Renders the AD onto the drawing surface
		''' </summary>
		''' <param name="Surface"></param>
		''' <remarks></remarks>
		Public Overrides Sub Draw(ByVal Surface As IDraw)
			' A mull component leaves the surface extents as they are; otherwise the extents are
			' set to this component's bounds.
			If Not (IsMullComponent) Then
				Surface.SetDrawingExtents(Me.Bounds)
			End If
			' The lights are rendered before the outlines, so the frame edges and divide lines are
			' drawn on top of them.
			For Each dlo As Component In dloList
				dlo.Draw(Surface)
			Next

			With Surface
				.DrawRectangle(Me.Bounds)
				' Bounds inflated by minus framingWidth gives the inner frame edge. For example,
				' 120 by 80 with framing 3 gives 114 by 74.
				.DrawRectangle(RectangleF.Inflate(Me.Bounds, -Me.framingWidth, -Me.framingWidth))
				If Not IsNothing(transomBottom) Then
					For i As Integer = 0 To transomBottom.Length - 1
						' Each line spans the inner frame edges, from Left + framing to Right -
						' framing.
						.DrawLine(Me.Bounds.Left + Me.framingWidth, transomBottom(i), Me.Bounds.Right - Me.framingWidth, transomBottom(i))
						.DrawLine(Me.Bounds.Left + Me.framingWidth, transomTop(i), Me.Bounds.Right - Me.framingWidth, transomTop(i))
					Next
				End If
			End With
		End Sub
#End Region

#Region " Private Methods "

		''' <summary>
		''' Determine the dimensions of the midrails to be added to the DLO and add
		''' them to the temp dlo collection
		''' </summary>
		''' <param name="outerBounds"></param>
		''' <param name="componentInfo"></param>
		''' <param name="dloPositionLower"></param>
		''' <param name="dloPositionUpper"></param>
		''' <remarks></remarks>
		Private Sub CreateMidRailDLO(ByVal outerBounds As RectangleF, ByVal componentInfo As ComponentInfo, ByVal dloPositionLower As DLO.DLOPosition, ByVal dloPositionUpper As DLO.DLOPosition)
			' The two halves are created together: both are added, or neither is. A lower position
			' without its upper, or an upper without its lower, adds nothing.
			Dim boundsLower As RectangleF
			Dim boundsUpper As RectangleF
			With componentInfo.DLOInfoCollection
				If .ContainsKey(dloPositionLower) AndAlso .ContainsKey(dloPositionUpper) Then
					' Splits outerBounds at MidRailPosition, using MidRailHeight, into the lower
					' and upper bounds used below.
					DrawingElement.CreateMidrailBounds( _
						outerBounds, _
						componentInfo.MidRailPosition, _
						componentInfo.MidRailHeight, _
						boundsLower, boundsUpper)
					' The lower light is appended before the upper one.
					dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, boundsLower, .Item(dloPositionLower)))
					dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, boundsUpper, .Item(dloPositionUpper)))
				End If
			End With
		End Sub

		''' <summary>
		''' Initializes the Rect2H1W3W AD
		''' </summary>
		''' <param name="componentInfo"></param>
		''' <remarks></remarks>
		Private Sub Initialize(ByVal componentInfo As ComponentInfo)
			' This check applies in debug builds only; release builds lay out any info with this
			' class's geometry.
			Debug.Assert(componentInfo.DrawingType = thisDrawingType)

			Me.framingWidth = componentInfo.FramingWidth
			Me.mullionWidth = componentInfo.MullionWidth
			Dim visibleMullWidth As Double
			' When CenterMullDoesNotHaveMull is set, the vertical divides take no width, so
			' adjacent lights touch. The horizontal divide still uses the full mullionWidth.
			If (componentInfo.DrawingOptions And ComponentInfo.ComponentDrawingOptions.CenterMullDoesNotHaveMull) = 0 Then
				visibleMullWidth = Me.mullionWidth
			Else
				visibleMullWidth = 0
			End If

			'' store DLOs in a separate collection so we can add midrails later
			dloList = New ComponentCollection

			'' determine the coordinates of the DLOs in the component
			Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
			' All four main positions are read directly, with no ContainsKey check.
			Dim leftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Left)
			Dim rightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Right)
			Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)

			' The outer lights lose framing plus half the visible mullion. For example, opening
			' 30, mullion 2 and framing 3 give 26.
			Dim leftDLORect As RectangleF = New RectangleF( _
				Me.Bounds.Left + Me.framingWidth, _
				Me.Bounds.Bottom + Me.framingWidth, _
				leftDLOInfo.OpeningWidth - (visibleMullWidth * 0.5) - Me.framingWidth, _
				leftDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			' The Center light has a mullion on both sides, so it loses half a visible mullion on
			' each side and no framing. For example, opening 20 and mullion 2 give 18; with the
			' flag set, it keeps the full 20.
			Dim centerDLORect As RectangleF = New RectangleF( _
				leftDLORect.Right + visibleMullWidth, _
				leftDLORect.Bottom, _
				centerDLOInfo.OpeningWidth - visibleMullWidth, _
				centerDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			' The Right light is chained from the Center light, one visible mullion past its Right
			' edge, and shares its Bottom.
			Dim rightDLORect As RectangleF = New RectangleF( _
				centerDLORect.Right + visibleMullWidth, _
				centerDLORect.Bottom, _
				rightDLOInfo.OpeningWidth - (visibleMullWidth * 0.5) - Me.framingWidth, _
				rightDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			' The Top light loses framing on both sides (60 - 6 = 54 with framing 3) and starts
			' one mullion width past the Left light's Top edge.
			Dim topDLORect As RectangleF = New RectangleF( _
				leftDLORect.Left, _
				leftDLORect.Top + Me.mullionWidth, _
				topDLOInfo.OpeningWidth - (2.0 * Me.framingWidth), _
				topDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			' The main lights are added before the midrail calls, so they are drawn first.
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, leftDLORect, leftDLOInfo))
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, centerDLORect, centerDLOInfo))
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rightDLORect, rightDLOInfo))
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, topDLORect, topDLOInfo))

			'' create the midrail DLOs as needed
			CreateMidRailDLO(leftDLORect, componentInfo, DLO.DLOPosition.LowerLeft, DLO.DLOPosition.UpperLeft)
			' Each lower light is checked for its own midrail pair. Any light whose pair lacks
			' info stays whole.
			CreateMidRailDLO(centerDLORect, componentInfo, DLO.DLOPosition.LowerCenter, DLO.DLOPosition.UpperCenter)
			CreateMidRailDLO(rightDLORect, componentInfo, DLO.DLOPosition.LowerRight, DLO.DLOPosition.UpperRight)

			' A single element in each array gives one horizontal divide.
			ReDim transomBottom(0)
			ReDim transomTop(0)
			' The divide is centred on the Left opening height, half a mullion either side. For
			' example, height 40 and mullion 2 give 39 and 41.
			transomBottom(0) = leftDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth)
			transomTop(0) = leftDLOInfo.OpeningHeight + (0.5 * Me.mullionWidth)
		End Sub

#End Region

	End Class
End Namespace
