Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nQuoteFunctions

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UIManager.I18nQuoteFunctions", GetType(I18nQuoteFunctions).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property AddOrderComments() As String
            Get
                Return ResourceManager.GetString("AddOrderComments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddOrderNotes() As String
            Get
                Return ResourceManager.GetString("AddOrderNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddQuoteComments() As String
            Get
                Return ResourceManager.GetString("AddQuoteComments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddQuoteNotes() As String
            Get
                Return ResourceManager.GetString("AddQuoteNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddReplacementOrderComments() As String
            Get
                Return ResourceManager.GetString("AddReplacementOrderComments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddReplacementOrderNotes() As String
            Get
                Return ResourceManager.GetString("AddReplacementOrderNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddServiceOrderComments() As String
            Get
                Return ResourceManager.GetString("AddServiceOrderComments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddServiceOrderNotes() As String
            Get
                Return ResourceManager.GetString("AddServiceOrderNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnErrorWasTrappedWhenTryingToCreateThisLineItem() As String
            Get
                Return ResourceManager.GetString("AnErrorWasTrappedWhenTryingToCreateThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ArchiveItems() As String
            Get
                Return ResourceManager.GetString("ArchiveItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ArchiveOrder() As String
            Get
                Return ResourceManager.GetString("ArchiveOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ArchiveOrders() As String
            Get
                Return ResourceManager.GetString("ArchiveOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ArchiveQuote() As String
            Get
                Return ResourceManager.GetString("ArchiveQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ArchiveQuotes() As String
            Get
                Return ResourceManager.GetString("ArchiveQuotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ArchiveReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ArchiveReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ArchiveReplacementOrders() As String
            Get
                Return ResourceManager.GetString("ArchiveReplacementOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ArchiveServiceOrder() As String
            Get
                Return ResourceManager.GetString("ArchiveServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ArchiveServiceOrders() As String
            Get
                Return ResourceManager.GetString("ArchiveServiceOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToChangeTheCustomerForThisOrder() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToChangeTheCustomerForThisOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToChangeTheCustomerForThisQuote() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToChangeTheCustomerForThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToChangeTheCustomerForThisReplacementOrder() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToChangeTheCustomerForThisReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToChangeTheCustomerForThisServiceOrder() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToChangeTheCustomerForThisServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteOrder_0_() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteOrder_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteQuote_0_() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteQuote_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteReplacementOrder_0_() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteReplacementOrder_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteServiceOrder_0_() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteServiceOrder_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteThese_0_Items() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteThese_0_Items", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteThese_0_Orders() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteThese_0_Orders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteThese_0_Quotes() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteThese_0_Quotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteThese_0_ReplacementOrders() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteThese_0_ReplacementOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteThese_0_ServiceOrders() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteThese_0_ServiceOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BecauseYouAreACustomerTheDiscountsOnThisLineItemHaveBeenChanged() As String
            Get
                Return ResourceManager.GetString("BecauseYouAreACustomerTheDiscountsOnThisLineItemHaveBeenChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CPD() As String
            Get
                Return ResourceManager.GetString("CPD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CanadianEnergyStar() As String
            Get
                Return ResourceManager.GetString("CanadianEnergyStar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CloneThisOrder() As String
            Get
                Return ResourceManager.GetString("CloneThisOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CloneThisQuote() As String
            Get
                Return ResourceManager.GetString("CloneThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CloneThisReplacementOrder() As String
            Get
                Return ResourceManager.GetString("CloneThisReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CloneThisServiceOrder() As String
            Get
                Return ResourceManager.GetString("CloneThisServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CondensationResistance() As String
            Get
                Return ResourceManager.GetString("CondensationResistance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertTheseItems() As String
            Get
                Return ResourceManager.GetString("ConvertTheseItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertTheseOrders() As String
            Get
                Return ResourceManager.GetString("ConvertTheseOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertTheseQuotes() As String
            Get
                Return ResourceManager.GetString("ConvertTheseQuotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertThisOrder() As String
            Get
                Return ResourceManager.GetString("ConvertThisOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertThisQuote() As String
            Get
                Return ResourceManager.GetString("ConvertThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertingOrder() As String
            Get
                Return ResourceManager.GetString("ConvertingOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertingQuote() As String
            Get
                Return ResourceManager.GetString("ConvertingQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CustomOptionAddChargeChanged() As String
            Get
                Return ResourceManager.GetString("CustomOptionAddChargeChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CustomOptionOldChargeWasNewChargeIs() As String
            Get
                Return ResourceManager.GetString("CustomOptionOldChargeWasNewChargeIs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteItems() As String
            Get
                Return ResourceManager.GetString("DeleteItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteOrder() As String
            Get
                Return ResourceManager.GetString("DeleteOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteOrders() As String
            Get
                Return ResourceManager.GetString("DeleteOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteQuote() As String
            Get
                Return ResourceManager.GetString("DeleteQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteQuotes() As String
            Get
                Return ResourceManager.GetString("DeleteQuotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteReplacementOrder() As String
            Get
                Return ResourceManager.GetString("DeleteReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteReplacementOrders() As String
            Get
                Return ResourceManager.GetString("DeleteReplacementOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteServiceOrder() As String
            Get
                Return ResourceManager.GetString("DeleteServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteServiceOrders() As String
            Get
                Return ResourceManager.GetString("DeleteServiceOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteTheseItems() As String
            Get
                Return ResourceManager.GetString("DeleteTheseItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteTheseOrders() As String
            Get
                Return ResourceManager.GetString("DeleteTheseOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteTheseQuotes() As String
            Get
                Return ResourceManager.GetString("DeleteTheseQuotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteTheseReplacementOrders() As String
            Get
                Return ResourceManager.GetString("DeleteTheseReplacementOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteTheseServiceOrders() As String
            Get
                Return ResourceManager.GetString("DeleteTheseServiceOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteThisOrder() As String
            Get
                Return ResourceManager.GetString("DeleteThisOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteThisQuote() As String
            Get
                Return ResourceManager.GetString("DeleteThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteThisReplacementOrder() As String
            Get
                Return ResourceManager.GetString("DeleteThisReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteThisServiceOrder() As String
            Get
                Return ResourceManager.GetString("DeleteThisServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DiscountsChanged() As String
            Get
                Return ResourceManager.GetString("DiscountsChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditOrderComments() As String
            Get
                Return ResourceManager.GetString("EditOrderComments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditOrderDiscounts() As String
            Get
                Return ResourceManager.GetString("EditOrderDiscounts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditOrderHeader() As String
            Get
                Return ResourceManager.GetString("EditOrderHeader", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditOrderNotes() As String
            Get
                Return ResourceManager.GetString("EditOrderNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditQuoteComments() As String
            Get
                Return ResourceManager.GetString("EditQuoteComments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditQuoteDiscounts() As String
            Get
                Return ResourceManager.GetString("EditQuoteDiscounts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditQuoteHeader() As String
            Get
                Return ResourceManager.GetString("EditQuoteHeader", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditQuoteNotes() As String
            Get
                Return ResourceManager.GetString("EditQuoteNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditReplacementOrderComments() As String
            Get
                Return ResourceManager.GetString("EditReplacementOrderComments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditReplacementOrderDiscounts() As String
            Get
                Return ResourceManager.GetString("EditReplacementOrderDiscounts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditReplacementOrderHeader() As String
            Get
                Return ResourceManager.GetString("EditReplacementOrderHeader", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditReplacementOrderNotes() As String
            Get
                Return ResourceManager.GetString("EditReplacementOrderNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditServiceOrderComments() As String
            Get
                Return ResourceManager.GetString("EditServiceOrderComments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditServiceOrderDiscounts() As String
            Get
                Return ResourceManager.GetString("EditServiceOrderDiscounts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditServiceOrderHeader() As String
            Get
                Return ResourceManager.GetString("EditServiceOrderHeader", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditServiceOrderNotes() As String
            Get
                Return ResourceManager.GetString("EditServiceOrderNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnergyRating() As String
            Get
                Return ResourceManager.GetString("EnergyRating", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Entity_0_IsNoLongerAvailable_0_LineItemsWillNotBeRePriced() As String
            Get
                Return ResourceManager.GetString("Entity_0_IsNoLongerAvailable_0_LineItemsWillNotBeRePriced", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorCreatingLineItem() As String
            Get
                Return ResourceManager.GetString("ErrorCreatingLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorMessage_1_() As String
            Get
                Return ResourceManager.GetString("ErrorMessage_1_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportItems() As String
            Get
                Return ResourceManager.GetString("ExportItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportOrder() As String
            Get
                Return ResourceManager.GetString("ExportOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportOrders() As String
            Get
                Return ResourceManager.GetString("ExportOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportQuote() As String
            Get
                Return ResourceManager.GetString("ExportQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportQuotes() As String
            Get
                Return ResourceManager.GetString("ExportQuotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ExportReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportReplacementOrders() As String
            Get
                Return ResourceManager.GetString("ExportReplacementOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportServiceOrder() As String
            Get
                Return ResourceManager.GetString("ExportServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportServiceOrders() As String
            Get
                Return ResourceManager.GetString("ExportServiceOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportTheseItems() As String
            Get
                Return ResourceManager.GetString("ExportTheseItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportTheseOrders() As String
            Get
                Return ResourceManager.GetString("ExportTheseOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportTheseQuotes() As String
            Get
                Return ResourceManager.GetString("ExportTheseQuotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportTheseReplacementOrders() As String
            Get
                Return ResourceManager.GetString("ExportTheseReplacementOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportTheseServiceOrders() As String
            Get
                Return ResourceManager.GetString("ExportTheseServiceOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportThisOrder() As String
            Get
                Return ResourceManager.GetString("ExportThisOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportThisQuote() As String
            Get
                Return ResourceManager.GetString("ExportThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportThisReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ExportThisReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportThisServiceOrder() As String
            Get
                Return ResourceManager.GetString("ExportThisServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MeasurementDataImportResults() As String
            Get
                Return ResourceManager.GetString("MeasurementDataImportResults", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoItemsWereFoundThatRequiredCustomPricing() As String
            Get
                Return ResourceManager.GetString("NoItemsWereFoundThatRequiredCustomPricing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Non_0_() As String
            Get
                Return ResourceManager.GetString("Non_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OpenThisOrder() As String
            Get
                Return ResourceManager.GetString("OpenThisOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OpenThisQuote() As String
            Get
                Return ResourceManager.GetString("OpenThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OpenThisReplacementOrder() As String
            Get
                Return ResourceManager.GetString("OpenThisReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OpenThisServiceOrder() As String
            Get
                Return ResourceManager.GetString("OpenThisServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Order() As String
            Get
                Return ResourceManager.GetString("Order", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Orders() As String
            Get
                Return ResourceManager.GetString("Orders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Other() As String
            Get
                Return ResourceManager.GetString("Other", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintItems() As String
            Get
                Return ResourceManager.GetString("PrintItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintOrder() As String
            Get
                Return ResourceManager.GetString("PrintOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintOrders() As String
            Get
                Return ResourceManager.GetString("PrintOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintPreviewThisOrder() As String
            Get
                Return ResourceManager.GetString("PrintPreviewThisOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintPreviewThisQuote() As String
            Get
                Return ResourceManager.GetString("PrintPreviewThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintPreviewThisReplacementOrder() As String
            Get
                Return ResourceManager.GetString("PrintPreviewThisReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintPreviewThisServiceOrder() As String
            Get
                Return ResourceManager.GetString("PrintPreviewThisServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintQuote() As String
            Get
                Return ResourceManager.GetString("PrintQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintQuotes() As String
            Get
                Return ResourceManager.GetString("PrintQuotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintReplacementOrder() As String
            Get
                Return ResourceManager.GetString("PrintReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintReplacementOrders() As String
            Get
                Return ResourceManager.GetString("PrintReplacementOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintServiceOrder() As String
            Get
                Return ResourceManager.GetString("PrintServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintServiceOrders() As String
            Get
                Return ResourceManager.GetString("PrintServiceOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintTheseItems() As String
            Get
                Return ResourceManager.GetString("PrintTheseItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintTheseOrders() As String
            Get
                Return ResourceManager.GetString("PrintTheseOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintTheseQuotes() As String
            Get
                Return ResourceManager.GetString("PrintTheseQuotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintTheseReplacementOrders() As String
            Get
                Return ResourceManager.GetString("PrintTheseReplacementOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintTheseServiceOrders() As String
            Get
                Return ResourceManager.GetString("PrintTheseServiceOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintThisOrder() As String
            Get
                Return ResourceManager.GetString("PrintThisOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintThisQuote() As String
            Get
                Return ResourceManager.GetString("PrintThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintThisReplacementOrder() As String
            Get
                Return ResourceManager.GetString("PrintThisReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrintThisServiceOrder() As String
            Get
                Return ResourceManager.GetString("PrintThisServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Quote() As String
            Get
                Return ResourceManager.GetString("Quote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Quotes() As String
            Get
                Return ResourceManager.GetString("Quotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReplacementOrders() As String
            Get
                Return ResourceManager.GetString("ReplacementOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceItemsFromContextMenu() As String
            Get
                Return ResourceManager.GetString("RepriceItemsFromContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceItemsFromToolsMenu() As String
            Get
                Return ResourceManager.GetString("RepriceItemsFromToolsMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceOrderFromContextMenu() As String
            Get
                Return ResourceManager.GetString("RepriceOrderFromContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceOrderFromToolsMenu() As String
            Get
                Return ResourceManager.GetString("RepriceOrderFromToolsMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceOrdersFromContextMenu() As String
            Get
                Return ResourceManager.GetString("RepriceOrdersFromContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceOrdersFromToolsMenu() As String
            Get
                Return ResourceManager.GetString("RepriceOrdersFromToolsMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceQuoteFromContextMenu() As String
            Get
                Return ResourceManager.GetString("RepriceQuoteFromContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceQuoteFromToolsMenu() As String
            Get
                Return ResourceManager.GetString("RepriceQuoteFromToolsMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceQuotesFromContextMenu() As String
            Get
                Return ResourceManager.GetString("RepriceQuotesFromContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceQuotesFromToolsMenu() As String
            Get
                Return ResourceManager.GetString("RepriceQuotesFromToolsMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceReplacementOrderFromContextMenu() As String
            Get
                Return ResourceManager.GetString("RepriceReplacementOrderFromContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceReplacementOrderFromToolsMenu() As String
            Get
                Return ResourceManager.GetString("RepriceReplacementOrderFromToolsMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceReplacementOrdersFromContextMenu() As String
            Get
                Return ResourceManager.GetString("RepriceReplacementOrdersFromContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceReplacementOrdersFromToolsMenu() As String
            Get
                Return ResourceManager.GetString("RepriceReplacementOrdersFromToolsMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceServiceOrderFromContextMenu() As String
            Get
                Return ResourceManager.GetString("RepriceServiceOrderFromContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceServiceOrderFromToolsMenu() As String
            Get
                Return ResourceManager.GetString("RepriceServiceOrderFromToolsMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceServiceOrdersFromContextMenu() As String
            Get
                Return ResourceManager.GetString("RepriceServiceOrdersFromContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepriceServiceOrdersFromToolsMenu() As String
            Get
                Return ResourceManager.GetString("RepriceServiceOrdersFromToolsMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepricingItems() As String
            Get
                Return ResourceManager.GetString("RepricingItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RepricingLineItems() As String
            Get
                Return ResourceManager.GetString("RepricingLineItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SHGC() As String
            Get
                Return ResourceManager.GetString("SHGC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ScorecardInvalidAnswers() As String
            Get
                Return ResourceManager.GetString("ScorecardInvalidAnswers", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ScorecardLine() As String
            Get
                Return ResourceManager.GetString("ScorecardLine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ScorecardMainline() As String
            Get
                Return ResourceManager.GetString("ScorecardMainline", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ScorecardUnansweredQuestions() As String
            Get
                Return ResourceManager.GetString("ScorecardUnansweredQuestions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ServiceOrder() As String
            Get
                Return ResourceManager.GetString("ServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ServiceOrders() As String
            Get
                Return ResourceManager.GetString("ServiceOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCustomOptionAddChargeForThisOrderHasChanged() As String
            Get
                Return ResourceManager.GetString("TheCustomOptionAddChargeForThisOrderHasChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCustomOptionAddChargeForThisQuoteHasChanged() As String
            Get
                Return ResourceManager.GetString("TheCustomOptionAddChargeForThisQuoteHasChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCustomOptionAddChargeForThisReplacementOrderHasChanged() As String
            Get
                Return ResourceManager.GetString("TheCustomOptionAddChargeForThisReplacementOrderHasChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCustomOptionAddChargeForThisServiceOrderHasChanged() As String
            Get
                Return ResourceManager.GetString("TheCustomOptionAddChargeForThisServiceOrderHasChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheDiscountsForThisOrderHaveChanged() As String
            Get
                Return ResourceManager.GetString("TheDiscountsForThisOrderHaveChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheDiscountsForThisQuoteHaveChanged() As String
            Get
                Return ResourceManager.GetString("TheDiscountsForThisQuoteHaveChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheDiscountsForThisReplacementOrderHaveChanged() As String
            Get
                Return ResourceManager.GetString("TheDiscountsForThisReplacementOrderHaveChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheDiscountsForThisServiceOrderHaveChanged() As String
            Get
                Return ResourceManager.GetString("TheDiscountsForThisServiceOrderHaveChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingItemsWillBeDeletedAreYouSureYouWantToDeleteThem() As String
            Get
                Return ResourceManager.GetString("TheFollowingItemsWillBeDeletedAreYouSureYouWantToDeleteThem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingOrdersWillBeDeletedAreYouSureYouWantToDeleteThem() As String
            Get
                Return ResourceManager.GetString("TheFollowingOrdersWillBeDeletedAreYouSureYouWantToDeleteThem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingQuotesWillBeDeletedAreYouSureYouWantToDeleteThem() As String
            Get
                Return ResourceManager.GetString("TheFollowingQuotesWillBeDeletedAreYouSureYouWantToDeleteThem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingReplacementOrdersWillBeDeletedAreYouSureYouWantToDeleteThem() As String
            Get
                Return ResourceManager.GetString("TheFollowingReplacementOrdersWillBeDeletedAreYouSureYouWantToDeleteThem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingServiceOrdersWillBeDeletedAreYouSureYouWantToDeleteThem() As String
            Get
                Return ResourceManager.GetString("TheFollowingServiceOrdersWillBeDeletedAreYouSureYouWantToDeleteThem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheGeneric_0_ForLine_1_CouldNotBeFoundTheItemWasNotPriced() As String
            Get
                Return ResourceManager.GetString("TheGeneric_0_ForLine_1_CouldNotBeFoundTheItemWasNotPriced", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheItemNumber_0_ForLine_1_CouldNotBeFoundTheItemWasNotPriced() As String
            Get
                Return ResourceManager.GetString("TheItemNumber_0_ForLine_1_CouldNotBeFoundTheItemWasNotPriced", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheNewDiscountForThisLineItemIs() As String
            Get
                Return ResourceManager.GetString("TheNewDiscountForThisLineItemIs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThereIsAProblemWithLineItem_1_() As String
            Get
                Return ResourceManager.GetString("ThereIsAProblemWithLineItem_1_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseItemsCanBeExported() As String
            Get
                Return ResourceManager.GetString("TheseItemsCanBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseItemsCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("TheseItemsCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseItemsCannotBeConvertedBecauseTheyConsistOfOnlyNonJWItems() As String
            Get
                Return ResourceManager.GetString("TheseItemsCannotBeConvertedBecauseTheyConsistOfOnlyNonJWItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseItemsCannotBeExported() As String
            Get
                Return ResourceManager.GetString("TheseItemsCannotBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseItemsCannotBeExportedBecauseOneOfThemIsLocked() As String
            Get
                Return ResourceManager.GetString("TheseItemsCannotBeExportedBecauseOneOfThemIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseItemsCannotBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("TheseItemsCannotBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseItemsCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings() As String
            Get
                Return ResourceManager.GetString("TheseItemsCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseItemsCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings() As String
            Get
                Return ResourceManager.GetString("TheseItemsCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseItemsCannotBeTransferredToELTAVEXBecauseTheyConsistOfOnlyNonJWItems() As String
            Get
                Return ResourceManager.GetString("TheseItemsCannotBeTransferredToELTAVEXBecauseTheyConsistOfOnlyNonJWItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseOrdersCanBeExported() As String
            Get
                Return ResourceManager.GetString("TheseOrdersCanBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseOrdersCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("TheseOrdersCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseOrdersCannotBeExported() As String
            Get
                Return ResourceManager.GetString("TheseOrdersCannotBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseOrdersCannotBeExportedBecauseOneOfThemIsLocked() As String
            Get
                Return ResourceManager.GetString("TheseOrdersCannotBeExportedBecauseOneOfThemIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseOrdersCannotBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("TheseOrdersCannotBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings() As String
            Get
                Return ResourceManager.GetString("TheseOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings() As String
            Get
                Return ResourceManager.GetString("TheseOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseQuotesCanBeExported() As String
            Get
                Return ResourceManager.GetString("TheseQuotesCanBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseQuotesCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("TheseQuotesCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseQuotesCannotBeConvertedBecauseTheyConsistOfOnlyNonJWItems() As String
            Get
                Return ResourceManager.GetString("TheseQuotesCannotBeConvertedBecauseTheyConsistOfOnlyNonJWItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseQuotesCannotBeExported() As String
            Get
                Return ResourceManager.GetString("TheseQuotesCannotBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseQuotesCannotBeExportedBecauseOneOfThemIsLocked() As String
            Get
                Return ResourceManager.GetString("TheseQuotesCannotBeExportedBecauseOneOfThemIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseQuotesCannotBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("TheseQuotesCannotBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseQuotesCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings() As String
            Get
                Return ResourceManager.GetString("TheseQuotesCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseQuotesCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings() As String
            Get
                Return ResourceManager.GetString("TheseQuotesCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseQuotesCannotBeTransferredToELTAVEXBecauseTheyConsistOfOnlyNonJWItems() As String
            Get
                Return ResourceManager.GetString("TheseQuotesCannotBeTransferredToELTAVEXBecauseTheyConsistOfOnlyNonJWItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseReplacementOrdersCanBeExported() As String
            Get
                Return ResourceManager.GetString("TheseReplacementOrdersCanBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseReplacementOrdersCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("TheseReplacementOrdersCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseReplacementOrdersCannotBeExported() As String
            Get
                Return ResourceManager.GetString("TheseReplacementOrdersCannotBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseReplacementOrdersCannotBeExportedBecauseOneOfThemIsLocked() As String
            Get
                Return ResourceManager.GetString("TheseReplacementOrdersCannotBeExportedBecauseOneOfThemIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseReplacementOrdersCannotBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("TheseReplacementOrdersCannotBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseReplacementOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings() As String
            Get
                Return ResourceManager.GetString("TheseReplacementOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseReplacementOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings() As String
            Get
                Return ResourceManager.GetString("TheseReplacementOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseServiceOrdersCanBeExported() As String
            Get
                Return ResourceManager.GetString("TheseServiceOrdersCanBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseServiceOrdersCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("TheseServiceOrdersCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseServiceOrdersCannotBeExported() As String
            Get
                Return ResourceManager.GetString("TheseServiceOrdersCannotBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseServiceOrdersCannotBeExportedBecauseOneOfThemIsLocked() As String
            Get
                Return ResourceManager.GetString("TheseServiceOrdersCannotBeExportedBecauseOneOfThemIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseServiceOrdersCannotBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("TheseServiceOrdersCannotBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseServiceOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings() As String
            Get
                Return ResourceManager.GetString("TheseServiceOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheseServiceOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings() As String
            Get
                Return ResourceManager.GetString("TheseServiceOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisIsProbablyDueToChangesInTheProductCatalog() As String
            Get
                Return ResourceManager.GetString("ThisIsProbablyDueToChangesInTheProductCatalog", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisLineItemCannotBePriced() As String
            Get
                Return ResourceManager.GetString("ThisLineItemCannotBePriced", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderCanBeExported() As String
            Get
                Return ResourceManager.GetString("ThisOrderCanBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderCanBePrinted() As String
            Get
                Return ResourceManager.GetString("ThisOrderCanBePrinted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisOrderCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderCannotBeExported() As String
            Get
                Return ResourceManager.GetString("ThisOrderCannotBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderCannotBeExportedBecauseItIsLocked() As String
            Get
                Return ResourceManager.GetString("ThisOrderCannotBeExportedBecauseItIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderCannotBePrinted() As String
            Get
                Return ResourceManager.GetString("ThisOrderCannotBePrinted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderCannotBePrintedBecauseItHasNoLineItems() As String
            Get
                Return ResourceManager.GetString("ThisOrderCannotBePrintedBecauseItHasNoLineItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderCannotBePrintedBecauseItIsLocked() As String
            Get
                Return ResourceManager.GetString("ThisOrderCannotBePrintedBecauseItIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderCannotBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisOrderCannotBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt() As String
            Get
                Return ResourceManager.GetString("ThisOrderCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt() As String
            Get
                Return ResourceManager.GetString("ThisOrderCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderIsLockedByUser_0_() As String
            Get
                Return ResourceManager.GetString("ThisOrderIsLockedByUser_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCanBeExported() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCanBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCanBePrinted() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCanBePrinted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCannotBeConvertedBecauseItConsistsOfOnlyNonJWItems() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCannotBeConvertedBecauseItConsistsOfOnlyNonJWItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCannotBeExported() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCannotBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCannotBeExportedBecauseItIsLocked() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCannotBeExportedBecauseItIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCannotBePrinted() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCannotBePrinted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCannotBePrintedBecauseItHasNoLineItems() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCannotBePrintedBecauseItHasNoLineItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCannotBePrintedBecauseItIsLocked() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCannotBePrintedBecauseItIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCannotBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCannotBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCannotBeTransferredToELTAVEXBecauseItConsistsOfOnlyNonJWItems() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCannotBeTransferredToELTAVEXBecauseItConsistsOfOnlyNonJWItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteIsLockedByUser_0_() As String
            Get
                Return ResourceManager.GetString("ThisQuoteIsLockedByUser_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderCanBeExported() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderCanBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderCanBePrinted() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderCanBePrinted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderCannotBeExported() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderCannotBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderCannotBeExportedBecauseItIsLocked() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderCannotBeExportedBecauseItIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderCannotBePrinted() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderCannotBePrinted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderCannotBePrintedBecauseItHasNoLineItems() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderCannotBePrintedBecauseItHasNoLineItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderCannotBePrintedBecauseItIsLocked() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderCannotBePrintedBecauseItIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderCannotBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderCannotBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderIsLockedByUser_0_() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderIsLockedByUser_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderCanBeExported() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderCanBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderCanBePrinted() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderCanBePrinted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderCannotBeExported() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderCannotBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderCannotBeExportedBecauseItIsLocked() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderCannotBeExportedBecauseItIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderCannotBePrinted() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderCannotBePrinted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderCannotBePrintedBecauseItHasNoLineItems() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderCannotBePrintedBecauseItHasNoLineItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderCannotBePrintedBecauseItIsLocked() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderCannotBePrintedBecauseItIsLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderCannotBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderCannotBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderIsLockedByUser0() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderIsLockedByUser0", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UFactor() As String
            Get
                Return ResourceManager.GetString("UFactor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnavailableEntityNotice() As String
            Get
                Return ResourceManager.GetString("UnavailableEntityNotice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnknownGeneric() As String
            Get
                Return ResourceManager.GetString("UnknownGeneric", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnknownItemNumber() As String
            Get
                Return ResourceManager.GetString("UnknownItemNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockItems() As String
            Get
                Return ResourceManager.GetString("UnlockItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockOrder() As String
            Get
                Return ResourceManager.GetString("UnlockOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockOrders() As String
            Get
                Return ResourceManager.GetString("UnlockOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockQuote() As String
            Get
                Return ResourceManager.GetString("UnlockQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockQuotes() As String
            Get
                Return ResourceManager.GetString("UnlockQuotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockReplacementOrder() As String
            Get
                Return ResourceManager.GetString("UnlockReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockReplacementOrders() As String
            Get
                Return ResourceManager.GetString("UnlockReplacementOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockServiceOrder() As String
            Get
                Return ResourceManager.GetString("UnlockServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockServiceOrders() As String
            Get
                Return ResourceManager.GetString("UnlockServiceOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockTheseItems() As String
            Get
                Return ResourceManager.GetString("UnlockTheseItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockTheseOrders() As String
            Get
                Return ResourceManager.GetString("UnlockTheseOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockTheseQuotes() As String
            Get
                Return ResourceManager.GetString("UnlockTheseQuotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockTheseReplacementOrders() As String
            Get
                Return ResourceManager.GetString("UnlockTheseReplacementOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockTheseServiceOrders() As String
            Get
                Return ResourceManager.GetString("UnlockTheseServiceOrders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockThisOrder() As String
            Get
                Return ResourceManager.GetString("UnlockThisOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockThisQuote() As String
            Get
                Return ResourceManager.GetString("UnlockThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockThisReplacementOrder() As String
            Get
                Return ResourceManager.GetString("UnlockThisReplacementOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnlockThisServiceOrder() As String
            Get
                Return ResourceManager.GetString("UnlockThisServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VLT() As String
            Get
                Return ResourceManager.GetString("VLT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property YouShouldDeleteThisLineItem() As String
            Get
                Return ResourceManager.GetString("YouShouldDeleteThisLineItem", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
