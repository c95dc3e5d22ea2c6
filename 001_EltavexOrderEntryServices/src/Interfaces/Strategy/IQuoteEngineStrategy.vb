Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
''' <summary>
''' SaveQuote reports its outcome only as a Boolean, while CreateQuote and LoadQuote return a quote.
''' </summary>
Public Interface IQuoteEngineStrategy


	''' <summary>
	''' Creates a quote.
	''' </summary>
	Function CreateQuote(ByVal quote As IQuoteStrategy) As IQuoteStrategy


	''' <summary>
	''' Load the state of the Quote from persistant storage.
	''' </summary>
	Function LoadQuote(ByVal quoteId As Guid) As IQuoteStrategy

	''' <summary>
	''' Saves the Quote state to persistant storage.
	''' </summary>
	Function SaveQuote(ByVal quote As IQuoteStrategy) As Boolean


End Interface
End Namespace
