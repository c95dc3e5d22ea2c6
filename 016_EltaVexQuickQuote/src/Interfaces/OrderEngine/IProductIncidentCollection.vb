' Declares the list of product incidents reached through IServiceCase.ProductIncidents, indexed by
' position or by incident id, with Add, Clear, Flush and Remove.
Namespace Interfaces.OrderEngine
    Public Interface IProductIncidentCollection
        Inherits IEnumerable(Of IProductIncident)

        ReadOnly Property Count As Integer

        Default ReadOnly Property Item(index As Integer) As IProductIncident

        ''' <summary>
        ''' The id is a String here and in Contains, but an Integer in Remove and on
        ''' IProductIncident. Lookups therefore need id.ToString(), and an Integer passed to Item
        ''' selects by position instead.
        ''' </summary>
        Default ReadOnly Property Item(ProductIncidentID As String) As IProductIncident

        ''' <summary>
        ''' Only CatalogID is required, and omitted Integer arguments become 0.
        ''' </summary>
        Function Add(CatalogID As Guid,
                     Optional Entity As String = Nothing,
                     Optional LineNumber As Integer = Nothing,
                     Optional OrderNumber As String = Nothing,
                     Optional FailureCode As String = Nothing,
                     Optional IncidentMethodID As String = Nothing,
                     Optional IncidentQuantity As Integer = Nothing,
                     Optional PartID As String = Nothing,
                     Optional Location As String = Nothing,
                     Optional ProductGroup As String = Nothing,
                     Optional InstallationDate As Date = #12/30/1899#,
                     Optional isComments As String = Nothing) As IProductIncident

        Sub Clear()

        Function Contains(ProductIncidentID As String) As Boolean

        Sub Flush()

        Function Remove(ProductIncidentID As Integer) As Boolean

    End Interface

End Namespace
