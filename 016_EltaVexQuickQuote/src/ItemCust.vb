' Immutable customer-specific item row linking a customer number and a generic name with an
' attribute string, a response string, a SKU, a price and an entity, all read through IItemCust.
' Values are kept exactly as supplied.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class ItemCust
	Implements IItemCust

	Private m_customerNumber As String
	Private m_genericName As String
	Private m_attributeString As String
	Private m_responseString As String
	Private m_sku As String
	''' <summary>
	''' The only numeric field; the class applies no rounding or currency handling.
	''' </summary>
	Private m_price As Double
	''' <summary>
	''' Holds the entity as a String. Unlike the other classes, the field and property here are
	''' named Entity rather than EntityId.
	''' </summary>
	Private m_entity As String

	''' <summary>
	''' The parameter list ends with sku, price, entity. Only price is non-String, so any of the six
	''' String arguments can be swapped without a compile error.
	''' </summary>
	Public Sub New(ByVal customerNumber As String, ByVal genericName As String, ByVal attributeString As String, ByVal responseString As String, ByVal sku As String, ByVal price As Double, ByVal entity As String)
		m_customerNumber = customerNumber
		m_genericName = genericName
		m_attributeString = attributeString
		m_responseString = responseString
		m_sku = sku
		m_price = price
		m_entity = entity
	End Sub

	Public ReadOnly Property CustomerNumber As String Implements IItemCust.CustomerNumber
		Get
			Return m_customerNumber
		End Get
	End Property

	Public ReadOnly Property GenericName As String Implements IItemCust.GenericName
		Get
			Return m_genericName
		End Get
	End Property

	Public ReadOnly Property AttributeString As String Implements IItemCust.AttributeString
		Get
			Return m_attributeString
		End Get
	End Property

	Public ReadOnly Property ResponseString As String Implements IItemCust.ResponseString
		Get
			Return m_responseString
		End Get
	End Property

	Public ReadOnly Property Sku As String Implements IItemCust.Sku
		Get
			Return m_sku
		End Get
	End Property

	Public ReadOnly Property Price As Double Implements IItemCust.Price
		Get
			Return m_price
		End Get
	End Property
	Public ReadOnly Property Entity As String Implements IItemCust.Entity
		Get
			Return m_entity
		End Get
	End Property
End Class
