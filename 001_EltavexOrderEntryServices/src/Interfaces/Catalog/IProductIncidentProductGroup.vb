' A settable pairing of a product group string with its description.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog
    Public Interface IProductIncidentProductGroup
        Property ProductGroup() As String
        Property Description() As String
    End Interface
End Namespace
