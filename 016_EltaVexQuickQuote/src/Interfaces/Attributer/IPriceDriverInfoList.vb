' Enumerable IPriceDriverInfo list with Add, Remove, Clear, positional reads and a Double Total;
' FindFirstOrDefault looks up an entry by price code and promo code.
Namespace Interfaces.Attributer
	Public Interface IPriceDriverInfoList
		Inherits IEnumerable(Of IPriceDriverInfo)

		ReadOnly Property Count As Integer
		Default ReadOnly Property Item(index As Integer) As IPriceDriverInfo
		ReadOnly Property Total As Double
		Sub Add(priceDriver As EltaVex.QuickQuote.Interfaces.Model.IPriceDriver, addOn As Double)
		Sub Clear()
		Function FindFirstOrDefault(priceCode As String, promoCode As String) As IPriceDriverInfo
		Sub Remove(item As IPriceDriverInfo)
	End Interface
End Namespace
