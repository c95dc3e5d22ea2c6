' Prices one item into a component collection, reports its book code, stock number, dimensional
' flag and order discount, and is disposable.
Namespace Interfaces.ProductCatalogs
    Public Interface IPricingEngine
        Inherits IDisposable

        Function GetCurrentBookCodeID() As String

        Function GetCurrentStockNumber() As String

        Function GetOrderDiscountFactor() As Double

        Function IsDimensional() As Boolean

        Function PriceItem(ByVal ComponentCollection As ILineItemComponentCollection) As Boolean

    End Interface
End Namespace
