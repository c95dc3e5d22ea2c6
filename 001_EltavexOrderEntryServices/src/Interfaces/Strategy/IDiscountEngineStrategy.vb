' Declares two discount lookups, GetDealerDiscount and AquireDiscount, which take the same
' catalog, pricing-group, customer, charge-customer, quote-header and discount-list inputs and
' each return a Double.
Imports Eltavex.OrderEntry.Services.Enums

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
Public Interface IDiscountEngineStrategy

	Function GetDealerDiscount(ByVal catalogId As Guid, ByVal pricingGroup As String, ByVal customerNumber As String, ByVal chargeCustomerNumber As String, ByVal quoteHeader As IQuoteHeaderStrategy, ByVal discounts As List(Of IDiscountStrategy)) As Double

	Function AquireDiscount(ByVal catalogId As Guid, ByVal pricingGroup As String, ByVal customerNumber As String, ByVal chargeCustomerNumber As String, ByVal quoteHeader As IQuoteHeaderStrategy, ByVal discounts As List(Of IDiscountStrategy)) As Double

End Interface
End Namespace
