' Read-only promo code for a customer, valid between a start date and an end date.
Namespace Interfaces.Model
	Public Interface IPromoCode

		ReadOnly Property CustomerNumber As String
		ReadOnly Property Description As String
		ReadOnly Property PromoCode As String
		ReadOnly Property StartDate As Date
		ReadOnly Property EndDate As Date

	End Interface

	Public Interface IPromoCodeList
		Inherits IList(Of IPromoCode)

		ReadOnly Property CurrentItem() As IPromoCode

		''' <summary>
		''' TryGetNextItem and Reset form a forward cursor over the list.
		''' </summary>
		Function TryGetNextItem(ByRef item As IPromoCode) As Boolean
		Sub Reset()
		''' <summary>
		''' Applies several predicates at once and returns an IPromoCodeList rather than a plain
		''' sequence, so the result keeps the cursor methods.
		''' </summary>
		Function GetFilteredListByFilters(filters As IEnumerable(Of Predicate(Of IPromoCode))) As IPromoCodeList

	End Interface
End Namespace
