' Its one function returns the string-based IDiscountProcessorConsumer rather than
' IDiscountProcessor.
Imports Eltavex.OrderEntry.Services.Interfaces.Strategy

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface IDiscountProcessorFactory
        Function CreateInstance() As IDiscountProcessorConsumer

    End Interface
End Namespace
