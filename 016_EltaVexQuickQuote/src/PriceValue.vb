' Carries one price value row: a numeric price plus the value code, version, promotion, entity and
' customer pricing group it belongs to. All fields are set once in the constructor and only read
' afterwards. The only computed member is Description, which asks the data manager for the text of
' a string id on every read.
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Public Class PriceValue
    Implements IPriceValue

    Private m_dataManager As IDataManager
    Private m_valCode As String
    Private m_codes As String
    Private m_priceValue As Double
    Private m_versionCode As String
    Private m_promoCode As String
    Private m_entityId As String
    Private m_customerPricingGroup As String
    ''' <summary>
    ''' A negative value means no description, and Description then returns an empty string without
    ''' a data-manager call.
    ''' </summary>
    Private m_descriptionLxId As Integer

    Public Sub New(ByVal dataManager As IDataManager,
                   ByVal valCode As String,
                   ByVal codes As String,
                   ByVal priceValue As Double,
                   ByVal versionCode As String,
                   ByVal promoCode As String,
                   ByVal entityId As String,
                   ByVal customerPricingGroup As String,
                   ByVal descriptionLxId As Integer)
        m_dataManager = dataManager
        m_valCode = valCode
        m_codes = codes
        m_priceValue = priceValue
        m_versionCode = versionCode
        m_promoCode = promoCode
        m_entityId = entityId
        m_customerPricingGroup = customerPricingGroup
        m_descriptionLxId = descriptionLxId
    End Sub

    Public ReadOnly Property Codes() As String Implements IPriceValue.Codes
        Get
            Return m_codes
        End Get
    End Property

    Public ReadOnly Property CustomerPricingGroup() As String Implements IPriceValue.CustomerPricingGroup
        Get
            Return m_customerPricingGroup
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IPriceValue.Description
        Get
            ' Not cached: each read with an id of 0 or more calls GetStringForLxId again.
            If m_descriptionLxId >= 0 Then
                Return m_dataManager.GetStringForLxId(m_descriptionLxId)
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property EntityId() As String Implements IPriceValue.EntityId
        Get
            Return m_entityId
        End Get
    End Property

    ''' <summary>
    ''' This property is not an IPriceValue member, so the price number can be read only through the
    ''' concrete PriceValue type, not through the interface.
    ''' </summary>
    Public ReadOnly Property PriceValue() As Double
        Get
            Return m_priceValue
        End Get
    End Property

    Public ReadOnly Property PromoCode() As String Implements IPriceValue.PromoCode
        Get
            Return m_promoCode
        End Get
    End Property

    Public ReadOnly Property ValCode() As String Implements IPriceValue.ValCode
        Get
            Return m_valCode
        End Get
    End Property

    Public ReadOnly Property VersionCode() As String Implements IPriceValue.VersionCode
        Get
            Return m_versionCode
        End Get
    End Property

End Class
