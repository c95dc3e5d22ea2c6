' String-facing twin of IDiscountProcessor: the same GetDealerDiscount and AquireDiscount calls
' with the same first four parameters, but the quote header and discount list arrive as strings,
' so no strategy objects cross the call. IDiscountProcessorFactory hands out this type.
Imports Eltavex.OrderEntry.Services.Interfaces.Strategy

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface IDiscountProcessorConsumer
        Function GetDealerDiscount(ByVal catalogId As Guid, _
                                   ByVal pricingGroup As String, _
                                   ByVal customerNumber As String, _
                                   ByVal chargeCustomerNumber As String, _
                                   ByVal quoteHeader As String, _
                                   ByVal discounts As String) As Double

        Function AquireDiscount(ByVal catalogId As Guid, _
                                ByVal pricingGroup As String, _
                                ByVal customerNumber As String, _
                                ByVal chargeCustomerNumber As String, _
                                ByVal quoteHeader As String, _
                                ByVal discounts As String) As Double

    End Interface
End Namespace
