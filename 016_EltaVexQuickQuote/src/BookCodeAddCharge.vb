''' <summary>
''' Carries one add-on charge row for a book code: an amount, a description, and version code,
''' customer pricing group, entity id and promo code text. Every value is set once in the
''' constructor and exposed through a read-only IBookCodeAddCharge property. Nothing is computed or
''' checked, and each property returns its field unchanged.
''' </summary>
Public Class BookCodeAddCharge
    Implements Interfaces.Model.IBookCodeAddCharge

#Region "Member Variables"

    ''' <summary>
    ''' No member writes these fields after the constructor, so an instance never changes once
    ''' built.
    ''' </summary>
    Private m_bookCode As String
    Private m_description As String
    Private m_addOn As Double
    Private m_versionCode As String
    Private m_customerPricingGroup As String
    Private m_entityId As String
    Private m_promoCode As String

#End Region 'Member Variables


#Region "Constructors"

    ''' <summary>
    ''' Arguments are copied without checks, so Nothing strings and any Double, including zero or a
    ''' negative amount, come back unchanged from the properties.
    ''' </summary>
    Public Sub New(
    ByVal bookCode As String,
    ByVal description As String,
    ByVal addOn As Double,
    ByVal versionCode As String,
    ByVal customerPricingGroup As String,
    ByVal entityId As String,
    ByVal promoCode As String)

        m_bookCode = bookCode
        m_description = description
        m_addOn = addOn
        m_versionCode = versionCode
        m_customerPricingGroup = customerPricingGroup
        m_entityId = entityId
        m_promoCode = promoCode

    End Sub

#End Region 'Constructors


#Region "Properties"

    ''' <summary>
    ''' Plain Double: no rounding or currency handling happens here, so callers that sum charges get
    ''' binary floating-point results.
    ''' </summary>
    Public Overloads ReadOnly Property AddOn() As Double Implements Interfaces.Model.IBookCodeAddCharge.AddOn
        Get
            Return m_addOn
        End Get
    End Property

    Public Overloads ReadOnly Property BookCode() As String Implements Interfaces.Model.IBookCodeAddCharge.BookCode
        Get
            Return m_bookCode
        End Get
    End Property

    Public Overloads ReadOnly Property CustomerPricingGroup() As String Implements Interfaces.Model.IBookCodeAddCharge.CustomerPricingGroup
        Get
            Return m_customerPricingGroup
        End Get
    End Property

    Public Overloads ReadOnly Property Description() As String Implements Interfaces.Model.IBookCodeAddCharge.Description
        Get
            Return m_description
        End Get
    End Property

    Public Overloads ReadOnly Property EntityId() As String Implements Interfaces.Model.IBookCodeAddCharge.EntityId
        Get
            Return m_entityId
        End Get
    End Property

    Public Overloads ReadOnly Property PromoCode() As String Implements Interfaces.Model.IBookCodeAddCharge.PromoCode
        Get
            Return m_promoCode
        End Get
    End Property

    Public Overloads ReadOnly Property VersionCode() As String Implements Interfaces.Model.IBookCodeAddCharge.VersionCode
        Get
            Return m_versionCode
        End Get
    End Property

#End Region 'Properties

End Class
