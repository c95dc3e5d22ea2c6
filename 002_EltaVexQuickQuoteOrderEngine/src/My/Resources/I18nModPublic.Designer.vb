Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nModPublic
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.OrderEngine.I18nModPublic", GetType(I18nModPublic).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property LineItem_0_hasameasurementrelatederrorPleasereimportmeasurementstoviewtheerrorThereplacementordercannotbetransferredtoELTAVEXuntilallmeasurementrelatederrorsarefixed() As String
            Get
                Return ResourceManager.GetString("LineItem_0_hasameasurementrelatederrorPleasereimportmeasurementstoviewtheerrorThereplacementordercannotbetransferredtoELTAVEXuntilallmeasurementrelatederrorsarefixed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LineItem_0_hasSlabSizedatamissingThereplacementordercannotbetransferredtoELTAVEXuntilalllineitemshaveSlabSizedata() As String
            Get
                Return ResourceManager.GetString("LineItem_0_hasSlabSizedatamissingThereplacementordercannotbetransferredtoELTAVEXuntilalllineitemshaveSlabSizedata", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheQuoteCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheQuoteCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheServiceOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheServiceOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OneOfTheLineItemsHasAPriceOfZeroTheOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice() As String
            Get
                Return ResourceManager.GetString("OneOfTheLineItemsHasAPriceOfZeroTheOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OneOfTheLineItemsHasAPriceOfZeroTheQuoteCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice() As String
            Get
                Return ResourceManager.GetString("OneOfTheLineItemsHasAPriceOfZeroTheQuoteCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OneOfTheLineItemsHasAPriceOfZeroTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice() As String
            Get
                Return ResourceManager.GetString("OneOfTheLineItemsHasAPriceOfZeroTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OneOfTheLineItemsHasAPriceOfZeroTheServiceOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice() As String
            Get
                Return ResourceManager.GetString("OneOfTheLineItemsHasAPriceOfZeroTheServiceOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OrdersCannotBeExportedToMeasuringDevices() As String
            Get
                Return ResourceManager.GetString("OrdersCannotBeExportedToMeasuringDevices", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuotesCannotBeExportedToMeasuringDevices() As String
            Get
                Return ResourceManager.GetString("QuotesCannotBeExportedToMeasuringDevices", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServiceOrdersCannotBeExportedToMeasuringDevices() As String
            Get
                Return ResourceManager.GetString("ServiceOrdersCannotBeExportedToMeasuringDevices", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SuppliersDoNotMatch_0() As String
            Get
                Return ResourceManager.GetString("SuppliersDoNotMatch_0", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheCatalogUsedToCreateThisOrderIsNotInstalledOrIsUnavailable() As String
            Get
                Return ResourceManager.GetString("TheCatalogUsedToCreateThisOrderIsNotInstalledOrIsUnavailable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheCatalogUsedToCreateThisQuoteIsNotInstalledOrIsUnavailable() As String
            Get
                Return ResourceManager.GetString("TheCatalogUsedToCreateThisQuoteIsNotInstalledOrIsUnavailable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheCatalogUsedToCreateThisReplacementOrderIsNotInstalledOrIsUnavailable() As String
            Get
                Return ResourceManager.GetString("TheCatalogUsedToCreateThisReplacementOrderIsNotInstalledOrIsUnavailable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheCatalogUsedToCreateThisServiceOrderIsNotInstalledOrIsUnavailable() As String
            Get
                Return ResourceManager.GetString("TheCatalogUsedToCreateThisServiceOrderIsNotInstalledOrIsUnavailable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThefollowinglineitemshavemeasurementrelatederrorPleasereimportmeasurementstoviewtheerrorThereplacementordercannotbetransferredtoELTAVEXuntilallmeasurementrelatederrorsarefixed() As String
            Get
                Return ResourceManager.GetString("ThefollowinglineitemshavemeasurementrelatederrorPleasereimportmeasurementstoviewtheerrorThereplacementordercannotbetransferredtoELTAVEXuntilallmeasurementrelatederrorsarefixed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThefollowinglineitemshaveSlabSizedatamissingThereplacementordercannotbetransferredtoELTAVEXuntilalllineitemshaveSlabSizedata() As String
            Get
                Return ResourceManager.GetString("ThefollowinglineitemshaveSlabSizedatamissingThereplacementordercannotbetransferredtoELTAVEXuntilalllineitemshaveSlabSizedata", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheQuoteCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheQuoteCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheServiceOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheServiceOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheInformationInTheServiceOrderHeaderIsIncomplete() As String
            Get
                Return ResourceManager.GetString("TheInformationInTheServiceOrderHeaderIsIncomplete", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisOrderThatCannotBeOrderedWithNextDayShipping() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisOrderThatCannotBeOrderedWithNextDayShipping", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisOrderWithAnInvalidPriceVersion() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisOrderWithAnInvalidPriceVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisQuoteThatCannotBeOrderedWithNextDayShipping() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisQuoteThatCannotBeOrderedWithNextDayShipping", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisQuoteWithAnInvalidPriceVersion() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisQuoteWithAnInvalidPriceVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisReplacementOrderThatCannotBeOrderedWithNextDayShipping() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisReplacementOrderThatCannotBeOrderedWithNextDayShipping", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisReplacementOrderThatDonTHaveALocationSpecified() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisReplacementOrderThatDonTHaveALocationSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisReplacementOrderThatHaveTheSameLocationSpecifiedTheReplacementOrderCannotBeExportedUntilEachLineItemHasAUniqueLocationSpecified() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisReplacementOrderThatHaveTheSameLocationSpecifiedTheReplacementOrderCannotBeExportedUntilEachLineItemHasAUniqueLocationSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisReplacementOrderWithAnInvalidPriceVersion() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisReplacementOrderWithAnInvalidPriceVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisReplacementOrderWithoutAssociatedMeasurementsIfEachDoorHasBeenPreviouslyMeasuredTryReimportingTheMeasurements() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisReplacementOrderWithoutAssociatedMeasurementsIfEachDoorHasBeenPreviouslyMeasuredTryReimportingTheMeasurements", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisServiceOrderThatCannotBeOrderedWithNextDayShipping() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisServiceOrderThatCannotBeOrderedWithNextDayShipping", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisServiceOrderWithAnInvalidPriceVersion() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisServiceOrderWithAnInvalidPriceVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheReplacementOrderRequiresAShipToCustomerBeforeItCanBeExported() As String
            Get
                Return ResourceManager.GetString("TheReplacementOrderRequiresAShipToCustomerBeforeItCanBeExported", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisOrderContainsItemsThatAreNotYetAvailable() As String
            Get
                Return ResourceManager.GetString("ThisOrderContainsItemsThatAreNotYetAvailable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisOrderContainsItemsWithCustomPricingThatHasExpiredCurrentPricingIsRequiredForTheseItems() As String
            Get
                Return ResourceManager.GetString("ThisOrderContainsItemsWithCustomPricingThatHasExpiredCurrentPricingIsRequiredForTheseItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisOrderDoesNotContainAnyLineItemsTheOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem() As String
            Get
                Return ResourceManager.GetString("ThisOrderDoesNotContainAnyLineItemsTheOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisOrderDoesNotHaveCompletePaymentInformationTheOrderCannotBeTransferredToELTAVEXUntilThePaymentInformationIsCompleted() As String
            Get
                Return ResourceManager.GetString("ThisOrderDoesNotHaveCompletePaymentInformationTheOrderCannotBeTransferredToELTAVEXUntilThePaymentInformationIsCompleted", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisOrderDoesntHaveAnyJWLineItems() As String
            Get
                Return ResourceManager.GetString("ThisOrderDoesntHaveAnyJWLineItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisOrderHasAnIncompleteShipToAddress() As String
            Get
                Return ResourceManager.GetString("ThisOrderHasAnIncompleteShipToAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisQuoteContainsItemsThatAreNotYetAvailable() As String
            Get
                Return ResourceManager.GetString("ThisQuoteContainsItemsThatAreNotYetAvailable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisQuoteContainsItemsWithCustomPricingThatHasExpiredCurrentPricingIsRequiredForTheseItems() As String
            Get
                Return ResourceManager.GetString("ThisQuoteContainsItemsWithCustomPricingThatHasExpiredCurrentPricingIsRequiredForTheseItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisQuoteDoesNotContainAnyLineItemsTheQuoteCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem() As String
            Get
                Return ResourceManager.GetString("ThisQuoteDoesNotContainAnyLineItemsTheQuoteCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisQuoteDoesntHaveAnyJWLineItems() As String
            Get
                Return ResourceManager.GetString("ThisQuoteDoesntHaveAnyJWLineItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisQuoteHasAnIncompleteShipToAddress() As String
            Get
                Return ResourceManager.GetString("ThisQuoteHasAnIncompleteShipToAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisQuoteMustBeConvertedToAnOrderBeforeItCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisQuoteMustBeConvertedToAnOrderBeforeItCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisQuoteRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisQuoteRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisReplacementOrderContainsItemsThatAreNotYetAvailable() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderContainsItemsThatAreNotYetAvailable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisReplacementOrderDoesNotContainAnyLineItemsTheReplacementOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderDoesNotContainAnyLineItemsTheReplacementOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisreplacementorderdoesnothavestorenumberinformationThereplacementordercannotbetransferredtoELTAVEXuntilthestorenumberinformationiscompleted() As String
            Get
                Return ResourceManager.GetString("ThisreplacementorderdoesnothavestorenumberinformationThereplacementordercannotbetransferredtoELTAVEXuntilthestorenumberinformationiscompleted", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisReplacementOrderDoesntHaveAnyJWLineItems() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderDoesntHaveAnyJWLineItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisReplacementOrderHasAnIncompleteShipToAddress() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderHasAnIncompleteShipToAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisReplacementOrderHasAnIncompleteSoldToAddress() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderHasAnIncompleteSoldToAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisReplacementOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisServiceOrderContainsItemsThatAreNotYetAvailable() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderContainsItemsThatAreNotYetAvailable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisServiceOrderContainsItemsWithCustomPricingThatHasExpiredCurrentPricingIsRequiredForTheseItems() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderContainsItemsWithCustomPricingThatHasExpiredCurrentPricingIsRequiredForTheseItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisServiceOrderDoesNotContainAnyLineItemsTheServiceOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderDoesNotContainAnyLineItemsTheServiceOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisServiceOrderDoesntHaveAnyJWLineItems() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderDoesntHaveAnyJWLineItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisServiceOrderHasAnIncompleteShipToAddress() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderHasAnIncompleteShipToAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisServiceOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YourCatalogSettingsDoNotAllowAnyOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourCatalogSettingsDoNotAllowAnyOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YourCatalogSettingsDoNotAllowAnyQuoteContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourCatalogSettingsDoNotAllowAnyQuoteContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YourCatalogSettingsDoNotAllowAnyReplacementOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourCatalogSettingsDoNotAllowAnyReplacementOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YourCatalogSettingsDoNotAllowAnyServiceOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourCatalogSettingsDoNotAllowAnyServiceOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YourLicenseDoesNotAllowAnyOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourLicenseDoesNotAllowAnyOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YourLicenseDoesNotAllowAnyQuoteContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourLicenseDoesNotAllowAnyQuoteContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YourLicenseDoesNotAllowAnyReplacementOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourLicenseDoesNotAllowAnyReplacementOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YourLicenseDoesNotAllowAnyServiceOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourLicenseDoesNotAllowAnyServiceOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
