' Declares the service-layer contracts for order entry: web-engine facades over quotes, line
' items, discounts and consumer address books, the data-access layers beneath them, and the
' container shapes they exchange. Most facades come in pairs: a Native interface whose ids and
' payloads travel as strings, and a BO interface that takes Guids, typed lists and container
' interfaces. The BO save and delete methods for details, additional charges and taxes all return
' an IQuoteStrategy and take a callProcessQuote flag. Option Strict Off applies to this file only
' and allows late binding and implicit narrowing conversions in it.
Option Strict Off
Imports System
Imports Eltavex.OrderEntry.Services.Interfaces.Container
Imports Eltavex.OrderEntry.Services.Interfaces.Catalog
Imports Eltavex.OrderEntry.Services.Interfaces.Strategy


#Region "BusinessLogicWebEngineBO and Interfaces"

Namespace Global.Eltavex.OrderEntry.Services.Interfaces
    ''' <summary>
    ''' String-based address-book facade covering consumers and the addresses, contact information,
    ''' discounts and taxes beneath them. Ids and payloads are text, mirroring the Guid-typed
    ''' IConsumerDataAccessLayer below. Saves and loads return text, and deletes return a Boolean.
    ''' </summary>
    Public Interface IAddressBookWebEngineNative
        ''' <summary>
        ''' A consumer is saved against a customer number. The address, contact, discount and tax
        ''' saves below are each keyed by the id of the record one level up, so a caller needs that
        ''' parent id in hand before saving a child.
        ''' </summary>
        Function NativeSaveConsumer(ByVal customerNumber As String, ByVal consumerXml As String) As String
        ''' <summary>
        ''' Looks up by link id, not consumer id. IConsumer carries LinkID and ConsumerID as two
        ''' separate properties, so the two must not be swapped.
        ''' </summary>
        Function NativeLoadConsumer(ByVal linkId As String) As String
        Function NativeSaveAddress(ByVal consumerId As String, ByVal addressXml As String) As String
        Function NativeSaveContactInformation(ByVal consumerId As String, ByVal addressId As String, ByVal ciXml As String) As String
        ''' <summary>
        ''' A single discount takes a catalog id and an entity as well as the contact id. The batch
        ''' NativeSaveDiscounts takes only the contact id and the text payload.
        ''' </summary>
        Function NativeSaveDiscount(ByVal contactInformationId As String, ByVal catalogId As String, ByVal entity As String, ByVal dXml As String) As String
        Function NativeSaveDiscounts(ByVal contactInformationId As String, ByVal ddXml As String) As String
        Function NativeSaveTax(ByVal contactInformationId As String, ByVal tXml As String) As String
        Function NativeSaveTaxes(ByVal contactInformationId As String, ByVal tXml As String) As String
        ''' <summary>
        ''' Returns many consumers as one text payload. NativeLoadConsumersMinimal below is the only
        ''' member of this interface whose argument is a typed list rather than a string.
        ''' </summary>
        Function NativeLoadConsumers(ByVal customerNumber As String, ByVal name As String) As String
        Function NativeImportConsumers(ByVal customerNumber As String, ByVal consumers As String) As String


        Function NativeLoadConsumersMinimal(ByVal customerNumbers As List(Of String)) As String

        ''' <summary>
        ''' Each delete reports only a Boolean, so callers check the flag rather than parse a
        ''' payload.
        ''' </summary>
        Function NativeDeleteConsumer(ByVal consumerId As String) As Boolean
        Function NativeDeleteAddress(ByVal addressId As String) As Boolean
        Function NativeDeleteContactInformation(ByVal contactInformationId As String) As Boolean
        ''' <summary>
        ''' NativeDeleteTaxes and NativeDeleteDiscounts take a contact information id. The singular
        ''' NativeDeleteTax and NativeDeleteDiscount take the tax or discount id itself, so mixing
        ''' up the two kinds of id passes the wrong key.
        ''' </summary>
        Function NativeDeleteTaxes(ByVal contactInformationId As String) As Boolean
        Function NativeDeleteDiscounts(ByVal contactInformationId As String) As Boolean
        Function NativeDeleteTax(ByVal taxId As String) As Boolean
        Function NativeDeleteDiscount(ByVal discountId As String) As Boolean
    End Interface

    ''' <summary>
    ''' String-typed twin of IDiscountWebEngineBO. The catalog id arrives as text, and the discounts
    ''' arrive as one string instead of a List(Of IDiscountStrategy). Both methods return the
    ''' discount as a Double.
    ''' </summary>
    Public Interface IDiscountWebEngineNative
        Function GetDealerDiscount(ByVal catalogId As String,
                            ByVal pricingGroup As String,
                            ByVal customerNumber As String,
                            ByVal chargeCustomerNumber As String,
                            ByVal discounts As String) As Double
        ''' <summary>
        ''' Takes GetDealerDiscount's inputs plus useEndCustomerNumber and endCustomerNumber,
        ''' inserted before the discounts argument. A positional caller switching between the two
        ''' methods must shift the discounts argument from fifth to seventh place.
        ''' </summary>
        Function AquireDiscount(ByVal catalogId As String,
                            ByVal pricingGroup As String,
                            ByVal customerNumber As String,
                            ByVal chargeCustomerNumber As String,
                            ByVal useEndCustomerNumber As Boolean,
                            ByVal endCustomerNumber As String,
                            ByVal discounts As String) As Double
    End Interface

    ''' <summary>
    ''' Typed discount facade. Its two signatures match IDiscountEngine's exactly, so one class can
    ''' implement both interfaces with the same method bodies.
    ''' </summary>
    Public Interface IDiscountWebEngineBO
        ''' <summary>
        ''' Overloads is only a modifier here. No other GetDealerDiscount is declared in this
        ''' interface, so calls resolve to this one signature.
        ''' </summary>
        Overloads Function GetDealerDiscount(ByVal catalogId As Guid,
                                             ByVal pricingGroup As String,
                                             ByVal customerNumber As String,
                                             ByVal chargeCustomerNumber As String,
                                             ByVal discounts As List(Of IDiscountStrategy)) As Double
        Function AquireDiscount(ByVal catalogId As Guid,
                                ByVal pricingGroup As String,
                                ByVal customerNumber As String,
                                ByVal chargeCustomerNumber As String,
                                ByVal useEndCustomerNumber As Boolean,
                                ByVal endCustomerNumber As String,
                                ByVal discounts As List(Of IDiscountStrategy)) As Double
    End Interface

    ''' <summary>
    ''' Quote-editing facade whose parameters are text apart from a few Boolean and Integer flags
    ''' and one enum. Every result is text except NativeActivateQuote's Boolean. Most members have a
    ''' counterpart in IBusinessLogicWebEngineBO, where ids become Guids and payloads become
    ''' container interfaces.
    ''' </summary>
    Public Interface IBusinessLogicWebEngineNative
        Function NativeCloneQuote(ByVal quoteId As String, ByVal reference As String, ByVal project As String) As String
        ''' <summary>
        ''' Takes much more than the BO CreateNewLineitem: generic, book code, customer number,
        ''' price version, parent id and a response-string snippet. The BO form needs only the
        ''' quote, the entity and the catalog.
        ''' </summary>
        Function NativeCreateNewLineitem(ByVal quoteId As String, ByVal entity As String, ByVal catalogId As String, ByVal generic As String, ByVal bookCode As String, ByVal customerNumber As String, ByVal priceVersion As String,
                                    ByVal parentId As String, ByVal responseStringSnip As String) As String
        Function NativeCreateQuote(ByVal quote As String) As String
        Function NativeCustomExportQuote(ByVal quoteId As String) As String
        ''' <summary>
        ''' NativeGetToFromValues and NativeApplyChanges share the attributeToChange, lineitems and
        ''' mcData arguments. Only NativeApplyChanges adds the chosen from and to values. The BO
        ''' versions keep all of these as plain strings too.
        ''' </summary>
        Function NativeGetToFromValues(ByVal attributeToChange As String, ByVal lineitems As String, ByVal catalogId As String, ByVal mcData As String) As String
        Function NativeApplyChanges(ByVal attributeToChange As String, ByVal fromValue As String, ByVal toValue As String, ByVal lineitems As String, ByVal mcData As String) As String
        ''' <summary>
        ''' saveAs sits beside reference and project, the same pair that NativeCloneQuote takes. The
        ''' BO SaveChanges returns an IQuoteStrategy instead of text.
        ''' </summary>
        Function NativeSaveChanges(ByVal quoteId As String, ByVal lineItems As String, ByVal saveAs As Boolean, ByVal reference As String, ByVal project As String) As String
        ''' <summary>
        ''' Detail ids arrive here as one string, but as a List(Of Guid) in the BO form.
        ''' </summary>
        Function NativeGetAttributesThatCanChanges(ByVal catalogId As String, ByVal detailids As String) As String
        Function NativeGetPriceVersions(ByVal customerNumber As String, ByVal entity As String) As String
        Function NativeGetPartsList(ByVal catalogId As String, ByVal entityId As String, ByVal searchText As String _
                                        , ByVal productGroupId As String, ByVal priceVersion As String) As String
        Function NativeGetProductIncidentLists(ByVal catalogId As String) As String

        Function NativeGetPartsListHelperList(ByVal catalogId As String, ByVal priceVersion As String, ByVal supplier As String) As String

        Function NativeLoadCustomerResponseString(ByVal customerNumber As String, ByVal chargeCustomerNumber As String) As String

        ''' <summary>
        ''' customerNumber is declared without ByVal, which in VB is still pass-by-value.
        ''' </summary>
        Function NativeImportQuote(ByVal buffer As String, ByVal fileExt As String, ByVal userId As String, ByVal updateExisting As Boolean, ByVal createNewQuote As Boolean, customerNumber As String) As String
        ''' <summary>
        ''' The BO forms of this update and the next return Task(Of Integer), so they are
        ''' asynchronous. These text forms return a plain String.
        ''' </summary>
        Function NativeUpdateCustomerNumber(ByVal quoteId As String, ByVal customerNumber As String) As String
        Function NativeUpdatePriceVersion(ByVal quoteId As String, ByVal catalogId As String, ByVal priceVersion As String) As String

        Function NativeLoadDetail(ByVal detailId As String) As String
        Function NativeLoadQuote(ByVal quoteId As String) As String
        ''' <summary>
        ''' The only member of this interface whose argument is an enum rather than text or a
        ''' primitive, so callers must pass a DefaultNewQuoteTypes value.
        ''' </summary>
        Function NativeLoadQuoteByQuoteNumber(ByVal quoteNumber As String, ByVal type As Global.EltaVex.QuickQuote.DefaultNewQuoteTypes) As String
        Function NativeLoadQuoteList(ByVal userList As String) As String
        Function NativeLoadQuoteMinimal(ByVal quoteId As String) As String
        Function NativeVersionQuote(ByVal userId As String, ByVal quoteId As String) As String
        Function NativeGenerateOrderForReport(ByVal quoteID As String) As String
        Function NativeExportQuote(ByVal quoteId As String) As String
        ''' <summary>
        ''' The plural NativeSubmitOrders takes all the quote ids together as one string, with the
        ''' same _oeu and _cpu arguments.
        ''' </summary>
        Function NativeSubmitQuote(ByVal quoteIdToExport As String, _oeu As String, _cpu As String) As String
        Function NativeSubmitOrders(ByVal quoteIdsToExport As String, _oeu As String, _cpu As String) As String

        ''' <summary>
        ''' Receives the whole quote as text, whereas the BO ProcessQuote takes only the quote id.
        ''' The three flags match the last three of NativeUpdateQuote.
        ''' </summary>
        Function NativeProcessQuote(ByVal quote As String, ByVal saveQuote As Boolean, ByVal addInstallationMaterials As Boolean, ByVal repriceDetails As Boolean) As String

        ''' <summary>
        ''' quoteType is a plain Integer here but a DefaultNewQuoteTypes enum in the BO PriceItem,
        ''' so a bridge between the two must convert it. Option Strict Off lets that conversion
        ''' happen implicitly in this file.
        ''' </summary>
        Function NativePriceItem(ByVal lineitem As String, ByVal quoteType As Integer, ByVal useEndCustomerNumber As Boolean, ByVal endCustomerNumber As String) As String

        ''' <summary>
        ''' callProcessQuote recurs on most of the update, save and delete members below. It is
        ''' usually the last argument, though NativeUpdateQuote places it third.
        ''' </summary>
        Function NativeUpdateQuoteDiscounts(ByVal updateDiscountsXml As String, ByVal callProcessQuote As Boolean) As String
        Function NativeUpdateQuote(ByVal quoteXml As String, ByVal saveQuote As Boolean, ByVal callProcessQuote As Boolean, ByVal addInstallationMaterials As Boolean, ByVal repriceDetails As Boolean) As String

        Function NativeSaveServiceOrder(ByVal cn As String, ByVal soh As String) As String
        ''' <summary>
        ''' The BO SaveDetail adds a fifth flag, loadQuoteMinimal, that this text form lacks.
        ''' </summary>
        Function NativeSaveDetail(ByVal detailXml As String, ByVal quoteId As String, ByVal newDetail As Boolean, ByVal callProcessQuote As Boolean) As String

        Function NativeCopyDetail(ByVal quoteId As String, ByVal detailId As String, ByVal callProcessQuote As Boolean) As String
        ''' <summary>
        ''' Overloaded on whether a clone count is given: without cloneNumber, the two-argument form
        ''' is chosen. The BO CloneDetail pair mirrors this but drops callProcessQuote and returns a
        ''' Guid.
        ''' </summary>
        Function NativeCloneDetail(ByVal detailId As String, ByVal cloneNumber As Integer, ByVal callProcessQuote As Boolean) As String
        Function NativeCloneDetail(ByVal detailId As String, ByVal callProcessQuote As Boolean) As String
        ''' <summary>
        ''' constructionType is an Integer here but an OrderEngine.ConstructionTypes in the BO
        ''' ConvertToOrder. Notifications and catalog settings travel as text instead of a list and
        ''' a Guid-keyed dictionary.
        ''' </summary>
        Function NativeConvertToOrder(ByVal quoteID As String, ByVal notificationXml As String, ByVal useDefaultCustomerPO As Boolean, ByVal constructionType As Integer, ByVal customerPO As String, ByVal catalogSettingsXml As String) As String

        Function NativeSaveTaxes(ByVal taxXml As String, ByVal quoteId As String, ByVal callProcessQuote As Boolean) As String
        Function NativeSaveAdditionalCharge(ByVal additionalChargeXml As String, ByVal quoteId As String, ByVal callProcessQuote As Boolean) As String
        Function NativeSaveAdditionalCharges(ByVal additionalChargeXml As String, ByVal quoteId As String, ByVal callProcessQuote As Boolean) As String
        ''' <summary>
        ''' quoteid is declared without ByVal and is still passed by value. This is the only member
        ''' of the interface that returns a Boolean instead of text.
        ''' </summary>
        Function NativeActivateQuote(quoteid As String) As Boolean

        ''' <summary>
        ''' The text form identifies the detail by its id alone, whereas the BO DeleteDetail also
        ''' needs the quote id.
        ''' </summary>
        Function NativeDeleteDetail(ByVal detailId As String, ByVal callProcessQuote As Boolean) As String
        Function NativeDeleteDetails(ByVal detailIds As String, ByVal callProcessQuote As Boolean) As String
        ''' <summary>
        ''' The single-tax and single-charge deletes take both the item id and the quote id. The
        ''' plural forms take only the quote id.
        ''' </summary>
        Function NativeDeleteTax(ByVal taxId As String, ByVal quoteId As String, ByVal callProcessQuote As Boolean) As String
        Function NativeDeleteTaxes(ByVal quoteId As String, ByVal callProcessQuote As Boolean) As String
        Function NativeDeleteAdditionalCharge(ByVal additionalChargeId As String, ByVal quoteId As String, ByVal callProcessQuote As Boolean) As String
        Function NativeDeleteAdditionalCharges(ByVal quoteId As String, ByVal callProcessQuote As Boolean) As String
    End Interface

    ''' <summary>
    ''' Typed business-logic facade in which quotes and details are addressed by Guid and exchanged
    ''' as IQuote, IDetail and related container interfaces. Several lookups return results through
    ''' ByRef lists, and two updates return tasks.
    ''' </summary>
    Public Interface IBusinessLogicWebEngineBO
        Function CreateNewLineitem(ByVal quoteId As Guid, ByVal entity As String, ByVal catalogId As Guid) As List(Of IResponseString)
        Function CreateQuote(ByVal quote As IQuote) As IQuote
        Function CustomExportQuote(ByVal quoteId As Guid) As String
        Function GetPriceVersions(ByVal customerNumber As String, ByVal entity As String) As String

        Function GetPartsList(ByVal catalogId As Guid, ByVal entityId As String, ByVal searchText As String _
                              , ByVal productGroupId As String, ByVal priceVersion As String) As List(Of IPart)

        ''' <summary>
        ''' Results come back through the two ByRef lists, and the Boolean reports the outcome.
        ''' Callers pass list variables that the method may reassign.
        ''' </summary>
        Function GetProductIncidentLists(ByVal catalogId As Guid, ByRef failureCodes As List(Of IProductIncidentFailureCode), ByRef productGroups As List(Of IProductIncidentProductGroup)) As Boolean

        ''' <summary>
        ''' Follows the same pattern: part groups come back through ByRef spgs, and the Boolean
        ''' carries the outcome.
        ''' </summary>
        Function GetPartsListHelperList(ByVal catalogId As Guid, ByVal priceVersion As String, ByVal supplier As String, ByRef spgs As List(Of IServicePartGroup)) As Boolean

        Function GetToFromValues(ByVal attributeToChange As String, ByVal lineitems As String, ByVal catalogId As String, ByVal mcData As String) As String
        Function ApplyChanges(ByVal attributeToChange As String, ByVal fromValue As String, ByVal toValue As String, ByVal lineitems As String, ByVal mcData As String) As String
        Function SaveChanges(ByVal quoteId As Guid, ByVal lineItems As String, ByVal saveAs As Boolean, ByVal reference As String, ByVal project As String) As IQuoteStrategy
        ''' <summary>
        ''' Detail ids are typed as List(Of Guid) here, but the catalog id stays a String, unlike
        ''' most catalog parameters in this interface.
        ''' </summary>
        Function GetAttributesThatCanChanges(ByVal catalogId As String, ByVal detailids As List(Of Guid)) As String
        Function LoadConsumersMinimal(ByVal customerNumbers As List(Of String)) As List(Of IConsumer)
        ''' <summary>
        ''' Returns a two-level lookup in which each Guid key maps to its own string-to-string
        ''' dictionary.
        ''' </summary>
        Function LoadCustomerResponseString(ByVal customerNumber As String, ByVal chargeCustomerNumber As String) As Dictionary(Of Guid, Dictionary(Of String, String))

        Function ImportQuote(ByVal buffer As String, ByVal fileExt As String, ByVal userId As String, ByVal updateExisting As Boolean, ByVal createNewQuote As Boolean, customerNumber As String) As String
        ''' <summary>
        ''' Returns Task(Of Integer). Callers await it, or read Result, to get the integer outcome,
        ''' and UpdatePriceVersion below works the same way.
        ''' </summary>
        Function UpdateCustomerNumber(ByVal quoteId As Guid, ByVal customerNumber As String) As Task(Of Integer)
        Function UpdatePriceVersion(ByVal quoteId As Guid, ByVal catalogId As Guid, ByVal priceVersion As String) As Task(Of Integer)

        Function LoadDetail(ByVal detailId As Guid) As IDetail
        Function LoadQuote(ByVal quoteId As Guid) As IQuote
        Function LoadQuoteByQuoteNumber(ByVal quoteNumber As String, ByVal type As Global.EltaVex.QuickQuote.DefaultNewQuoteTypes) As IQuote
        Function LoadQuoteList(ByVal userList As List(Of String)) As IQuoteDictionary
        Function LoadQuoteMinimal(ByVal quoteId As Guid) As IQuote
        Function VersionQuote(ByVal userId As String, ByVal quoteId As Guid) As IQuote
        Function GenerateOrderForReport(ByVal quoteID As Guid) As IQuote
        Function CloneQuote(quoteId As Guid, reference As String, project As String) As IQuote

        ''' <summary>
        ''' Takes only the quote id, so the quote is identified rather than supplied. saveQuote,
        ''' addInstallationMaterials and repriceDetails repeat as the last three flags of
        ''' UpdateQuote.
        ''' </summary>
        Function ProcessQuote(ByVal quoteId As Guid, ByVal saveQuote As Boolean, ByVal addInstallationMaterials As Boolean, ByVal repriceDetails As Boolean) As IQuoteStrategy
        ''' <summary>
        ''' Takes and returns an ILineitemStrategy. quoteType is the enum here, not the Integer that
        ''' NativePriceItem uses.
        ''' </summary>
        Function PriceItem(ByVal lineitem As ILineitemStrategy, ByVal quoteType As Global.EltaVex.QuickQuote.DefaultNewQuoteTypes, ByVal useEndCustomerNumber As Boolean, ByVal endCustomerNumber As String) As ILineitemStrategy
        ''' <summary>
        ''' Discount types and values arrive as separate lists for the pre and post sides. Keep each
        ''' type list aligned with its value list so that entries correspond by position.
        ''' IDataAccessLayer declares this same signature.
        ''' </summary>
        Function UpdateDetailDiscounts(ByVal quoteId As Guid, ByVal catalogId As Guid, ByVal category As Enums.DiscountConsumers, ByVal entity As String, ByVal preTypeList As List(Of Enums.DiscountTypes), ByVal preValueList As List(Of Double), ByVal postTypeList As List(Of Enums.DiscountTypes), ByVal postValueList As List(Of Double), ByVal changeOnlyMatching As Boolean) As Boolean
        Function UpdateQuoteDiscounts(ByVal quoteDiscounts As IDiscountDictionary, ByVal quoteID As Guid) As Boolean
        Function UpdateQuote(ByVal quote As IQuote, ByVal saveQuote As Boolean, ByVal callProcessQuote As Boolean, ByVal addInstallationMaterials As Boolean, ByVal repriceDetails As Boolean) As IQuoteStrategy

        Function SaveServiceOrder(ByVal cn As String, ByVal so As IServiceOrder) As String
        ''' <summary>
        ''' loadQuoteMinimal is the extra last flag that NativeSaveDetail does not have.
        ''' </summary>
        Function SaveDetail(ByVal detail As IDetail, ByVal quoteId As Guid, ByVal newDetail As Boolean, ByVal callProcessQuote As Boolean, ByVal loadQuoteMinimal As Boolean) As IQuoteStrategy
        Function SaveAdditionalCharge(ByVal additionalCharge As IAdditionalCharge, ByVal quoteId As Guid, ByVal callProcessQuote As Boolean) As IQuoteStrategy
        Function SaveAdditionalCharges(ByVal additionalCharges As List(Of IAdditionalCharge), ByVal quoteId As Guid, ByVal callProcessQuote As Boolean) As IQuoteStrategy

        ''' <summary>
        ''' Returns an Integer rather than a Boolean. IDataAccessLayer.UpdateQuoteStatus has the
        ''' same shape.
        ''' </summary>
        Function UpdateQuoteStatus(ByVal quoteId As Guid, ByVal status As Flags.States) As Integer

        ''' <summary>
        ''' Overloaded on count, and both forms return a single Guid.
        ''' </summary>
        Function CloneDetail(ByVal detailId As Guid, ByVal count As Integer) As Guid
        Function CloneDetail(ByVal detailId As Guid) As Guid
        ''' <summary>
        ''' Returns a Guid. NativeConvertToOrder carries the same six inputs as integers and text.
        ''' </summary>
        Function ConvertToOrder(ByVal quoteID As Guid, ByVal notifications As List(Of INotification), ByVal useDefaultCustomerPO As Boolean, ByVal constructionType As Global.EltaVex.QuickQuote.OrderEngine.ConstructionTypes, ByVal customerPO As String, ByVal catalogSettings As Dictionary(Of Guid, ICatalogSettings)) As Guid

        Function SaveTaxes(ByVal taxList As List(Of ITax), ByVal quoteId As Guid, ByVal callProcessQuote As Boolean) As IQuoteStrategy
        Function ActivateQuote(ByVal quoteId As Guid) As Boolean

        Function DeleteDetail(ByVal detailId As Guid, ByVal quoteId As Guid, ByVal callProcessQuote As Boolean) As IQuoteStrategy
        Function DeleteDetails(ByVal detailIds As List(Of Guid), ByVal quoteId As Guid, ByVal callProcessQuote As Boolean) As IQuoteStrategy
        Function DeleteAdditionalCharge(ByVal additionalChargeId As Guid, ByVal quoteId As Guid, ByVal callProcessQuote As Boolean) As IQuoteStrategy
        Function DeleteAdditionalCharges(ByVal quoteId As Guid, ByVal callProcessQuote As Boolean) As IQuoteStrategy
        Function DeleteTax(ByVal taxId As Guid, ByVal quoteId As Guid, ByVal callProcessQuote As Boolean) As IQuoteStrategy
        Function DeleteTaxes(ByVal quoteId As Guid, ByVal callProcessQuote As Boolean) As IQuoteStrategy

        Function GetQuoteStrategy(ByVal quoteId As Guid) As IQuoteStrategy
    End Interface

End Namespace
#End Region

#Region "ConsumerDataAccessLayer and Interfaces"

Namespace Global.Eltavex.OrderEntry.Services.Interfaces
    ''' <summary>
    ''' Guid-typed persistence for the address book. Each Save and Delete returns a Boolean, and the
    ''' two multi-consumer loads return List(Of IConsumer).
    ''' </summary>
    Public Interface IConsumerDataAccessLayer
        ''' <summary>
        ''' Settable through the interface, so code holding only an IConsumerDataAccessLayer can
        ''' assign the connection string.
        ''' </summary>
        Property ConnectionString() As String
        Function LoadConsumers(ByVal userId As String, ByVal name As String) As List(Of IConsumer)
        Function LoadConsumersMinimal(ByVal userIds As List(Of String)) As List(Of IConsumer)
        Function LoadConsumer(ByVal linkId As Guid) As IConsumer
        Function SaveConsumer(ByVal customerNumber As String, ByVal consumer As IConsumer) As Boolean
        Function SaveAddress(ByVal consumerId As Guid, ByVal address As IAddress) As Boolean
        Function SaveContactInformation(ByVal consumerId As Guid, ByVal addressId As Guid, ByVal contactInformation As IContactInformation) As Boolean
        ''' <summary>
        ''' A single discount needs a catalog id besides the contact id, whereas SaveDiscounts takes
        ''' a whole IDiscountDictionary instead.
        ''' </summary>
        Function SaveDiscount(ByVal contactInformationId As Guid, ByVal catalogId As Guid, ByVal discount As IDiscount) As Boolean
        Function SaveDiscounts(ByVal contactInformationId As Guid, ByVal discounts As IDiscountDictionary) As Boolean
        Function SaveTax(ByVal contactInformationId As Guid, ByVal tax As ITax) As Boolean
        Function SaveTaxes(ByVal contactInformationId As Guid, ByVal taxes As List(Of ITax)) As Boolean
        Function DeleteConsumer(ByVal consumerId As Guid) As Boolean
        Function DeleteAddress(ByVal addressId As Guid) As Boolean
        Function DeleteContactInformation(ByVal contactInformationId As Guid) As Boolean
        Function DeleteTaxes(ByVal contactInformationId As Guid) As Boolean
        Function DeleteDiscounts(ByVal contactInformationId As Guid) As Boolean
        Function DeleteTax(ByVal taxId As Guid) As Boolean
        Function DeleteDiscount(ByVal discountId As Guid) As Boolean
    End Interface

    ''' <summary>
    ''' Consumer record holding both a single Address and an Addresses list, along with a Dirty flag
    ''' and Clear, IsEmpty and Clone helpers.
    ''' </summary>
    Public Interface IConsumer
        Property Address() As IAddress
        Property Addresses() As List(Of IAddress)
        Property ConsumerID() As Guid
        Property CustomerNumber() As String
        Property Dirty() As Boolean
        Property EndCustomerNumber() As String
        Property Footer() As String
        ''' <summary>
        ''' LinkID is separate from ConsumerID, and LoadConsumer looks a consumer up by the link id.
        ''' </summary>
        Property LinkID() As Guid
        Property Name() As String
        Property PriceLevel() As Integer
        Property SalesmanName() As String
        Property ShippingMethod() As Global.EltaVex.QuickQuote.OrderEngine.EServiceOrderShippingMethod
        Property Comment() As String
        Property CustomerPO() As String
        ''' <summary>
        ''' Active is a Byte here, while IDetail.Active and IDetailHeader.Active are Boolean, so
        ''' values copied between them go through a numeric conversion.
        ''' </summary>
        Property Active() As Byte
        Sub Clear()
        Function IsEmpty() As Boolean
        Function Clone() As IConsumer
    End Interface
