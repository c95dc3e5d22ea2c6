' Product line with its product groups and pricing groups; Enabled and Visible are read-write
' while the rest is read-only.
Namespace Interfaces.CatalogManager
    Public Interface IProductLine
        ReadOnly Property Description() As String
        Property Enabled As Boolean

        ReadOnly Property PricingGroups() As String()
        ReadOnly Property ProductGroups() As IProductGroupCollection
        ReadOnly Property ProductLineID() As String
        Property Visible() As Boolean

    End Interface

End Namespace
