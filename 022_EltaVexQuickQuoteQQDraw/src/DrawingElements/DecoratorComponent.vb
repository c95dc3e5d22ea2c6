' Abstract wrapper part drawn with the Grille drawing type. It takes the bounds of the component
' it wraps unless it is given explicit ones. It forwards DLOCurves and DLOInfo requests to the
' wrapped decorator, so a chain of decorators passes each request inward one level at a time.
Option Strict On
Option Explicit On 
Option Infer Off

Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Drawings


Namespace DrawingElements

	Friend MustInherit Class DecoratorComponent
		Inherits Component

		Private m_innerComponent As DecoratorComponent

#Region "Constructors"

		Protected Sub New()
			Throw New System.NotSupportedException()
		End Sub

		Protected Sub New(ByVal innerComponent As DecoratorComponent)
			MyBase.New(innerComponent.Bounds, DrawingType.Grille)

			m_innerComponent = innerComponent

		End Sub

		''' <summary>
		''' Uses the given bounds instead of copying the inner component's, so the decorator's area
		''' can differ from what it wraps.
		''' </summary>
		Protected Sub New(ByVal innerComponent As DecoratorComponent, ByVal bounds As RectangleF)
			MyBase.New(bounds, DrawingType.Grille)

			m_innerComponent = innerComponent

		End Sub

		Protected Sub New(ByVal innerComponent As DLOComponent)
			MyBase.New(innerComponent.Bounds, DrawingType.Grille)

		End Sub

#End Region

#Region "Protected Methods"

		Protected Friend ReadOnly Property Component() As Component
			Get
				Return m_innerComponent
			End Get
		End Property

		Protected Friend Overridable ReadOnly Property DLOCurves() As Geometry.Curves
			Get
				Return m_innerComponent.DLOCurves
			End Get
		End Property

		Protected Friend Overridable ReadOnly Property DLOInfo() As DLOInfo
			Get
				Return m_innerComponent.DLOInfo
			End Get
		End Property

#End Region

	End Class

End Namespace
