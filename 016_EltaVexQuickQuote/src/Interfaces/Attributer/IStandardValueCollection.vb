' Standard values read by position or by their text; an Integer argument picks the positional
' indexer, so coll(0) and coll("0") differ.
Namespace Interfaces.Attributer
	Public Interface IStandardValueCollection
		Inherits IEnumerable(Of IStandardValue)

		ReadOnly Property Count As Integer
		Default ReadOnly Property Item(index As Integer) As IStandardValue
		Default ReadOnly Property Item(StandardValue As String) As IStandardValue
		Function ContainsKey(StandardValue As String) As Boolean
	End Interface
End Namespace
