' Abstract base for mull drawings that holds a bounding rectangle and a mull type, and builds the
' matching concrete subclass from a MullInfo.
Option Strict On
Option Explicit On 
Option Infer Off

Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports EltaVex.QuickQuote.QQDraw.Drawings.Mulls

Namespace DrawingElements
	<Guid("63F0B01D-79BB-4ED2-BBEE-3CD2F62D6C32"), ClassInterface(ClassInterfaceType.AutoDual)> _
	Public MustInherit Class Mull
		Inherits Drawing

#Region "Private Member Variables"

		Private _Bounds As RectangleF
		Private _DrawingType As MullType

#End Region

#Region "Constructors"

		Protected Sub New()
			Throw New System.NotSupportedException
		End Sub

		Protected Friend Sub New(ByVal bounds As Geometry.RectangleF, ByVal mullType As MullType)
			_Bounds = New RectangleF(bounds.X, bounds.Y, bounds.Width, bounds.Height)
			_DrawingType = mullType
		End Sub

#End Region

#Region "Protected Methods"

		Protected Sub SetHeight(ByVal height As Double)
			' Only the height can change after construction. The top-view mulls call this while
			' laying out their parts, and Height and Bounds return the new value afterwards.
			_Bounds.Height = height
		End Sub

#End Region

#Region "Overrideable Public Members"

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

#Region "Internal Factory Method"

		''' <summary>
		''' Picks the class by scanning every type marked with MullTypeAttribute and keeping the one
		''' whose attribute matches mullInfo.MullType; if several match, the loop keeps the last one
		''' seen. The chosen type is then created with mullInfo as its only constructor argument, so
		''' each registered class needs a constructor that takes a MullInfo.
		''' </summary>
		Friend Overloads Shared Function CreateDrawing(ByVal mullInfo As MullInfo) As Mull

			Dim drawingElementType As Type = Nothing
			Dim attributeList As New AttributeEnumerator(GetType(MullTypeAttribute))
			Dim attrib As MullTypeAttribute

			For Each attrib In attributeList
				If attrib.MullType = mullInfo.MullType Then
					drawingElementType = attributeList.CurrentContainingType
				End If
			Next

			' No match means no drawing class is registered for this mull type, and the exception
			' carries that type.
			If drawingElementType Is Nothing Then
				Throw New InvalidMullTypeException(mullInfo.MullType)
			End If

			Dim newMullElement As Mull = DirectCast( _
			 DrawingElement.CreateObjectInstance( _
			  drawingElementType, _
			  New Object() {mullInfo}), Mull)

			Return newMullElement

		End Function

#End Region

#Region "Public Properties"

		Friend ReadOnly Property Bounds() As RectangleF
			Get
				Return _Bounds
			End Get
		End Property

#End Region

	End Class

End Namespace
