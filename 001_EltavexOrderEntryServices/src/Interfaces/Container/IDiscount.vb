' A cloneable discount scoped by entity and catalog Guid, with enum consumer and type and a
' Decimal Value; ISettings keeps lists of these by string key.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IDiscount
        Property DiscountID() As Guid
        Property Entity() As String
        Property Consumer() As Enums.DiscountConsumers
        Property Type() As Enums.DiscountTypes
        Property Value() As Decimal
        Property CatalogID() As Guid

        Function Clone() As IDiscount
    End Interface
End Namespace
