' Read-only product group with its generics, parent product line and ID, sort key, IsAccessory and
' IsMull flags and graphic lookup; IsEnabledForDisplay alone is settable.
Namespace Interfaces.CatalogManager
    Public Interface IProductGroup
        ReadOnly Property Description() As String
        ReadOnly Property Generics() As IGenericCollection
        ReadOnly Property IsAccessory() As Boolean
        ReadOnly Property IsMull() As Boolean
        ReadOnly Property ProductLineID() As String
        ReadOnly Property ProductLine() As IProductLine
        ReadOnly Property ProductGroupID() As String
        ReadOnly Property ProductGroupSortKey() As Integer
        ReadOnly Property ShortDescription() As String

        Property IsEnabledForDisplay() As Boolean

        Function GraphicFileName(ByVal isDrawingsFolder As String) As String
        ''' <summary>
        ''' Visibility is decided from three inputs: customer number, entity ID and price version.
        ''' </summary>
        Function ShouldBeVisibleToUser(ByVal customerNumber As String, ByVal entityId As String, ByVal priceVersion As String) As Boolean
    End Interface
End Namespace
