Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    ''' <summary>
    ''' Persistence operations for quotes and their details, charges, taxes, notifications,
    ''' favorites and service orders. Deletes and saves mostly report a Boolean. LoadDetailsCosts
    ''' instead returns its totals through ByRef arguments, so pass variables.
    ''' </summary>
    Public Interface IQuoteEngine

#Region " IQuote "

        Function ActivateQuote(quoteid As Guid) As Boolean

        ''' <summary>
        ''' Receives its own detail dictionary along with reference and project, separate from those
        ''' of the quote named by quoteId.
        ''' </summary>
        Function CloneQuote(quoteId As Guid, reference As String, project As String, details As IDetailDictionary) As IQuote

        ''' <summary>
        ''' Same signature as VersionQuote: both take a user ID and a quote ID and return an IQuote.
        ''' </summary>
        Function CopyQuote(userId As String, quoteId As Guid) As IQuote

        Function CreateQuote(quote As IQuote) As IQuote

        ''' <summary>
        ''' EmptyQuoteRecycleBin below works per user ID, not per quote.
        ''' </summary>
        Function DeleteQuote(quoteId As Guid, deletePermanently As Boolean) As Boolean

        Function EmptyQuoteRecycleBin(userId As String) As Boolean

        ''' <summary>
        ''' Takes a list of user IDs, so one call can gather quotes across several users.
        ''' </summary>
        Function GetQuoteList(userList As List(Of String)) As IQuoteDictionary

        Function GetQuote(quoteId As Guid) As IQuote

        ''' <summary>
        ''' The quote type is part of the lookup, so one quote number can resolve differently per
        ''' type.
        ''' </summary>
        Function GetQuoteByQuoteNumber(quoteNumber As String, type As Global.EltaVex.QuickQuote.DefaultNewQuoteTypes) As IQuote

        ''' <summary>
        ''' Returns a String rather than a Boolean; the result has to be read by its content.
        ''' </summary>
        Function HasBeenImported(quoteNumber As String, userId As String) As String

        ''' <summary>
        ''' Returns an IQuote, while the web engine's SaveImportedQuote, with the same arguments,
        ''' returns a String.
        ''' </summary>
        Function ImportQuote(quote As IQuote, updateExisting As Boolean) As IQuote

        Function LoadQuoteMinimal(quoteId As Guid) As IQuote

        ''' <summary>
        ''' Returns a Guid rather than a success flag, unlike most saves here.
        ''' </summary>
        Function SaveQuote(quote As IQuote) As Guid

        ''' <summary>
        ''' A Sub: no result shows whether the discounts were stored.
        ''' </summary>
        Sub SaveQuoteDiscounts(discounts As IDiscountDictionary, quoteId As Guid)

        ''' <summary>
        ''' Returns an Integer whose meaning the interface does not state; it takes Flags.States
        ''' while IQuote.State is an Integer.
        ''' </summary>
        Function UpdateQuoteStatus(quoteid As Guid, status As Flags.States) As Integer

        Function VersionQuote(userId As String, quoteId As Guid) As IQuote

#End Region

#Region " IQuoteEngineDetail "

        ''' <summary>
        ''' Deletes a detail given the detail ID.
        ''' </summary>
        ''' <param name="detailId">Detail ID</param>
        Function DeleteDetail(detailId As Guid) As Boolean

        ''' <summary>
        ''' Deletes all detail records matching the quoteId
        ''' </summary>
        ''' <param name="quoteId">Quote ID</param>
        Function DeleteDetailsByQuoteID(quoteId As Guid) As Boolean

        ''' <summary>
        ''' Deletes multiple details based on a list of detail IDs.
        ''' </summary>
        ''' <param name="detailIds">Collection of System.Guid IDs</param>
        ''' <returns>Boolean True if succesful, False if not</returns>
        Function DeleteDetails(detailIds As List(Of Guid)) As Boolean

        ''' <summary>
        ''' Loads the IDs of all details of a quote.
        ''' </summary>
        ''' <param name="quoteId">Quote ID</param>
        Function LoadDetailIds(quoteId As Guid) As List(Of Guid)

        ''' <summary>
        ''' Loads the IDs of the details of a quote that belong to a catalog.
        ''' </summary>
        ''' <param name="quoteId">Quote ID</param>
        ''' <param name="catalogId">Catalog ID</param>
        Function LoadDetailIdsByCatalog(quoteId As Guid, catalogId As Guid) As List(Of Guid)

        ''' <summary>
        ''' Loads the pricing of the details of a quote.
        ''' </summary>
        Function LoadDetailPricing(quoteId As Guid) As List(Of IDetail)

        ''' <summary>
        ''' Loads the list and net totals of the details of a quote.
        ''' </summary>
        Sub LoadDetailsCosts(ByVal quoteId As Guid, ByRef listTotal As Decimal, ByRef netTotal As Decimal)

        ''' <summary>
        ''' Loads the response strings of the details of a quote.
        ''' </summary>
        ''' <param name="quoteId">Quote ID</param>
        ''' <param name="entity">Entity</param>
        ''' <param name="catalogId">Catalog ID</param>
        Function LoadDetailResponseStrings(quoteId As Guid, entity As String, catalogId As Guid) As List(Of IResponseString)

        ''' <summary>
        ''' Loads a detail.
        ''' </summary>
        Function LoadDetail(detailId As Guid) As IDetail

        ''' <summary>
        ''' Loads the details matching the given IDs
        ''' </summary>
        Function LoadDetailsSpecific(detailIds As List(Of Guid)) As List(Of IDetail)

        ''' <summary>
        ''' Deletes a detail template.
        ''' </summary>
        Function DeleteDetailTemplate(templateId As Guid) As Boolean

        ''' <summary>
        ''' Retrieves a detail template object based on ID # passed
        ''' </summary>
        ''' <returns>Detail Template object</returns>
        Function LoadDetailTemplate(templateId As Guid) As IDetailTemplate

        ''' <summary>
        ''' Load all the template keys and descriptions matching the criteria (based on userId, catalogId, entity as criteria)
        ''' </summary>
        ''' <param name="userId"></param>
        ''' <param name="catalogId"></param>
        ''' <param name="entity"></param>
        Function LoadDetailTemplates(userId As String, catalogId As Guid, entity As String) As IDetailTemplateDictionary

        ''' <summary>
        ''' Saves the template settings.
        ''' </summary>
        ''' <returns>GUID</returns>
        Function SaveDetailTemplate(detailTemplate As IDetailTemplate) As Guid

        ''' <summary>
        ''' A Dictionary holds each Guid once, so a single call gives each entry exactly one line
        ''' number.
        ''' </summary>
        Function UpdateDetailLinenumbers(dl As Dictionary(Of Guid, Integer)) As Boolean

        Function CloneDetail(detailId As Guid) As Guid

        ''' <summary>
        ''' Returns a single Guid even when count asks for several copies.
        ''' </summary>
        Function CloneDetail(detailId As Guid, count As Integer) As Guid

        ''' <summary>
        ''' newDetail is passed by the caller rather than worked out from the detail.
        ''' </summary>
        Function SaveDetail(detail As IDetail, quoteId As Guid, newDetail As Boolean) As Boolean

        ''' <summary>
        ''' Pre and post discounts each arrive as a list of types and a separate list of values; no
        ''' type ties a value to its type.
        ''' </summary>
        Function UpdateDetailDiscounts(quoteId As Guid, catalogId As Guid, category As Enums.DiscountConsumers, entity As String, preTypeList As List(Of Enums.DiscountTypes), preValueList As List(Of Double), postTypeList As List(Of Enums.DiscountTypes), postValueList As List(Of Double), changeOnlyMatching As Boolean) As Boolean

