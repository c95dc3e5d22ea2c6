' Three strings, lead time, status code and stock number, plus Clone.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IOrderData
        'order data
        Property LeadTime() As String
        Property StatusCode() As String
        Property StockNumber() As String
        Function Clone() As IOrderData
    End Interface
End Namespace
