' A settable pairing of a failure code string with its description.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog
    Public Interface IProductIncidentFailureCode
        Property Code() As String
        Property Description() As String
    End Interface
End Namespace
