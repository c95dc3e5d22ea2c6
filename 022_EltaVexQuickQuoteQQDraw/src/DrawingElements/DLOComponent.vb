' Abstract DLO part that fixes the drawing type to DLO and adds a DLO type plus optional curve
' data. The two usable constructors differ only in whether curves are supplied. Without them
' DLOCurves returns Nothing, so subclasses and decorators that read it must allow for that. The
' parameterless constructor throws to force the use of one of the other two.
Option Strict On
Option Explicit On 
Option Infer Off

Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports System.Runtime.InteropServices

Namespace DrawingElements
	Friend MustInherit Class DLOComponent
		Inherits Component

#Region " Private Variables "
		Private _DLOCurves As Geometry.Curves
		Private _DLOType As DLO.DLOType

#End Region

#Region "Constructors"

		Protected Sub New()
			Throw New System.NotSupportedException()
		End Sub

		Protected Friend Sub New(ByVal bounds As RectangleF, ByVal dloType As DLO.DLOType)
			MyBase.New(bounds, DrawingType.DLO)

			_DLOType = dloType
			_DLOCurves = Nothing
		End Sub

		Protected Friend Sub New(ByVal bounds As RectangleF, ByVal dloType As DLO.DLOType, ByVal dloCurves As Geometry.Curves)
			MyBase.New(bounds, DrawingType.DLO)

			_DLOType = dloType
			_DLOCurves = dloCurves
		End Sub

#End Region

#Region "Optional Interface"

		Friend Overridable ReadOnly Property DLOCurves() As Geometry.Curves
			Get
				Return _DLOCurves
			End Get
		End Property

		Friend Overridable ReadOnly Property DLOType() As DLO.DLOType
			Get
				Return _DLOType
			End Get
		End Property

#End Region

	End Class


End Namespace
