' Draws a rectangle with one top corner cut off by a straight diagonal, holding a single polygonal
' opening inset from that outline. Initialize builds the five-vertex outline first and then the
' opening, because the opening's border is derived from the outline curves. Draw renders the
' opening and then the outline.
Imports System.Diagnostics

Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DLO.DLOPositions
Imports EltaVex.Drawing.DrawingElementInfo


Namespace Drawings
	''' <summary>
	'''		A triangle is cut from a top corner of the rectangle's bounds.
	''' </summary>
<DrawingType(DrawingTypes.ClippedCorner)> _
	Friend NotInheritable Class ClippedCorner
		Inherits Component

		Private Const thisDrawingType As DrawingTypes = DrawingTypes.ClippedCorner

		Private m_dloList As List(Of Component)
		Private m_drawingPath As List(Of Curve)

#Region " Constructors "

		Public Sub New(ByVal componentInfo As ComponentInfo)
			MyBase.New(componentInfo)

			Initialize(componentInfo)
		End Sub

		Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
			MyBase.New(x, y, componentInfo)

			Initialize(componentInfo)
		End Sub

#End Region

#Region " GDI Drawing "

		Public Overrides Sub Draw(ByVal Surface As IDraw)
			' Don't let the Telescoping Calc use the outer most bound.
			If IsMullComponent = False Then Surface.SetDrawingExtents(Bounds)

            For Each dloComponent As Component In m_dloList
                dloComponent.Draw(Surface)
            Next

            For Each c As Curve In m_drawingPath
                c.Draw(Surface)
            Next

        End Sub

#End Region

#Region " Create Structure "

		''' <summary>
		''' The border comes from the outline, the center of Bounds and the given width, and the
		''' opening's bounds are Bounds shrunk by that width on every side, so 100 by 150 with width
		''' 2 becomes 96 by 146.
		''' </summary>
		Private Function CreateCenterDLO(ByVal dloInfo As DLOInfo, ByVal sashWidth As Double) As Component
			Dim centerPoint As PointF
			Dim drawingList As List(Of Curve)

			With Bounds
				centerPoint = New PointF(.X + (.Width / 2), .Y + (.Height / 2))
			End With
			drawingList = Figure.CreateConstantWidthBorder(m_drawingPath, centerPoint, sashWidth)

			Return DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, RectangleF.Inflate(Bounds, -sashWidth, -sashWidth), drawingList, dloInfo)
		End Function

		Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
			Dim shoulderHeight As Double = componentInfo.ShoulderHeight
			Dim clipVertexes As List(Of PointF)

			clipVertexes = New List(Of PointF)
			' Left orientation cuts the top-left corner from shoulder height on the left edge to a
			' point ShoulderWidth short of the right edge, so ShoulderWidth is the flat top that
			' remains; with Width 100 and ShoulderWidth 30 the top runs from 70 to 100, and the
			' other branch mirrors this.
			If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
				clipVertexes.Add(New PointF(Bounds.Left, Bounds.Bottom))
				clipVertexes.Add(New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight))
				clipVertexes.Add(New PointF(Bounds.Right - componentInfo.ShoulderWidth, Bounds.Top))
				clipVertexes.Add(New PointF(Bounds.Right, Bounds.Top))
				clipVertexes.Add(New PointF(Bounds.Right, Bounds.Bottom))
			Else
				clipVertexes.Add(New PointF(Bounds.Left, Bounds.Bottom))
				clipVertexes.Add(New PointF(Bounds.Left, Bounds.Top))
				clipVertexes.Add(New PointF(Bounds.Left + componentInfo.ShoulderWidth, Bounds.Top))
				clipVertexes.Add(New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight))
				clipVertexes.Add(New PointF(Bounds.Right, Bounds.Bottom))
			End If

			m_drawingPath = Figure.CreatePolygon(clipVertexes)
		End Sub

		Private Sub Initialize(ByVal componentInfo As ComponentInfo)
			Debug.Assert(componentInfo.DrawingType = thisDrawingType)

			CreateOutline(componentInfo)

			' Add DLOs
			m_dloList = New List(Of Component)
			' The framing width serves as the border width between the outline and the opening.
			m_dloList.Add(CreateCenterDLO(componentInfo.DLOInfoCollection(DLO.DLOPositions.Center), componentInfo.FramingWidth))
		End Sub

#End Region

	End Class
End Namespace
