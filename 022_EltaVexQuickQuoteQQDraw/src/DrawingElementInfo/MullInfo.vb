' Describes a mull drawing by adding a keyed set of ComponentInfo parts, an orientation, a mull
' type and an opening angle to what DrawingInfo provides. As in DLOInfo, the orientation, type and
' angle each carry a set flag, and reading one before it is assigned throws ValueNotSetException.
' Mull.CreateDrawing reads MullType to choose the drawing class. The top-view mulls read
' Components by keys such as "A1", together with OpeningAngle and HorizontalOrientation.
Option Strict On
Option Explicit On 
Option Infer Off

Imports System
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.QQDraw.Drawings.Mulls

Namespace DrawingElementInfo
	<Guid("B983EACE-956D-4763-8C1F-4A42876ECE32"), ClassInterface(ClassInterfaceType.AutoDual)> _
	Public MustInherit Class MullInfo
		Inherits DrawingInfo

#Region "Private Member Variables"

		Private m_componentInfoCollection As ComponentInfoCollection
		Private m_horizontalOrientation As Drawings.HorizontalOrientation
		Private m_horizontalOrientationSet As Boolean
		Private m_mullType As Mulls.MullType
		Private m_mullTypeSet As Boolean
		Private m_openingAngle As Double
		Private m_openingAngleSet As Boolean

#End Region

#Region "Constructors"

		Public Sub New()
			MyBase.New()
			' The collection is created once here and exposed only through the read-only
			' Components property, so callers fill this same instance rather than replacing it.
			m_componentInfoCollection = New ComponentInfoCollection()
		End Sub

#End Region

		Public ReadOnly Property Bounds() As RectangleF
			Get
				' The rectangle is anchored at 0,0 and sized from Width and Height, so it carries
				' no position of its own.
				Return New Geometry.RectangleF(0.0#, 0.0#, Me.Width, Me.Height)

			End Get
		End Property

		Public ReadOnly Property Components() As ComponentInfoCollection
			Get
				Return m_componentInfoCollection

			End Get
		End Property

		Public Property HorizontalOrientation() As HorizontalOrientation
			Get
				If Not m_horizontalOrientationSet Then
					Throw New ValueNotSetException("HorizontalOrientation")
				End If

				Return m_horizontalOrientation

			End Get
			Set(ByVal value As HorizontalOrientation)
				m_horizontalOrientation = value
				m_horizontalOrientationSet = True

			End Set
		End Property


		Public Property MullType() As MullType
			Get
				If Not m_mullTypeSet Then
					Throw New ValueNotSetException("MullType")
				End If

				Return m_mullType

			End Get
			Set(ByVal value As MullType)
				m_mullType = value
				m_mullTypeSet = True

			End Set
		End Property
		Public Property OpeningAngle() As Double
			Get
				If Not m_openingAngleSet Then
					Throw New ValueNotSetException("OpeningAngle")
				End If

				Return m_openingAngle

			End Get
			Set(ByVal value As Double)
				' The angle must lie in (0, 90]: 0 and 95 throw, while 90 and 0.5 are stored.
				If value <= 0.0# Or value > 90.0# Then
					Throw New ValueOutOfRangeException("OpeningAngle", value)
				End If

				m_openingAngle = value
				m_openingAngleSet = True

			End Set
		End Property

	End Class

End Namespace
