' Read-only price value tied to a version code, promo code, entity and customer pricing group,
' with its codes and a description.
Namespace Interfaces.Model
	Public Interface IPriceValue

		ReadOnly Property ValCode As String
		ReadOnly Property Codes As String
		ReadOnly Property VersionCode As String
		ReadOnly Property PromoCode As String
		ReadOnly Property EntityId As String
		ReadOnly Property CustomerPricingGroup As String
		ReadOnly Property Description As String

	End Interface
End Namespace
