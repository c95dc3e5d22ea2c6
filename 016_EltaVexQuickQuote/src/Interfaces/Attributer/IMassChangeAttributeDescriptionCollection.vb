' Enumerable descriptions read by Integer position or by String key; VB picks the indexer by
' argument type, and ContainsKey tests a key first.
Namespace Interfaces.Attributer
	Public Interface IMassChangeAttributeDescriptionCollection
		Inherits IEnumerable(Of IMassChangeAttributeDescription)

		ReadOnly Property Count As Integer
		Default ReadOnly Property Item(index As Integer) As IMassChangeAttributeDescription
		Default ReadOnly Property Item(key As String) As IMassChangeAttributeDescription
		Function ContainsKey(key As String) As Boolean
	End Interface
End Namespace
