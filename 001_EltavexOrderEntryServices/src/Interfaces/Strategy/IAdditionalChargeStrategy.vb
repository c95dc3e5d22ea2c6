' The charge fields of IAdditionalCharge without ApplyTax1 and ApplyTax2, so here only the Taxes
' Guid list records taxes; its line number member is spelled LineNUmber.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface IAdditionalChargeStrategy
        Property ChargeCode() As String
        Property Description() As String
        Property Comments() As String
        Property UnitCharge() As Decimal
        Property Quantity() As Integer
        Property ExtendedCharge() As Decimal

        Property Taxes() As List(Of Guid)
        Property ID() As Guid
        Property LineNUmber() As Integer
        Property IsNonJWItem() As Boolean

    End Interface
End Namespace
