' Read-only value attached to a rule: a prefix and a value. The type comes both as a raw string
' and as RuleValueTypes, and the operator both as a string and as OperatorTypes.
Imports EltaVex.QuickQuote.Attributer

Namespace Interfaces.Model
	Public Interface IRuleValue
		ReadOnly Property RuleId As Integer
		ReadOnly Property Prefix As String
		ReadOnly Property Value As String
		ReadOnly Property Type As String
		ReadOnly Property TypeValue As RuleValueTypes
		ReadOnly Property ValueId As String
		ReadOnly Property [Operator] As String
		ReadOnly Property OperatorType As OperatorTypes
		ReadOnly Property HeaderId As String
	End Interface
End Namespace
