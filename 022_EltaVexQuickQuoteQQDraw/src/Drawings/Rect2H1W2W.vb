'> SECTION Name Space Imports
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.Geometry
'< END SECTION

Namespace Drawings
	''' <summary>
	''' Lays out a frame as three rectangular lights: Left and Right side by side, plus a Top light
	''' spanning both. Midrails can optionally split the Left and Right lights. Both constructors
	''' run Initialize after the base constructor, and Initialize sets every field that Draw later
	''' reads.
	''' </summary>
	<DrawingTypeAttribute(DrawingType.Rect2H1W2W)> _
	Friend NotInheritable Class Rect2H1W2W
		Inherits Component

#Region " Variable Declarations "
		Private Const thisDrawingType As DrawingType = DrawingType.Rect2H1W2W
		''' <summary>
		''' Holds the light components in creation order: Left, Right, Top, then any midrail lights.
		''' Draw renders them in this order.
		''' </summary>
		Private dloList As ComponentCollection
		Private framingWidth As Double
		Private mullionWidth As Double
		''' <summary>
		''' Paired by index with transomTop, so both arrays must have the same length. Each pair
		''' gives the y values of one horizontal line drawn across the inner frame edge.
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
			' When IsMullComponent is true, this component leaves the surface's extents unchanged
			' and draws within whatever extents are already set.
			If Not (IsMullComponent) Then
				Surface.SetDrawingExtents(Me.Bounds)
			End If
			' The lights are drawn first, so the outer outline, the inner outline and the divide
			' lines are drawn over their edges.
			For Each dlo As Component In dloList
				dlo.Draw(Surface)
			Next

			With Surface
				.DrawRectangle(Me.Bounds)
				' This is the inner frame edge, made by inflating Bounds by minus framingWidth on
				' each axis. For example, a 100 by 80 bounds with framing 3 gives 94 by 74.
				.DrawRectangle(RectangleF.Inflate(Me.Bounds, -Me.framingWidth, -Me.framingWidth))
				' Initialize always sizes these arrays, so in this class the check only matters if
				' Draw somehow runs before Initialize has completed.
				If Not IsNothing(transomBottom) Then
					For i As Integer = 0 To transomBottom.Length - 1
						.DrawLine(Me.Bounds.Left + Me.framingWidth, transomBottom(i), Me.Bounds.Right - Me.framingWidth, transomBottom(i))
						.DrawLine(Me.Bounds.Left + Me.framingWidth, transomTop(i), Me.Bounds.Right - Me.framingWidth, transomTop(i))
					Next
				End If
			End With
		End Sub
#End Region

#Region " Private Methods "
		''' <summary>
		'''	Create a midrail DLO if desired, and add it to the temp dloList
		''' </summary>
		''' <param name="componentInfo"></param>
		''' <param name="dloPosition"></param>
		''' <param name="dloBounds"></param>
		''' <remarks></remarks>
		Private Sub CreateMidRailDLO(ByVal componentInfo As ComponentInfo, ByVal dloPosition As DLO.DLOPosition, ByVal dloBounds As RectangleF)
			' Only positions that have info produce a light; a missing position is skipped
			' silently. The given rectangle is used unchanged.
			With componentInfo.DLOInfoCollection
				If .ContainsKey(dloPosition) Then
					dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloBounds, .Item(dloPosition)))
				End If
			End With
		End Sub

		''' <summary>
		''' Initializes the Rect2H1W2W AD
		''' </summary>
		''' <param name="componentInfo"></param>
		''' <remarks></remarks>
		Private Sub Initialize(ByVal componentInfo As ComponentInfo)
			' This check runs only in debug builds. In a release build, info of another drawing
			' type is still laid out with this class's geometry.
			Debug.Assert(componentInfo.DrawingType = thisDrawingType)

			Me.framingWidth = componentInfo.FramingWidth
			Me.mullionWidth = componentInfo.MullionWidth
			Dim visibleMullWidth As Double
			' When the CenterMullDoesNotHaveMull flag is set, the vertical divide takes no width,
			' so Left and Right meet and lose only framing. The horizontal divide always uses the
			' full mullionWidth.
			If (componentInfo.DrawingOptions And ComponentInfo.ComponentDrawingOptions.CenterMullDoesNotHaveMull) = 0 Then
				visibleMullWidth = Me.mullionWidth
			Else
				visibleMullWidth = 0
			End If

			'' store DLOs in a separate collection so we can add midrails later
			dloList = New ComponentCollection

			'' determine the coordinates of the DLOs in the component
			Dim leftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Left)
			' Left, Right and Top are read directly, with none of the ContainsKey checks that the
			' optional midrail positions get.
			Dim rightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Right)
			Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)

			' A side light loses framing on its outer side and half the visible mullion on its
			' inner side. For example, opening width 30, mullion 2 and framing 3 give 30 - 1 - 3 =
			' 26. Heights lose half the mullion plus framing in the same way.
			Dim leftDLORect As RectangleF = New RectangleF( _
				Me.Bounds.Left + Me.framingWidth, _
				Me.Bounds.Bottom + Me.framingWidth, _
				leftDLOInfo.OpeningWidth - (0.5 * visibleMullWidth) - Me.framingWidth, _
				leftDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			' The Right light starts one visible mullion past the Left light's Right edge and
			' shares its Bottom, so the two lights stay aligned.
			Dim rightDLORect As RectangleF = New RectangleF( _
				leftDLORect.Right + visibleMullWidth, _
				leftDLORect.Bottom, _
				rightDLOInfo.OpeningWidth - (0.5 * visibleMullWidth) - Me.framingWidth, _
				rightDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			' The Top light meets the frame on both sides, so its width loses framing twice (60 -
			' 6 = 54 with framing 3). It starts one mullion width past the Left light's Top edge,
			' leaving room for the horizontal divide.
			Dim topDLORect As RectangleF = New RectangleF( _
				leftDLORect.Left, _
				leftDLORect.Top + Me.mullionWidth, _
				topDLOInfo.OpeningWidth - (2.0 * Me.framingWidth), _
				topDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)


			' The main lights are added before any midrail lights, so Draw renders them first.
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, leftDLORect, leftDLOInfo))
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rightDLORect, rightDLOInfo))
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, topDLORect, topDLOInfo))

			'' determine if midrails are required and if so create them
			Dim leftDLORectLower As RectangleF
			If componentInfo.MidRailRequired Then
				Dim leftDLORectUpper As New RectangleF
				' Splits the Left light into lower and upper bounds at MidRailPosition, using
				' MidRailHeight. The Right light is split the same way below.
				DrawingElement.CreateMidrailBounds( _
					leftDLORect, _
					componentInfo.MidRailPosition, _
					componentInfo.MidRailHeight, _
					leftDLORectLower, _
					leftDLORectUpper)

				Dim rightDLORectLower As New RectangleF
				Dim rightDLORectUpper As New RectangleF
				DrawingElement.CreateMidrailBounds( _
					rightDLORect, _
					componentInfo.MidRailPosition, _
					componentInfo.MidRailHeight, _
					rightDLORectLower, _
					rightDLORectUpper)

				' Either of two position names can claim each half. Absent names are skipped. If
				' both names for a half have info, two lights with identical bounds are added.
				CreateMidRailDLO(componentInfo, DLO.DLOPosition.LowerLeft, leftDLORectLower)
				CreateMidRailDLO(componentInfo, DLO.DLOPosition.UpperLeft, leftDLORectUpper)
				CreateMidRailDLO(componentInfo, DLO.DLOPosition.LowerCenterRight, rightDLORectLower)
				CreateMidRailDLO(componentInfo, DLO.DLOPosition.UpperCenterRight, rightDLORectUpper)
				CreateMidRailDLO(componentInfo, DLO.DLOPosition.LowerCenterLeft, leftDLORectLower)
				CreateMidRailDLO(componentInfo, DLO.DLOPosition.UpperCenterLeft, leftDLORectUpper)
				CreateMidRailDLO(componentInfo, DLO.DLOPosition.LowerRight, rightDLORectLower)
				CreateMidRailDLO(componentInfo, DLO.DLOPosition.UpperRight, rightDLORectUpper)
			End If

			' Each array gets one element, so Draw draws exactly one pair of horizontal lines.
			ReDim transomBottom(0)
			ReDim transomTop(0)
			' The lines sit half a mullion either side of the Left opening height. For example,
			' height 40 and mullion 2 give 39 and 41.
			transomBottom(0) = leftDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth)
			transomTop(0) = leftDLOInfo.OpeningHeight + (0.5 * Me.mullionWidth)
		End Sub
#End Region

	End Class
End Namespace
