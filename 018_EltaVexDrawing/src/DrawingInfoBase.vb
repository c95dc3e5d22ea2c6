''' <summary>
''' Shared base for drawing descriptions, holding the measurement unit and the overall width and
''' height. Each value has a set flag, and its getter throws ValueNotSetException until it is
''' assigned. As a result, subclasses such as ComponentInfo fail at once when Bounds is read too
''' early.
''' </summary>
Public MustInherit Class DrawingInfoBase

#Region "Private Members"

    Private m_drawingUnit As MeasurementUnits
    Private m_drawingUnitSet As Boolean
    Private m_height As Double
    Private m_heightSet As Boolean
    Private m_width As Double
    Private m_widthSet As Boolean

#End Region

#Region "Public Properties"

    Public Property DrawingUnit() As MeasurementUnits
        Get
            If Not m_drawingUnitSet Then
                Throw New ValueNotSetException("DrawingUnit")
            End If
            Return (m_drawingUnit)
        End Get
        Set(ByVal value As MeasurementUnits)
            m_drawingUnit = value
            m_drawingUnitSet = True
        End Set
    End Property

    Public Property Height() As Double
        Get
            If Not m_heightSet Then
                Throw New ValueNotSetException("Height")
            End If
            Return (m_height)
        End Get
        Set(ByVal value As Double)
            ' Width and height must be positive. A rejected value leaves the previous one and its
            ' flag untouched, because the throw comes before the assignment.
            If value <= 0 Then
                Throw New ValueOutOfRangeException("Height", value)
            End If
            m_height = value
            m_heightSet = True
        End Set
    End Property

    Public Property Width() As Double
        Get
            If Not m_widthSet Then
                Throw New ValueNotSetException("Width")
            End If
            Return (m_width)
        End Get
        Set(ByVal value As Double)
            If value <= 0 Then
                Throw New ValueOutOfRangeException("Width", value)
            End If

            m_width = value
            m_widthSet = True
        End Set
    End Property

#End Region

End Class
