Namespace Interfaces.Model
	''' <summary>
	''' No member has the value 0, so an unassigned RuleValueTypes field matches none of them.
	''' </summary>
	Public Enum RuleValueTypes As Integer
		GetValue = 1
		GetAttributeValueAndAssign = 2
		GetAttributeValue = 3
		GetAttributeValueFromSubstringAndAssign = 4
		GetAttributeValueFromFormulaAndAssign = 5
	End Enum

	Public Enum SublineAttributeDescriptionTypes As Integer
		None = 0
		All = 1
		Duplicates = 2
		' Further names that the other parts use.
		NoDescription = None
		NotSet = None
		PrintAlways = All
		PrintFirstMatch = Duplicates
	End Enum

	''' <summary>
	''' NotSet is 0, the default value of an unassigned field.
	''' </summary>
	Public Enum SweepTypes As Integer
		NotSet = 0
		SweepOnce = 1
		SweepTwiceOnFirstSweepOnly = 2
		SweepTwiceAlways = 3
		' Further names that the other parts use.
		None = NotSet
		AffectedOnly = SweepTwiceAlways
		FirstSweepOnly = SweepTwiceOnFirstSweepOnly
	End Enum
End Namespace
