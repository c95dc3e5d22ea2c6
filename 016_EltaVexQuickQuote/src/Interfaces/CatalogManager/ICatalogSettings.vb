' Read-write per-catalog settings: export permission flags, a catalog code list, drawings folder,
' discount repository, entity, engine database name, price version, print and visibility flags,
' and a flag for keeping line item comments on order conversion.
Namespace Interfaces.CatalogManager
    Public Interface ICatalogSettings

        Property AllowIncompleteItemExport As Boolean
        Property AllowEltaVexOrderExport As Boolean
        Property AllowEltaVexQuoteExport As Boolean
        Property CatalogCodeList As String
        Property DrawingsFolder As String
        Property Discounts As IDiscountRepository
        Property Entity As String
        Property MIDEVIOEngineDB As String
        Property PriceVersion As String
        Property PrintEndNotes As Boolean
        Property Visible() As Boolean
        Property SaveLineItemCommentsWithConvertToOrder As Boolean

    End Interface

End Namespace
