' An indexed, enumerable list of line item components that grows through Add. Add builds each
' component from a description and a price.
Namespace Interfaces.ProductCatalogs
    Public Interface ILineItemComponentCollection
        Inherits IEnumerable(Of ILineItemComponent)

        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As ProductCatalogs.ILineItemComponent

        Function Add(ByVal ComponentDescription As String, ByVal ComponentPrice As Double) As ILineItemComponent

    End Interface
End Namespace
