' Read-only view of a price version: its code, description, entity, pricing group, customer
' number, and start and end dates.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
Public Interface IPriceVersionStrategy

	ReadOnly Property CustomerNumber As String

	ReadOnly Property Description As String

	ReadOnly Property EndDate As Date

	ReadOnly Property Entity As String

	ReadOnly Property StartDate As Date

	ReadOnly Property VersionCode As String

	ReadOnly Property PricingGroup As String

End Interface
End Namespace
