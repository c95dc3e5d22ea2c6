' Stores one price version as values set in the constructor, with no lookups and no derived state.
' The validity dates are kept exactly as passed, and this class never compares them. The catalog
' list is held as a single undivided string.
Imports EltaVex.QuickQuote.Interfaces.Model

''' <summary>
''' Read-only price version for a customer number. It holds the validity dates, entity, pricing
''' group and MIDEVIO catalog list.
''' </summary>
Public Class PriceVersion
    Implements IPriceVersion

    Private m_customerNumber As String
    Private m_versionCode As String
    ''' <summary>
    ''' Date is a value type, so a caller passing Nothing stores Date.MinValue rather than a null.
    ''' </summary>
    Private m_startDate As Date
    Private m_endDate As Date
    Private m_description As String
    Private m_entity As String
    Private m_customerPricingGroup As String
    ''' <summary>
    ''' Kept as one raw string; unlike SystemDriver's rule code, it is not split into parts.
    ''' </summary>
    Private m_midevioValidCatalogs As String

    Public Sub New(ByVal customerNumber As String,
                   ByVal versionCode As String,
                   ByVal startDate As Date,
                   ByVal endDate As Date,
                   ByVal description As String,
                   ByVal entity As String,
                   ByVal customerPricingGroup As String,
                   ByVal midevioValidCatalogs As String)
        m_customerNumber = customerNumber
        m_versionCode = versionCode
        m_startDate = startDate
        m_endDate = endDate
        m_description = description
        m_entity = entity
        m_customerPricingGroup = customerPricingGroup
        m_midevioValidCatalogs = midevioValidCatalogs
    End Sub

    Public ReadOnly Property CustomerNumber() As String Implements IPriceVersion.CustomerNumber
        Get
            Return m_customerNumber
        End Get
    End Property

    ''' <summary>
    ''' This property implements two interface members, CustomerPricingGroup and CustPricingGrp, so
    ''' both names always return the same value.
    ''' </summary>
    Public ReadOnly Property CustomerPricingGroup() As String Implements IPriceVersion.CustomerPricingGroup, IPriceVersion.CustPricingGrp
        Get
            Return m_customerPricingGroup
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IPriceVersion.Description
        Get
            Return m_description
        End Get
    End Property

    Public ReadOnly Property EndDate() As Date Implements IPriceVersion.EndDate
        Get
            Return m_endDate
        End Get
    End Property

    Public ReadOnly Property Entity() As String Implements IPriceVersion.Entity
        Get
            Return m_entity
        End Get
    End Property

    Public ReadOnly Property MidevioValidCatalogs() As String Implements IPriceVersion.MidevioValidCatalogs
        Get
            Return m_midevioValidCatalogs
        End Get
    End Property

    Public ReadOnly Property StartDate() As Date Implements IPriceVersion.StartDate
        Get
            Return m_startDate
        End Get
    End Property

    Public ReadOnly Property VersionCode() As String Implements IPriceVersion.VersionCode
        Get
            Return m_versionCode
        End Get
    End Property

End Class
