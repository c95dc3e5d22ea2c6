' Pairs a price driver with an add-on amount. The driver is fixed at construction, while the
' add-on can be changed later through the AddOn property without replacing the driver.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model

Friend Class PriceDriverInfo
    Implements IPriceDriverInfo

    Private m_priceDriver As IPriceDriver
    Private m_addOn As Double

    Public Sub New(ByVal priceDriver As IPriceDriver, ByVal addOn As Double)
        m_priceDriver = priceDriver
        m_addOn = addOn
    End Sub

    Public ReadOnly Property PriceDriver As IPriceDriver Implements IPriceDriverInfo.PriceDriver
        Get
            Return m_priceDriver
        End Get
    End Property

    Public Property AddOn As Double Implements IPriceDriverInfo.AddOn
        Get
            Return m_addOn
        End Get
        Set(ByVal value As Double)
            m_addOn = value
        End Set
    End Property
End Class
