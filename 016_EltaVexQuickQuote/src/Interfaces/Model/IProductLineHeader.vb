' Read-only product-line header with a description and a sequence, exposing its detail rows as an
' enumerable.
Namespace Interfaces.Model

	Public Interface IProductLineHeader

		ReadOnly Property Description As String
		ReadOnly Property SequenceNo As Integer
		ReadOnly Property ProductLineDetails As IEnumerable(Of IProductLineDetail)

	End Interface
End Namespace