End Namespace

#End Region

#Region "DataAccessLayer"

Namespace Global.Eltavex.OrderEntry.Services.Interfaces
    ''' <summary>
    ''' Quote-side persistence for quotes, details, templates, taxes, charges, notifications,
    ''' product incidents, favorites and versions. Records are keyed by Guid, except where user ids
    ''' or quote numbers are passed as strings.
    ''' </summary>
    Public Interface IDataAccessLayer

        ''' <summary>
        ''' Nested enum in which Quote is 0 and Customer, having no explicit value, becomes 1.
        ''' </summary>
        Enum DatabaseTypes As Integer
            Quote = 0
            Customer
        End Enum

        Property ConnectionString() As String

        Function LoadQuoteList(ByVal userList As List(Of String)) As IQuoteDictionary
        Function LoadQuote(ByVal quoteId As Guid) As IQuote
        Function LoadQuoteByQuoteNumber(ByVal quoteNumber As String, ByVal type As Global.EltaVex.QuickQuote.DefaultNewQuoteTypes) As IQuote
        Function LoadQuoteMinimal(ByVal quoteId As Guid) As IQuote

        Function LoadDetails(ByVal quoteId As Guid) As IDetailDictionary
        Function LoadDetail(ByVal detailId As Guid) As IDetail
        Function LoadDetailIds(ByVal quoteId As Guid) As List(Of Guid)
        Function LoadDetailIdsByCatalog(ByVal quoteId As Guid, ByVal catalogId As Guid) As List(Of Guid)


        Function LoadDetailResponseStrings(ByVal quoteId As Guid, ByVal entity As String, ByVal catalogId As Guid) As List(Of IResponseString)
        Function LoadDetailsSpecific(ByVal detailIds As List(Of Guid)) As List(Of IDetail)

        Function LoadDetailTemplate(ByVal templateId As Guid) As IDetailTemplate
        Function LoadDetailTemplates(ByVal userId As String, ByVal catalogId As Guid, ByVal entity As String) As IDetailTemplateDictionary
        ''' <summary>
        ''' Returns two totals through ByRef Decimal arguments instead of a result, so callers pass
        ''' in variables to receive them.
        ''' </summary>
        Sub LoadDetailsCosts(ByVal quoteId As Guid, ByRef listTotal As Decimal, ByRef netTotal As Decimal)

        Sub CreateQuote(ByVal quote As IQuote)
        Function SaveQuote(ByVal quote As IQuote) As Guid
        ''' <summary>
        ''' Returns an IQuote. CreateQuote, by contrast, is a Sub, and SaveQuote returns a Guid.
        ''' </summary>
        Function ImportQuote(quote As IQuote) As IQuote

        ''' <summary>
        ''' deletePermanently is a per-quote flag, while EmptyQuoteRecycleBin works per user id.
        ''' </summary>
        Function DeleteQuote(ByVal quoteId As Guid, ByVal deletePermanently As Boolean) As Boolean
        Function EmptyQuoteRecycleBin(ByVal userId As String) As Boolean

        Function LoadDetailPricing(ByVal quoteId As Guid) As List(Of IDetail)
        Function DeleteDetail(ByVal detailId As Guid) As Boolean

        Function DeleteDetailsByQuoteID(ByVal quoteId As Guid) As Boolean


        Function DeleteDetails(ByVal detailIds As List(Of Guid)) As Boolean

        Function DeleteDetailTemplate(ByVal templateId As Guid) As Boolean
        Function SaveDetail(ByVal detail As IDetail, ByVal quoteId As Guid, ByVal newDetail As Boolean) As Boolean
        Function SaveDetailTemplate(ByVal template As IDetailTemplate) As Boolean
        Function CloneDetail(ByVal detailId As Guid) As Guid
        ''' <summary>
        ''' Overloaded like the BO CloneDetail, with or without a count, and returns a Guid either
        ''' way.
        ''' </summary>
        Function CloneDetail(ByVal detailId As Guid, ByVal count As Integer) As Guid

        Function LoadAdditionalCharge(ByVal additionalChargeId As Guid) As IAdditionalCharge
        Function LoadAdditionalCharges(ByVal quoteId As Guid) As List(Of IAdditionalCharge)

        ''' <summary>
        ''' The overload below, without accrueTax2ToTax1, takes only the list and the quote id.
        ''' </summary>
        Function SaveTaxes(ByVal taxList As List(Of ITax), ByVal quoteId As Guid, ByVal accrueTax2ToTax1 As Boolean) As Boolean
        Function SaveTaxes(ByVal taxList As List(Of ITax), ByVal quoteId As Guid) As Boolean
        ''' <summary>
        ''' deleteExisting is passed explicitly here, whereas the single-charge SaveAdditionalCharge
        ''' has no such flag.
        ''' </summary>
        Function SaveAdditionalCharges(ByVal chargeList As List(Of IAdditionalCharge), ByVal quoteId As Guid, ByVal deleteExisting As Boolean) As Boolean
        Function SaveAdditionalCharge(ByVal charge As IAdditionalCharge, ByVal quoteId As Guid) As Boolean

        Function DeleteTax(ByVal taxId As Guid) As Boolean
        Function DeleteTaxes(ByVal quoteId As Guid) As Boolean
        Function DeleteAdditionalCharge(ByVal additionalChargeId As Guid) As Boolean
        Function DeleteAdditionalCharges(ByVal quoteId As Guid) As Boolean
        ''' <summary>
        ''' Both line-number updates take a map from item Guid to line number, so a whole
        ''' renumbering is sent in one call.
        ''' </summary>
        Function UpdateDetailLinenumbers(ByVal dl As Dictionary(Of Guid, Integer)) As Boolean
        Function UpdateAdditionalChargeLinenumbers(ByVal ac As Dictionary(Of Guid, Integer)) As Boolean
        Function UpdateQuoteStatus(ByVal quoteid As Guid, ByVal status As Flags.States) As Integer
        Function UpdateDetailDiscounts(ByVal quoteId As Guid, ByVal catalogId As Guid, ByVal category As Enums.DiscountConsumers, ByVal entity As String, ByVal preTypeList As List(Of Enums.DiscountTypes), ByVal preValueList As List(Of Double), ByVal postTypeList As List(Of Enums.DiscountTypes), ByVal postValueList As List(Of Double), ByVal changeOnlyMatching As Boolean) As Boolean
        ''' <summary>
        ''' Declared as a Sub, so it returns no success flag, unlike UpdateDetailDiscounts above it.
        ''' </summary>
        Sub SaveQuoteDiscountsWrapper(ByVal discounts As IDiscountDictionary, ByVal quoteId As Guid)

        Function LoadNotifications(ByVal quoteId As Guid) As List(Of INotification)
        ''' <summary>
        ''' Overloaded by argument type: a Guid selects the quote-id lookup, and a String selects
        ''' the quote-number one.
        ''' </summary>
        Function LoadNotifications(ByVal quoteNumber As String) As List(Of INotification)
        Function SaveNotification(ByVal notification As INotification, ByVal quoteId As Guid) As Boolean
        Function DeleteNotification(ByVal notificationId As Guid) As Boolean

        ''' <summary>
        ''' Product incidents are keyed by service order id, not quote id.
        ''' </summary>
        Function LoadProductIncidents(ByVal serviceOrderId As Guid) As IProductIncidentDictionary

        Function SaveProductIncident(ByVal productIncident As IProductIncident, ByVal serviceOrderId As Guid) As Boolean
        Function DeleteProductIncident(ByVal productIncidentId As Guid) As Boolean
        Function SaveServiceOrder(ByVal serviceOrder As IServiceOrder) As Boolean

        'Favorites
        Function LoadFavoriteList(ByVal userIds As List(Of String)) As List(Of IFavorite)
        Function LoadFavorite(ByVal favoriteId As Guid) As IFavorite
        Function SaveFavorite(ByVal favorite As IFavorite, ByVal newFavorite As Boolean) As Boolean
        Function DeleteFavorite(ByVal favoriteId As Guid) As Boolean
        Function DeleteFavorites(ByVal favoriteIds As List(Of Guid)) As Boolean
        Function MoveFavorites(ByVal sourceUserId As String, ByVal targetUserId As String) As Boolean

        'Version
        Function HasBeenImported(ByVal quoteNumber As String, ByVal userId As String) As String
        ''' <summary>
        ''' Returns an Integer version, while HasBeenImported above returns a String rather than a
        ''' Boolean.
        ''' </summary>
        Function GetHighestQuoteVersion(ByVal quoteNumber As String) As Integer

        Function ActivateQuote(ByVal quoteId As Guid) As Boolean

    End Interface

End Namespace
#End Region

#Region "DiscountEngine"

Namespace Global.Eltavex.OrderEntry.Services.Interfaces
    ''' <summary>
    ''' Calculation contract shared in shape with the discount facades. Both methods take the
    ''' discounts as a List(Of IDiscountStrategy) and return a Double.
    ''' </summary>
    Public Interface IDiscountEngine
        Function GetDealerDiscount(ByVal catalogId As Guid,
                                  ByVal pricingGroup As String,
                                  ByVal customerNumber As String,
                                  ByVal chargeCustomerNumber As String,
                                  ByVal discounts As List(Of IDiscountStrategy)) As Double
        Function AquireDiscount(ByVal catalogId As Guid, ByVal pricingGroup As String, ByVal customerNumber As String, ByVal chargeCustomerNumber As String, ByVal useEndCustomerNumber As Boolean, ByVal endCustomerNumber As String, ByVal discounts As List(Of IDiscountStrategy)) As Double
    End Interface

    ''' <summary>
    ''' Wraps a Guid-keyed map in which each key owns a list of IDiscount. Clone returns another
    ''' IDiscountDictionary.
    ''' </summary>
    Public Interface IDiscountDictionary
        Property Discounts() As Dictionary(Of Guid, List(Of IDiscount))
        Function Clone() As IDiscountDictionary
    End Interface
End Namespace

#End Region

#Region "CustomExport"

Namespace Global.Eltavex.OrderEntry.Services.Interfaces
    ''' <summary>
    ''' Export plug-in contract. Configuration is a settable string-to-string map with
    ''' SaveConfiguration beside it, and Export receives a file path.
    ''' </summary>
    Public Interface IExportProvider
        Property Configuration As Dictionary(Of String, String)
        Sub SaveConfiguration()
        Sub Export(ByVal xmlFilePath As String)
    End Interface

    ''' <summary>
    ''' Read-only bundle of a quote and an order, both typed as IQuote, plus a list of strings named
    ''' EtxFiles.
    ''' </summary>
    Public Interface ICustomExportPackage
        ReadOnly Property Quote() As IQuote

        ReadOnly Property Order() As IQuote

        ReadOnly Property EtxFiles() As List(Of String)

    End Interface

End Namespace
#End Region

#Region "Containers"

Namespace Global.Eltavex.OrderEntry.Services.Interfaces
    Public Interface IAttributeThatCanChange
        Property Description() As String
        Property Type() As String
    End Interface

    ''' <summary>
    ''' IError and IFault have the same two properties but are distinct interfaces, so one cannot be
    ''' assigned where the other is expected.
    ''' </summary>
    Public Interface IError
        Property Code() As String
        Property Description() As String
    End Interface

    Public Interface IFault
        Property Code() As String
        Property Description() As String
    End Interface

    ''' <summary>
    ''' Read-only drawing summary whose dimensions are strings, so callers must parse them before
    ''' doing arithmetic.
    ''' </summary>
    Public Interface IDrawingInformation
        ReadOnly Property Id() As Guid
        ReadOnly Property Generic() As String
        ReadOnly Property Shape() As String
        ReadOnly Property Width() As String
        ReadOnly Property Height() As String
        ReadOnly Property LegHeight() As String
    End Interface

    ''' <summary>
    ''' Line item whose Children property holds nested details in an IDetailDictionary, so details
    ''' can form a tree. Clone returns an IDetail.
    ''' </summary>
    Public Interface IDetail
        Property Active() As Boolean
        Property Attributes() As List(Of IAttribute)
        Property CatalogId() As Guid
        Property ChargeCustomerNumber() As String
        Property Children() As IDetailDictionary
        Property Comments() As String
        Property CustomColor() As Integer
        Property CustomerNumber() As String
        Property DrawingData() As IDrawingData
        Property Discounts() As List(Of IDiscount)
        Property Errors() As List(Of IError)
        Property Flags() As IDetailFlags
        Property ItemData() As IItemData
        Property ImageData() As IImageData
        Property LineNumber() As Integer
        Property ModifiedDate() As DateTime
        Property Mull() As IDetailMull
        Property OrderData() As IOrderData
        Property Pricing() As Container.IPrice
        Property PricingGroup() As String
        Property PrintSizeLabel() As String
        Property PrintSizeDescription1() As String
        Property PrintSizeDescription2() As String
        Property PrintDetailDescriptions() As List(Of String)
        Property ProductGroupShortDescription() As String
        ''' <summary>
        ''' Quantity is Decimal here but Single in IDetailHeader, so copying from a detail to a
        ''' header can lose precision.
        ''' </summary>
        Property Quantity() As Decimal
        Property QuoteID() As Guid
        Property SerialNumber() As String
        Property Symbol() As String
        Property UnitLocation() As String
        Property ProductLineNode() As String
        Property ProductLine() As Integer
        Property ProductCategory() As Integer
        Property UnitNo() As String
        Function Clone() As IDetail
    End Interface

    ''' <summary>
    ''' Guid-keyed detail collection that also allows access by position. Its Shadows members hide
    ''' the same-named inherited ones, so which member runs depends on whether the object is reached
    ''' through IDetailDictionary or through IDictionary(Of Guid, IDetail).
    ''' </summary>
    Public Interface IDetailDictionary
        Inherits IDictionary(Of Guid, IDetail)

        Shadows Sub Add(ByVal key As Guid, ByVal value As IDetail)
        Sub AddRange(ByVal details As IDetailDictionary)
        Shadows Sub Clear()
        Shadows Function Contains(ByVal key As Guid) As Boolean
        Shadows ReadOnly Property Count() As Integer
        ''' <summary>
        ''' The default property is overloaded on Integer and Guid: d(0) selects by position, and
        ''' d(someGuid) selects by key.
        ''' </summary>
        Default Shadows ReadOnly Property Item(ByVal index As Integer) As IDetail
        Default Shadows Property Item(ByVal key As Guid) As IDetail
        ''' <summary>
        ''' Remove likewise has a positional overload and a keyed overload.
        ''' </summary>
        Shadows Sub Remove(ByVal index As Integer)
        Shadows Sub Remove(ByVal key As Guid)
        Function Clone() As IDetailDictionary
    End Interface

    ''' <summary>
    ''' Flattened line-item view in which Quantity is a Single and the base and extended prices are
    ''' Decimal.
    ''' </summary>
    Public Interface IDetailHeader
        Property CatalogId() As Guid
        Property LinkId() As Guid
        Property DetailNumber() As String
        Property LineNumber() As Integer
        Property Location() As String
        Property Generic() As String
        Property GenericCode() As String
        Property ItemNumber() As String
        Property BookCode() As String
        Property Quantity() As Single
        Property LongDescription() As String
        Property ShortDescription() As String
        Property BaseListPrice() As Decimal
        Property BaseNetPrice() As Decimal
        Property ExtListPrice() As Decimal
        Property ExtNetPrice() As Decimal
        Property Entity() As String
        Property PriceVersion() As String
        Property UnitLocation() As String
        Property DrawingNumber() As String
        Property ProductLine() As Integer
        Property ProductCategory() As Integer
        Property Active() As Boolean
        Property Errors() As List(Of IError)
    End Interface

    Public Interface IDetailTemplate
        Property TemplateID() As Guid
        Property UserID() As String
        Property Entity() As String
        Property CatalogID() As Guid
        Property Generic() As String
        Property Name() As String
        Property ProductLine() As Integer
        Property ProductCategory() As Integer
        Property Attributes() As List(Of IAttribute)
    End Interface

    ''' <summary>
    ''' Maps each Guid key to a list of templates rather than to a single template.
    ''' </summary>
    Public Interface IDetailTemplateDictionary
        Property DetailTemplates() As Dictionary(Of Guid, List(Of IDetailTemplate))
    End Interface

    ''' <summary>
    ''' Favorite item carrying a Children list of nested favorites alongside a ParentId, and Clone
    ''' returns an IFavorite.
    ''' </summary>
    Public Interface IFavorite
        Property Attributes() As List(Of IAttribute)
        Property AttributeString() As String
        Property ListPrice() As Decimal
        Property Bookcode() As String
        Property CatalogId() As Guid
        Property ChargeCustomerNumber() As String
        Property Children() As List(Of IFavorite)
        Property CustomColor() As Integer
        Property CustomDrawingNumber() As String
        Property CustomDrawingRequired() As Boolean
        Property CustomerNumber() As String
        Property Entity() As String
        Property MidevioDbVersion() As String
        Property FavoriteId() As Guid
        Property FavoriteNumber() As String
        Property Generic() As String
        Property GenericCode() As String
        Property GenericGroup() As String
        Property GenericDescription() As String
        Property Height() As Decimal
        Property InputFlags() As String
        Property IsAccessory() As Boolean
        Property IsJSysDrv() As Boolean
        Property IsMainline() As Boolean
        Property IsMull() As Boolean
        Property IsNonJWItem() As Boolean
        Property ItemNumber() As String
        Property Leadtime() As Integer
        Property LineNumber() As Integer
        Property LongDescription() As String
        Property ModifiedDate() As DateTime
        Property MullHeight() As Decimal
        Property MullLinenumber() As String
        Property MullLocation() As String
        Property MullPattern() As String
        Property MullWidth() As Decimal
        Property Name() As String
        Property OutputFlags() As String
        Property ParentId() As Guid
        Property PriceVersion() As String
        Property PricingGroup() As String
        Property PrintSizeLabel() As String
        Property PrintSizeDescription1() As String
        Property PrintSizeDescription2() As String
        Property PrintDescriptions() As List(Of String)
        Property ProcessFlags() As String
        Property ProductGroupShortDescription() As String
        Property ResponseString() As String
        Property SerialNumber() As String
        Property ShortDescription() As String
        Property UnitOfMeasure() As String
        Property UserId() As String
        Property Width() As Decimal
        Property X() As Decimal
        Property Y() As Decimal
        Function Clone() As IFavorite
    End Interface
End Namespace

#End Region
