' Pairs a failure code with its description for product incidents, as two plain string properties
' behind the catalog interface.
Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class ProductIncidentFailureCode
        Implements Interfaces.Catalog.IProductIncidentFailureCode

        Public Property Code As String Implements Interfaces.Catalog.IProductIncidentFailureCode.Code

        Public Property Description As String Implements Interfaces.Catalog.IProductIncidentFailureCode.Description

    End Class
End Namespace
