' A Decimal custom charge for one catalog, which is named both by Guid and by code, with its kind
' given by the CustomChargeTypes enum.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface ICustomCharge
        Property CatalogId() As Guid
        Property CatalogCode() As String

        Property ChargeCode() As Enums.CustomChargeTypes
        Property Description() As String
        Property Amount() As Decimal
    End Interface
End Namespace
