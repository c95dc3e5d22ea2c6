' Read-only customer-specific item: customer number, generic name, attribute and response strings,
' a SKU, a price and an entity.
Namespace Interfaces.Model
	Public Interface IItemCust

		ReadOnly Property CustomerNumber As String
		ReadOnly Property GenericName As String
		ReadOnly Property AttributeString As String
		ReadOnly Property ResponseString As String
		ReadOnly Property Sku As String
	  ReadOnly Property Price As Double
		ReadOnly Property Entity As String

	End Interface
End Namespace
