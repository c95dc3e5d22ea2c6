' Returns the string-based line item processor, ILineitemProcessorConsumer.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface ILineitemProcessorFactory
        Function CreateInstance() As ILineitemProcessorConsumer
    End Interface
End Namespace
