''' <summary>
''' Holds one read-only discount row: a customer number, a discount code, a pricing group, a percent
''' and an optional effective date range. All values are set by the constructor and returned
''' unchanged. Nothing here applies the percent or tests the dates against the current date.
''' </summary>
Public Class PricDisc
    Implements EltaVex.QuickQuote.Interfaces.Model.IPricDisc

    Private m_customerNumber As String = String.Empty
    Private m_discountCode As String = String.Empty
    Private m_pricingGrp As String = String.Empty
    Private m_percent As Double = 0
    ''' <summary>
    ''' Nullable, so a missing start or end date can be represented. Such a bound has HasValue False
    ''' and is returned as-is for callers to interpret.
    ''' </summary>
    Private m_effectiveStartDate As System.Nullable(Of Date) = Nothing
    Private m_effectiveEndDate As System.Nullable(Of Date) = Nothing

    Public Sub New(customerNumber As String, discountCode As String, pricingGrp As String, percent As Double, effectiveStartDate As System.Nullable(Of Date), effectiveEndDate As System.Nullable(Of Date))
        m_customerNumber = customerNumber
        m_discountCode = discountCode
        m_pricingGrp = pricingGrp
        m_percent = percent
        m_effectiveStartDate = effectiveStartDate
        m_effectiveEndDate = effectiveEndDate
    End Sub

    Public ReadOnly Property CustomerNumber As String Implements Interfaces.Model.IPricDisc.CustomerNumber
        Get
            Return m_customerNumber
        End Get
    End Property

    Public ReadOnly Property DiscountCode As String Implements Interfaces.Model.IPricDisc.DiscountCode
        Get
            Return m_discountCode
        End Get
    End Property

    ''' <summary>
    ''' Returned exactly as stored, with no range check or scaling.
    ''' </summary>
    Public ReadOnly Property Percent As Double Implements Interfaces.Model.IPricDisc.Percent
        Get
            Return m_percent
        End Get
    End Property

    Public ReadOnly Property PricingGrp As String Implements Interfaces.Model.IPricDisc.PricingGrp
        Get
            Return m_pricingGrp
        End Get
    End Property

    Public ReadOnly Property EffectiveStartDate As Date? Implements Interfaces.Model.IPricDisc.EffectiveStartDate
        Get
            Return m_effectiveStartDate
        End Get
    End Property

    Public ReadOnly Property EffectiveEndDate As Date? Implements Interfaces.Model.IPricDisc.EffectiveEndDate
        Get
            Return m_effectiveEndDate
        End Get
    End Property
End Class
