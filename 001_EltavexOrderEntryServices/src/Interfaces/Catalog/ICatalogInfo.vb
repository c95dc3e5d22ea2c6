' Read-only catalog views. IPriceVersion carries a version code with its start and end dates,
' customer, entity and customer pricing group, and IProductGroup describes a product group with
' its generics and its product line. A group names its line twice, as ProductLineID and as an
' IProductLine object, while IProductLine lists its groups through ProductGroups, so the two types
' refer to each other.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog
    Public Interface IPriceVersion
        ReadOnly Property CustomerNumber() As String
        ReadOnly Property Description() As String
        ReadOnly Property EndDate() As Date
        ReadOnly Property Entity() As String
        ReadOnly Property StartDate() As Date
        ReadOnly Property VersionCode() As String
        ReadOnly Property CustPricingGrp() As String
    End Interface

    Public Interface IProductGroup
        ReadOnly Property Description() As String
        ReadOnly Property Generics() As Collection.ICollectionBase(Of Container.IGeneric)
        ReadOnly Property IsAccessory() As Boolean
        ReadOnly Property IsMull() As Boolean
        ReadOnly Property ProductLineID() As String
        ReadOnly Property ProductLine() As IProductLine
        ReadOnly Property ProductGroupID() As String
        ReadOnly Property ProductGroupSortKey() As Integer

        Function GraphicFileName(ByVal isDrawingsFolder As String) As String
        ''' <summary>
        ''' Visibility is asked per customer, entity and price version, each passed as a plain
        ''' string.
        ''' </summary>
        Function ShouldBeVisibleToUser(ByVal customerNumber As String, ByVal entityId As String, ByVal priceVersion As String) As Boolean
        ReadOnly Property ShortDescription() As String
    End Interface


End Namespace
