' Read-only add-on charge for a book code, carrying its price version, customer pricing group,
' entity and promo code.
Namespace Interfaces.Model
    Public Interface IBookCodeAddCharge
        ReadOnly Property BookCode() As String
        ReadOnly Property Description() As String
        ReadOnly Property AddOn() As Double
        ReadOnly Property VersionCode() As String
        ReadOnly Property CustomerPricingGroup() As String
        ReadOnly Property EntityId() As String
        ReadOnly Property PromoCode() As String
    End Interface
End Namespace
