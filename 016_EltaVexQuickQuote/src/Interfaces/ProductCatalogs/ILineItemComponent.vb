' Read-only description and price for one priced part of a line item.
Namespace Interfaces.ProductCatalogs
    Public Interface ILineItemComponent

        ReadOnly Property Description As String
        ReadOnly Property Price As Double

    End Interface
End Namespace
