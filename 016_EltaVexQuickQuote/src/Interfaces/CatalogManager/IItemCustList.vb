' Reader-shaped list of per-customer item rows: attribute and response strings, customer, entity,
' generic, SKU and price. Unlike most readers here it is not IDisposable.
Namespace Interfaces.CatalogManager
    Public Interface IItemCustList

        ReadOnly Property AttributeString() As String
        ReadOnly Property CustNo() As String
        ReadOnly Property Entity() As String
        ReadOnly Property GenericItemNo() As String
        ReadOnly Property Price() As Double
        ReadOnly Property ResponseString() As String
        ReadOnly Property SKU() As String

        Function [Read]() As Boolean
    End Interface
End Namespace
