' Read-only product-line detail: an attribute name and value at a sequence under a generic item,
' with an image name and valid entities.
Namespace Interfaces.Model

	Public Interface IProductLineDetail

		ReadOnly Property GenericItemNo As String
		ReadOnly Property SequenceNo As Integer
		ReadOnly Property AttributeName As String
		ReadOnly Property AttributeValue As String
		ReadOnly Property ImageName As String
		ReadOnly Property ValidEntities As String

	End Interface
End Namespace
