' Carries the data of one service order, tying a quote to the builder, contact and structure owner
' records, the job site details and the product incidents being reported. Each related person is
' kept both as an IConsumer object and as a Guid, and nothing in this class keeps each pair in
' step. Cloning gives a copy whose incident dictionary is separate while other references stay
' shared.
Namespace Global.Eltavex.OrderEntry.Services.Models
  <Serializable()>
  Public Class ServiceOrder
    Implements Interfaces.Container.IServiceOrder
    Implements ICloneable
    Public Property Builder As Interfaces.IConsumer Implements Interfaces.Container.IServiceOrder.Builder
    Public Property BuilderId As Guid Implements Interfaces.Container.IServiceOrder.BuilderId
    Public Property CaseNumber As String Implements Interfaces.Container.IServiceOrder.CaseNumber
    Public Property Contact As Interfaces.IConsumer Implements Interfaces.Container.IServiceOrder.Contact
    Public Property ContactId As Guid Implements Interfaces.Container.IServiceOrder.ContactId
    Public Property HasExistingCase As Boolean Implements Interfaces.Container.IServiceOrder.HasExistingCase
    Public Property InspectionRequested As Boolean Implements Interfaces.Container.IServiceOrder.InspectionRequested
    Public Property Installed As Boolean Implements Interfaces.Container.IServiceOrder.Installed
    Public Property IsChargedService As Boolean Implements Interfaces.Container.IServiceOrder.IsChargedService
    Public Property Lot As String Implements Interfaces.Container.IServiceOrder.Lot
    Public Property Phase As String Implements Interfaces.Container.IServiceOrder.Phase
    Public Property ProductIncidents As Interfaces.IProductIncidentDictionary Implements Interfaces.Container.IServiceOrder.ProductIncidents
    Public Property Project As String Implements Interfaces.Container.IServiceOrder.Project
    Public Property QuoteId As Guid Implements Interfaces.Container.IServiceOrder.QuoteId
    Public Property ServiceOrderId As Guid Implements Interfaces.Container.IServiceOrder.ServiceOrderId
    Public Property ShipTo As Global.EltaVex.QuickQuote.OrderEngine.EServiceOrderShipTo Implements Interfaces.Container.IServiceOrder.ShipTo
    Public Property StructureOwner As Interfaces.IConsumer Implements Interfaces.Container.IServiceOrder.StructureOwner
    Public Property StructureOwnerId As Guid Implements Interfaces.Container.IServiceOrder.StructureOwnerId

    Public Function Clone() As Interfaces.Container.IServiceOrder Implements Interfaces.Container.IServiceOrder.Clone
      ' The member-wise copy shares every reference with the original, including Builder, Contact,
      ' StructureOwner and ShipTo, so changes made to those objects through the copy also affect
      ' the original.
      Dim newSO As Interfaces.Container.IServiceOrder = DirectCast(Me.MemberwiseClone, Interfaces.Container.IServiceOrder)
      ' Only the incident dictionary is replaced by its own Clone, so incidents can be added or
      ' removed on the copy without touching the original; this needs ProductIncidents to be set,
      ' since a Nothing value raises NullReferenceException here.
      newSO.ProductIncidents = Me.ProductIncidents.Clone
      Return newSO
    End Function
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
      Return Me.Clone
    End Function
  End Class
End Namespace
