' Declares quote service operations on typed objects, grouped into quote, detail, additional
' charge, tax, notification, favorite and service order. Most groups pair loads by Guid or by
' quote with saves and deletes. Line numbers for details and additional charges are updated in
' bulk through a Dictionary from Guid to Integer. Every delete returns a Boolean, and most saves
' do too. The others return an IQuote, a Guid, an Integer, a String or nothing.
Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IQuoteWebEngineBO

#Region " Methods "

#Region " Quote "

        Function ActivateQuote(quoteId As Guid) As Boolean

        ''' <summary>
        ''' Returns an IQuote built from a source quote's Guid plus a reference, a project and a
        ''' detail dictionary, whereas CloneDetail returns only a Guid.
        ''' </summary>
        Function CloneQuote(quoteId As Guid, reference As String, project As String, details As IDetailDictionary) As IQuote

        ''' <summary>
        ''' CopyQuote and VersionQuote take the same (userId, quoteId) pair and both return an
        ''' IQuote; the signatures alone do not tell them apart.
        ''' </summary>
        Function CopyQuote(userId As String, quoteId As Guid) As IQuote

        Function CreateQuote(q As IQuote) As IQuote

        Function DeleteQuote(quoteId As Guid, deletePermanently As Boolean) As Boolean

        ''' <summary>
        ''' Works per user ID rather than per quote.
        ''' </summary>
        Function EmptyQuoteRecycleBin(userId As String) As Boolean

        ''' <summary>
        ''' Returns a String rather than a Boolean, so callers test its content; SaveImportedQuote
        ''' likewise returns a String.
        ''' </summary>
        Function HasBeenImported(quoteNumber As String, userId As String) As String

        Function LoadQuote(quoteId As Guid) As IQuote

        Function LoadQuoteByQuoteNumber(quoteNumber As String, type As Global.EltaVex.QuickQuote.DefaultNewQuoteTypes) As IQuote

        ''' <summary>
        ''' Takes a list of user IDs and returns one IQuoteDictionary keyed by Guid.
        ''' </summary>
        Function LoadQuoteList(userList As List(Of String)) As IQuoteDictionary

        Function LoadQuoteMinimal(quoteId As Guid) As IQuote

        Function SaveImportedQuote(quote As IQuote, updateExisting As Boolean) As String

        ''' <summary>
        ''' A Sub, so a caller gets no success value back from it.
        ''' </summary>
        Sub UpdateQuote(quote As IQuote)

        Function UpdateQuoteDiscounts(quoteDiscounts As IDiscountDictionary, quoteID As Guid) As Boolean

        ''' <summary>
        ''' Takes a Flags.States value but returns an Integer; the Native counterpart takes the
        ''' status itself as an Integer.
        ''' </summary>
        Function UpdateQuoteStatus(quoteId As Guid, status As Flags.States) As Integer

        Function VersionQuote(userId As String, quoteId As Guid) As IQuote

#End Region

#Region " Detail "

        Function CloneDetail(detailId As Guid) As Guid

        ''' <summary>
        ''' The count overload still returns a single Guid, so a caller asking for several clones
        ''' gets back only one ID.
        ''' </summary>
        Function CloneDetail(detailId As Guid, count As Integer) As Guid

        ''' <summary>
        ''' Load all of the detail templates within the given user's category
        ''' </summary>
        ''' <param name="userId"></param>
        ''' <param name="catalogId"></param>
        ''' <param name="entity"></param>
        Function LoadDetailTemplates(userId As String, catalogId As Guid, entity As String) As IDetailTemplateDictionary

        Function LoadDetailTemplate(templateId As Guid) As IDetailTemplate

        Function LoadDetail(detailId As Guid) As IDetail

        Function LoadDetailIds(quoteId As Guid) As List(Of Guid)

        Function LoadDetailIdsByCatalog(quoteId As Guid, catalogId As Guid) As List(Of Guid)

        Function LoadDetailPricing(quoteId As Guid) As List(Of IDetail)

        ''' <summary>
        ''' Filtered by entity and catalog as well as quote. Each IResponseString can carry
        ''' Children, so the entries may form trees.
        ''' </summary>
        Function LoadDetailResponseStrings(quoteId As Guid, entity As String, catalogId As Guid) As List(Of IResponseString)

        ''' <summary>
        ''' Both totals come back through ByRef Decimal parameters. For example, Dim l, n As Decimal
        ''' followed by LoadDetailsCosts(id, l, n) leaves both values in l and n.
        ''' </summary>
        Sub LoadDetailsCosts(quoteId As Guid, ByRef listTotal As Decimal, ByRef netTotal As Decimal)

        Function DeleteDetail(itemId As Guid) As Boolean

        Function DeleteDetailsByQuoteID(quoteId As Guid) As Boolean

        Function DeleteDetails(detailIds As List(Of Guid)) As Boolean

        Function DeleteDetailTemplate(templateId As Guid) As Boolean

        Function LoadDetailsSpecific(detailIds As List(Of Guid)) As List(Of IDetail)

        Sub SaveDetailTemplate(template As IDetailTemplate)

        ''' <summary>
        ''' The caller states through newDetail whether the detail is new; the value is passed in
        ''' rather than derived from the detail.
        ''' </summary>
        Function SaveDetail(detail As IDetail, quoteId As Guid, newDetail As Boolean) As Boolean

        ''' <summary>
        ''' Takes a Dictionary from Guid to Integer line number, so several lines are renumbered in
        ''' one call.
        ''' </summary>
        Function UpdateLinenumbers(dl As Dictionary(Of Guid, Integer)) As Boolean

        ''' <summary>
        ''' Discount types and values come as parallel lists for pre and post: preTypeList(0) goes
        ''' with preValueList(0), so keep each pair of lists the same length.
        ''' </summary>
        Function UpdateDetailDiscounts(quoteId As Guid, catalogId As Guid, category As Enums.DiscountConsumers, entity As String, preTypeList As List(Of Enums.DiscountTypes), preValueList As List(Of Double), postTypeList As List(Of Enums.DiscountTypes), postValueList As List(Of Double), changeOnlyMatching As Boolean) As Boolean

#End Region

#Region " AdditionalCharge "

        Function DeleteAdditionalCharge(additionalChargeId As Guid) As Boolean

        Function DeleteAdditionalCharges(quoteId As Guid) As Boolean

        Function LoadAdditionalCharge(additionalChargeId As Guid) As IAdditionalCharge

        Function LoadAdditionalCharges(quoteId As Guid) As List(Of IAdditionalCharge)

        Function SaveAdditionalCharge(additionalCharge As IAdditionalCharge, quoteId As Guid) As Boolean

        ''' <summary>
        ''' Unlike IQuoteEngine.SaveAdditionalCharges, this takes no deleteExisting flag.
        ''' </summary>
        Function SaveAdditionalCharges(additionalCharges As List(Of IAdditionalCharge), quoteId As Guid) As Boolean

        ''' <summary>
        ''' Same Dictionary from Guid to Integer shape as UpdateLinenumbers, applied to additional
        ''' charges.
        ''' </summary>
        Function UpdateAdditionalChargeLineNumbers(acD As Dictionary(Of Guid, Integer)) As Boolean

