' Read-only cross-reference from an item number to an attribute string and a generic name.
Namespace Interfaces.Model
	Public Interface IJRawXRef

		ReadOnly Property ItemNumber() As String
		ReadOnly Property AttributeString() As String
		ReadOnly Property GenericName() As String

	End Interface
End Namespace
