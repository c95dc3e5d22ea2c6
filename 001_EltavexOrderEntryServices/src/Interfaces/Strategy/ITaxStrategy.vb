' One tax line: a read-only id, description and rate, with a settable Total.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
Public Interface ITaxStrategy

	ReadOnly Property ID As Guid

	ReadOnly Property Description As String

	ReadOnly Property Rate As Decimal

	Property Total As Decimal

End Interface
End Namespace
