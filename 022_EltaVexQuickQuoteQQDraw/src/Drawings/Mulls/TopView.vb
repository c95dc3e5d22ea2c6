' Top-view drawings for corner and bay mulls, which Mull.CreateDrawing finds through their
' MullTypeAttribute. Each constructor passes the info's bounds to Mull, then CreateMull recomputes
' the height from the frame sizes and opening angle and fills a component list. Draw sets the
' surface extents to the final bounds and draws those components in the order they were added. The
' info needs parts under keys "A1" and "A2" ("A1" to "A3" for the bay) and a set angle and drawing
' unit; otherwise a lookup returns Nothing or a getter throws.
Option Strict On
Option Explicit On 
Option Infer Off
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports System.Runtime.InteropServices

Namespace Drawings.Mulls
	<MullTypeAttribute(Mulls.MullType.Corner_TopView)> Friend Class Corner_TopView
		Inherits Mull

		Private Const thisDrawingType As MullType = MullType.Corner_TopView
		Private componentList As ComponentCollection
		Private mullBounds As RectangleF

#Region "Constructors"

		Public Sub New(ByVal mullInfo As MullInfo)
			MyBase.New(mullInfo.Bounds, MullType.Corner_TopView)
			' The assert runs only in debug builds; release builds rely on CreateDrawing having
			' chosen this class from the same mull type.
			System.Diagnostics.Debug.Assert(mullinfo.MullType = thisDrawingType)

			componentList = New ComponentCollection()
			CreateMull(mullInfo)

		End Sub

#End Region

#Region "Methods"

		Public Overloads Overrides Sub Draw(ByVal Surface As IDraw)

			' Extents come from Bounds, which already include the height set in CreateMull.
			Surface.SetDrawingExtents(Me.Bounds)

			Dim cmp As Component
			For Each cmp In componentList
				cmp.Draw(Surface)
			Next

		End Sub

#End Region

#Region "Private Methods"

		Private Sub CreateMull(ByVal mullInfo As MullInfo)

			' "A1" is taken as the left frame and "A2" as the right; a missing key yields Nothing,
			' and the first property read on it fails.
			Dim leftFrame As ComponentInfo = mullInfo.Components.Item("A1")
			Dim rightFrame As ComponentInfo = mullInfo.Components.Item("A2")

			Dim distanceFromFrame As Double

			If mullInfo.DrawingUnit = MeasurementUnit.Inch Then
				distanceFromFrame = 2.0 ' 2 inch spacing between Frame and Mull
			Else
				' Any unit other than Inch gets 50.8, which is 2 × 25.4, the same gap expressed in
				' millimetres.
				distanceFromFrame = 50.8 ' 2 inch spacing between Frame and Mull
			End If

			If mullInfo.HorizontalOrientation = HorizontalOrientation.Left Then
				' Height is the left frame's height plus the gap plus the angled frame's depth.
				' For example, Inch units, a 30° opening and a left frame 36 wide and 4 high give
				' 4 + 2 + 0.5 × 36 = 24.
				Me.SetHeight(((leftFrame.Height + distanceFromFrame) + (Math.Sin(mullInfo.OpeningAngle * Math.PI / 180) * leftFrame.Width)))
			Else
				Me.SetHeight(leftFrame.Height + distanceFromFrame + (Math.Sin(mullInfo.OpeningAngle * Math.PI / 180) * rightFrame.Width))
			End If

			Dim X As Double = 0.0#
			Dim Y As Double = Me.Bounds.Top

			Dim corner3A As ComponentInfo
			corner3A = New ComponentInfo()


			With corner3A
				.DrawingType = DrawingType.TopViewCorner
				.OpeningAngle = mullInfo.OpeningAngle
				.HorizontalOrientation = mullInfo.HorizontalOrientation

				If .HorizontalOrientation = HorizontalOrientation.Left Then
					' The angled frame's width splits into a shoulder of cos(angle) × width and a
					' depth of sin(angle) × width; for 36 at 30° these are about 31.18 and 18.
					.ShoulderWidth = (Math.Cos(mullInfo.OpeningAngle * Math.PI / 180) * leftFrame.Width)
					.Height = (Math.Sin(mullInfo.OpeningAngle * Math.PI / 180) * leftFrame.Width)
					.RightWidth = rightFrame.Width
					.Width = (rightFrame.Width + leftFrame.Width)

				Else
					.ShoulderWidth = (Math.Cos(mullInfo.OpeningAngle * Math.PI / 180) * rightFrame.Width)
					.Height = (Math.Sin(mullInfo.OpeningAngle * Math.PI / 180) * rightFrame.Width)
					.Width = leftFrame.Width + .ShoulderWidth
				End If

			End With

			' The corner is offset from the mull's top by its own depth, while the frames that
			' follow all start at Y = 0.
			Y = Y - corner3A.Height
			componentList.Add(DrawingElement.CreateComponentInMull(X, Y, corner3A))

			Y = 0.0#
			componentList.Add(DrawingElement.CreateComponentInMull(X, Y, leftFrame))
			X = X + leftFrame.Width
			componentList.Add(DrawingElement.CreateComponentInMull(X, Y, rightFrame))

		End Sub

