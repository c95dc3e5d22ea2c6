' Money amounts for pricing, all Decimal: list, net and customer net prices, extended list and net
' prices, discount and custom charge totals, additional charges, tax, merchandise total and store
' deposit, plus custom pricing with its own list price and expiry date. Each total is a separate
' settable property, so the contract itself derives none from another.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IPrice
        Property AdditionalComponents() As List(Of IAdditionalComponent)
        Property ListPrice() As Decimal
        Property NetPrice() As Decimal
        Property PriceVersion() As String
        Property CustomerNetPrice() As Decimal
        Property CustomColorCharge() As Decimal
        Property CustomChargeDiscountedTotal() As Decimal
        Property AdditionalChargeTotal() As Decimal
        Property CustomPriceExpirationDate() As Date
        Property CustomListPrice() As Decimal
        Property DiscountedTotal() As Decimal

        Property ExtendedListPrice() As Decimal
        Property ExtendedNetPrice() As Decimal
        Property MerchandiseTotal() As Decimal
        Property StoreDeposit() As Decimal
        Property TaxTotal() As Decimal
        Property TotalDiscount() As Decimal
        Property UsesCustomPricing() As Boolean

        Property UsesTax1() As Boolean
        Property UsesTax2() As Boolean
        Function Clone() As IPrice
    End Interface
End Namespace
