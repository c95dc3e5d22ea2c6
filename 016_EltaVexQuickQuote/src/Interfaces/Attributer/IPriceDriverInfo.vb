' Pairs a price driver with a writable Double add-on.
Namespace Interfaces.Attributer
	Public Interface IPriceDriverInfo
		ReadOnly Property PriceDriver As EltaVex.QuickQuote.Interfaces.Model.IPriceDriver
		Property AddOn As Double
	End Interface
End Namespace
