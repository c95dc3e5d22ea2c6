Namespace Interfaces.OrderEngine
    ''' <summary>
    ''' Represents the settings associated with a quote/order.  Basically parameters that 
    ''' keep track of the price that a specific quote/order should be using.  There is also
    ''' some information on the version of the application which created the most recent version 
    ''' of this quote/order.
    ''' </summary>
    Public Interface IQuoteSettings

        Property CatalogID As Guid

        Property CustomColourCharge() As Double

        Property Entity As String

        ''' <summary>
        ''' A Single keeps about seven significant digits, so a version read back may not match its
        ''' decimal text exactly.
        ''' </summary>
        Property EPCDBVersion As Single

        Property NetCustomColourCharge() As Double

        Property PriceLevel As Integer
        Property PriceVersion As String

        Property TemplateItemKey As String
        Property CustPricingGrp As String

    End Interface
End Namespace
