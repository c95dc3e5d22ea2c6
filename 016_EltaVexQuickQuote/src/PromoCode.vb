' Holds one customer's promotion code data, set once through the constructor and exposed only
' through the read-only IPromoCode properties.
Imports EltaVex.QuickQuote.Interfaces.Model

''' <summary>
''' Read-only promotion code for a customer, with its start and end dates stored as passed.
''' </summary>
Public Class PromoCode
    Implements IPromoCode

    ''' <summary>
    ''' These fields are assigned only in the constructor, so an instance never changes after it is
    ''' built.
    ''' </summary>
    Private m_customerNumber As String
    Private m_promoCode As String
    Private m_description As String
    Private m_startDate As Date
    Private m_endDate As Date

    ''' <summary>
    ''' No argument is checked: Nothing strings, empty strings and a start date later than the end
    ''' date are all kept and returned unchanged.
    ''' </summary>
    Public Sub New(ByVal customerNumber As String,
                   ByVal promoCode As String,
                   ByVal description As String,
                   ByVal startDate As Date,
                   ByVal endDate As Date)
        m_customerNumber = customerNumber
        m_promoCode = promoCode
        m_description = description
        m_startDate = startDate
        m_endDate = endDate
    End Sub

    Public ReadOnly Property CustomerNumber() As String Implements IPromoCode.CustomerNumber
        Get
            Return m_customerNumber
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IPromoCode.Description
        Get
            Return m_description
        End Get
    End Property

    ''' <summary>
    ''' The class itself never tests whether a date falls between StartDate and EndDate; it only
    ''' returns the two values.
    ''' </summary>
    Public ReadOnly Property EndDate() As Date Implements IPromoCode.EndDate
        Get
            Return m_endDate
        End Get
    End Property

    Public ReadOnly Property PromoCode() As String Implements IPromoCode.PromoCode
        Get
            Return m_promoCode
        End Get
    End Property

    Public ReadOnly Property StartDate() As Date Implements IPromoCode.StartDate
        Get
            Return m_startDate
        End Get
    End Property

End Class
