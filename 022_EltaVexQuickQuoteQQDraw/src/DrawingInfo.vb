''' <summary>
''' Base class for all drawing info objects.
''' </summary>
<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual), _
Runtime.InteropServices.GuidAttribute("68F052B5-C22D-4771-985F-8B01E7350959")> Public MustInherit Class DrawingInfo

#Region "Private fields"

    Private m_drawingUnit As MeasurementUnit
    ''' <summary>
    ''' Each value has a Set flag, so reading an unset value throws instead of returning zero.
    ''' </summary>
    Private m_drawingUnitSet As Boolean

    Private m_height As Double
    Private m_heightSet As Boolean

    Private m_width As Double
    Private m_widthSet As Boolean

#End Region

    Public Sub New()
    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' Public read/write DrawingUnit property
    ''' </summary>
    ''' <value>MeasurementUnit value</value>
    ''' <returns>MeasurementUnit value</returns>
    ''' <remarks></remarks>
    Public Property DrawingUnit() As MeasurementUnit
        Get
            If Not m_drawingUnitSet Then Throw New ValueNotSetException("DrawingUnit")
            Return m_drawingUnit
        End Get
        Set(value As MeasurementUnit)
            ' Any MeasurementUnit is accepted, including values with no enum member.
            m_drawingUnit = value
            m_drawingUnitSet = True
        End Set
    End Property

    ''' <summary>
    ''' Public read/write Height property
    ''' </summary>
    ''' <value>double value</value>
    ''' <returns>double value</returns>
    ''' <remarks></remarks>
    Public Property Height() As Double
        Get
            If Not m_heightSet Then Throw New ValueNotSetException("Height")
            Return m_height
        End Get
        Set(value As Double)
            ' Zero and negative sizes are rejected. A rejected value leaves the previous value and
            ' its flag unchanged.
            If value <= 0 Then Throw New ValueOutOfRangeException("Height", value)
            m_height = value
            m_heightSet = True
        End Set
    End Property

    ''' <summary>
    ''' Public read/write Width property
    ''' </summary>
    ''' <value>double value</value>
    ''' <returns>double value</returns>
    ''' <remarks></remarks>
    Public Property Width() As Double
        Get
            If Not m_widthSet Then Throw New ValueNotSetException("Width")
            Return m_width
        End Get
        Set(value As Double)
            If value <= 0 Then Throw New ValueOutOfRangeException("Width", value)
            m_width = value
            m_widthSet = True
        End Set
    End Property
#End Region

End Class
