' Read-only discount: code, type, Percent as a Double and a GlSale string.
Namespace Interfaces.Model

    Public Interface IDiscount

        ReadOnly Property DiscountCode() As String
        ReadOnly Property DiscountType() As String
        ReadOnly Property Percent() As Double
        ReadOnly Property GlSale() As String

    End Interface


End Namespace
