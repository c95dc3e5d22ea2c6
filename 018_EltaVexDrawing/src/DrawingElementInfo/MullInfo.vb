' Describes a mull and the named components it joins, on top of the size and unit from
' DrawingInfoBase. Each instance creates its own case-insensitive component collection, which
' callers fill through Components. MullType decides which Mull subclass Mull.CreateDrawing builds,
' so it must be set before that call or reading it throws ValueNotSetException.
Imports EltaVex.Drawing.Drawings
Imports EltaVex.Drawing.Drawings.Mulls

Namespace DrawingElementInfo
    Public MustInherit Class MullInfo
        Inherits DrawingInfoBase

#Region "Private Members"

        Private m_componentInfoCollection As New ComponentInfoCollection
        Private m_horizontalOrientation As HorizontalOrientations
        Private m_horizontalOrientationSet As Boolean
        Private m_mullType As Mulls.MullTypes
        Private m_mullTypeSet As Boolean
        Private m_openingAngle As Double
        Private m_openingAngleSet As Boolean

#End Region

#Region "Public Properties"

        Public ReadOnly Property Bounds() As Geometry.RectangleF
            Get
                Return New Geometry.RectangleF(0, 0, Width, Height)
            End Get
        End Property

        ''' <summary>
        ''' The same collection instance for the life of the object. There is no setter, so entries
        ''' are added and removed through this reference.
        ''' </summary>
        Public ReadOnly Property Components() As ComponentInfoCollection
            Get
                Return m_componentInfoCollection
            End Get
        End Property

        Public Property HorizontalOrientation() As HorizontalOrientations
            Get
                If Not m_horizontalOrientationSet Then
                    Throw New ValueNotSetException("HorizontalOrientation")
                End If
                Return (m_horizontalOrientation)
            End Get
            Set(ByVal value As HorizontalOrientations)
                m_horizontalOrientation = value
                m_horizontalOrientationSet = True
            End Set
        End Property

        Public Property MullType() As Mulls.MullTypes
            Get
                If Not m_mullTypeSet Then
                    Throw New ValueNotSetException("MullType")
                End If
                Return (m_mullType)
            End Get
            Set(ByVal value As Mulls.MullTypes)
                m_mullType = value
                m_mullTypeSet = True
            End Set
        End Property

        Public Property OpeningAngle() As Double
            Get
                If Not m_openingAngleSet Then
                    Throw New ValueNotSetException("OpeningAngle")
                End If
                Return (m_openingAngle)
            End Get
            Set(ByVal value As Double)
                ' Same range as ComponentInfo.OpeningAngle, above 0 up to 90. For example, 45 is
                ' kept, while 0 or 95 throw and leave the previous angle and flag unchanged.
                If value <= 0 OrElse value > 90 Then
                    Throw New ValueOutOfRangeException("OpeningAngle", (value))
                End If
                m_openingAngle = value
                m_openingAngleSet = True
            End Set
        End Property

#End Region

    End Class
End Namespace
