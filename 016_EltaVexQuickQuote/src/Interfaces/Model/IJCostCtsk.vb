' Read-only cost row keyed by species, thickness and standard grade. It carries standard width and
' length as integers, a Double CstkValue, and four Boolean flags about length handling and
' corporate approval.
Namespace Interfaces.Model
	Public Interface IJCostCtsk

		ReadOnly Property Species() As String
		ReadOnly Property Thickness() As String
		ReadOnly Property StdGrade() As String
		ReadOnly Property StdWidth() As Integer
		ReadOnly Property StdLength() As Integer
		ReadOnly Property CstkValue() As Double
		ReadOnly Property MaxLength() As Boolean
		ReadOnly Property LinearLength() As Boolean
		ReadOnly Property BlockLength() As Boolean
		ReadOnly Property CorpApproved() As Boolean

	End Interface
End Namespace
