' String form of ILineitemProcessor: PriceItem passes the attributer as a string instead of an
' IAttributerStrategy, and CreateNewLineitem is unchanged.
Imports Eltavex.OrderEntry.Services.Interfaces.Strategy

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface ILineitemProcessorConsumer
        Function PriceItem(ByVal attrib As String) As String
        Function CreateNewLineitem(ByVal input As String) As String
    End Interface
End Namespace
