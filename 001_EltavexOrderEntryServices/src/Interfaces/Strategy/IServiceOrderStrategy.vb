' Describes a service order tied to a quote by QuoteId, with read-only ship-to, project, lot,
' phase, case, inspection and charge details and its product incidents. Three consumer roles can
' be set: structure owner, builder and contact.
Imports Eltavex.OrderEntry.Services.Enums
Imports Eltavex.OrderEntry.Services.Models

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
Public Interface IServiceOrderStrategy


	ReadOnly Property ServiceOrderId As Guid

	ReadOnly Property QuoteId As Guid

	ReadOnly Property Installed As Boolean

	ReadOnly Property ShipTo As Global.EltaVex.QuickQuote.OrderEngine.EServiceOrderShipTo

	''' <summary>
	''' Each consumer role has both an object property and a Guid id property, and nothing in the
	''' interface keeps the pair in step.
	''' </summary>
	Property StructureOwner As IConsumerStrategy

	Property StructureOwnerId As Guid

	ReadOnly Property Project As String

	ReadOnly Property Lot As String

	ReadOnly Property Phase As String

	Property Builder As IConsumerStrategy

	Property BuilderId As Guid

	Property Contact As IConsumerStrategy

	Property ContactId As Guid

	ReadOnly Property InspectionRequested As Boolean

	ReadOnly Property HasExistingCase As Boolean

	ReadOnly Property CaseNumber As String

	ReadOnly Property IsChargedService As Boolean

	ReadOnly Property ProductIncidents As IProductIncidentDictionary
End Interface
End Namespace
