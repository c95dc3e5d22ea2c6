' Holds price drivers, each paired with an add-on amount, and keeps a running sum of those add-ons
' so Total is read without rescanning the list. The Add, Remove and Clear overloads shown here
' adjust that sum as entries come and go.
Imports EltaVex.QuickQuote.Interfaces.Model

Friend Class PriceDriverInfoList
	Inherits List(Of PriceDriverInfo)
	Implements EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfoList

	Public Sub New()
		m_total = 0.0
	End Sub

	''' <summary>
	''' Wraps the pair in a new entry and adds its add-on to the sum; adding 2.5 and then 1.5 gives
	''' a Total of 4.0.
	''' </summary>
	Public Overloads Sub Add(ByVal priceDriver As IPriceDriver, ByVal addOn As Double) Implements EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfoList.Add
		Me.Add(New PriceDriverInfo(priceDriver, addOn))
		m_total += addOn
	End Sub

	''' <summary>
	''' Zeroes the sum together with the entries, so Total reads 0 on an empty list.
	''' </summary>
	Public Overloads Sub Clear() Implements EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfoList.Clear
		m_total = 0.0
		MyBase.Clear()
	End Sub

	Private ReadOnly Property EltaVex_QuickQuote_Interfaces_Attributer_IPriceDriverInfoList_Count As Integer Implements EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfoList.Count
		Get
			Return Count
		End Get
	End Property

	Public Overloads Function GetEnumerator() As IEnumerator(Of EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfo) Implements EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfoList.GetEnumerator
		Return MyBase.GetEnumerator()
	End Function

	Private ReadOnly Property EltaVex_QuickQuote_Interfaces_Attributer_IPriceDriverInfoList_Item(index As Integer) As EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfo Implements EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfoList.Item
		Get
			Return Me(index)
		End Get
	End Property


	Public ReadOnly Property Total As Double Implements EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfoList.Total
		Get
			Return m_total
		End Get
	End Property

	''' <summary>
	''' Returns the first entry whose price code and promo code both match, ignoring case, or
	''' Nothing when no entry matches.
	''' </summary>
	Public Function FindFirstOrDefault(ByVal priceCode As String, ByVal promoCode As String) As EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfo Implements EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfoList.FindFirstOrDefault
		Return DirectCast(Me, IEnumerable(Of PriceDriverInfo)).FirstOrDefault(Function(item) String.Equals(item.PriceDriver.PriceCode, priceCode, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(item.PriceDriver.PromoCode, promoCode, StringComparison.OrdinalIgnoreCase))
	End Function

	Public Overloads Sub Remove(ByVal item As EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfo) Implements EltaVex.QuickQuote.Interfaces.Attributer.IPriceDriverInfoList.Remove
		' The add-on is subtracted only when the base removal finds the item, so an item not in
		' the list leaves Total unchanged.
		Dim addOn As Double = item.AddOn
		If MyBase.Remove(item) Then m_total -= addOn
	End Sub

	''' <summary>
	''' Sum of the add-ons of the entries added through the Add overload above and not yet removed.
	''' </summary>
	Private m_total As Double
End Class
