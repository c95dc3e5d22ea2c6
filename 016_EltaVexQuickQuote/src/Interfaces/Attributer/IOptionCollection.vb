' String-keyed, enumerable IOption collection. TryGetValue returns a Boolean and hands the option
' back ByRef, FindOptionBySetting searches by setting, and EnabledOptions returns a List.
Namespace Interfaces.Attributer
	Public Interface IOptionCollection
		Inherits IEnumerable(Of IOption)

		ReadOnly Property Count As Integer
		Default ReadOnly Property Item(key As String) As IOption
		Function ContainsKey(key As String) As Boolean
		Function FindOptionBySetting(setting As String) As IOption
		Function TryGetValue(key As String, ByRef value As IOption) As Boolean
		ReadOnly Property EnabledOptions As List(Of IOption)
	End Interface
End Namespace
