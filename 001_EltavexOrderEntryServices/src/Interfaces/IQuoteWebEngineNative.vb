' Mirrors many quote service operations with plain-value signatures. Guids, ID lists, dictionaries
' and whole objects are passed as strings. The only other parameter types are two Boolean flags
' and the Integer status. Every result is a String, a Boolean, or, for the status update, an
' Integer. Parameters whose names end in Xml take the whole object as a string.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IQuoteWebEngineNative

#Region " Methods "

#Region " Quote "

        ''' <summary>
        ''' quoteId is a String here, while the typed CopyQuote takes it as a Guid.
        ''' </summary>
        Function NativeCopyQuote(userId As String, quoteId As String) As String

#End Region

#Region " Detail "

        Function NativeDeleteDetailTemplate(templateId As String) As Boolean


        Function NativeLoadDetailTemplate(templateId As String) As String


        ''' <summary>
        ''' catalogId is a String here, where the typed LoadDetailTemplates takes a Guid.
        ''' </summary>
        Function NativeLoadDetailTemplates(userId As String, catalogId As String, entity As String) As String


        ''' <summary>
        ''' Returns a String, whereas the typed SaveDetailTemplate is a Sub.
        ''' </summary>
        Function NativeSaveDetailTemplate(templateXml As String) As String


#End Region

#Region " AdditionalCharge "

        Function NativeLoadAdditionalCharge(additionalChargeId As String) As String

        Function NativeLoadAdditionalCharges(quoteId As String) As String

        ''' <summary>
        ''' The Dictionary from Guid to Integer of the typed version arrives as one string; this
        ''' contract does not fix its layout.
        ''' </summary>
        Function NativeUpdateAdditionalChargeLineNumbers(ac As String) As Boolean

        Function NativeUpdateLinenumbers(dl As String) As Boolean

#End Region

#Region " Notification "

        Function NativeDeleteNotification(notificationId As String) As Boolean

        Function NativeLoadNotificationsByQuoteNumber(quoteNumber As String) As String

        Function NativeLoadNotifications(quoteId As String) As String

        ''' <summary>
        ''' Returns a String, whereas the typed SaveNotification is a Sub.
        ''' </summary>
        Function NativeSaveNotification(notificationXml As String, quoteId As String) As String

#End Region

#Region " Favorite "

        ''' <summary>
        ''' One String carries the IDs that the typed DeleteFavorites takes as a List(Of Guid).
        ''' </summary>
        Function NativeDeleteFavorite(favoriteIds As String) As Boolean


        Function NativeLoadFavorite(favoriteId As String) As String

        Function NativeLoadFavoritesList(userIds As String) As String

        Function NativeMoveFavorites(sourceId As String, targetId As String) As Boolean

        ''' <summary>
        ''' Saves a favorite to the database.
        ''' </summary>
        Function NativeSaveFavorite(favorite As String, newFavorite As Boolean) As String

#End Region

#Region " Quote "

        Function NativeDeleteQuote(quoteId As String, deletePermanently As Boolean) As Boolean


        Function NativeEmptyQuoteRecycleBin(userId As String) As Boolean


        ''' <summary>
        ''' Takes no quote type, unlike the typed LoadQuoteByQuoteNumber.
        ''' </summary>
        Function NativeGetQuoteByQuoteNumber(quoteNumber As String) As String

        Function NativeUpdateQuote(quoteXml As String) As String

        ''' <summary>
        ''' The status is a plain Integer here rather than a Flags.States value.
        ''' </summary>
        Function NativeUpdateQuoteStatus(quoteId As String, status As Integer) As Integer

        Function NativeVersionQuote(userId As String, quoteId As String) As String

#End Region

#Region " ServiceOrder "

        Function NativeDeleteProductIncident(productIncidentId As String) As Boolean

        Function NativeSaveProductIncident(productIncidentXml As String) As String

        ''' <summary>
        ''' The service order arrives as a string alongside the customer number.
        ''' </summary>
        Function NativeSaveServiceOrder(customerNumber As String, soh As String) As String

#End Region

#End Region

    End Interface

End Namespace
