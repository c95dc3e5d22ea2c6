' Read-only description of a generic. It carries pricing inputs (a formula, an adder code, an
' add-on percent and a weight) along with descriptive text and a sequence. Rule and end-rule codes
' come both as a single string and as arrays. String arrays hold the size attributes, match
' attributes and match types.
Namespace Interfaces.Model
	Public Interface IGeneric

		ReadOnly Property Name As String
		ReadOnly Property PriceFormula As String
		ReadOnly Property AdderCode As Integer
		ReadOnly Property AddOnPercent As Double
		ReadOnly Property UseBookcode As Boolean
		ReadOnly Property Description As String
		ReadOnly Property DescriptionLxId As Integer
		ReadOnly Property ProductGroupId As String
		ReadOnly Property Sequence As Integer
		ReadOnly Property ValidEntities As String
		ReadOnly Property RuleCode As String
		ReadOnly Property RuleCodes As String()
		ReadOnly Property EndRuleCode As String
		ReadOnly Property EndRuleCodes As String()
		ReadOnly Property EndFormula As String
		ReadOnly Property MasterGenericName As String
		ReadOnly Property SizeAttributes As String()
		ReadOnly Property MatchAttributes As String()
		ReadOnly Property MatchTypes As String()
		ReadOnly Property Weight As Double

	End Interface
End Namespace