#End Region

#Region " Tax "

        Function DeleteTax(taxId As Guid) As Boolean

        Function DeleteTaxes(quoteId As Guid) As Boolean

        ''' <summary>
        ''' Has no accrual flag, unlike the second SaveTaxes overload on IQuoteEngine.
        ''' </summary>
        Function SaveTaxes(taxes As List(Of ITax), quoteId As Guid) As Boolean

#End Region

#Region " Notification "

        Function DeleteNotification(notificationId As Guid) As Boolean

        ''' <summary>
        ''' A Sub, unlike the Boolean-returning saves for charges and taxes.
        ''' </summary>
        Sub SaveNotification(notification As INotification, quoteId As Guid)

        Function LoadNotifications(quoteId As Guid) As List(Of INotification)

        ''' <summary>
        ''' Looks notifications up by a quote number string instead of the quote's Guid.
        ''' </summary>
        Function LoadNotificationsByQuoteNumber(quoteNumber As String) As List(Of INotification)

#End Region

#Region " Favorite "

        Function DeleteFavorites(favoriteIds As List(Of Guid)) As Boolean

        ''' <summary>
        ''' Save the favorites: If favorite > 0 AND IsFavorite then save else don't save
        ''' </summary>
        ''' <param name="favorite">An IFavorite object</param>
        Sub SaveFavorite(favorite As IFavorite, newFavorite As Boolean)

        ''' <summary>
        ''' Obtain a list containing favorite items as IFavorite objects
        ''' </summary>
        ''' <returns>List of IFavorite objects</returns>
        Function LoadFavoritesList(userIds As List(Of String)) As List(Of IFavorite)

        ''' <summary>
        ''' Obtain a single favorite item
        ''' </summary>
        ''' <param name="favoriteId">Favorite GUID to be retrieved</param>
        ''' <returns>IFavorite object</returns>
        Function LoadFavorite(favoriteId As Guid) As IFavorite

        ''' <summary>
        ''' Moves favorites from the source ID to the target ID and reports the outcome as a
        ''' Boolean.
        ''' </summary>
        Function MoveFavorites(sourceId As String, targetId As String) As Boolean

#End Region

#Region " ServiceOrder "

        Function DeleteProductIncident(productIncidentId As Guid) As Boolean

        ''' <summary>
        ''' Takes no service order Guid, unlike IQuoteEngine.SaveProductIncident; IProductIncident
        ''' carries its own ServiceOrderId.
        ''' </summary>
        Function SaveProductIncident(productIncident As IProductIncident) As Boolean

        ''' <summary>
        ''' The service order is passed together with a customer number.
        ''' </summary>
        Function SaveServiceOrder(customerNumber As String, soh As IServiceOrder) As Boolean

#End Region

#End Region

    End Interface

End Namespace
