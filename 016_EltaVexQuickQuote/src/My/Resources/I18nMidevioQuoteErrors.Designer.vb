Option Strict On
Option Explicit On


Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nMidevioQuoteErrors

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.I18nMidevioQuoteErrors", GetType(I18nMidevioQuoteErrors).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property BuildingTypePopUpInformation() As String
            Get
                Return ResourceManager.GetString("BuildingTypePopUpInformation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CheckingQuotesForErrors() As String
            Get
                Return ResourceManager.GetString("CheckingQuotesForErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidPaintCode() As String
            Get
                Return ResourceManager.GetString("InvalidPaintCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LineItem_0_HasAMeasurementRelatedErrorPleaseReImportMeasurementsToViewTheErrorTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllMeasurementRelatedErrorsAreFixed() As String
            Get
                Return ResourceManager.GetString("LineItem_0_HasAMeasurementRelatedErrorPleaseReImportMeasurementsToViewTheErrorTheRepla" & _
                        "cementOrderCannotBeTransferredToELTAVEXUntilAllMeasurementRelatedErrorsAreFixed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LineItem_0_HasSlabSizeDataMissingTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveSlabSizeData() As String
            Get
                Return ResourceManager.GetString("LineItem_0_HasSlabSizeDataMissingTheReplacementOrderCannotBeTransferredToELTAVEXUntilAll" & _
                        "LineItemsHaveSlabSizeData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheOrderCannotBeTrans" & _
                        "ferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheQuoteCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheQuoteCannotBeTrans" & _
                        "ferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheReplacementOrderCa" & _
                        "nnotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheServiceOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheServiceOrderCannotB" & _
                        "eTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneOfTheLineItemsHasAPriceOfZeroTheOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice() As String
            Get
                Return ResourceManager.GetString("OneOfTheLineItemsHasAPriceOfZeroTheOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHave" & _
                        "APrice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneOfTheLineItemsHasAPriceOfZeroTheQuoteCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice() As String
            Get
                Return ResourceManager.GetString("OneOfTheLineItemsHasAPriceOfZeroTheQuoteCannotBeTransferredToELTAVEXUntilAllLineItemsHave" & _
                        "APrice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneOfTheLineItemsHasAPriceOfZeroTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice() As String
            Get
                Return ResourceManager.GetString("OneOfTheLineItemsHasAPriceOfZeroTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllLi" & _
                        "neItemsHaveAPrice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneOfTheLineItemsHasAPriceOfZeroTheServiceOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice() As String
            Get
                Return ResourceManager.GetString("OneOfTheLineItemsHasAPriceOfZeroTheServiceOrderCannotBeTransferredToELTAVEXUntilAllLineIt" & _
                        "emsHaveAPrice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneOfTheLineItemsHasMeasurementRelatedErrorPleaseReimportMeasurementsToViewTheErrorTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllMeasurementRelatedErrorsAreFixed() As String
            Get
                Return ResourceManager.GetString("OneOfTheLineItemsHasMeasurementRelatedErrorPleaseReimportMeasurementsToViewTheErrorTheRep" & _
                        "lacementOrderCannotBeTransferredToELTAVEXUntilAllMeasurementRelatedErrorsAreFix" & _
                        "ed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneOfTheLineItemsHasSlabsizeDataMissingTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveSlabsizeData() As String
            Get
                Return ResourceManager.GetString("OneOfTheLineItemsHasSlabsizeDataMissingTheReplacementOrderCannotBeTransferredToELTAVEXUnt" & _
                        "ilAllLineItemsHaveSlabsizeData", resourceCulture)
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

        Friend Shared ReadOnly Property SuppliersDoNotMatch() As String
            Get
                Return ResourceManager.GetString("SuppliersDoNotMatch", resourceCulture)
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

        Friend Shared ReadOnly Property TheFollowingLineItemsHaveMeasurementRelatedErrorsPleaseReImportMeasurementsToViewTheErrorTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllMeasurementRelatedErrorsAreFixed_0_1_() As String
            Get
                Return ResourceManager.GetString("TheFollowingLineItemsHaveMeasurementRelatedErrorsPleaseReImportMeasurementsToViewTheError" & _
                        "TheReplacementOrderCannotBeTransferredToELTAVEXUntilAllMeasurementRelatedErrors" & _
                        "AreFixed_0_1_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingLineItemsHaveSlabSizeDataMissingTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveSlabSizeData_0_1_() As String
            Get
                Return ResourceManager.GetString("TheFollowingLineItemsHaveSlabSizeDataMissingTheReplacementOrderCannotBeTransferredToJELDW" & _
                        "ENUntilAllLineItemsHaveSlabSizeData_0_1_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheOrderCanno" & _
                        "tBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheQuoteCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheQuoteCanno" & _
                        "tBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheReplacemen" & _
                        "tOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheServiceOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified() As String
            Get
                Return ResourceManager.GetString("TheFollowingLineItemsRequireAnEngineeringDrawingButNoDrawingNumberWasEnteredTheServiceOrd" & _
                        "erCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified", resourceCulture)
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
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisReplacementOrderThatHaveTheSameLocationSpecifiedTheReplacement" & _
                        "OrderCannotBeExportedUntilEachLineItemHasAUniqueLocationSpecified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisReplacementOrderWithAnInvalidPriceVersion() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisReplacementOrderWithAnInvalidPriceVersion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThereAreOneOrMoreItemsOnThisReplacementOrderWithoutAssociatedMeasurementsIfEachDoorHasBeenPreviouslyMeasuredTryReimportingTheMeasurements() As String
            Get
                Return ResourceManager.GetString("ThereAreOneOrMoreItemsOnThisReplacementOrderWithoutAssociatedMeasurementsIfEachDoorHasBee" & _
                        "nPreviouslyMeasuredTryReimportingTheMeasurements", resourceCulture)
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

        Friend Shared ReadOnly Property TheSelectedPriceVersionForTheFollowingCatalogIsNoLongerValid() As String
            Get
                Return ResourceManager.GetString("TheSelectedPriceVersionForTheFollowingCatalogIsNoLongerValid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheSelectedPriceVersionsForTheFollowingCatalogsAreNoLongerValid() As String
            Get
                Return ResourceManager.GetString("TheSelectedPriceVersionsForTheFollowingCatalogsAreNoLongerValid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderContainsItemsThatAreNotYetAvailable() As String
            Get
                Return ResourceManager.GetString("ThisOrderContainsItemsThatAreNotYetAvailable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderContainsItemsWithCustomPricingThatHasExpiredCurrentPricingIsRequiredForTheseItems() As String
            Get
                Return ResourceManager.GetString("ThisOrderContainsItemsWithCustomPricingThatHasExpiredCurrentPricingIsRequiredForTheseItem" & _
                        "s", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderDoesNotContainAnyLineItemsTheOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem() As String
            Get
                Return ResourceManager.GetString("ThisOrderDoesNotContainAnyLineItemsTheOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastO" & _
                        "nePricedLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderDoesNotHaveCompletePaymentInformationTheOrderCannotBeTransferredToELTAVEXUntilThePaymentInformationIsCompleted() As String
            Get
                Return ResourceManager.GetString("ThisOrderDoesNotHaveCompletePaymentInformationTheOrderCannotBeTransferredToELTAVEXUntilThe" & _
                        "PaymentInformationIsCompleted", resourceCulture)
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

        Friend Shared ReadOnly Property ThisOrderIsMissingAPONumberTheOrderCannotBeTransferredToELTAVEXUntilAPOHasBeenEntered() As String
            Get
                Return ResourceManager.GetString("ThisOrderIsMissingAPONumberTheOrderCannotBeTransferredToELTAVEXUntilAPOHasBeenEntered", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderRequiresABuildingTypeBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisOrderRequiresABuildingTypeBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderRequiresAConstructionTypeBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisOrderRequiresAConstructionTypeBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderRequiresANumberOfFloorsBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisOrderRequiresANumberOfFloorsBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisOrderRequiresAProjectIdBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisOrderRequiresAProjectIdBeforeItCanBeTransferred", resourceCulture)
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
                Return ResourceManager.GetString("ThisQuoteDoesNotContainAnyLineItemsTheQuoteCannotBeTransferredToELTAVEXUntilItHasAtLeastOn" & _
                        "ePricedLineItem", resourceCulture)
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

        Friend Shared ReadOnly Property ThisQuoteIsMissingAPONumberTheQuoteCannotBeTransferredToELTAVEXUntilAPOHasBeenEntered() As String
            Get
                Return ResourceManager.GetString("ThisQuoteIsMissingAPONumberTheQuoteCannotBeTransferredToELTAVEXUntilAPOHasBeenEntered", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteMustBeConvertedToAnOrderBeforeItCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisQuoteMustBeConvertedToAnOrderBeforeItCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteRequiresABuildingTypeBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisQuoteRequiresABuildingTypeBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteRequiresAConstructionTypeBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisQuoteRequiresAConstructionTypeBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisQuoteRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteRequiresANumberOfFloorsBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisQuoteRequiresANumberOfFloorsBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteRequiresAProjectIdBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisQuoteRequiresAProjectIdBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderContainsItemsThatAreNotYetAvailable() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderContainsItemsThatAreNotYetAvailable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderDoesNotContainAnyLineItemsTheReplacementOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderDoesNotContainAnyLineItemsTheReplacementOrderCannotBeTransferredToJEL" & _
                        "DWENUntilItHasAtLeastOnePricedLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisreplacementorderdoesnothavestorenumberinformationThereplacementordercannotbetransferredtoELTAVEXuntilthestorenumberinformationiscompleted() As String
            Get
                Return ResourceManager.GetString("ThisreplacementorderdoesnothavestorenumberinformationThereplacementordercannotbetransfe" & _
                        "rredtoELTAVEXuntilthestorenumberinformationiscompleted", resourceCulture)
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

        Friend Shared ReadOnly Property ThisReplacementOrderRequiresABuildingTypeBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderRequiresABuildingTypeBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderRequiresAConstructionTypeBefore() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderRequiresAConstructionTypeBefore", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderRequiresANumberOfFloorsBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderRequiresANumberOfFloorsBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisReplacementOrderRequiresAProjectIdBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisReplacementOrderRequiresAProjectIdBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderContainsItemsThatAreNotYetAvailable() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderContainsItemsThatAreNotYetAvailable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderContainsItemsWithCustomPricingThatHasExpiredCurrentPricingIsRequiredForTheseItems() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderContainsItemsWithCustomPricingThatHasExpiredCurrentPricingIsRequiredForThe" & _
                        "seItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderDoesNotContainAnyLineItemsTheServiceOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderDoesNotContainAnyLineItemsTheServiceOrderCannotBeTransferredToELTAVEXUntil" & _
                        "ItHasAtLeastOnePricedLineItem", resourceCulture)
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

        Friend Shared ReadOnly Property ThisServiceOrderRequiresABuildingTypeBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderRequiresABuildingTypeBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderRequiresAConstructionTypeBeforeItCan() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderRequiresAConstructionTypeBeforeItCan", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderRequiresAnEndCustomerNumberBeforeItCanBeTransferredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderRequiresANumberOfFloorsBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderRequiresANumberOfFloorsBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisServiceOrderRequiresAProjectIdBeforeItCanBeTransferred() As String
            Get
                Return ResourceManager.GetString("ThisServiceOrderRequiresAProjectIdBeforeItCanBeTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property YourCatalogSettingsDoNotAllowAnyOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourCatalogSettingsDoNotAllowAnyOrderContainingItemsFromThe_0_CatalogToBeTransferredToJELD" & _
                        "WEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property YourCatalogSettingsDoNotAllowAnyQuoteContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourCatalogSettingsDoNotAllowAnyQuoteContainingItemsFromThe_0_CatalogToBeTransferredToJELD" & _
                        "WEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property YourCatalogSettingsDoNotAllowAnyReplacementOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourCatalogSettingsDoNotAllowAnyReplacementOrderContainingItemsFromThe_0_CatalogToBeTransf" & _
                        "erredToELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property YourCatalogSettingsDoNotAllowAnyServiceOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourCatalogSettingsDoNotAllowAnyServiceOrderContainingItemsFromThe_0_CatalogToBeTransferre" & _
                        "dToELTAVEX", resourceCulture)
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
                Return ResourceManager.GetString("YourLicenseDoesNotAllowAnyReplacementOrderContainingItemsFromThe_0_CatalogToBeTransferredT" & _
                        "oELTAVEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property YourLicenseDoesNotAllowAnyServiceOrderContainingItemsFromThe_0_CatalogToBeTransferredToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourLicenseDoesNotAllowAnyServiceOrderContainingItemsFromThe_0_CatalogToBeTransferredToJELD" & _
                        "WEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ZeroLineItems() As String
            Get
                Return ResourceManager.GetString("ZeroLineItems", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
