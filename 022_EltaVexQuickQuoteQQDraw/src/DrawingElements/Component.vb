' Abstract base for drawable parts that keeps a bounding rectangle, a drawing type and whether the
' part sits inside a mull. The constructors differ in that flag: those taking a whole rectangle or
' a ComponentInfo alone mark a stand-alone part, and those given explicit x and y coordinates mark
' a mull component placed by its caller. Width, Height, X and Y all read from the same stored
' rectangle.
Option Strict On
Option Explicit On 
Option Infer Off

Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DLO

Namespace DrawingElements
	<Guid("221A53C1-451D-4BA4-AD7F-E08CFB353D64"), ClassInterface(ClassInterfaceType.AutoDual)> _
	Public MustInherit Class Component
		Inherits Drawing

#Region " Private Variables "

		Private _Bounds As RectangleF
		Private _DLOPosition As DLO.DLOPosition
		Private _DrawingPath() As Geometry.Curve
		Private _DrawingType As Drawings.DrawingType
		Private _MullComponent As Boolean

#End Region

#Region "Constructors"

		Protected Sub New(ByVal bounds As RectangleF, ByVal drawingType As DrawingType)
			' A new rectangle is built from the argument's coordinates so this component does not
			' share the caller's rectangle object.
			_Bounds = New RectangleF(bounds.X, bounds.Y, bounds.Width, bounds.Height)
			_DrawingType = drawingType
			_MullComponent = False
		End Sub

		Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal width As Double, ByVal height As Double, ByVal drawingType As DrawingType)
			_Bounds = New RectangleF(x, y, width, height)
			_DrawingType = drawingType
			_MullComponent = True
		End Sub

		Protected Sub New(ByVal componentInfo As ComponentInfo)
			_Bounds = New Geometry.RectangleF(componentInfo.Bounds)
			_DrawingType = componentInfo.DrawingType
			_MullComponent = False
		End Sub

		''' <summary>
		''' Position comes from x and y while size comes from componentInfo; for example, x=36 and
		''' y=0 with a part 30 wide and 4 high give bounds 36,0,30,4.
		''' </summary>
		Protected Sub New(ByVal x As Double, ByVal _
		 y As Double, ByVal componentInfo As ComponentInfo)
			_Bounds = New Geometry.RectangleF(x, y, componentInfo.Width, componentInfo.Height)
			_DrawingType = componentInfo.DrawingType
			_MullComponent = True
		End Sub

		''' <summary>
		''' Throws so that every subclass must chain to one of the constructors that supply bounds
		''' and a drawing type.
		''' </summary>
		Protected Sub New()
			Throw New System.NotSupportedException()
		End Sub

#End Region

#Region "Overrideables"

		Public Overrides ReadOnly Property Height() As Double
			Get
				Return _Bounds.Height
			End Get
		End Property

		Public Overrides ReadOnly Property Width() As Double
			Get
				Return _Bounds.Width
			End Get
		End Property

#End Region

#Region "Methods and Properties"

		Friend Overridable ReadOnly Property Bounds() As Geometry.RectangleF
			Get
				Return _Bounds
			End Get
		End Property

		Friend Overridable ReadOnly Property DLOPosition() As DLO.DLOPosition
			Get
				' None is treated as no position, so reading the property then throws
				' NotSupportedException instead of returning None.
				If _DLOPosition = QQDraw.DLO.DLOPosition.None Then
					Throw New System.NotSupportedException()
				End If
				Return _DLOPosition
			End Get
		End Property

		Friend Overridable ReadOnly Property DrawingType() As Drawings.DrawingType
			Get
				Return _DrawingType
			End Get
		End Property

		Friend Overridable ReadOnly Property IsMullComponent() As Boolean
			Get
				Return _MullComponent
			End Get
		End Property

		Friend Overridable ReadOnly Property X() As Double
			Get
				Return _Bounds.X
			End Get
		End Property

		Friend Overridable ReadOnly Property Y() As Double
			Get
				Return _Bounds.Y
			End Get
		End Property
#End Region

	End Class

End Namespace
