' Describes one product incident. It is tied by Guid to a service order and a catalog, and carries
' the part, failure code, order number and line, quantity, installation date, entity and comments.
' Clone returns the same interface type.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IProductIncident

#Region " Properties "

        Property ProductIncidentId As Guid

        Property ServiceOrderId As Guid

        Property CatalogId As Guid

        Property PartId As String

        Property FailureCode As String

        Property OrderNumber As String

        Property LineNumber As Integer

        Property ProductGroup As String

        Property IncidentMethodId As String

        Property Location As String

        Property IncidentQuantity As Integer

        ''' <summary>
        ''' Date is a value type, so an unset InstallationDate reads as Date's default value rather
        ''' than Nothing.
        ''' </summary>
        Property InstallationDate As Date

        Property Entity As String

        Property Comments As String

#End Region

#Region " Methods "

        Function Clone() As IProductIncident

#End Region

    End Interface

End Namespace
