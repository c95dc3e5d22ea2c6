'> SECTION Name Space Imports
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.Geometry
'< END SECTION

Namespace Drawings
	''' <summary>
	''' Lays out a frame as four lights side by side plus a Top light spanning them, with no midrail
	''' handling. The lower lights come from the LowerLeft, LowerCenterLeft, LowerCenterRight and
	''' LowerRight positions.
	''' </summary>
	<DrawingTypeAttribute(DrawingType.Rect2H1W4W)> _
	Friend NotInheritable Class Rect2H1W4W
		Inherits Component

#Region " Variable Declarations "
		Private Const thisDrawingType As DrawingType = DrawingType.Rect2H1W4W
		''' <summary>
		''' Created at the end of Initialize and filled in the order left, centerLeft, centerRight,
		''' right, top. Draw renders them in that order.
		''' </summary>
		Private dloList As ComponentCollection
		Private framingWidth As Double
		Private mullionWidth As Double
		''' <summary>
		''' Must match transomTop in length, because Draw reads both arrays with the same index.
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
			' Only a component that is not a mull component sets the surface's drawing extents.
			If Not (IsMullComponent) Then
				Surface.SetDrawingExtents(Me.Bounds)
			End If
			' The lights are drawn first, and the frame outlines and divide lines go over their
			' edges.
			For Each dlo As Component In dloList
				dlo.Draw(Surface)
			Next

			With Surface
				.DrawRectangle(Me.Bounds)
				' Inner frame edge: for example, 160 by 80 bounds with framing 3 give 154 by 74.
				.DrawRectangle(RectangleF.Inflate(Me.Bounds, -Me.framingWidth, -Me.framingWidth))
				If Not IsNothing(transomBottom) Then
					' With the single-element arrays set by Initialize, this loop runs once.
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
		''' Initializes the Rect2H1W4W AD
		''' </summary>
		''' <param name="componentInfo"></param>
		''' <remarks></remarks>
		Private Sub Initialize(ByVal componentInfo As ComponentInfo)
			' This check is effective in debug builds only.
			Debug.Assert(componentInfo.DrawingType = thisDrawingType)

			Me.framingWidth = componentInfo.FramingWidth
			Me.mullionWidth = componentInfo.MullionWidth
			Dim frameMullWidth As Double
			' When the flag is set, the three vertical divides take no width and the four lights
			' meet. The horizontal divide keeps the full mullionWidth.
			If (componentInfo.DrawingOptions And ComponentInfo.ComponentDrawingOptions.CenterMullDoesNotHaveMull) = 0 Then
				frameMullWidth = Me.mullionWidth
			Else
				frameMullWidth = 0
			End If

			'' determine the coordinates of the DLOs in the component
			Dim lowerCenterLeftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerCenterLeft)
			' All five positions are read directly, with no ContainsKey check.
			Dim lowerCenterRightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerCenterRight)
			Dim lowerLeftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerLeft)
			Dim lowerRightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerRight)
			Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)

			' The leftmost light loses framing plus half the divide. For example, opening 25,
			' mullion 2 and framing 3 give 21.
			Dim leftDLORect As RectangleF = New RectangleF( _
				Me.Bounds.Left + Me.framingWidth, _
				Me.Bounds.Bottom + Me.framingWidth, _
				lowerLeftDLOInfo.OpeningWidth - (0.5 * frameMullWidth) - Me.framingWidth, _
				lowerLeftDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			' An inner light has a divide on both sides, so it loses a full frameMullWidth and no
			' framing (22 - 2 = 20). It starts one divide past its neighbour's Right edge and
			' shares its Bottom.
			Dim centerLeftDLORect As RectangleF = New RectangleF( _
				leftDLORect.Right + frameMullWidth, _
				leftDLORect.Bottom, _
				lowerCenterLeftDLOInfo.OpeningWidth - frameMullWidth, _
				lowerCenterLeftDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			Dim centerRightDLORect As RectangleF = New RectangleF( _
				centerLeftDLORect.Right + frameMullWidth, _
				centerLeftDLORect.Bottom, _
				lowerCenterRightDLOInfo.OpeningWidth - frameMullWidth, _
				lowerCenterRightDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			' The rightmost light mirrors the leftmost one, losing framing plus half the divide.
			Dim rightDLORect As RectangleF = New RectangleF( _
				centerRightDLORect.Right + frameMullWidth, _
				centerRightDLORect.Bottom, _
				lowerRightDLOInfo.OpeningWidth - (0.5 * frameMullWidth) - Me.framingWidth, _
				lowerRightDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			' The Top light spans the frame, losing framing twice, and is offset one mullion width
			' from the left light's Top edge.
			Dim topDLORect As RectangleF = New RectangleF( _
				leftDLORect.Left, _
				leftDLORect.Top + Me.mullionWidth, _
				topDLOInfo.OpeningWidth - (2.0 * Me.framingWidth), _
				topDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			' The list is created after all the rectangles are computed, since no later additions
			' follow.
			dloList = New ComponentCollection
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, leftDLORect, lowerLeftDLOInfo))
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, centerLeftDLORect, lowerCenterLeftDLOInfo))
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, centerRightDLORect, lowerCenterRightDLOInfo))
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rightDLORect, lowerRightDLOInfo))
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, topDLORect, topDLOInfo))

			' Each array holds one entry, giving one horizontal divide.
			ReDim transomBottom(0)
			ReDim transomTop(0)
			' The divide is taken from the LowerCenterLeft opening height, half a mullion either
			' side. For example, 40 and 2 give 39 and 41.
			transomBottom(0) = lowerCenterLeftDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth)
			transomTop(0) = lowerCenterLeftDLOInfo.OpeningHeight + (0.5 * Me.mullionWidth)
		End Sub

#End Region

	End Class
End Namespace
