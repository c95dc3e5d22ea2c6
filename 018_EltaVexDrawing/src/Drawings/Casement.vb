Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DLO.DLOPositions
Imports EltaVex.Drawing.DrawingElementInfo


Namespace Drawings
	''' <summary>
	''' 	This shape is a rectangle with an outline within the rectangle
	'''		with the width equal to CasementWidth.
	''' </summary>
<DrawingType(DrawingTypes.Casement)> _
	Friend NotInheritable Class Casement
		Inherits Component

		Private Const thisDrawingType As DrawingTypes = DrawingTypes.Casement

		Private m_casementWidth As Double
		Private m_dloList As List(Of Component)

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

            ' The outer frame is drawn first, then the sash line inset by m_casementWidth on all
            ' four sides. For example, 100 x 60 bounds with a width of 5 give a 90 x 50 inner
            ' rectangle.
            With Surface
                .DrawRectangle(Bounds)
                .DrawRectangle(RectangleF.Inflate(Bounds, -m_casementWidth, -m_casementWidth))
            End With
        End Sub

#End Region

#Region " Create Structure "

		Private Sub Initialize(ByVal componentInfo As ComponentInfo)
			Debug.Assert(componentInfo.DrawingType = thisDrawingType)

			' Draw has no access to componentInfo, so the width is stored here.
			m_casementWidth = componentInfo.CasementWidth
			m_dloList = New List(Of Component)

			' Create a DLO. Position doesn't really matter for this shape, so use Center
			m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, _
																							RectangleF.Inflate(componentInfo.Bounds, -componentInfo.FramingWidth, -componentInfo.FramingWidth), _
																							componentInfo.DLOInfoCollection(Center)))
		End Sub

#End Region

	End Class
End Namespace