#End Region

#Region " IQuoteEngineAI "

        ''' <summary>
        ''' Deletes an AdditionalCharge ID.
        ''' </summary>
        ''' <param name="additionalChargeId">Additional Charge ID</param>
        ''' <returns>True if successful, False otherwise</returns>
        Function DeleteAdditionalCharge(additionalChargeId As Guid) As Boolean

        ''' <summary>
        ''' Deletes all Additional Charges matching the quote ID.
        ''' </summary>
        ''' <returns>Boolean True if successful, False if not</returns>
        Function DeleteAdditionalCharges(quoteId As Guid) As Boolean

        ''' <summary>
        ''' Loads all the additional charge information to the object.
        ''' </summary>
        Function LoadAdditionalCharge(additionalChargeId As Guid) As IAdditionalCharge

        ''' <summary>
        ''' Loads the charges
        ''' </summary>
        ''' <param name="quoteId">Quote ID</param>
        ''' <returns>Additional Charge objects</returns>
        Function LoadAdditionalCharges(quoteId As Guid) As List(Of IAdditionalCharge)

        ''' <summary>
        ''' Saves an Additional Charge.
        ''' </summary>
        ''' <param name="charge">Additional Charge object</param>
        Function SaveAdditionalCharge(charge As IAdditionalCharge, quoteId As Guid) As Boolean

        ''' <summary>
        ''' Save the Additional Charges if there are charges. 
        ''' </summary>
        ''' <returns>Boolean True if successful, False if not</returns>
        Function SaveAdditionalCharges(chargeList As List(Of IAdditionalCharge), quoteId As Guid, deleteExisting As Boolean) As Boolean

        ''' <summary>
        ''' Updates the Additional Charge LineNumber base on the dictionary of Guids and Integers.
        ''' </summary> 
        ''' <returns>BOOLEAN: returns true or false</returns>
        Function UpdateAdditionalChargeLinenumbers(ac As Dictionary(Of Guid, Integer)) As Boolean

#End Region

#Region " IQuoteEngineTFI "

        ''' <summary>
        ''' Deletes a TFI record.
        ''' </summary>
        ''' <param name="taxId">GUID</param>
        Function DeleteTax(taxId As Guid) As Boolean

        ''' <summary>
        ''' Deletes all of a Quote's Taxes
        ''' </summary>
        ''' <param name="quoteId">GUID</param>
        ''' <returns>True if successful, False if not</returns>
        Function DeleteTaxes(quoteId As Guid) As Boolean

        ''' <summary>
        ''' Saves the quote projects taxes.
        ''' </summary>
        ''' <returns>Boolean True if successful, False if not</returns>
        Function SaveTaxes(taxList As List(Of ITax), quoteId As Guid) As Boolean

        ''' <summary>
        ''' Save the Taxes if there are taxes. With Tax2 tax codes, the tax2 can be accrued to Tax1.
        ''' </summary>
        ''' <returns>Boolean True if successful, False if not</returns>
        Function SaveTaxes(taxList As List(Of ITax), quoteId As Guid, accrueTax2ToTax1 As Boolean) As Boolean

