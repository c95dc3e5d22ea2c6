' Hands out the string-based quote processor, IQuoteProcessorConsumer.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface IQuoteProcessorFactory
        Function CreateInstance() As IQuoteProcessorConsumer
    End Interface
End Namespace
