Imports EltaVex.QuickQuote.OrderEngine

Namespace Interfaces.OrderEngine
    ''' <summary>
    ''' Service details attached to a quote. Parent points back to the IQuote, whose ServiceCase
    ''' property is read-only.
    ''' </summary>
    Public Interface IServiceCase

        ''' <summary>
        ''' Builder name
        ''' </summary>
        Property Builder As String

        ''' <summary>
        ''' Builder phone
        ''' </summary>
        Property BuilderPhone As String

        ''' <summary>
        ''' Builder cell phone
        ''' </summary>
        Property BuilderCellPhone As String

        ''' <summary>
        ''' Builder email address
        ''' </summary>
        Property BuilderEmail As String

        Property CaseNumber As String

        Property ContactEMailAddress As String

        ''' <summary>
        ''' Contact info
        ''' </summary>
        Property ContactFirstName As String

        Property ContactLastName As String

        Property ContactDayPhone As String

        Property Dirty As Boolean

        ''' <summary>
        ''' Case originated outside of job site (Windows.com, Customer Service, Sales).
        ''' </summary>
        Property HasExistingCase As Boolean

        ''' <summary>
        ''' Case requires a site inspection.
        ''' </summary>
        Property InspectionRequested As Boolean

        ''' <summary>
        ''' Has case been installed.
        ''' </summary>
        Property Installed As Boolean

        ''' <summary>
        ''' Has charged service amount.
        ''' </summary>
        Property IsChargedService As Boolean

        ''' <summary>
        ''' Name for current owner of structure.
        ''' </summary>
        Property OwnerFirstName As String

        Property OwnerLastName As String

        ''' <summary>
        ''' Phones for current owner of structure.
        ''' </summary>
        Property OwnerDayPhone As String

        Property OwnerEvePhone As String

        ''' <summary>
        ''' Current owner's e-mail address.
        ''' </summary>
        Property OwnerEmail As String

        ''' <summary>
        ''' Contains information on product incidents and failures.
        ''' </summary>
        ReadOnly Property ProductIncidents As IProductIncidentCollection

        ReadOnly Property QuoteId As Int32

        Property ServiceCaseID As Int32

        ''' <summary>
        ''' Typed EServiceOrderShipTo, unlike IQuote.ShipTo, which is an ICustomer. The two are
        ''' separate properties.
        ''' </summary>
        Property ShipTo As EServiceOrderShipTo

        ''' <summary>
        ''' Zip code for current owner of structure.  Replaces use of the ShipZip or SoldZip field for requested office.
        ''' </summary>
        Property StructAddress As String
        ''' <summary>
        ''' The Struct properties are plain Strings. This interface ties them to no IStateCollection
        ''' or IZipCodeCollection entry.
        ''' </summary>
        Property StructCity As String
        Property StructState As String
        Property StructZip As String
        Property StructProject As String
        Property StructLot As String
        Property StructPhase As String
        Property StructCountry As String

        ReadOnly Property Parent As IQuote

        ''' <summary>
        ''' Returns EExportError, like IQuote.IsComplete, so both checks share one result type.
        ''' </summary>
        Function IsComplete() As EExportError

        Sub Reload()
        Sub Save()

    End Interface

End Namespace
