' An additional charge with code, description, comments, unit charge, quantity and an extended
' charge that is its own settable value rather than a computed one. Taxes are recorded twice, as a
' list of Guids and as the ApplyTax1 and ApplyTax2 flags.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IAdditionalCharge
        Property AdditionalChargeId() As Guid
        Property ChargeCode() As String
        Property Description() As String
        Property Comments() As String
        Property UnitCharge() As Decimal
        Property Quantity() As Integer
        Property ExtendedCharge() As Decimal

        Property LineNumber() As Integer
        Property Taxes() As List(Of Guid)

        Property ApplyTax1() As Boolean
        Property ApplyTax2() As Boolean
        Property IsNonJWItem As Boolean
    End Interface
End Namespace
