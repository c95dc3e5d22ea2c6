' A service order tied to a quote by QuoteId, naming a structure owner, builder and contact each
' as an IConsumer with a matching Guid, plus ship-to, project, lot and phase, inspection and
' existing case details, whether the service is charged, and its product incidents.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IServiceOrder
        Property ServiceOrderId() As Guid
        Property QuoteId() As Guid
        Property Installed() As Boolean
        Property ShipTo() As Global.EltaVex.QuickQuote.OrderEngine.EServiceOrderShipTo
        Property StructureOwner() As IConsumer
        Property StructureOwnerId() As Guid
        Property Project() As String
        Property Lot() As String
        Property Phase() As String
        Property Builder() As IConsumer
        Property BuilderId() As Guid
        Property Contact() As IConsumer
        Property ContactId() As Guid
        Property InspectionRequested() As Boolean
        Property HasExistingCase() As Boolean
        Property CaseNumber() As String
        Property IsChargedService() As Boolean


        'Service Order Incidents
        Property ProductIncidents() As IProductIncidentDictionary


        Function Clone() As IServiceOrder
    End Interface
End Namespace
