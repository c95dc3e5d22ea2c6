' Holds one price-driver row: codes fixed at construction plus two derived views. Description
' looks up a string for an id through the data manager on each read. GenericPattern rewrites the
' generic item id into an upper-case pattern and caches it on first use. IsValidForLineItem turns
' the selection type and mask into a mask list once and hands that list with the line item to
' MaskMatches. Every other member returns its constructor value unchanged.
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.MaskTesting

Public Class PriceDriver
    Implements IPriceDriver

    Private m_addDesc As String
    Private m_codes As String
    Private m_dataManager As IDataManager
    ''' <summary>
    ''' Negative values mean no description. Ids of 0 and above are looked up by Description on
    ''' every read, with no caching.
    ''' </summary>
    Private m_descriptionLxId As Integer
    Private m_midevioComponent As Boolean
    Private m_midevioDescription As String
    Private m_formulaCode As String
    Private m_genericItemId As String
    Private m_priceCode As String
    Private m_priceType As String
    Private m_promoCode As String
    Private m_selMask As String
    Private m_selType As String
    Private m_validEntities As String
    Private m_valueCodeA As String
    Private m_valueCodeB As String
    Private m_versionCode As String

    ''' <summary>
    ''' Cache for GenericPattern; it is Nothing until the first read. It never needs refreshing,
    ''' because m_genericItemId cannot change after construction.
    ''' </summary>
    Private m_genericPattern As String = Nothing

    ''' <summary>
    ''' Built from m_selType and m_selMask on the first IsValidForLineItem call that has a non-empty
    ''' mask. It stays Nothing while the mask is empty.
    ''' </summary>
    Private m_masks As List(Of MaskBase) = Nothing

    Public Sub New(ByVal dataManager As IDataManager,
                   ByVal genericItemId As String,
                   ByVal priceType As String,
                   ByVal priceCode As String,
                   ByVal formulaCode As String,
                   ByVal descriptionLxId As Integer,
                   ByVal valueCodeA As String,
                   ByVal valueCodeB As String,
                   ByVal codes As String,
                   ByVal selType As String,
                   ByVal selMask As String,
                   ByVal addDesc As String,
                   ByVal validEntities As String,
                   ByVal versionCode As String,
                   ByVal midevioComponent As Boolean,
                   ByVal midevioDescription As String,
                   ByVal promoCode As String)

        m_addDesc = addDesc
        m_codes = codes
        m_dataManager = dataManager
        m_descriptionLxId = descriptionLxId
        m_midevioComponent = midevioComponent
        m_midevioDescription = midevioDescription
        m_formulaCode = formulaCode
        m_genericItemId = genericItemId
        m_priceCode = priceCode
        m_priceType = priceType
        m_promoCode = promoCode
        m_selMask = selMask
        m_selType = selType
        m_validEntities = validEntities
        m_valueCodeA = valueCodeA
        m_valueCodeB = valueCodeB
        m_versionCode = versionCode

    End Sub

    Public ReadOnly Property AddDesc() As String Implements IPriceDriver.AddDesc
        Get
            Return m_addDesc
        End Get
    End Property

    Public ReadOnly Property Codes() As String Implements IPriceDriver.Codes
        Get
            Return m_codes
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IPriceDriver.Description
        Get
            ' 0 is a valid id, so only negatives such as -1 return an empty string without
            ' touching the data manager.
            If m_descriptionLxId >= 0 Then
                Return m_dataManager.GetStringForLxId(m_descriptionLxId)
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property MIDEVIOComponent() As Boolean Implements IPriceDriver.MIDEVIOComponent
        Get
            Return m_midevioComponent
        End Get
    End Property

    Public ReadOnly Property MIDEVIODescription() As String Implements IPriceDriver.MIDEVIODescription
        Get
            Return m_midevioDescription
        End Get
    End Property

    Public ReadOnly Property FormulaCode() As String Implements IPriceDriver.FormulaCode
        Get
            Return m_formulaCode
        End Get
    End Property

    Public ReadOnly Property GenericItemID() As String Implements IPriceDriver.GenericItemID
        Get
            Return m_genericItemId
        End Get
    End Property

    Public ReadOnly Property PriceCode() As String Implements IPriceDriver.PriceCode
        Get
            Return m_priceCode
        End Get
    End Property

    Public ReadOnly Property PriceType() As String Implements IPriceDriver.PriceType
        Get
            Return m_priceType
        End Get
    End Property

    Public ReadOnly Property PriceVersion() As String Implements IPriceDriver.PriceVersion
        Get
            Return m_versionCode
        End Get
    End Property

    Public ReadOnly Property PromoCode() As String Implements IPriceDriver.PromoCode
        Get
            Return m_promoCode
        End Get
    End Property

    Public ReadOnly Property SelMask() As String Implements IPriceDriver.SelMask
        Get
            Return m_selMask
        End Get
    End Property

    Public ReadOnly Property SelType() As String Implements IPriceDriver.SelType
        Get
            Return m_selType
        End Get
    End Property

    Public ReadOnly Property ValidEntities() As String Implements IPriceDriver.ValidEntities
        Get
            Return m_validEntities
        End Get
    End Property

    Public ReadOnly Property ValueCodeA() As String Implements IPriceDriver.ValueCodeA
        Get
            Return m_valueCodeA
        End Get
    End Property

    Public ReadOnly Property ValueCodeB() As String Implements IPriceDriver.ValueCodeB
        Get
            Return m_valueCodeB
        End Get
    End Property

    Public ReadOnly Property GenericPattern() As String Implements IPriceDriver.GenericPattern
        Get
            If m_genericPattern Is Nothing Then
                ' Example: "ab%_9" becomes "AB*?9". m_genericItemId must not be Nothing here, or
                ' the Replace call throws.
                m_genericPattern = m_genericItemId.Replace("%"c, "*"c).Replace("_"c, "?"c).ToUpper()
            End If
            Return m_genericPattern
        End Get
    End Property

    Public Function IsValidForLineItem(lineitem As ILineItem) As Boolean Implements IPriceDriver.IsValidForLineItem
        ' A missing line item counts as a match, so this returns True for every driver.
        If (lineitem Is Nothing) Then Return True
        ' The list is built once and reused. If GetMaskList returns Nothing, the build is tried
        ' again on the next call.
        If (m_masks Is Nothing) AndAlso (Not String.IsNullOrEmpty(m_selMask)) Then
            m_masks = GetMaskList(m_selType, m_selMask)
        End If
        ' With no usable masks, a blank or whitespace-only mask matches everything, and a
        ' non-blank mask that produced no masks matches nothing. Example: "" gives True without
        ' calling GetMaskList, "  " gives True when its build yields no masks, and "XYZ" with an
        ' empty list gives False.
        If (m_masks Is Nothing) OrElse (m_masks.Count = 0) Then Return String.IsNullOrWhiteSpace(m_selMask)
        Return MaskMatches(lineitem, m_masks)
    End Function

End Class
