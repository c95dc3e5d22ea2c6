' A product line whose description, pricing groups and IProductGroup collection are read-only,
' while Enabled and Visible can be set.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog
    Public Interface IProductLine
        ReadOnly Property Description() As String
        Property Enabled() As Boolean
        ReadOnly Property PricingGroups() As String()
        ReadOnly Property ProductGroups() As Collection.ICollectionBase(Of IProductGroup)
        ReadOnly Property ProductLineID() As String
        Property Visible() As Boolean

    End Interface
End Namespace
