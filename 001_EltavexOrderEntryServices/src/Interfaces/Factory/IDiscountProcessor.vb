' Discount lookup over typed objects: both functions take the catalog Guid, pricing group,
' customer and charge customer numbers, the quote header strategy and a list of discount
' strategies, and return a Double, whereas IDiscount.Value is Decimal. IDiscountProcessorConsumer
' offers the same two calls with header and discounts as strings.
Imports Eltavex.OrderEntry.Services.Interfaces.Strategy

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface IDiscountProcessor
        Function GetDealerDiscount(ByVal catalogId As Guid, _
                                   ByVal pricingGroup As String, _
                                   ByVal customerNumber As String, _
                                   ByVal chargeCustomerNumber As String, _
                                   ByVal quoteHeader As IQuoteHeaderStrategy, _
                                   ByVal discounts As List(Of IDiscountStrategy)) As Double

        Function AquireDiscount(ByVal catalogId As Guid, _
                                ByVal pricingGroup As String, _
                                ByVal customerNumber As String, _
                                ByVal chargeCustomerNumber As String, _
                                ByVal quoteHeader As IQuoteHeaderStrategy, _
                                ByVal discounts As List(Of IDiscountStrategy)) As Double

    End Interface
End Namespace
