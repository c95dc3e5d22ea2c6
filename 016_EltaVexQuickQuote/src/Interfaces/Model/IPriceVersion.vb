' Read-only price version for a customer and entity, bounded by StartDate and EndDate, with a
' description and a catalog string. Two pricing-group properties are exposed under different
' names.
Namespace Interfaces.Model
	Public Interface IPriceVersion

		ReadOnly Property CustomerNumber As String
		ReadOnly Property VersionCode As String
		ReadOnly Property StartDate As Date
		ReadOnly Property EndDate As Date
		ReadOnly Property Description As String
		ReadOnly Property Entity As String
		ReadOnly Property CustomerPricingGroup As String
		ReadOnly Property CustPricingGrp As String
		ReadOnly Property MidevioValidCatalogs As String

	End Interface
End Namespace
