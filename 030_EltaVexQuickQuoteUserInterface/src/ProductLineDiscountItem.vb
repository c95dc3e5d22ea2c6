''' <summary>
''' Holds one product line's catalog ID, description, line ID and the customer and manufacturer
''' discount objects under a separate display string. Callers read the discounts back through the
''' properties. Each setter only replaces the stored value, and the discount references are kept
''' exactly as passed, so they may be Nothing. Text formatting of the item goes through ToString.
''' </summary>
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")>
Friend NotInheritable Class ProductLineDiscountItem
    Private m_productLineDescription As String
    Private m_productLineID As String
    Private m_catalogID As Guid
    Private m_customerDiscounts As Interfaces.IDiscount
    Private m_manufacturerDiscounts As Interfaces.IDiscount
    ''' <summary>
    ''' Display text is set only by the constructor, and no property exposes it, so it stays fixed
    ''' for the item's lifetime.
    ''' </summary>
    Private m_text As String

    Public Property ProductLineDescription As String
        Get
            Return m_productLineDescription
        End Get
        Set(ByVal value As String)
            m_productLineDescription = value
        End Set
    End Property

    Public Property ProductLineID As String
        Get
            Return m_productLineID
        End Get
        Set(ByVal value As String)
            m_productLineID = value
        End Set
    End Property

    Public Property CatalogID As Guid
        Get
            Return m_catalogID
        End Get
        Set(ByVal value As Guid)
            m_catalogID = value
        End Set
    End Property

    Public Property CustomerDiscounts As Interfaces.IDiscount
        Get
            Return m_customerDiscounts
        End Get
        Set(ByVal value As Interfaces.IDiscount)
            m_customerDiscounts = value
        End Set
    End Property

    Public Property ManufacturerDiscounts As Interfaces.IDiscount
        Get
            Return m_manufacturerDiscounts
        End Get
        Set(ByVal value As Interfaces.IDiscount)
            m_manufacturerDiscounts = value
        End Set
    End Property

    ''' <summary>
    ''' The first argument becomes the display text and is distinct from productLineDescription. An
    ''' item built with ("Line A (10%)", id, "Line A", ...) shows "Line A (10%)" but reports
    ''' ProductLineDescription as "Line A".
    ''' </summary>
    Public Sub New(ByVal description As String, ByVal catalogID As Guid, ByVal productLineDescription As String, ByVal productLineID As String, ByVal customerDiscounts As Interfaces.IDiscount, ByVal manufacturerDiscounts As Interfaces.IDiscount)
        m_text = description
        m_catalogID = catalogID
        m_productLineDescription = productLineDescription
        m_productLineID = productLineID
        m_customerDiscounts = customerDiscounts
        m_manufacturerDiscounts = manufacturerDiscounts
    End Sub

    ''' <summary>
    ''' Returns the constructor's description, not ProductLineDescription, so changing that property
    ''' later leaves the displayed text unchanged.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_text
    End Function

End Class
