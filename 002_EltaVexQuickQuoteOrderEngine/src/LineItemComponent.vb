''' <summary>
''' Holds a line item component's description and price, exposed read-only through
''' ILineItemComponent; the parameterless constructor leaves both unset, so InitializeObject must
''' run first, as LineItemComponentCollection's Add does, before the values are read.
''' </summary>
Friend Class LineItemComponent : Implements Interfaces.ProductCatalogs.ILineItemComponent
    Private msDescription As String
    Private mnPrice As Double

    Friend Sub InitializeObject(isDescription As String, inPrice As Double)

        msDescription = isDescription
        mnPrice = inPrice

    End Sub

    Private ReadOnly Property Description() As String Implements Interfaces.ProductCatalogs.ILineItemComponent.Description
        Get
            Return msDescription
        End Get
    End Property

    Private ReadOnly Property Price() As Double Implements Interfaces.ProductCatalogs.ILineItemComponent.Price
        Get
            Return mnPrice
        End Get
    End Property
    Public Sub New()
    End Sub
End Class
