' Pick options are grouped into lists, and each list has a pick code, a header and its options.
' Both the header and each option carry an exclusion type and mask. Their check methods take a
' line item and return the exclusion details through ByRef parameters.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Model

	Public Interface IPickOption

		ReadOnly Property SequenceNumber() As Integer
		ReadOnly Property SetCode() As String
		ReadOnly Property Setting() As String
		ReadOnly Property SettingLxId() As Integer
		ReadOnly Property FullDescriptionLxId() As Integer
		ReadOnly Property ShortDescriptionLxId() As Integer
		ReadOnly Property Active() As Boolean
		ReadOnly Property ExclusionType() As String
		ReadOnly Property ExclusionMask() As String
		ReadOnly Property ValidEntities() As String
		ReadOnly Property ExclusionComment() As String
		ReadOnly Property MidevioGraphic() As String
		ReadOnly Property MidevioVisible() As Boolean
		ReadOnly Property BriefDescriptionLxId() As Integer
		ReadOnly Property TagDescriptionLxId() As Integer
		ReadOnly Property TitanVisible() As Boolean
		Function IsValidForLineItem(lineitem As ILineItem) As Boolean
		''' <summary>
		''' This overload also returns ByRef the exclusion type and mask involved, for callers that
		''' need to explain why an option is unavailable.
		''' </summary>
		Function IsValidForLineItem(lineitem As ILineItem, ByRef excludingType As String, ByRef excludingMask As String) As Boolean
	End Interface

	Public Interface IPickOptionList

		ReadOnly Property PickCode() As String
		ReadOnly Property Header() As IPickOptionListHeader
		ReadOnly Property PickOptions() As IList(Of IPickOption)

	End Interface

	Public Interface IPickOptionListHeader

		ReadOnly Property ExclusionType As String
		ReadOnly Property ExclusionMask As String
		ReadOnly Property ExclusionFormula As String
		''' <summary>
		''' The name reads in the opposite sense to IsValidForLineItem: a True result here means the
		''' line item is excluded.
		''' </summary>
		Function CheckIfExcluded(lineitem As ILineItem, ByRef excludingType As String, ByRef excludingMask As String) As Boolean

	End Interface
End Namespace
