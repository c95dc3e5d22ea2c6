' Describes a quote as read-write properties. These cover identity, numbering and versions, the
' customer and the sold-to and ship-to parties, dates and users, and project, job and lot fields.
' They also hold the collections that make up its content: details, headers, discounts, additional
' and custom charges, taxes, notifications and per-catalog settings. Clone returns another IQuote.
Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IQuote

#Region " Properties "

        Property AccureTaxes As Boolean

        Property Active As Boolean

        Property AddInstallationMaterials As Boolean

        Property AdditionalCharges As List(Of IAdditionalCharge)

        Property AppVersion As String

        Property ChargeCustomerNumber As String

        Property Comments As String

        Property ContractNumber As String

        Property ConstructionType As Global.EltaVex.QuickQuote.OrderEngine.ConstructionTypes

        Property ProjectId As String

        ''' <summary>
        ''' ProjectGuid is a String here, while IQuoteProject.ProjectGuid is a Guid, so copying
        ''' between them needs a conversion.
        ''' </summary>
        Property ProjectGuid As String

        Property NumberOfFloors As Integer

        Property CreatedBy As String

        ''' <summary>
        ''' Each Guid key maps to a list, so one key can hold several custom charges.
        ''' </summary>
        Property CustomCharges As Dictionary(Of Guid, List(Of ICustomCharge))

        Property CustomerNumber As String

        Property CustomerPO As String

        Property DateCreated As Date

        Property DateModified As Date

        Property Details As IDetailDictionary

        Property DetailHeaders As List(Of IDetailHeader)

        Property Discounts As IDiscountDictionary

        Property Elevation As String

        Property EndCustomerNumber As String

        ''' <summary>
        ''' Import Validation Errors
        ''' </summary>
        ''' <remarks>Not Persisted</remarks>
        Property Errors As List(Of IError)

        Property InstallationMaterialsAvailable As Boolean

        Property ImportedQuoteNumber As String

        Property JobNumber As String

        Property LotNumber As String

        Property Notifications As List(Of INotification)

        Property ModifiedBy As String

        Property OrderCode As String

        Property OriginalQuoteNumber As String

        Property OriginalVersion As Integer

        Property Phase As String

        Property Model As String

        ''' <summary>
        ''' This is a single IPrice for the whole quote; the pricing group and price version for
        ''' each catalog sit in QuoteSettings instead.
        ''' </summary>
        Property Pricing As IPrice

        Property Project As String

        Property QuoteExportErrors As Flags.QuoteErrors

        Property QuoteHeaderExportErrors As Flags.QuoteHeaderErrors

        Property QuoteID As Guid

        Property QuoteNumber As String

        ''' <summary>
        ''' Keyed by Guid. IQuoteSettings carries both an Id and a CatalogId, and this contract does
        ''' not say which of them is the key.
        ''' </summary>
        Property QuoteSettings As Dictionary(Of Guid, IQuoteSettings)

        ''' <summary>
        ''' Project name associated with this Quote
        ''' </summary>
        ''' <remarks>Corresponds to the [xProjectRef] attribute in the QuoteXML</remarks>
        Property Reference As String

        Property RequestedDate As Date

        Property Salesman As String

        Property ServiceOrder As IServiceOrder

        Property ShippingMethod As Global.EltaVex.QuickQuote.OrderEngine.EServiceOrderShippingMethod

        Property ShipTo As IConsumer

        ''' <summary>
        ''' ShipTo and ShipToId are separate settable properties, and this contract does not tie
        ''' them together; the same holds for SoldTo and SoldToId.
        ''' </summary>
        Property ShipToId As Guid

        Property SiteID As String

        Property SoldTo As IConsumer

        Property SoldToId As Guid

        ''' <summary>
        ''' State is an Integer, while status updates take a Flags.States value, so callers convert
        ''' between the two.
        ''' </summary>
        Property State As Integer

        Property StoreNumber As String

        Property Taxes As List(Of ITax)

        Property TitanOrderNumber As String

        Property Type As Global.EltaVex.QuickQuote.DefaultNewQuoteTypes

        Property UseEndCustomerDiscount As Boolean

        Property UseDefaultPO As Boolean

        Property Version As Integer

        Property THDOrderNumber As String

        Property SDACode As String

#End Region

#Region " Methods "

        Function Clone() As IQuote

#End Region

    End Interface

End Namespace
