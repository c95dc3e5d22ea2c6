' PriceItem takes and returns an IAttributerStrategy; CreateNewLineitem maps one string to
' another.
Imports Eltavex.OrderEntry.Services.Interfaces.Strategy

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface ILineitemProcessor
        Function PriceItem(ByVal attrib As IAttributerStrategy) As IAttributerStrategy
        Function CreateNewLineitem(ByVal input As String) As String
    End Interface
End Namespace
