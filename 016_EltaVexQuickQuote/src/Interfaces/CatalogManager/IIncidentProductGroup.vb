' Read-only pair of a product group code and its description.
Namespace Interfaces.CatalogManager
    Public Interface IIncidentProductGroup
        ReadOnly Property ProductGroupCode As String

        ReadOnly Property ProductGroupDescription As String
    End Interface
End Namespace
