' String-based counterpart of IQuoteProcessor: Guids arrive as strings, quotes as strings, status
' as an Integer in place of Flags.States, and seven of the eight results are strings rather than
' objects or Booleans. CreateQuote and SaveQuote also take a user id or customer number that
' IQuoteProcessor's versions lack.
Imports Eltavex.OrderEntry.Services.Interfaces.Strategy

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface IQuoteProcessorConsumer
        Function SaveImportedQuote(ByVal quoteXml As String, ByVal updateExisting As Boolean) As String
        Function CreateQuote(ByVal userId As String, ByVal quoteXml As String) As String
        Function LoadDetalResponsestrings(ByVal quoteId As String, ByVal entity As String, ByVal catalogId As String) As String
        Function LoadQuote(ByVal quoteId As String) As String
        Function SaveQuote(ByVal customerNumber As String, ByVal quoteXml As String) As String
        Function UpdateQuoteStatus(ByVal quoteId As String, ByVal status As Integer) As Int32
        Function SaveDetail(ByVal detailXml As String, ByVal quoteId As String, ByVal newDetail As Boolean) As String
        Function HasBeenImported(ByVal quoteNumber As String, ByVal userId As String) As String
    End Interface
End Namespace
