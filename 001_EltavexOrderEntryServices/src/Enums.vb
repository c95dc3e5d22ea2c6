Namespace Global.Eltavex.OrderEntry.Services.Enums

    ''' <summary>
    ''' How a discount value is applied.
    ''' </summary>
    Public Enum DiscountTypes
        Percent = 0
        Amount = 1
    End Enum

    ''' <summary>
    ''' Who a discount is given to.
    ''' </summary>
    Public Enum DiscountConsumers
        Dealer = 0
        Customer = 1
    End Enum

    Public Enum CustomChargeTypes
        Other = 0
    End Enum

End Namespace

Namespace Global.Eltavex.OrderEntry.Services.Flags

    <Flags()>
    Public Enum States
        None = 0
    End Enum

    <Flags()>
    Public Enum QuoteErrors
        None = 0
    End Enum

    <Flags()>
    Public Enum QuoteHeaderErrors
        None = 0
    End Enum

End Namespace
