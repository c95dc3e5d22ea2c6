' Read-only customer discount: a percent per discount code and pricing group. Its start and end
' dates are nullable and may be Nothing.
Namespace Interfaces.Model
	Public Interface IPricDisc
		ReadOnly Property CustomerNumber As String
		ReadOnly Property DiscountCode As String
		ReadOnly Property PricingGrp As String
		ReadOnly Property Percent As Double
		ReadOnly Property EffectiveStartDate As Date?
		ReadOnly Property EffectiveEndDate As Date?
	End Interface
End Namespace
