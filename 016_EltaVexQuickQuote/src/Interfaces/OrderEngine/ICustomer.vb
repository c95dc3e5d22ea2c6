' Editable customer with contact and address fields, a price level, sold-to and end-customer ids,
' tax settings and a Dirty flag. Key is read-only. Discounts is a method that takes a catalog id
' and returns a string-keyed dictionary, so discounts are fetched per catalog.
Namespace Interfaces.OrderEngine
	Public Interface ICustomer

		Property AccrueTax2ToTax1() As Boolean
		Property Address() As String
		Property CellPhone() As String
		Property City() As String
		Property Contact() As String
		Property Country() As String
		Property Dirty() As Boolean
		Property EMailAddress() As String
		Property EndCustomerID() As String
		Property Fax() As String
		Property Footer() As String
		Property ItemID() As Integer
		ReadOnly Property Key() As String
		Property Name() As String
		Property Phone() As String
		Property PriceLevel() As Integer
		Property SoldToID() As Integer
		Property State() As String
		ReadOnly Property Taxes() As ITaxRateCollection
		Property Zip() As String

		Sub Clear()
		Function Discounts(ByVal catalogID As Guid) As Dictionary(Of String, IDiscount)

	End Interface
End Namespace
