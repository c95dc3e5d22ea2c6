' Read-only driver row for a generic and a sub-generic. It carries attribute and description
' lists, a default response string, a mull location, sequence numbers and a mandatory flag. Its
' selection type, selection mask and rule codes sit beside IsValidForLineItem.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Model
	Public Interface ISystemDriver
		ReadOnly Property AttributeList As String
		ReadOnly Property DefaultResponseString As String
		ReadOnly Property DescriptionAttributeList As String
		ReadOnly Property GenericName As String
		ReadOnly Property LocationSequence As Integer
		ReadOnly Property Mandatory As Boolean
		ReadOnly Property MullLocation As String
		ReadOnly Property RuleCode As String
		ReadOnly Property RuleCodes As String()
		ReadOnly Property SelectionMask As String
		ReadOnly Property SelectionType As String
		ReadOnly Property SequenceNumber As Integer
		ReadOnly Property SubGenericName As String

		Function IsValidForLineItem(lineitem As ILineItem) As Boolean

	End Interface
End Namespace
