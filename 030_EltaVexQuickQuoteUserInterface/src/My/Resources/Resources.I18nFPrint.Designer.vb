Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nFOptions
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFOptions", GetType(I18nFOptions).Assembly)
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
        
        Friend Shared ReadOnly Property ADatabaseNameHasNotBeenSpecified() As String
            Get
                Return ResourceManager.GetString("ADatabaseNameHasNotBeenSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AddressBookFilter() As String
            Get
                Return ResourceManager.GetString("AddressBookFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AdvancedSettings() As String
            Get
                Return ResourceManager.GetString("AdvancedSettings", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Allowed() As String
            Get
                Return ResourceManager.GetString("Allowed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnUnknownErrorHasOccurredWhileValidatingTheQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("AnUnknownErrorHasOccurredWhileValidatingTheQuoteDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AreYouSureYouWantToRemoveYourCompanyLogoFromThePrintout() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToRemoveYourCompanyLogoFromThePrintout", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AServerNameHasNotBeenSpecified() As String
            Get
                Return ResourceManager.GetString("AServerNameHasNotBeenSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AUserNameIsRequiredForSQLAuthentication() As String
            Get
                Return ResourceManager.GetString("AUserNameIsRequiredForSQLAuthentication", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CatalogIsEnabled() As String
            Get
                Return ResourceManager.GetString("CatalogIsEnabled", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Catalogs() As String
            Get
                Return ResourceManager.GetString("Catalogs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ChooseTheDefaultCatalogForNewQuotes() As String
            Get
                Return ResourceManager.GetString("ChooseTheDefaultCatalogForNewQuotes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfigureThe_0_CustomExportProvider() As String
            Get
                Return ResourceManager.GetString("ConfigureThe_0_CustomExportProvider", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Current() As String
            Get
                Return ResourceManager.GetString("Current", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiscountsWereChangedForThe_0_Catalog() As String
            Get
                Return ResourceManager.GetString("DiscountsWereChangedForThe_0_Catalog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiscountsWereChangedForTheFollowingCatalogs() As String
            Get
                Return ResourceManager.GetString("DiscountsWereChangedForTheFollowingCatalogs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DoYouWantToUpdateTheCorrespondingDiscountsInYourCustomerList() As String
            Get
                Return ResourceManager.GetString("DoYouWantToUpdateTheCorrespondingDiscountsInYourCustomerList", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileLocations() As String
            Get
                Return ResourceManager.GetString("FileLocations", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HeaderInformation() As String
            Get
                Return ResourceManager.GetString("HeaderInformation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HiddenDontAskMeAgainMessagesSuccessfullyResetToDisplay() As String
            Get
                Return ResourceManager.GetString("HiddenDontAskMeAgainMessagesSuccessfullyResetToDisplay", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImageFilesFilter() As String
            Get
                Return ResourceManager.GetString("ImageFilesFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidProxySpecified() As String
            Get
                Return ResourceManager.GetString("InvalidProxySpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property License() As String
            Get
                Return ResourceManager.GetString("License", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LicenseFileCreatedOn_0_() As String
            Get
                Return ResourceManager.GetString("LicenseFileCreatedOn_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Maximum() As String
            Get
                Return ResourceManager.GetString("Maximum", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mc_MsgFolderIsMIDEVIOTemp() As String
            Get
                Return ResourceManager.GetString("mc_MsgFolderIsMIDEVIOTemp", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mc_MsgInvalidCustDB() As String
            Get
                Return ResourceManager.GetString("mc_MsgInvalidCustDB", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mc_MsgInvalidCustNum() As String
            Get
                Return ResourceManager.GetString("mc_MsgInvalidCustNum", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mc_MsgInvalidLicense() As String
            Get
                Return ResourceManager.GetString("mc_MsgInvalidLicense", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mc_MsgInvalidLogin() As String
            Get
                Return ResourceManager.GetString("mc_MsgInvalidLogin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mc_MsgInvalidQuotesDB() As String
            Get
                Return ResourceManager.GetString("mc_MsgInvalidQuotesDB", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mc_MsgInvalidSiteID() As String
            Get
                Return ResourceManager.GetString("mc_MsgInvalidSiteID", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mc_MsgMissingFolder() As String
            Get
                Return ResourceManager.GetString("mc_MsgMissingFolder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mc_MsgRestartMIDEVIOForAllChangesToTakeEffect() As String
            Get
                Return ResourceManager.GetString("mc_MsgRestartMIDEVIOForAllChangesToTakeEffect", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mc_MsgRestartMIDEVIOForChangeToTakeEffect() As String
            Get
                Return ResourceManager.GetString("mc_MsgRestartMIDEVIOForChangeToTakeEffect", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Minimum() As String
            Get
                Return ResourceManager.GetString("Minimum", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property No() As String
            Get
                Return ResourceManager.GetString("No", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property No_0_ProductLineWasSelectedPleaseSelectAProductLineFromTheList() As String
            Get
                Return ResourceManager.GetString("No_0_ProductLineWasSelectedPleaseSelectAProductLineFromTheList", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property No_0_SupplierWasSelectedPleaseSelectASupplierFromTheList() As String
            Get
                Return ResourceManager.GetString("No_0_SupplierWasSelectedPleaseSelectASupplierFromTheList", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoAddressBookHasBeenSpecified() As String
            Get
                Return ResourceManager.GetString("NoAddressBookHasBeenSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoCustomerNumberHasBeenEnteredPleaseEnterYourELTAVEXCustomerNumber() As String
            Get
                Return ResourceManager.GetString("NoCustomerNumberHasBeenEnteredPleaseEnterYourELTAVEXCustomerNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoQuoteDatabaseHasBeenSpecified() As String
            Get
                Return ResourceManager.GetString("NoQuoteDatabaseHasBeenSpecified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NotAllowed() As String
            Get
                Return ResourceManager.GetString("NotAllowed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OpenAddressBook() As String
            Get
                Return ResourceManager.GetString("OpenAddressBook", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OpenImageFile() As String
            Get
                Return ResourceManager.GetString("OpenImageFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OpenQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("OpenQuoteDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterAProxyServerInTheFormatServerNamePort() As String
            Get
                Return ResourceManager.GetString("PleaseEnterAProxyServerInTheFormatServerNamePort", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheAddressThatWillBeUsedWhenExportingQuotesAndOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheAddressThatWillBeUsedWhenExportingQuotesAndOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheCityThatWillBeUsedWhenExportingQuotesAndOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheCityThatWillBeUsedWhenExportingQuotesAndOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheCompanyNameThatWillBeUsedWhenExportingQuotesAndOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheCompanyNameThatWillBeUsedWhenExportingQuotesAndOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterThePostalZipCodeThatWillBeUsedWhenExportingQuotesAndOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterThePostalZipCodeThatWillBeUsedWhenExportingQuotesAndOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheStateThatWillBeUsedWhenExportingQuotesAndOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheStateThatWillBeUsedWhenExportingQuotesAndOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheTelephoneNumberThatWillBeUsedWhenExportingQuotesAndOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheTelephoneNumberThatWillBeUsedWhenExportingQuotesAndOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseMakeSureTheCompanyAddressHasNoMoreThanFiveLines() As String
            Get
                Return ResourceManager.GetString("PleaseMakeSureTheCompanyAddressHasNoMoreThanFiveLines", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseSelectAtLeastOneProductCatalog() As String
            Get
                Return ResourceManager.GetString("PleaseSelectAtLeastOneProductCatalog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrintSetup() As String
            Get
                Return ResourceManager.GetString("PrintSetup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Quote() As String
            Get
                Return ResourceManager.GetString("Quote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuotePreferences() As String
            Get
                Return ResourceManager.GetString("QuotePreferences", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RemoveLogo() As String
            Get
                Return ResourceManager.GetString("RemoveLogo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ReplacementOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RoeCompanyInfoLayout() As String
            Get
                Return ResourceManager.GetString("RoeCompanyInfoLayout", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ROETransfer() As String
            Get
                Return ResourceManager.GetString("ROETransfer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectAFolderForDownloadingQuickQuoteUpdates() As String
            Get
                Return ResourceManager.GetString("SelectAFolderForDownloadingQuickQuoteUpdates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectAFolderWhichContainsQuotesToImport() As String
            Get
                Return ResourceManager.GetString("SelectAFolderWhichContainsQuotesToImport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectTheCustomExportProviderYouWishToUse() As String
            Get
                Return ResourceManager.GetString("SelectTheCustomExportProviderYouWishToUse", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectTheFolderForArchivedQuotes() As String
            Get
                Return ResourceManager.GetString("SelectTheFolderForArchivedQuotes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectTheFolderForCreatingExportedQuotes() As String
            Get
                Return ResourceManager.GetString("SelectTheFolderForCreatingExportedQuotes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServiceOrder() As String
            Get
                Return ResourceManager.GetString("ServiceOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Settings() As String
            Get
                Return ResourceManager.GetString("Settings", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SystemDefault() As String
            Get
                Return ResourceManager.GetString("SystemDefault", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheAddressBookWasNotChanged() As String
            Get
                Return ResourceManager.GetString("TheAddressBookWasNotChanged", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheAddressBookYouSelectedDoesNotExist() As String
            Get
                Return ResourceManager.GetString("TheAddressBookYouSelectedDoesNotExist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheCustomerNumberYouEnteredCouldNotBeValidated() As String
            Get
                Return ResourceManager.GetString("TheCustomerNumberYouEnteredCouldNotBeValidated", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheDiscountMustBeGreaterThan200AndLessThan100() As String
            Get
                Return ResourceManager.GetString("TheDiscountMustBeGreaterThan200AndLessThan100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheLogoImageFileHasBeenMovedOrDoesNotExist() As String
            Get
                Return ResourceManager.GetString("TheLogoImageFileHasBeenMovedOrDoesNotExist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuoteDatabaseWasNotChanged() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseWasNotChanged", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuoteDatabaseYouSelectedDoesNotExist() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseYouSelectedDoesNotExist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuoteDatabaseYouSelectedIsReadOnly() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseYouSelectedIsReadOnly", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheSqlQuoteDatabaseYouSelectedDoesNotExist() As String
            Get
                Return ResourceManager.GetString("TheSqlQuoteDatabaseYouSelectedDoesNotExist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheStandardDiscountMustNotBeLessThanZeroAndMustBeLessThan100() As String
            Get
                Return ResourceManager.GetString("TheStandardDiscountMustNotBeLessThanZeroAndMustBeLessThan100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheTaxRateMustNotBeLessThanZeroAndMustBeLessThan100() As String
            Get
                Return ResourceManager.GetString("TheTaxRateMustNotBeLessThanZeroAndMustBeLessThan100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheValueYouEnteredDoesnTAppearToBeANumberPleaseMakeSureTheDiscountIsNumeric() As String
            Get
                Return ResourceManager.GetString("TheValueYouEnteredDoesnTAppearToBeANumberPleaseMakeSureTheDiscountIsNumeric", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheValueYouEnteredDoesnTAppearToBeANumberPleaseMakeSureTheNextQuoteNumberIsNumeric() As String
            Get
                Return ResourceManager.GetString("TheValueYouEnteredDoesnTAppearToBeANumberPleaseMakeSureTheNextQuoteNumberIsNumeric", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheValueYouEnteredDoesnTAppearToBeANumberPleaseMakeSureTheStandardDiscountIsNumeric() As String
            Get
                Return ResourceManager.GetString("TheValueYouEnteredDoesnTAppearToBeANumberPleaseMakeSureTheStandardDiscountIsNumeric", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheValueYouEnteredDoesnTAppearToBeANumberPleaseMakeSureTheTaxRateIsNumeric() As String
            Get
                Return ResourceManager.GetString("TheValueYouEnteredDoesnTAppearToBeANumberPleaseMakeSureTheTaxRateIsNumeric", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisIsTheDefaultCatalogForNewQuotes() As String
            Get
                Return ResourceManager.GetString("ThisIsTheDefaultCatalogForNewQuotes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TransferOrdersToEltaVex() As String
            Get
                Return ResourceManager.GetString("TransferOrdersToEltaVex", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateDiscounts() As String
            Get
                Return ResourceManager.GetString("UpdateDiscounts", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Yes() As String
            Get
                Return ResourceManager.GetString("Yes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouAreCurrentlyUsingANetworkSQLServerQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("YouAreCurrentlyUsingANetworkSQLServerQuoteDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouDoNotHaveTheNecessaryAccessToTheInformationInTheSelectedQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("YouDoNotHaveTheNecessaryAccessToTheInformationInTheSelectedQuoteDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouHaveSelectedAQuotesDatabaseOnARemoteComputer() As String
            Get
                Return ResourceManager.GetString("YouHaveSelectedAQuotesDatabaseOnARemoteComputer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouMustSelectAMSAccess2007Database() As String
            Get
                Return ResourceManager.GetString("YouMustSelectAMSAccess2007Database", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YourTaxInformationHasChangedWouldYouLikeToUpdateAllYourCustomersWithThisNewInformation() As String
            Get
                Return ResourceManager.GetString("YourTaxInformationHasChangedWouldYouLikeToUpdateAllYourCustomersWithThisNewInformat" & _ 
                        "ion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouSelectedADatabaseWhichDoesNotAppearToContainAQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("YouSelectedADatabaseWhichDoesNotAppearToContainAQuoteDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouSelectedAFileWhichAppearsToContainAQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("YouSelectedAFileWhichAppearsToContainAQuoteDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouSelectedAFileWhichDoesNotAppearToContainAnAddressBook() As String
            Get
                Return ResourceManager.GetString("YouSelectedAFileWhichDoesNotAppearToContainAnAddressBook", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouSelectedAFileWhichDoesNotAppearToContainAQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("YouSelectedAFileWhichDoesNotAppearToContainAQuoteDatabase", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
