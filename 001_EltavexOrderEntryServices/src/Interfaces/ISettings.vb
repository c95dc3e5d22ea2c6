' Settings for quote, order and incomplete item export permissions, the catalog code list and
' drawings folder, entity and price version, the MIDEVIOEngineDB string, visibility, end note
' printing, and IDiscount lists grouped by string key.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces
    Public Interface ISettings
        Property AllowIncompleteItemExport() As Boolean
        Property AllowOrderExport() As Boolean
        Property AllowQuoteExport() As Boolean
        Property CatalogCodeList() As String
        Property Discounts() As Dictionary(Of String, List(Of Eltavex.OrderEntry.Services.Interfaces.Container.IDiscount))
        Property DrawingsFolder() As String
        Property Entity() As String
        Property MIDEVIOEngineDB() As String
        Property Visible() As Boolean
        Property PriceVersion() As String
        Property PrintEndNotes() As Boolean
    End Interface
End Namespace