#End Region

	End Class

	<MullTypeAttribute(Mulls.MullType.Bay_TopView)> Friend Class Bay_TopView
		Inherits Mull

		Private Const thisDrawingType As MullType = MullType.Bay_TopView
		Private componentList As ComponentCollection
		Private mullBounds As RectangleF

#Region "Constructors"

		Public Sub New(ByVal mullInfo As MullInfo)
			MyBase.New(mullInfo.Bounds, MullType.Bay_TopView)
			System.Diagnostics.Debug.Assert(mullinfo.MullType = thisDrawingType)

			componentList = New ComponentCollection()
			CreateMull(mullInfo)

		End Sub

#End Region

#Region "Methods"

		Public Overloads Overrides Sub Draw(ByVal Surface As IDraw)

			Surface.SetDrawingExtents(Me.Bounds)

			Dim cmp As Component
			For Each cmp In componentList
				cmp.Draw(Surface)
			Next

		End Sub

#End Region

#Region "Private Methods"

		Private Sub CreateMull(ByVal mullInfo As MullInfo)

			Dim sinAngle As Double = Math.Sin(mullInfo.OpeningAngle * Math.PI / 180)
			Dim frameHeight As Double
			Dim leftFrame, mullFixedWindow, rightFrame As ComponentInfo

			leftFrame = mullInfo.Components.Item("A1")
			mullFixedWindow = mullInfo.Components.Item("A2")
			rightFrame = mullInfo.Components.Item("A3")

			' The depth comes from the wider side frame; for example, 45° with widths 24 and 30
			' gives max(16.97, 21.21) = 21.21.
			frameHeight = Math.Max((sinAngle * leftFrame.Width), (sinAngle * rightFrame.Width))

			Dim distanceFromFrame As Double

			If mullInfo.DrawingUnit = MeasurementUnit.Inch Then
				distanceFromFrame = 2.0 ' 2 inch spacing between Frame and Mull
			Else
				distanceFromFrame = 50.8 ' 2 inch spacing between Frame and Mull
			End If

			' With a fixed window 48 high in inches, the height becomes 48 + 2 + 21.21 = 71.21.
			SetHeight(mullFixedWindow.Height + distanceFromFrame + frameHeight)

			Dim X As Double = 0.0#
			Dim Y As Double = Me.Bounds.Top
			Dim bay3A As ComponentInfo
			bay3A = New ComponentInfo()

			With bay3A
				.OpeningAngle = mullInfo.OpeningAngle
				.DrawingType = DrawingType.TopViewBay
				.Width = (leftFrame.Width + mullFixedWindow.Width + rightFrame.Width)
				.Height = frameHeight
				.LeftWidth = leftFrame.Width
				.RightWidth = rightFrame.Width
			End With

			Y = Y - bay3A.Height
			componentList.Add(DrawingElement.CreateComponentInMull(X, Y, bay3A))

			Y = 0.0#
			componentList.Add(DrawingElement.CreateComponentInMull(X, Y, leftFrame))
			X = X + leftFrame.Width

			componentList.Add(DrawingElement.CreateComponentInMull(X, Y, mullFixedWindow))
			' Each part's X is the running sum of the widths before it: the left frame starts at
			' 0, the fixed window at the left width, and the right frame after both.
			X = X + mullFixedWindow.Width
			componentList.Add(DrawingElement.CreateComponentInMull(X, Y, rightFrame))

		End Sub

#End Region

	End Class

End Namespace
