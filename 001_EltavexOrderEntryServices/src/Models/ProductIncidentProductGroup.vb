' Pairs a product group code with its description for product incidents, as two plain string
' properties behind the catalog interface.
Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class ProductIncidentProductGroup
        Implements Interfaces.Catalog.IProductIncidentProductGroup

        Public Property ProductGroup As String Implements Interfaces.Catalog.IProductIncidentProductGroup.ProductGroup

        Public Property Description As String Implements Interfaces.Catalog.IProductIncidentProductGroup.Description

    End Class
End Namespace
