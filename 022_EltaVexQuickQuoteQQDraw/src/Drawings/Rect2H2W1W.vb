'> SECTION Name Space Imports
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.Geometry
'< END SECTION

Namespace Drawings
	''' <summary>
	''' Draws one full-width opening with two side-by-side openings above it, separated by a
	''' horizontal transom.
	''' </summary>
	<DrawingTypeAttribute(DrawingType.Rect2H2W1W)> _
	Friend NotInheritable Class Rect2H2W1W
		Inherits Component

#Region " Variable Declarations "
		Private Const thisDrawingType As DrawingType = DrawingType.Rect2H2W1W
		Private dloList As ComponentCollection
		Private framingWidth As Double
		Private mullionWidth As Double
		''' <summary>
		''' Draw reads this and transomTop in pairs by index, so both arrays must stay the same
		''' length.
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
			' Initialize reads Me.Bounds, so it runs after the base constructor.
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
			' When IsMullComponent is true the surface extents are left untouched.
			If Not (IsMullComponent) Then
				Surface.SetDrawingExtents(Me.Bounds)
			End If
			' Openings are drawn first, so the frame outlines and transom lines that follow are
			' drawn over their edges.
			For Each dlo As Component In dloList
				dlo.Draw(Surface)
			Next

			With Surface
				.DrawRectangle(Me.Bounds)
				' A negative inflate shrinks every side by the framing width, e.g. 48 x 60 bounds
				' with framing 2 give a 44 x 56 inner frame.
				.DrawRectangle(RectangleF.Inflate(Me.Bounds, -Me.framingWidth, -Me.framingWidth))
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
		''' Initializes the Rect2H2W1W AD
		''' </summary>
		''' <param name="componentInfo"></param>
		''' <remarks></remarks>
		Private Sub Initialize(ByVal componentInfo As ComponentInfo)
			' Only checked in debug builds.
			Debug.Assert(componentInfo.DrawingType = thisDrawingType)

			Me.framingWidth = componentInfo.FramingWidth
			Me.mullionWidth = componentInfo.MullionWidth
			Dim frameMullWidth As Double
			' With CenterMullDoesNotHaveMull set, the vertical split takes no width from Left or
			' Right. The horizontal transom still uses the full mullion width.
			If (componentInfo.DrawingOptions And ComponentInfo.ComponentDrawingOptions.CenterMullDoesNotHaveMull) = 0 Then
				frameMullWidth = Me.mullionWidth
			Else
				frameMullWidth = 0
			End If

			'' store DLOs in a separate collection so we can add vertical divides later
			dloList = New ComponentCollection

			'' determine the coordinates of the DLOs in the component
			Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)
			' Bottom, Left and Right are read without a ContainsKey check, so componentInfo must
			' supply all three.
			Dim leftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Left)
			Dim rightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Right)

			' Example: opening 48 x 30 with framing 2 and mullion 2 gives 44 x 27. Framing comes
			' off both sides and half the mullion comes off the height.
			Dim bottomDLORect As RectangleF = New RectangleF( _
				Me.Bounds.Left + Me.framingWidth, _
				Me.Bounds.Bottom + Me.framingWidth, _
				bottomDLOInfo.OpeningWidth - (2.0 * Me.framingWidth), _
				bottomDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			' The upper row starts one mullion width beyond the bottom opening's Top edge.
			Dim leftDLORect As RectangleF = New RectangleF( _
				bottomDLORect.Left, _
				bottomDLORect.Top + Me.mullionWidth, _
				leftDLOInfo.OpeningWidth - (frameMullWidth * 0.5) - Me.framingWidth, _
				leftDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			Dim rightDLORect As RectangleF = New RectangleF( _
				leftDLORect.Right + frameMullWidth, _
				leftDLORect.Bottom, _
				rightDLOInfo.OpeningWidth - (frameMullWidth * 0.5) - Me.framingWidth, _
				rightDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth) - Me.framingWidth)

			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomDLORect, bottomDLOInfo))
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, leftDLORect, leftDLOInfo))
			dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rightDLORect, rightDLOInfo))

			ReDim transomBottom(0)
			ReDim transomTop(0)
			' The lines sit half a mullion either side of the bottom opening's height above the
			' bounds' Bottom, e.g. height 30 and mullion 2 give 29 and 31 above it.
			transomBottom(0) = Me.Bounds.Bottom + bottomDLOInfo.OpeningHeight - (0.5 * Me.mullionWidth)
			transomTop(0) = Me.Bounds.Bottom + bottomDLOInfo.OpeningHeight + (0.5 * Me.mullionWidth)
		End Sub

#End Region

	End Class

End Namespace
