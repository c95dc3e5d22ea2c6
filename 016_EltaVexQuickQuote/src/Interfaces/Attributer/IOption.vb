' Declares the contract for an option that belongs to an IAttribute, exposing its codes, masks,
' descriptive text and state flags, all supplied by implementers.
Namespace Interfaces.Attributer
	''' <summary>
	''' IsValidByAttrExclFormula is the only settable member. All the others are read-only.
	''' </summary>
	Public Interface IOption
		ReadOnly Property DisablingMask As String
		ReadOnly Property DisablingHeaderMask As String
		ReadOnly Property ExclMask As String
		ReadOnly Property Graphic As String
		Property IsValidByAttrExclFormula As Boolean
		ReadOnly Property IsDisabledByHeader As Boolean
		ReadOnly Property IsDisabledByMask As Boolean
		ReadOnly Property IsEnabled As Boolean
		ReadOnly Property IsEntityExcluded As Boolean
		ReadOnly Property IsSelected As Boolean
		''' <summary>
		''' Links each option back to the attribute that owns it, so callers holding only an option
		''' can reach that attribute.
		''' </summary>
		ReadOnly Property ParentAttribute As IAttribute
		ReadOnly Property PickCode As String
		ReadOnly Property SetCode As String
		ReadOnly Property Setting As String
		ReadOnly Property SequenceNumber As Integer
		ReadOnly Property ShortDescription As String
		ReadOnly Property ValEntity As String
	End Interface
End Namespace
