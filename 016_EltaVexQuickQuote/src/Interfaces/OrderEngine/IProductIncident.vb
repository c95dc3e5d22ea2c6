Namespace Interfaces.OrderEngine
    ''' <summary>
    ''' One entry of IServiceCase.ProductIncidents. It carries its own Save and Reload.
    ''' </summary>
    Public Interface IProductIncident

        ''' <summary>
        ''' GUID for the catalog where the product is located.
        ''' </summary>
        Property CatalogID As Guid

        Property Comments As String

        Property Dirty As Boolean

        Property Entity As String

        Property FailureCode As String

        Property IncidentQuantity As Integer

        ''' <summary>
        ''' Failure Group
        ''' </summary>
        Property IncidentMethodID As String

        Property InstallationDate As Date

        Property LineNumber As Integer

        Property Location As String

        Property OrderNumber As String

        ''' <summary>
        ''' Product which is failing.
        ''' </summary>
        Property PartID As String

        Property ProductGroup As String

        ''' <summary>
        ''' This ID is an Integer, but IProductIncidentCollection's Item and Contains take the ID as
        ''' a String.
        ''' </summary>
        Property ProductIncidentID As Integer

        ReadOnly Property QuoteId As Integer

        Function Reload() As Boolean

        Sub Save()


    End Interface

End Namespace
