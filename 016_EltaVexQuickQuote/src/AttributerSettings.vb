''' <summary>
''' Holds the options an attributer is configured with, exposed through the settings interface. The
''' three flags about how default values may be assigned and the operating mode are all fixed once
''' the constructor runs. Promo codes are the one setting that can change afterwards.
''' </summary>
Public Class AttributerSettings
    Implements Interfaces.Attributer.IAttributerSettings

    ''' <summary>
    ''' The flags and mode below are written only in the constructor, so an instance's defaulting
    ''' behaviour cannot change after it is created.
    ''' </summary>
    Private m_canAssignDefaultValue As Boolean
    Private m_canDefaultToFirstValue As Boolean
    Private m_canDefaultToOnlyValue As Boolean
    Private m_operatingMode As Attributer.OperatingModes
    ''' <summary>
    ''' Starts as Nothing and stays so until the setter is called, since it is the only value the
    ''' constructor does not take.
    ''' </summary>
    Private m_promoCodes As String = Nothing

    Public Sub New(ByVal canAssignDefaultValue As Boolean, _
                   ByVal canDefaultToFirstValue As Boolean, _
                   ByVal canDefaultToOnlyValue As Boolean, _
                   ByVal operatingMode As Attributer.OperatingModes)

        m_canAssignDefaultValue = canAssignDefaultValue
        m_canDefaultToFirstValue = canDefaultToFirstValue
        m_canDefaultToOnlyValue = canDefaultToOnlyValue
        m_operatingMode = operatingMode
    End Sub

    Public ReadOnly Property CanAssignDefaultValue() As Boolean Implements Interfaces.Attributer.IAttributerSettings.CanAssignDefaultValue
        Get
            Return m_canAssignDefaultValue
        End Get
    End Property

    Public ReadOnly Property CanDefaultToFirstValue() As Boolean Implements Interfaces.Attributer.IAttributerSettings.CanDefaultToFirstValue
        Get
            Return m_canDefaultToFirstValue
        End Get
    End Property

    Public ReadOnly Property CanDefaultToOnlyValue() As Boolean Implements Interfaces.Attributer.IAttributerSettings.CanDefaultToOnlyValue
        Get
            Return m_canDefaultToOnlyValue
        End Get
    End Property

    Public ReadOnly Property OperatingMode() As Attributer.OperatingModes Implements Interfaces.Attributer.IAttributerSettings.OperatingMode
        Get
            Return m_operatingMode
        End Get
    End Property

    ''' <summary>
    ''' Can be replaced at any time, including back to Nothing, while the other settings stay as
    ''' constructed.
    ''' </summary>
    Public Property PromoCodes() As String Implements Interfaces.Attributer.IAttributerSettings.PromoCodes
        Get
            Return m_promoCodes
        End Get
        Set(ByVal value As String)
            m_promoCodes = value
        End Set
    End Property
End Class
