' Holds the fields of one product incident behind the IProductIncident interface and supports
' copying. Both clone paths, typed and ICloneable, produce a shallow copy that gets a freshly
' generated ProductIncidentId.
Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class ProductIncident
        Implements Interfaces.IProductIncident
        Implements ICloneable

        Public Property CatalogId As System.Guid Implements Interfaces.IProductIncident.CatalogId
        Public Property Comments As String Implements Interfaces.IProductIncident.Comments
        Public Property Entity As String Implements Interfaces.IProductIncident.Entity
        Public Property FailureCode As String Implements Interfaces.IProductIncident.FailureCode
        Public Property IncidentMethodId As String Implements Interfaces.IProductIncident.IncidentMethodId
        Public Property IncidentQuantity As Integer Implements Interfaces.IProductIncident.IncidentQuantity
        Public Property InstallationDate As Date Implements Interfaces.IProductIncident.InstallationDate
        Public Property LineNumber As Integer Implements Interfaces.IProductIncident.LineNumber
        Public Property Location As String Implements Interfaces.IProductIncident.Location
        Public Property OrderNumber As String Implements Interfaces.IProductIncident.OrderNumber
        Public Property PartId As String Implements Interfaces.IProductIncident.PartId
        Public Property ProductGroup As String Implements Interfaces.IProductIncident.ProductGroup
        ''' <summary>
        ''' This is the only property that Clone replaces; every other value carries over unchanged.
        ''' </summary>
        Public Property ProductIncidentId As Guid Implements Interfaces.IProductIncident.ProductIncidentId
        Public Property ServiceOrderId As Guid Implements Interfaces.IProductIncident.ServiceOrderId

        Friend Function Clone() As Interfaces.IProductIncident Implements Interfaces.IProductIncident.Clone
            ' MemberwiseClone copies every property's backing field. The properties are Guid,
            ' Date, Integer or String, so no field of the copy can change the source.
            Dim copy As Models.ProductIncident = DirectCast(Me.MemberwiseClone(), Models.ProductIncident)
            ' A new Guid keeps the copy from sharing the source's identity, even though all other
            ' fields match.
            copy.ProductIncidentId = Guid.NewGuid
            Return copy
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            ' Delegates to the typed Clone, so the ICloneable path also receives a new
            ' ProductIncidentId.
            Return Clone()
        End Function


    End Class
End Namespace
