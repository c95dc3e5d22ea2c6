' Declares the quote/order contract: header fields, totals, and read-only child objects reached
' through the quote (details, payments, notes, service case, settings, taxes, additional charges).
' Several values are held per product catalog and indexed by a catalog Guid, matching the Guid
' indexer of the settings collection. Validation members return an EExportError code rather than a
' Boolean. The generic-collections import serves the List parameters used to copy and paste
' details.
Imports System.Collections.Generic
Imports EltaVex.QuickQuote.OrderEngine

Namespace Interfaces.OrderEngine
    Public Interface IQuote

        Property AccrueTax2ToTax1 As Boolean

        ReadOnly Property AdditionalCharges As IAdditionalChargeCollection

        Property AvailabilityDate As Date

        Property Comments As String

        Property ConstructionType As ConstructionTypes

        Property ContractNo As String

        Property Convert As Boolean

        ''' <summary>
        ''' As the Default property, it lets a caller write quote(catalogId) to read or set the
        ''' custom colour charge for that catalog.
        ''' </summary>
        Default Property CustomColourCharge(ByVal catalogID As Guid) As Double

        ReadOnly Property CustomColourChargeTotal As Double

        Property CustomerPO As String

        ReadOnly Property Details As IDetailCollection

        Property Dirty As Boolean

        Property Elevation As String

        Property Export As Boolean

        ''' <summary>
        ''' User ID of user who has currently locked/checked out the quote.
        ''' </summary>
        Property InUseBy As String

        ''' <summary>
        ''' These kind flags are read-only here, so a quote's kind cannot be changed through this
        ''' interface. IsServiceCase and IsReplacementOrder can be supplied to IQuoteCollection.Add
        ''' instead.
        ''' </summary>
        ReadOnly Property IsOrder As Boolean

        ReadOnly Property IsQuote As Boolean

        ReadOnly Property IsReplacementOrder As Boolean

        ReadOnly Property IsServiceCase As Boolean

        ReadOnly Property IsCommercialProject As Boolean
        ReadOnly Property ItemID As Integer

        Property JobName As String

        ''' <summary>
        ''' Amount prior to discounts
        ''' </summary>
        Property ListTotal As Double

        Property LotNo As String

        Property Model As String

        Property ModifiedDate As Date

        ''' <summary>
        ''' Uses the same Guid key as CustomColourCharge but is not the default property, so it must
        ''' be named explicitly.
        ''' </summary>
        Property NetCustomColourCharge(ByVal catalogID As Guid) As Double

        ReadOnly Property NetCustomColourChargeTotal As Double

        ''' <summary>
        ''' Amount after discounts
        ''' </summary>
        Property NetTotal As Double

        Property NewPO As String

        Property OrderCode As String

        ReadOnly Property Payments As IPayments

        Property Phase As String


        Property Project As String

        Property QuoteDate As Date

        ReadOnly Property QuoteNotes As IQuoteNotes

        Property QuoteNumber As String

        ReadOnly Property QuoteSettings As IQuoteSettingsCollection

        Property Reference As String

        Property RepriceQuote As Boolean
        Property SalesmanName As String

        ReadOnly Property ServiceCase As IServiceCase

        Property ShippingMethod As EServiceOrderShippingMethod

        Property ShipTo As ICustomer

        Property SoldTo As ICustomer

        Property Status As String

        ReadOnly Property StatusDescription As String

        ''' <summary>
        ''' 5-Digit store number for original credit CBR references.
        ''' </summary>
        Property StoreNumber As String

        ''' <summary>
        ''' Store Deposit amount.
        ''' </summary>
        Property StoreDeposit As Double

        Property TitanOrderNumber As String

        Property SDACode As String

        Property THDOrderNumber As String

        Property UseEndCustDiscount As Boolean

        ReadOnly Property Taxes As ITaxRateCollection

        ''' <summary>
        ''' Keyed by catalog Guid like the colour charges, whereas QuoteDiscountRepository takes no
        ''' key.
        ''' </summary>
        Property Discounts(ByVal catalogID As Guid) As IDiscountRepository

        Property QuoteDiscountRepository As IDiscountRepository

        Property QuoteProject As IQuoteProject

        Function CanPasteDetails() As EPasteInfo

        Function Clone() As IQuote

        Property TotalGross As Double

        Property TotalUnitGross As Double

        Property TotalDiscount As Double

        Property WeightedAvguFactor As Double

        Property WeightedAvgShgc As Double

        ''' <summary>
        ''' CopyDetails takes the details as string keys, and PasteDetails returns IDetail objects
        ''' as a list. CanPasteDetails reports an EPasteInfo value rather than a Boolean.
        ''' </summary>
        Sub CopyDetails(keys As List(Of String))

        Function CustomColourCheck() As Boolean

        ''' <summary>
        ''' Get the zip location of the current quote.
        ''' </summary>
        ''' <returns>String representing first five numeric characters or empty if both shipping and selling zip codes are empty.</returns>
        Function GetEnergyStarZipCode() As String

        Function GetExportErrorText(ByVal ieExportCode As EExportError) As String

        Function GetManufDiscounts(ByVal catalogID As Guid) As IDiscount

        Function GetOrderCode() As String

        Function GetRequestedDate() As Date

        ''' <summary>
        ''' IsComplete, IsExportable, IsExportableToMeasuringDevice and IsTransferrable all return
        ''' EExportError, the type GetExportErrorText accepts, so a check's result can be passed
        ''' straight to it for text.
        ''' </summary>
        Function IsComplete() As EExportError

        Function IsExportable() As EExportError

        Function IsExportableToMeasuringDevice() As EExportError

        Function IsMultiCatalogQuote() As Boolean

        Function IsTransferrable() As EExportError


        Function PasteDetails() As List(Of IDetail)

        Sub Save()

        Function SupportsLeadTime() As Boolean

        ''' <summary>
        ''' The version arrives as a String here. SaveQuoteAfterUpdate defaults to True, so a caller
        ''' must pass False to update without that save.
        ''' </summary>
        Sub UpdateEPCDBVersion(ByVal EPCDBVersion As String, Optional ByVal SaveQuoteAfterUpdate As Boolean = True)

        Sub UpdatePrice()


    End Interface

End Namespace
