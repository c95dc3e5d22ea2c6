''' <summary>
''' Additional charge formulas work out the amount of one order level charge, from the quote, the
''' customer, the charge code, the price version and the quantity.
''' </summary>
Public MustInherit Class AdditChargeFormulaBase

	Protected m_quote As Interfaces.OrderEngine.IQuote
	Protected m_datamanager As DataManagerBase
	Protected m_catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo

	Protected Sub New(ByVal quote As Interfaces.OrderEngine.IQuote,
					  ByVal datamanager As DataManagerBase,
					  ByVal catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo)
		m_quote = quote
		m_datamanager = datamanager
		m_catalogInfo = catalogInfo
	End Sub

	Public MustOverride Function RunFormula(ByVal customerName As String, ByVal chargeCode As String, ByVal priceVersion As String, ByVal quantity As Double) As Double

End Class
