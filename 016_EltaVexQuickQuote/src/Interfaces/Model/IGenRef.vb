' Read-only record contract: an identifier, a lookup value and two reference strings, all text.
Namespace Interfaces.Model
	Public Interface IGenRef

		ReadOnly Property GenRefID() As String
		ReadOnly Property LookUp() As String
		ReadOnly Property CharRef() As String
		ReadOnly Property DecRef() As String

	End Interface
End Namespace
