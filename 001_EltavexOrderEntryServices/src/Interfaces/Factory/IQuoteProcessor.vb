' Quote operations over typed objects: create, load, save and import IQuoteStrategy quotes, save
' one ILineitemStrategy detail under a quote Guid, set a quote's status from a Flags.States value,
' load detail response strings for a quote, entity and catalog, and ask by quote number and user
' whether a quote has been imported.
Imports Eltavex.OrderEntry.Services.Interfaces.Strategy

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface IQuoteProcessor
        Function SaveImportedQuote(ByVal quote As IQuoteStrategy, ByVal updateExisting As Boolean) As String
        Function CreateQuote(ByVal quote As IQuoteStrategy) As IQuoteStrategy
        Function LoadDetalResponsestrings(ByVal quoteId As Guid, ByVal entity As String, ByVal catalogId As Guid) As String
        Function LoadQuote(ByVal quoteId As Guid) As IQuoteStrategy
        Function SaveQuote(ByVal quote As IQuoteStrategy) As Boolean
        Function UpdateQuoteStatus(ByVal quoteId As Guid, ByVal status As Flags.States) As Int32
        Function SaveDetail(ByVal detailXml As ILineitemStrategy, ByVal quoteId As Guid, ByVal newDetail As Boolean) As ILineitemStrategy
        Function HasBeenImported(ByVal quoteNumber As String, ByVal userId As String) As String
    End Interface
End Namespace
