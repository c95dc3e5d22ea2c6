' Read-only link from a catalog id and an entity to a price version string.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
Public Interface IQuoteSettingStrategy

	ReadOnly Property CatalogId As Guid

	ReadOnly Property Entity As String

	ReadOnly Property PriceVersion As String

End Interface
End Namespace
