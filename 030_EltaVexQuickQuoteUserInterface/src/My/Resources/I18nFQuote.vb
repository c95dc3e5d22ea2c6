' Serves localized messages, prompts and labels from an embedded resource file, choosing the text
' by UI culture. A single ResourceManager is built lazily, kept in a shared field and used for
' every lookup. Each read-only String property passes its own literal key and the shared culture
' override to GetString and returns the result unchanged. No call order is required: the first
' property read creates the manager, and setting Culture beforehand redirects every later lookup.
' Text that carries placeholders comes back unformatted, so whoever reads it fills in the
' arguments.
Namespace My.Resources
    ''' <summary>
    '''   A strongly-typed resource class, for looking up localized strings, etc.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nFQuote

        ''' <summary>
        ''' Shared cache for the manager. It stays Nothing until the ResourceManager property is
        ''' first read, and every later lookup then reuses the stored instance.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' Culture override shared by every property of this class and by all threads. It is
        ''' Nothing by default, and a Nothing value passed to GetString makes the lookup use the
        ''' calling thread's CurrentUICulture.
        ''' </summary>
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        ''' <summary>
        ''' All other members are Shared, so no instance is ever needed to read a string. The Friend
        ''' constructor exists only because the class is not declared as a Module.
        ''' </summary>
        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Lazy creation with no lock. Two threads that arrive together may each build a
                ' manager, and the instance assigned last is the one kept. Both managers are made
                ' from the same base name and assembly, so lookups return the same text either
                ' way.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name must match the manifest name of the embedded neutral
                    ' .resources file in this assembly. If it does not, construction still
                    ' succeeds, and MissingManifestResourceException is thrown by the first
                    ' GetString call instead. Satellite assemblies for other cultures are located
                    ' relative to the assembly passed here.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFQuote", GetType(I18nFQuote).Assembly)
                    ' The local is fully constructed before the shared field is assigned, so a
                    ' reader that finds the field non-Nothing gets a usable manager.
                    resourceMan = temp
                End If
                ' Every read after the first skips construction and returns the cached instance.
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
                ' Returns only the override. A Nothing result does not mean that no culture
                ' applies, because lookups then fall back to the thread's CurrentUICulture.
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                ' The new value affects every later lookup in this class on every thread. It does
                ' not affect I18nFQuoteHeader, which keeps its own culture field. For example,
                ' with fr-CA assigned, GetString tries fr-CA resources, then fr, then the neutral
                ' resources embedded in the main assembly. Assigning Nothing restores the
                ' thread-culture behaviour.
                resourceCulture = value
            End Set
        End Property

        ''' <summary>
        ''' Every property below follows this pattern. If the key is absent from every culture in
        ''' the fallback chain, GetString returns Nothing rather than throwing, so a caller can
        ''' receive Nothing from any of these properties.
        ''' </summary>
        Friend Shared ReadOnly Property ABuildingTypeMustBeChosenBeforeTransmittingToJELD() As String
            Get
                Return ResourceManager.GetString("ABuildingTypeMustBeChosenBeforeTransmittingToJELD", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This key is separate from the previous one despite the similar wording. Editing either
        ''' entry's text in a resource file leaves the other unchanged.
        ''' </summary>
        Friend Shared ReadOnly Property ABuildingTypeMustBeSelectedBeforeThisQuoteCanBe() As String
            Get
                Return ResourceManager.GetString("ABuildingTypeMustBeSelectedBeforeThisQuoteCanBe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AConstructionTypeMustBeChosenBeforeTransmittingToJELD() As String
            Get
                Return ResourceManager.GetString("AConstructionTypeMustBeChosenBeforeTransmittingToJELD", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This is a separate entry from the "Chosen" construction-type key, so each culture file
        ''' has to supply both.
        ''' </summary>
        Friend Shared ReadOnly Property AConstructionTypeMustBeSelectedBeforeThisQuoteCanBe() As String
            Get
                Return ResourceManager.GetString("AConstructionTypeMustBeSelectedBeforeThisQuoteCanBe", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' No substitution happens here, so any placeholder stored in this entry's text reaches the
        ''' caller as is and must be filled in by the caller, for example with String.Format.
        ''' </summary>
        Friend Shared ReadOnly Property ActiveCatalog_0_() As String
            Get
                Return ResourceManager.GetString("ActiveCatalog_0_", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This is a distinct entry from ActiveCatalog_0_. A translation must keep only placeholder
        ''' indexes that the caller supplies arguments for. For example, text containing {2}
        ''' formatted with two arguments makes String.Format throw FormatException.
        ''' </summary>
        Friend Shared ReadOnly Property ActiveCatalog_0_1_() As String
            Get
                Return ResourceManager.GetString("ActiveCatalog_0_1_", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Keys are matched case-sensitively, because this class never sets IgnoreCase on the
        ''' manager. "ACustomer" and "Acustomer" would therefore be different entries.
        ''' </summary>
        Friend Shared ReadOnly Property ACustomerMustBeSelectedBeforeThisQuoteCanBeSaved() As String
            Get
                Return ResourceManager.GetString("ACustomerMustBeSelectedBeforeThisQuoteCanBeSaved", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteLine_0_() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteLine_0_", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Wording changes belong in the resource files. The key literal can stay the same as long
        ''' as the entry name in each file is unchanged.
        ''' </summary>
        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteThem() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteThem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ChangeCustomer() As String
            Get
                Return ResourceManager.GetString("ChangeCustomer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CheckPriceVersion() As String
            Get
                Return ResourceManager.GetString("CheckPriceVersion", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The key is used exactly as written. The text is looked up again on every read, so a
        ''' Culture change between two reads shows up on the second read.
        ''' </summary>
        Friend Shared ReadOnly Property Cloning_0_X() As String
            Get
                Return ResourceManager.GetString("Cloning_0_X", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CompleteStatus() As String
            Get
                Return ResourceManager.GetString("CompleteStatus", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The singular form has its own key, separate from CopyLineItems. This class never chooses
        ''' between the two; the caller does.
        ''' </summary>
        Friend Shared ReadOnly Property CopyLineItem() As String
            Get
                Return ResourceManager.GetString("CopyLineItem", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Plural counterpart of CopyLineItem. If only one of the pair exists in a culture file,
        ''' that form falls back to the parent culture while the other does not.
        ''' </summary>
        Friend Shared ReadOnly Property CopyLineItems() As String
            Get
                Return ResourceManager.GetString("CopyLineItems", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Carries a placeholder in the key name but is returned raw like every other entry.
        ''' Formatting is left entirely to the reader.
        ''' </summary>
        Friend Shared ReadOnly Property CreateANew_0_LineItem() As String
            Get
                Return ResourceManager.GetString("CreateANew_0_LineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CreateANewNonELTAVEXLineItem() As String
            Get
                Return ResourceManager.GetString("CreateANewNonELTAVEXLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Created_0_() As String
            Get
                Return ResourceManager.GetString("Created_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteLineItems() As String
            Get
                Return ResourceManager.GetString("DeleteLineItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DepositAmt() As String
            Get
                Return ResourceManager.GetString("DepositAmt", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This value is resolved by culture like any other entry, so each culture's resource file
        ''' can carry its own value. A culture file that lacks the key falls back to the neutral
        ''' value.
        ''' </summary>
        Friend Shared ReadOnly Property EgressCalculatorUrl() As String
            Get
                Return ResourceManager.GetString("EgressCalculatorUrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnterNotes() As String
            Get
                Return ResourceManager.GetString("EnterNotes", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The message text is returned unformatted. If the caller passes a Nothing argument to
        ''' String.Format for a {0} placeholder, that argument is rendered as empty text.
        ''' </summary>
        Friend Shared ReadOnly Property EntityId_0_CouldNotBeFoundOrWasEmpty() As String
            Get
                Return ResourceManager.GetString("EntityId_0_CouldNotBeFoundOrWasEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportToDXFFile() As String
            Get
                Return ResourceManager.GetString("ExportToDXFFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ForThisOrder() As String
            Get
                Return ResourceManager.GetString("ForThisOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ForThisQuote() As String
            Get
                Return ResourceManager.GetString("ForThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HowManyClones() As String
            Get
                Return ResourceManager.GetString("HowManyClones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HowManyCopiesDoYouWantToMakeOfTheSelectedLineItem() As String
            Get
                Return ResourceManager.GetString("HowManyCopiesDoYouWantToMakeOfTheSelectedLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ImportingMeasurementData() As String
            Get
                Return ResourceManager.GetString("ImportingMeasurementData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ImportPerfectFitMeasurementFile() As String
            Get
                Return ResourceManager.GetString("ImportPerfectFitMeasurementFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InstallationMaterial() As String
            Get
                Return ResourceManager.GetString("InstallationMaterial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IsNotOnTheListOfCustomers() As String
            Get
                Return ResourceManager.GetString("IsNotOnTheListOfCustomers", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' These three keys differ only in their final digit. A mistyped digit in a literal
        ''' silently returns a different entry, or Nothing, without any error.
        ''' </summary>
        Friend Shared ReadOnly Property Lineitem_0_1() As String
            Get
                Return ResourceManager.GetString("Lineitem_0_1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Lineitem_0_2() As String
            Get
                Return ResourceManager.GetString("Lineitem_0_2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Lineitem_0_4() As String
            Get
                Return ResourceManager.GetString("Lineitem_0_4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MeasurementDataImportResults() As String
            Get
                Return ResourceManager.GetString("MeasurementDataImportResults", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The value is returned verbatim, and nothing here checks its shape. Any structure that
        ''' consumers expect from this text must survive translation in every culture file.
        ''' </summary>
        Friend Shared ReadOnly Property MeasurementFilesFilter() As String
            Get
                Return ResourceManager.GetString("MeasurementFilesFilter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MeasurementsWereImportedForTheFollowingDoors() As String
            Get
                Return ResourceManager.GetString("MeasurementsWereImportedForTheFollowingDoors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Modified_0_() As String
            Get
                Return ResourceManager.GetString("Modified_0_", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' A very short key like this one must still match the resource entry exactly, including
        ''' case.
        ''' </summary>
        Friend Shared ReadOnly Property NA() As String
            Get
                Return ResourceManager.GetString("NA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NetTotal() As String
            Get
                Return ResourceManager.GetString("NetTotal", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Together with OneLineItem and NoLineItems, this key provides separate texts for many,
        ''' one and zero items. Picking one by count happens outside this class.
        ''' </summary>
        Friend Shared ReadOnly Property NLineItems() As String
            Get
                Return ResourceManager.GetString("NLineItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoCatalogsAvailable() As String
            Get
                Return ResourceManager.GetString("NoCatalogsAvailable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoDescriptionAvailable() As String
            Get
                Return ResourceManager.GetString("NoDescriptionAvailable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoDoorCodesFromThisOrderCouldBeFoundInThePerfectFitMeasurementFile() As String
            Get
                Return ResourceManager.GetString("NoDoorCodesFromThisOrderCouldBeFoundInThePerfectFitMeasurementFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoLineItems() As String
            Get
                Return ResourceManager.GetString("NoLineItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NonELTAVEXItem() As String
            Get
                Return ResourceManager.GetString("NonELTAVEXItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTENotesAreNOTINCLUDEDInTheOrderTransferredTo_0_() As String
            Get
                Return ResourceManager.GetString("NOTENotesAreNOTINCLUDEDInTheOrderTransferredTo_0_", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This key is paired with OneUnit so that each culture can word plural and singular
        ''' independently.
        ''' </summary>
        Friend Shared ReadOnly Property NUnits() As String
            Get
                Return ResourceManager.GetString("NUnits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Ok() As String
            Get
                Return ResourceManager.GetString("Ok", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneLineItem() As String
            Get
                Return ResourceManager.GetString("OneLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneUnit() As String
            Get
                Return ResourceManager.GetString("OneUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Order() As String
            Get
                Return ResourceManager.GetString("Order", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PartNumbersNotFound() As String
            Get
                Return ResourceManager.GetString("PartNumbersNotFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasteLineItem() As String
            Get
                Return ResourceManager.GetString("PasteLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasteLineItems() As String
            Get
                Return ResourceManager.GetString("PasteLineItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Payment() As String
            Get
                Return ResourceManager.GetString("Payment", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterTheSoldToCustomerName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheSoldToCustomerName", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The figure in the key name is only part of the identifier, and this class checks no
        ''' length. Changing the limit stated in the message means editing the text in each culture
        ''' file, while the key can stay as it is.
        ''' </summary>
        Friend Shared ReadOnly Property PleaseLimitTheNameTo20CharactersOrLess() As String
            Get
                Return ResourceManager.GetString("PleaseLimitTheNameTo20CharactersOrLess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectACustomerFromTheList() As String
            Get
                Return ResourceManager.GetString("PleaseSelectACustomerFromTheList", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The literal must match the resource key character for character, including spelling.
        ''' Correcting the spelling only here, without renaming the resource entry, makes this
        ''' property return Nothing.
        ''' </summary>
        Friend Shared ReadOnly Property PleaseSelectTheItemWhoseProperiesYouWantToEdit() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTheItemWhoseProperiesYouWantToEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PriceVersion_0_ActiveCatalogOnly() As String
            Get
                Return ResourceManager.GetString("PriceVersion_0_ActiveCatalogOnly", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This property only returns text. Whether a price version counts as expired is decided
        ''' wherever this message is shown.
        ''' </summary>
        Friend Shared ReadOnly Property PriceVersionExpired() As String
            Get
                Return ResourceManager.GetString("PriceVersionExpired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProblemWithLineItem() As String
            Get
                Return ResourceManager.GetString("ProblemWithLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property QuickQuoteApplicatorGunSpam() As String
            Get
                Return ResourceManager.GetString("QuickQuoteApplicatorGunSpam", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Quote() As String
            Get
                Return ResourceManager.GetString("Quote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReYour_0_1_() As String
            Get
                Return ResourceManager.GetString("ReYour_0_1_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SalesReps() As String
            Get
                Return ResourceManager.GetString("SalesReps", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This is one of four separate send-option entries, so each option can be worded
        ''' independently in every culture.
        ''' </summary>
        Friend Shared ReadOnly Property SendAsBothPdfEtx() As String
            Get
                Return ResourceManager.GetString("SendAsBothPdfEtx", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SendAsBothPdfQqe() As String
            Get
                Return ResourceManager.GetString("SendAsBothPdfQqe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SendAsExportedQuoteETX() As String
            Get
                Return ResourceManager.GetString("SendAsExportedQuoteETX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SendAsExportedQuoteQQE() As String
            Get
                Return ResourceManager.GetString("SendAsExportedQuoteQQE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StoreDeposit() As String
            Get
                Return ResourceManager.GetString("StoreDeposit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingDoorsHaveMeasurementsThatNeedToBeVerified() As String
            Get
                Return ResourceManager.GetString("TheFollowingDoorsHaveMeasurementsThatNeedToBeVerified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingDoorsHaveNotBeenMeasuredYet() As String
            Get
                Return ResourceManager.GetString("TheFollowingDoorsHaveNotBeenMeasuredYet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingLinesWillBeDeleted() As String
            Get
                Return ResourceManager.GetString("TheFollowingLinesWillBeDeleted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheMeasurementFileYouSelectedIsNotValid() As String
            Get
                Return ResourceManager.GetString("TheMeasurementFileYouSelectedIsNotValid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThePriceVersionCanBeUpdatedBy() As String
            Get
                Return ResourceManager.GetString("ThePriceVersionCanBeUpdatedBy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThereIsAProblemWithLineItem() As String
            Get
                Return ResourceManager.GetString("ThereIsAProblemWithLineItem", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This is a distinct entry from ThereIsAProblemWithLineItem and, unlike that one, is keyed
        ''' for a placeholder. Swapping the two at a call site changes whether formatting arguments
        ''' are needed.
        ''' </summary>
        Friend Shared ReadOnly Property ThereIsAProblemWithLineItem_0_DueToInvalidSublines() As String
            Get
                Return ResourceManager.GetString("ThereIsAProblemWithLineItem_0_DueToInvalidSublines", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheSelectedPriceVersionForTheFollowingCatalogIsNoLongerValid() As String
            Get
                Return ResourceManager.GetString("TheSelectedPriceVersionForTheFollowingCatalogIsNoLongerValid", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The plural counterpart of the single-catalog message is a separate entry. The caller
        ''' chooses between them according to how many catalogs it reports.
        ''' </summary>
        Friend Shared ReadOnly Property TheSelectedPriceVersionsForTheFollowingCatalogsAreNoLongerValid() As String
            Get
                Return ResourceManager.GetString("TheSelectedPriceVersionsForTheFollowingCatalogsAreNoLongerValid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisFunctionIsNotAvailableForMainLineUnits() As String
            Get
                Return ResourceManager.GetString("ThisFunctionIsNotAvailableForMainLineUnits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisItemIsMissingPerfectFitMeasurementData() As String
            Get
                Return ResourceManager.GetString("ThisItemIsMissingPerfectFitMeasurementData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisLineItemCannotBeOpenedBecauseEntityIsNoLongerAvailable() As String
            Get
                Return ResourceManager.GetString("ThisLineItemCannotBeOpenedBecauseEntityIsNoLongerAvailable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisLineItemCannotBeOpenedBecauseItsCatalogIsNotAvailable() As String
            Get
                Return ResourceManager.GetString("ThisLineItemCannotBeOpenedBecauseItsCatalogIsNotAvailable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisLineItemCannotBeOpenedBecauseItUsesAProductTypeThatIsNoLongerAvailable() As String
            Get
                Return ResourceManager.GetString("ThisLineItemCannotBeOpenedBecauseItUsesAProductTypeThatIsNoLongerAvailable", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The catalog name is not inserted here. The caller formats the returned text with the
        ''' name it wants to show.
        ''' </summary>
        Friend Shared ReadOnly Property ThisLineItemCannotBeOpenedBecauseThe_0_CatalogIsNotEnabledByYourLicenseFile() As String
            Get
                Return ResourceManager.GetString("ThisLineItemCannotBeOpenedBecauseThe_0_CatalogIsNotEnabledByYourLicenseFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisLineItemGettingErrorOutput() As String
            Get
                Return ResourceManager.GetString("ThisLineItemGettingErrorOutput", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' As with the earlier misspelled key, the literal has to stay identical to the entry name
        ''' in the resource files for the lookup to succeed.
        ''' </summary>
        Friend Shared ReadOnly Property ThisQuoteContainsLineItemsNologer() As String
            Get
                Return ResourceManager.GetString("ThisQuoteContainsLineItemsNologer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteHasNoLineItemsInThe_0_CatalogChangeAllRequiresAtLeastOneLineItem() As String
            Get
                Return ResourceManager.GetString("ThisQuoteHasNoLineItemsInThe_0_CatalogChangeAllRequiresAtLeastOneLineItem", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Keyed for two placeholders. A caller that formats this text with fewer arguments than
        ''' the translation's highest placeholder index needs gets a FormatException.
        ''' </summary>
        Friend Shared ReadOnly Property Unit_0_1_InvalidDueToChangesInTheProductGroupOrGenericItemNotFound() As String
            Get
                Return ResourceManager.GetString("Unit_0_1_InvalidDueToChangesInTheProductGroupOrGenericItemNotFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UpdateLineItemDiscounts() As String
            Get
                Return ResourceManager.GetString("UpdateLineItemDiscounts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WeRecommendThatYouAddInstallationMaterialsToThisOrder() As String
            Get
                Return ResourceManager.GetString("WeRecommendThatYouAddInstallationMaterialsToThisOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WouldYouLikeToSaveThisQuote() As String
            Get
                Return ResourceManager.GetString("WouldYouLikeToSaveThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property YouHaveMadeChangesToYourQuoteWhichMayAffectTheInstallationMaterialQuantities() As String
            Get
                Return ResourceManager.GetString("YouHaveMadeChangesToYourQuoteWhichMayAffectTheInstallationMaterialQuantities", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property YouMustAccessTheSublineToExportItsDXF() As String
            Get
                Return ResourceManager.GetString("YouMustAccessTheSublineToExportItsDXF", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Like every entry, the returned text reflects resourceCulture at the moment of the call,
        ''' not the culture in effect when the manager was created.
        ''' </summary>
        Friend Shared ReadOnly Property YouMustSelectAFolderThatExists() As String
            Get
                Return ResourceManager.GetString("YouMustSelectAFolderThatExists", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
