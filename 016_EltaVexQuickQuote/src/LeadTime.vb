''' <summary>
''' Immutable holder for one entity's lead-time data behind ILeadTime: the constructor sets all four
''' fields once, and each read-only property returns its field as stored.
''' </summary>
Public Class LeadTime
    Implements EltaVex.QuickQuote.Interfaces.Model.ILeadTime

    Private m_entityId As String
    Private m_calendarDays As Int32
    Private m_itemLeadTime As String
    Private m_customerLeadTime As String


    ''' <summary>
    ''' Stores the values unchanged. CalendarDays is not range-checked, and the two lead-time values
    ''' stay as strings and are not parsed into days.
    ''' </summary>
    Sub New(entityId As String, calendarDays As Int32, itemLeadTime As String, customerLeadTime As String)
        m_entityId = entityId
        m_calendarDays = calendarDays
        m_itemLeadTime = itemLeadTime
        m_customerLeadTime = customerLeadTime

    End Sub

    ''' <summary>
    ''' Integer and the Int32 field are the same type, so the stored day count is returned with no
    ''' conversion.
    ''' </summary>
    Public ReadOnly Property CalendarDays As Integer Implements Interfaces.Model.ILeadTime.CalendarDays
        Get
            Return m_calendarDays
        End Get
    End Property

    ''' <summary>
    ''' Returns the constructor's string as given, possibly Nothing, so a caller needing a day count
    ''' must parse it itself.
    ''' </summary>
    Public ReadOnly Property CustomerLeadTime As String Implements Interfaces.Model.ILeadTime.CustomerLeadTime
        Get
            Return m_customerLeadTime
        End Get
    End Property

    Public ReadOnly Property EntityID As String Implements Interfaces.Model.ILeadTime.EntityID
        Get
            Return m_entityId
        End Get
    End Property

    ''' <summary>
    ''' Like CustomerLeadTime, this is the raw constructor string, with no parsing or defaulting.
    ''' </summary>
    Public ReadOnly Property ItemLeadTime As String Implements Interfaces.Model.ILeadTime.ItemLeadTime
        Get
            Return m_itemLeadTime
        End Get
    End Property
End Class
