Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Model
	Public Interface IPriceDriver
		Function IsValidForLineItem(lineitem As ILineItem) As Boolean

	End Interface

	''' <summary>
	''' Cursor list of price drivers. Call Reset before walking the list again with TryGetNextItem;
	''' filtering by predicates returns another IPriceDriverList.
	''' </summary>
	Public Interface IPriceDriverList
		Inherits IList(Of IPriceDriver)

		ReadOnly Property CurrentItem() As IPriceDriver

		Function TryGetNextItem(ByRef item As IPriceDriver) As Boolean
		Sub Reset()
		Function GetFilteredListByFilters(filters As IEnumerable(Of Predicate(Of IPriceDriver))) As IPriceDriverList

	End Interface
End Namespace
