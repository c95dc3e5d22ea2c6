' Read-only view of an item record keyed by entity and item number. It carries pricing, grouping,
' status, vendor and manufacturing codes as text, plus attribute and response strings and a
' generic name. Descriptions come through two methods as well as a FullDescription property. The
' numeric fields are equivalents, openings and two integer category codes.
Namespace Interfaces.Model
	Public Interface IItem

		ReadOnly Property EntityId As String
		ReadOnly Property ItemNumber As String
		ReadOnly Property UomCode As String
		ReadOnly Property PricingGroup As String
		ReadOnly Property Type As String
		ReadOnly Property AttributeString As String
		ReadOnly Property GenericName As String
		ReadOnly Property PatternCode As String
		ReadOnly Property ResponseString As String
		ReadOnly Property SortName As String
		ReadOnly Property LeadTime As String
		ReadOnly Property StatusCode As String
		ReadOnly Property Mli As String
		ReadOnly Property ManufacturingGroup As String
		ReadOnly Property VendorCode As String
		ReadOnly Property LaborGroup As String
		ReadOnly Property IsMull As Boolean
		ReadOnly Property Equivalents As Double
		Function GetDescription1() As String
		Function GetDescription2() As String
		ReadOnly Property FullDescription As String
		ReadOnly Property Openings As Double
		ReadOnly Property ProductGroup As String
		ReadOnly Property SalesCategory As String
		ReadOnly Property Active() As Boolean
		ReadOnly Property PurchaseCategory As Integer
		ReadOnly Property RebateSalesCode As Integer
		ReadOnly Property ICBom As String

	End Interface
End Namespace
