' Declares a read-only contract for a price driver and a list of drivers that can be walked with a
' cursor and narrowed by predicates; implementing classes supply the behavior.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Model
	Public Interface IPriceDriver
		''' <summary>
		''' Takes a line item and returns whether this driver applies to it; each implementation
		''' decides the rule.
		''' </summary>
		Function IsValidForLineItem(lineitem As ILineItem) As Boolean

		ReadOnly Property AddDesc As String

		ReadOnly Property Codes As String

		ReadOnly Property Description As String

		ReadOnly Property MIDEVIOComponent As Boolean

		ReadOnly Property MIDEVIODescription As String

		ReadOnly Property FormulaCode As String

		ReadOnly Property GenericItemID As String

		ReadOnly Property GenericPattern As String

		ReadOnly Property PriceCode As String

		ReadOnly Property PriceType As String

		ReadOnly Property PriceVersion As String

		ReadOnly Property PromoCode As String

		ReadOnly Property SelMask As String

		ReadOnly Property SelType As String

		ReadOnly Property ValidEntities As String

		ReadOnly Property ValueCodeA As String

		ReadOnly Property ValueCodeB As String


	End Interface

	''' <summary>
	''' Cursor list of price drivers. Call Reset before walking the list again with TryGetNextItem;
	''' filtering by predicates returns another IPriceDriverList.
	''' </summary>
	Public Interface IPriceDriverList
		Inherits IList(Of IPriceDriver)

		ReadOnly Property CurrentItem() As IPriceDriver

		''' <summary>
		''' The ByRef parameter lets one call hand back a driver alongside its Boolean result.
		''' </summary>
		Function TryGetNextItem(ByRef item As IPriceDriver) As Boolean
		Sub Reset()
		''' <summary>
		''' Accepts several predicates at once and returns the same list type, so a filtered result
		''' can itself be walked or filtered again.
		''' </summary>
		Function GetFilteredListByFilters(filters As IEnumerable(Of Predicate(Of IPriceDriver))) As IPriceDriverList

	End Interface
End Namespace