#End Region

#Region " Notification "

        Function DeleteNotification(notificationId As Guid) As Boolean

        ''' <summary>
        ''' Overloaded on Guid and String; the argument type alone picks the quote-ID or the
        ''' quote-number lookup.
        ''' </summary>
        Function LoadNotifications(quoteId As Guid) As List(Of INotification)

        Function LoadNotifications(quoteNumber As String) As List(Of INotification)

        ''' <summary>
        ''' Returns Boolean, whereas the web engine's SaveNotification is a Sub.
        ''' </summary>
        Function SaveNotification(notification As INotification, quoteId As Guid) As Boolean

#End Region

        ''' <summary>
        ''' Deletes favorites from the favorite table
        ''' </summary>
        ''' <returns>System.Boolean True for success, False for failure</returns>
        Function DeleteFavorites(favoriteIds As List(Of Guid)) As Boolean

        ''' <summary>
        ''' Load a list of favorited items
        ''' </summary>
        ''' <returns>List of IFavorite objects</returns>
        Function LoadFavoriteList(userIds As List(Of String)) As List(Of IFavorite)

        ''' <summary>
        ''' Saves as a Favorite
        ''' </summary>
        ''' <param name="favorite">IFavorite object</param>
        ''' <returns>Boolean True if successful, False if not</returns>
        Function SaveFavorite(favorite As IFavorite, newFavorite As Boolean) As Boolean

        ''' <summary>
        ''' Loads a favorite based on the request id.
        ''' </summary>
        ''' <returns>IFavorite object</returns>
        Function LoadFavorite(favoriteId As Guid) As IFavorite

        ''' <summary>
        ''' Moves the favorites from one User ID to another
        ''' </summary>
        ''' <param name="sourceUserId">Source user ID</param>
        ''' <param name="targetUserId">Target user ID</param>
        ''' <returns>Boolean true or false</returns>
        Function MoveFavorites(sourceUserId As String, targetUserId As String) As Boolean

#Region " IQuoteEngineSO "

        ''' <summary>
        ''' Deletes a Product Incident record based on the record GUID.
        ''' </summary>
        ''' <param name="productIncidentId">GUID of product incident record</param>
        ''' <returns>Boolean True if successful, False if not</returns>
        Function DeleteProductIncident(productIncidentId As Guid) As Boolean

        ''' <summary>
        ''' Saves a Product Incident record.
        ''' </summary>
        ''' <param name="productIncident">Product Incident object</param>
        ''' <returns>Boolean True if successful, False if not</returns>
        Function SaveProductIncident(productIncident As IProductIncident, serviceOrderId As Guid) As Boolean

        ''' <summary>
        ''' Saves the service order record.
        ''' </summary>
        ''' <param name="serviceOrder">ServiceOrder object</param>
        ''' <returns>Boolean True if successful, False if not</returns>
        Function SaveServiceOrder(serviceOrder As IServiceOrder) As Boolean

#End Region

    End Interface

End Namespace
