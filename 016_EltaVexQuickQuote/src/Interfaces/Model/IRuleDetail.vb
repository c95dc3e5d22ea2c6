' Read-only rule node in a tree. ParentId and Id link a rule to its parent, ChildRules holds
' nested rules, and Values holds the rule's values. A rule can be checked against a whole line
' item or against only a response string.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Model
	Public Interface IRuleDetail
		ReadOnly Property RuleId As Integer
		ReadOnly Property Condition As String
		ReadOnly Property ValueId As String
		ReadOnly Property ParentId As Integer
		ReadOnly Property Id As Integer
		ReadOnly Property Sequence As Integer

		ReadOnly Property ChildRules As List(Of IRuleDetail)
		ReadOnly Property Values As List(Of IRuleValue)

		Function IsValidForLineItem(lineitem As ILineItem, defaultToMainLine As Boolean) As Boolean
		Function IsValidForResponseString(responseString As String) As Boolean
		ReadOnly Property HeaderId As String
	End Interface
End Namespace
