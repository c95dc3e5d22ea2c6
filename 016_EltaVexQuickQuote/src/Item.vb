' Product item record that stores the values of one item row and exposes them through IItem. Every
' property returns a stored field unchanged. The two description methods differ: the item holds
' only LxId numbers for them and looks up the text through the supplied data manager on every
' call. The item therefore relies on that data manager for as long as descriptions are requested.
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Public Class Item
	Implements IItem

	''' <summary>
	''' The only dependency, used solely by GetDescription1 and GetDescription2. The constructor
	''' accepts it without a check, so it first matters when a description is requested.
	''' </summary>
	Private m_dataManager As IDataManager
	Private m_entityId As String
	Private m_itemNumber As String
	Private m_uomCode As String
	Private m_pricingGroup As String
	Private m_type As String
	Private m_attributeString As String
	Private m_genericName As String
	Private m_patternCode As String
	Private m_responseString As String
	Private m_sortName As String
	Private m_leadTime As String
	Private m_statusCode As String
	''' <summary>
	''' These hold ids rather than text; the text is resolved on demand through m_dataManager.
	''' </summary>
	Private m_description1LxId As Integer
	Private m_description2LxId As Integer
	''' <summary>
	''' Doubles, not Integers, so fractional values are kept as given.
	''' </summary>
	Private m_equivalents As Double
	Private m_isMull As Boolean
	Private m_laborGroup As String
	Private m_mfgGroup As String
	''' <summary>
	''' Stored and returned as given; the class attaches no meaning to it.
	''' </summary>
	Private m_mli As String
	Private m_vendorCode As String
	''' <summary>
	''' Held as text directly, unlike the two LxId descriptions, so FullDescription needs no lookup.
	''' </summary>
	Private m_fulldescription As String
	Private m_openings As Double
	Private m_productGroup As String
	Private m_salesCategory As String
	Private m_active As Boolean
	Private m_purchaseCategory As Integer
	Private m_rebateSalesCode As Integer
	''' <summary>
	''' Kept as the raw string supplied.
	''' </summary>
	Private m_icBom As String
	''' <summary>
	''' Twenty-nine positional parameters, with dataManager first. Many neighbours share a type, for
	''' example the two LxId Integers or purchaseCategory and rebateSalesCode, so a swapped argument
	''' compiles without warning.
	''' </summary>
	Sub New(ByVal dataManager As IDataManager, ByVal entityId As String, ByVal itemNumber As String, ByVal uomCode As String, ByVal pricingGroup As String, _
		ByVal type As String, ByVal attributeString As String, ByVal genericName As String, _
		ByVal patternCode As String, ByVal responseString As String, ByVal sortName As String, _
		ByVal leadTime As String, ByVal statusCode As String, ByVal description1LxId As Integer, ByVal description2LxId As Integer, _
		ByVal equivalents As Double, ByVal isMull As Boolean, ByVal laborGroup As String, ByVal mfgGroup As String, ByVal mli As String,
		ByVal vendorCode As String, ByVal fulldescription As String, ByVal openings As Double, ByVal productGroup As String,
		ByVal salesCategory As String, ByVal active As Boolean, ByVal purchaseCategory As Integer, ByVal rebateSalesCode As Integer,
		ByVal icBom As String)
		m_dataManager = dataManager
		m_entityId = entityId
		m_itemNumber = itemNumber
		m_uomCode = uomCode
		m_pricingGroup = pricingGroup
		m_type = type
		m_attributeString = attributeString
		m_genericName = genericName
		m_patternCode = patternCode
		m_responseString = responseString
		m_sortName = sortName
		m_leadTime = leadTime
		m_statusCode = statusCode
		m_description1LxId = description1LxId
		m_description2LxId = description2LxId
		m_equivalents = equivalents
		m_isMull = isMull
		m_laborGroup = laborGroup
		m_mfgGroup = mfgGroup
		m_mli = mli
		m_vendorCode = vendorCode
		m_fulldescription = fulldescription
		m_openings = openings
		m_productGroup = productGroup
		m_salesCategory = salesCategory
		m_active = active
		m_purchaseCategory = purchaseCategory
		m_rebateSalesCode = rebateSalesCode
		m_icBom = icBom
	End Sub
	Public ReadOnly Property EntityId As String Implements IItem.EntityId
		Get
			Return m_entityId
		End Get
	End Property
	Public ReadOnly Property ItemNumber As String Implements IItem.ItemNumber
		Get
			Return m_itemNumber
		End Get
	End Property
	Public ReadOnly Property UomCode As String Implements IItem.UomCode
		Get
			Return m_uomCode
		End Get
	End Property
	Public ReadOnly Property PricingGroup As String Implements IItem.PricingGroup
		Get
			Return m_pricingGroup
		End Get
	End Property
	Public ReadOnly Property Type As String Implements IItem.Type
		Get
			Return m_type
		End Get
	End Property
	Public ReadOnly Property AttributeString As String Implements IItem.AttributeString
		Get
			Return m_attributeString
		End Get
	End Property
	Public ReadOnly Property GenericName As String Implements IItem.GenericName
		Get
			Return m_genericName
		End Get
	End Property
	Public ReadOnly Property PatternCode As String Implements IItem.PatternCode
		Get
			Return m_patternCode
		End Get
	End Property
	Public ReadOnly Property ResponseString As String Implements IItem.ResponseString
		Get
			Return m_responseString
		End Get
	End Property
	Public ReadOnly Property SortName As String Implements IItem.SortName
		Get
			Return m_sortName
		End Get
	End Property
	''' <summary>
	''' Held as a String, so any numeric meaning is left to the caller.
	''' </summary>
	Public ReadOnly Property LeadTime As String Implements IItem.LeadTime
		Get
			Return m_leadTime
		End Get
	End Property
	Public ReadOnly Property StatusCode As String Implements IItem.StatusCode
		Get
			Return m_statusCode
		End Get
	End Property
	''' <summary>
	''' Calls GetStringForLxId with the stored id each time. No result is cached here, so repeated
	''' calls repeat the lookup and reflect whatever the data manager returns at that moment.
	''' </summary>
	Public Function GetDescription1() As String Implements IItem.GetDescription1
		Return m_dataManager.GetStringForLxId(m_description1LxId)
	End Function
	''' <summary>
	''' Same lookup as GetDescription1, but with the second stored id.
	''' </summary>
	Public Function GetDescription2() As String Implements IItem.GetDescription2
		Return m_dataManager.GetStringForLxId(m_description2LxId)
	End Function
	Public ReadOnly Property Equivalents As Double Implements IItem.Equivalents
		Get
			Return m_equivalents
		End Get
	End Property
	Public ReadOnly Property IsMull As Boolean Implements IItem.IsMull
		Get
			Return m_isMull
		End Get
	End Property
	Public ReadOnly Property LaborGroup As String Implements IItem.LaborGroup
		Get
			Return m_laborGroup
		End Get
	End Property
	''' <summary>
	''' The property name differs from its field: this returns m_mfgGroup, which the mfgGroup
	''' constructor argument set.
	''' </summary>
	Public ReadOnly Property ManufacturingGroup As String Implements IItem.ManufacturingGroup
		Get
			Return m_mfgGroup
		End Get
	End Property
	Public ReadOnly Property Mli As String Implements IItem.Mli
		Get
			Return m_mli
		End Get
	End Property
	Public ReadOnly Property VendorCode As String Implements IItem.VendorCode
		Get
			Return m_vendorCode
		End Get
	End Property
	Public ReadOnly Property FullDescription As String Implements IItem.FullDescription
		Get
			Return m_fulldescription
		End Get
	End Property
	Public ReadOnly Property Openings As Double Implements IItem.Openings
		Get
			Return m_openings
		End Get
	End Property
	Public ReadOnly Property ProductGroup As String Implements IItem.ProductGroup
		Get
			Return m_productGroup
		End Get
	End Property
	''' <summary>
	''' The constructor takes purchaseCategory before rebateSalesCode, while these properties are
	''' declared in the opposite order; both are Integers.
	''' </summary>
	Public ReadOnly Property RebateSalesCode As Integer Implements IItem.RebateSalesCode
		Get
			Return m_rebateSalesCode
		End Get
	End Property
	Public ReadOnly Property SalesCategory As String Implements IItem.SalesCategory
		Get
			Return m_salesCategory
		End Get
	End Property
	Public ReadOnly Property Active As Boolean Implements IItem.Active
		Get
			Return m_active
		End Get
	End Property
	Public ReadOnly Property PurchaseCategory As Integer Implements IItem.PurchaseCategory
		Get
			Return m_purchaseCategory
		End Get
	End Property
	''' <summary>
	''' Returns the icBom argument, the last constructor parameter, unchanged.
	''' </summary>
	Public ReadOnly Property ICBom As String Implements IItem.ICBom
		Get
			Return m_icBom
		End Get
	End Property
End Class
