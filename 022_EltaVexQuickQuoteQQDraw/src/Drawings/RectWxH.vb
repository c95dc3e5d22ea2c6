' Defines one sealed RectWxH subclass for each grid of W columns by H rows, and tags each with the
' DrawingType it handles. Each class has two constructors that call the RectWxH base constructor
' and then a private Initialize. Initialize checks in debug builds that the ComponentInfo matches
' the class and passes CreateOpenings a two-dimensional DLOPosition grid, indexed row first and
' column second. The third argument to CreateOpenings is Nothing in every layout except 2W1H and
' 3W1H. Those two add a three-dimensional array that names a lower and an upper position for each
' cell of their single row.
Option Explicit On
Option Strict On

Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Interfaces

Namespace Drawings

		<DrawingTypeAttribute(DrawingType.Rect1W3H)> _
		Friend NotInheritable Partial Class Rect1W3H
				Inherits RectWxH

				''' <summary>
				''' Repeats the value in the attribute above so Initialize can check the incoming
				''' ComponentInfo against it. If this class is copied for a new layout, the
				''' attribute and this constant must be changed together.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect1W3H

				''' <summary>
				''' VB requires the base constructor call to come first, so the openings are created
				''' only after RectWxH has been built from the same componentInfo.
				''' </summary>
				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				''' <summary>
				''' Gives the same layout as the other constructor. x and y go to the base
				''' constructor unchanged and play no part in choosing the openings.
				''' </summary>
				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				''' <summary>
				''' Both constructors share this method, so each class defines its opening layout in
				''' one place.
				''' </summary>
				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						' Debug.Assert is compiled out of release builds, so a mismatched
						' ComponentInfo is caught only while debugging. In a release build the
						' layout below is applied without any check.
						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' The bounds (2, 0) are upper bounds, so the grid is 3 rows by 1 column:
						' Bottom, Center and Top in that order.
						CreateOpenings(New DLOPosition(2, 0) { _
						{DLOPosition.Bottom}, _
						{DLOPosition.Center}, _
						{DLOPosition.Top}}, componentInfo, Nothing)

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect1W4H)> _
		Friend NotInheritable Partial Class Rect1W4H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above for the assert in Initialize
				''' to pass.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect1W4H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' The bounds (3, 0) make 4 rows by 1 column. The initializer's shape must
						' match the declared bounds, or the code does not compile.
						CreateOpenings(New DLOPosition(3, 0) { _
						{DLOPosition.Bottom}, _
						{DLOPosition.LowerCenter}, _
						{DLOPosition.UpperCenter}, _
						{DLOPosition.Top}}, componentInfo, Nothing)

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect2W1H)> _
		Friend NotInheritable Partial Class Rect2W1H
				Inherits RectWxH

				Private Const thisDrawingType As DrawingType = DrawingType.Rect2W1H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						' This is the only Initialize whose layout depends on the ComponentInfo
						' contents, not just on its DrawingType.
						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' Chooses which column's sub-positions use the center names. If
						' LowerCenterRight is a key, the right column gets LowerCenterRight and
						' UpperCenterRight and the left gets LowerLeft and UpperLeft. Otherwise
						' the left column gets LowerCenterLeft and UpperCenterLeft and the right
						' gets LowerRight and UpperRight.
						If componentInfo.DLOInfoCollection.ContainsKey(DLOPosition.LowerCenterRight) Then
								' The sub-array bounds (0, 1, 1) give 1 row by 2 columns by 2
								' entries. Grid cell (0, 0), Left, lines up with sub-array cell
								' (0, 0, *), and Right with (0, 1, *). Each pair lists the Lower
								' name before the Upper one.
								CreateOpenings(New DLOPosition(0, 1) { _
								{DLOPosition.Left, DLOPosition.Right}}, componentInfo, New DLOPosition(0, 1, 1) { _
								{ _
										{DLOPosition.LowerLeft, DLOPosition.UpperLeft}, _
										{DLOPosition.LowerCenterRight, DLOPosition.UpperCenterRight} _
								}})
						Else
								' Reached whenever LowerCenterRight is absent, including when the
								' collection holds neither center key.
								CreateOpenings(New DLOPosition(0, 1) { _
								{DLOPosition.Left, DLOPosition.Right}}, componentInfo, New DLOPosition(0, 1, 1) { _
								{ _
										{DLOPosition.LowerCenterLeft, DLOPosition.UpperCenterLeft}, _
										{DLOPosition.LowerRight, DLOPosition.UpperRight} _
								}})
						End If

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect2W2H)> _
		Friend NotInheritable Partial Class Rect2W2H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect2W2H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' The bounds (1, 1) give 2 rows by 2 columns. Row 0 holds the Lower names
						' and row 1 the Upper names, with the left column before the right.
						CreateOpenings(New DLOPosition(1, 1) { _
						{DLOPosition.LowerLeft, DLOPosition.LowerRight}, _
						{DLOPosition.UpperLeft, DLOPosition.UpperRight}}, componentInfo, Nothing)

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect2W3H)> _
		Friend NotInheritable Partial Class Rect2W3H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect2W3H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' 3 rows by 2 columns. The middle row uses the plain Left and Right names
						' between the Lower and Upper rows.
						CreateOpenings(New DLOPosition(2, 1) { _
						{DLOPosition.LowerLeft, DLOPosition.LowerRight}, _
						{DLOPosition.Left, DLOPosition.Right}, _
						{DLOPosition.UpperLeft, DLOPosition.UpperRight}}, componentInfo, Nothing)

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect2W4H)> _
		Friend NotInheritable Partial Class Rect2W4H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect2W4H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' 4 rows by 2 columns, in Bottom, Lower, Upper, Top order. The name's
						' prefix follows the row index and its suffix follows the column index.
						CreateOpenings(New DLOPosition(3, 1) { _
						{DLOPosition.BottomLeft, DLOPosition.BottomRight}, _
						{DLOPosition.LowerLeft, DLOPosition.LowerRight}, _
						{DLOPosition.UpperLeft, DLOPosition.UpperRight}, _
						{DLOPosition.TopLeft, DLOPosition.TopRight}}, componentInfo, Nothing)

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect3W1H)> _
		Friend NotInheritable Partial Class Rect3W1H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect3W1H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' One row of three cells. The sub-array (0, 2, 1) gives each of Left,
						' Center and Right a Lower and an Upper name. Unlike 2W1H there is no
						' branch, because the middle column always uses the Center names.
						CreateOpenings(New DLOPosition(0, 2) { _
						{DLOPosition.Left, DLOPosition.Center, DLOPosition.Right}}, componentInfo, New DLOPosition(0, 2, 1) { _
						{ _
								{DLOPosition.LowerLeft, DLOPosition.UpperLeft}, _
								{DLOPosition.LowerCenter, DLOPosition.UpperCenter}, _
								{DLOPosition.LowerRight, DLOPosition.UpperRight} _
						}})

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect3W2H)> _
		Friend NotInheritable Partial Class Rect3W2H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect3W2H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' 2 rows by 3 columns. The middle column uses Bottom and Top, not
						' LowerCenter and UpperCenter as in 3W4H.
						CreateOpenings(New DLOPosition(1, 2) { _
						{DLOPosition.LowerLeft, DLOPosition.Bottom, DLOPosition.LowerRight}, _
						{DLOPosition.UpperLeft, DLOPosition.Top, DLOPosition.UpperRight}}, componentInfo, Nothing)

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect3W3H)> _
		Friend NotInheritable Partial Class Rect3W3H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect3W3H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' 3 rows by 3 columns, with Center in the middle cell. Rows keep the same
						' lower-to-upper order as the other grids.
						CreateOpenings(New DLOPosition(2, 2) { _
						{DLOPosition.LowerLeft, DLOPosition.Bottom, DLOPosition.LowerRight}, _
						{DLOPosition.Left, DLOPosition.Center, DLOPosition.Right}, _
						{DLOPosition.UpperLeft, DLOPosition.Top, DLOPosition.UpperRight}}, componentInfo, Nothing)

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect3W4H)> _
		Friend NotInheritable Partial Class Rect3W4H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect3W4H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' 4 rows by 3 columns. The middle column runs Bottom, LowerCenter,
						' UpperCenter, Top, the same names as the single column of 1W4H.
						CreateOpenings(New DLOPosition(3, 2) { _
						{DLOPosition.BottomLeft, DLOPosition.Bottom, DLOPosition.BottomRight}, _
						{DLOPosition.LowerLeft, DLOPosition.LowerCenter, DLOPosition.LowerRight}, _
						{DLOPosition.UpperLeft, DLOPosition.UpperCenter, DLOPosition.UpperRight}, _
						{DLOPosition.TopLeft, DLOPosition.Top, DLOPosition.TopRight}}, componentInfo, Nothing)

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect4W1H)> _
		Friend NotInheritable Partial Class Rect4W1H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect4W1H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' 1 row by 4 columns with Nothing as the third argument, even though 2W1H
						' and 3W1H pass sub-positions for their single row.
						CreateOpenings(New DLOPosition(0, 3) { _
						{DLOPosition.Left, DLOPosition.CenterLeft, DLOPosition.CenterRight, DLOPosition.Right}}, componentInfo, Nothing)

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect4W2H)> _
		Friend NotInheritable Partial Class Rect4W2H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect4W2H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' 2 rows by 4 columns. The two inner columns use the CenterLeft and
						' CenterRight suffixes.
						CreateOpenings(New DLOPosition(1, 3) { _
						{DLOPosition.LowerLeft, DLOPosition.LowerCenterLeft, DLOPosition.LowerCenterRight, DLOPosition.LowerRight}, _
						{DLOPosition.UpperLeft, DLOPosition.UpperCenterLeft, DLOPosition.UpperCenterRight, DLOPosition.UpperRight}}, componentInfo, Nothing)

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect4W3H)> _
		Friend NotInheritable Partial Class Rect4W3H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect4W3H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' 3 rows by 4 columns. The middle row drops the Lower and Upper prefixes,
						' as in 2W3H.
						CreateOpenings(New DLOPosition(2, 3) { _
						{DLOPosition.LowerLeft, DLOPosition.LowerCenterLeft, DLOPosition.LowerCenterRight, DLOPosition.LowerRight}, _
						{DLOPosition.Left, DLOPosition.CenterLeft, DLOPosition.CenterRight, DLOPosition.Right}, _
						{DLOPosition.UpperLeft, DLOPosition.UpperCenterLeft, DLOPosition.UpperCenterRight, DLOPosition.UpperRight}}, componentInfo, Nothing)

				End Sub

		End Class

		<DrawingTypeAttribute(DrawingType.Rect4W4H)> _
		Friend NotInheritable Partial Class Rect4W4H
				Inherits RectWxH

				''' <summary>
				''' Must equal the DrawingType in the attribute above.
				''' </summary>
				Private Const thisDrawingType As DrawingType = DrawingType.Rect4W4H

				Public Sub New(ByVal componentInfo As ComponentInfo)

						MyBase.New(componentInfo)
						Initialize(componentInfo)

				End Sub

				Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

						MyBase.New(x, y, componentInfo)
						Initialize(componentInfo)

				End Sub

				Private Sub Initialize(ByVal componentInfo As ComponentInfo)

						Debug.Assert(componentInfo.DrawingType = thisDrawingType)

						' 4 rows by 4 columns, 16 names in all. Each row combines its Bottom,
						' Lower, Upper or Top prefix with Left, CenterLeft, CenterRight and Right
						' in column order.
						CreateOpenings(New DLOPosition(3, 3) { _
						{DLOPosition.BottomLeft, DLOPosition.BottomCenterLeft, DLOPosition.BottomCenterRight, DLOPosition.BottomRight}, _
						{DLOPosition.LowerLeft, DLOPosition.LowerCenterLeft, DLOPosition.LowerCenterRight, DLOPosition.LowerRight}, _
						{DLOPosition.UpperLeft, DLOPosition.UpperCenterLeft, DLOPosition.UpperCenterRight, DLOPosition.UpperRight}, _
						{DLOPosition.TopLeft, DLOPosition.TopCenterLeft, DLOPosition.TopCenterRight, DLOPosition.TopRight}}, componentInfo, Nothing)

				End Sub

		End Class

End Namespace
