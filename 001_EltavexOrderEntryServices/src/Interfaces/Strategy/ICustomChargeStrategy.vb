' Custom charge with list and net totals and a catalog; SetupCatalog takes the Guid and code pair
' that ICustomCharge stores as CatalogId and CatalogCode.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface ICustomChargeStrategy
        Property Catalog() As ICCCatalogStrategy
        Property Type() As Enums.CustomChargeTypes
        Property Description() As String
        Property ListTotal() As Decimal
        Property NetTotal() As Decimal

        Sub SetupCatalog(ByVal id As Guid, ByVal code As String)
    End Interface
End Namespace
