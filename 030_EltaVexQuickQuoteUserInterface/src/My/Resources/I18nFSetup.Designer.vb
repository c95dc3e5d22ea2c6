Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nFSetup
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New
        End Sub
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFSetup", GetType(I18nFSetup).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property ANewQuoteDatabaseCouldNotBeCreated() As String
            Get
                Return ResourceManager.GetString("ANewQuoteDatabaseCouldNotBeCreated", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ANewQuotesDatabaseWillBeCreatedFromYourPreviousVersionOfQuickQuote() As String
            Get
                Return ResourceManager.GetString("ANewQuotesDatabaseWillBeCreatedFromYourPreviousVersionOfQuickQuote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnUnknownErrorHasOccurredWhileValidatingTheQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("AnUnknownErrorHasOccurredWhileValidatingTheQuoteDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AQuoteDatabaseCouldNotBeCreatedAt_0_PleaseSelectOrEnterADifferentQuoteDatabaseLocation() As String
            Get
                Return ResourceManager.GetString("AQuoteDatabaseCouldNotBeCreatedAt_0_PleaseSelectOrEnterADifferentQuoteDatabaseLocatio" & _ 
                        "n", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Archive() As String
            Get
                Return ResourceManager.GetString("Archive", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AValidQuotesDatabaseWasFoundAndWillBeUsedInstead() As String
            Get
                Return ResourceManager.GetString("AValidQuotesDatabaseWasFoundAndWillBeUsedInstead", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelRequest() As String
            Get
                Return ResourceManager.GetString("CancelRequest", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatabaseFilesFilter() As String
            Get
                Return ResourceManager.GetString("DatabaseFilesFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DoesNotHaveAllTheInformationItNeedsToRun() As String
            Get
                Return ResourceManager.GetString("DoesNotHaveAllTheInformationItNeedsToRun", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Export() As String
            Get
                Return ResourceManager.GetString("Export", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Import() As String
            Get
                Return ResourceManager.GetString("Import", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidArchiveAndExportDirectoryPaths() As String
            Get
                Return ResourceManager.GetString("InvalidArchiveAndExportDirectoryPaths", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidArchiveAndImportDirectoryPaths() As String
            Get
                Return ResourceManager.GetString("InvalidArchiveAndImportDirectoryPaths", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidArchiveDirectoryPath() As String
            Get
                Return ResourceManager.GetString("InvalidArchiveDirectoryPath", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidArchiveExportAndImportDirectoryPaths() As String
            Get
                Return ResourceManager.GetString("InvalidArchiveExportAndImportDirectoryPaths", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidExportAndImportDirectoryPaths() As String
            Get
                Return ResourceManager.GetString("InvalidExportAndImportDirectoryPaths", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidExportDirectoryPath() As String
            Get
                Return ResourceManager.GetString("InvalidExportDirectoryPath", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidImportDirectoryPath() As String
            Get
                Return ResourceManager.GetString("InvalidImportDirectoryPath", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LicenseFilesFilter() As String
            Get
                Return ResourceManager.GetString("LicenseFilesFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoQuoteDatabaseHasBeenSpecifiedPleaseSelectOrEnterTheNameOfAQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("NoQuoteDatabaseHasBeenSpecifiedPleaseSelectOrEnterTheNameOfAQuoteDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheAddressThatWillBeUsedWhenTransferringOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheAddressThatWillBeUsedWhenTransferringOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheCityThatWillBeUsedWhenTransferringOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheCityThatWillBeUsedWhenTransferringOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheCompanyNameThatWillBeUsedWhenTransferringOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheCompanyNameThatWillBeUsedWhenTransferringOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterThePostalZipCodeThatWillBeUsedWhenTransferringOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterThePostalZipCodeThatWillBeUsedWhenTransferringOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheStateThatWillBeUsedWhenTransferringOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheStateThatWillBeUsedWhenTransferringOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheTelephoneNumberThatWillBeUsedWhenTransferringOrders() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheTelephoneNumberThatWillBeUsedWhenTransferringOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectExistingQuotesDatabase() As String
            Get
                Return ResourceManager.GetString("SelectExistingQuotesDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectFolderForArchivedQuotes() As String
            Get
                Return ResourceManager.GetString("SelectFolderForArchivedQuotes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectFolderForExport() As String
            Get
                Return ResourceManager.GetString("SelectFolderForExport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectFolderForImport() As String
            Get
                Return ResourceManager.GetString("SelectFolderForImport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectNewLicenseFile() As String
            Get
                Return ResourceManager.GetString("SelectNewLicenseFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectNewQuotesDatabase() As String
            Get
                Return ResourceManager.GetString("SelectNewQuotesDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property The_0_CatalogMustHaveASupplierToBeValid() As String
            Get
                Return ResourceManager.GetString("The_0_CatalogMustHaveASupplierToBeValid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheDatabaseCouldNotBeCreatedDueToAMissingFile() As String
            Get
                Return ResourceManager.GetString("TheDatabaseCouldNotBeCreatedDueToAMissingFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheFileYouSelectedDoesNotAppearToContainAValid_0_License() As String
            Get
                Return ResourceManager.GetString("TheFileYouSelectedDoesNotAppearToContainAValid_0_License", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheFollowingCatalogsMustHaveSuppliersToBeValid_0_() As String
            Get
                Return ResourceManager.GetString("TheFollowingCatalogsMustHaveSuppliersToBeValid_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheELTAVEXCustomerNumberYouEnteredCouldNotBeVerified() As String
            Get
                Return ResourceManager.GetString("TheELTAVEXCustomerNumberYouEnteredCouldNotBeVerified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheLicenseInformationWasGeneratedSuccessfully() As String
            Get
                Return ResourceManager.GetString("TheLicenseInformationWasGeneratedSuccessfully", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheLicenseInformationWasGeneratedSuccessfullyQuickQuoteWillUpdateYourCustomerNumberToMatchTheLicenseInformation() As String
            Get
                Return ResourceManager.GetString("TheLicenseInformationWasGeneratedSuccessfullyQuickQuoteWillUpdateYourCustomerNumberTo" & _ 
                        "MatchTheLicenseInformation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuoteDatabaseCouldNotBeConnectedTo() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseCouldNotBeConnectedTo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuoteDatabaseDoesNotAppearToBeValid() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseDoesNotAppearToBeValid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuoteDatabaseIsUnreachable() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseIsUnreachable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuoteDatabaseYouSelectedDoesNotExistOrIsUnreachable() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseYouSelectedDoesNotExistOrIsUnreachable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuoteDatabaseYouSelectedIsReadOnly() As String
            Get
                Return ResourceManager.GetString("TheQuoteDatabaseYouSelectedIsReadOnly", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuotesDatabaseLocatedAt_1_IsMissingOrInaccessibleANewQuotesDatabaseWillBeCreatedAt_2_() As String
            Get
                Return ResourceManager.GetString("TheQuotesDatabaseLocatedAt_1_IsMissingOrInaccessibleANewQuotesDatabaseWillBeCreatedAt" & _ 
                        "_2_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheStationIDMustContain_0_LettersToBeValid() As String
            Get
                Return ResourceManager.GetString("TheStationIDMustContain_0_LettersToBeValid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WelcomeToTheSetupWizard() As String
            Get
                Return ResourceManager.GetString("WelcomeToTheSetupWizard", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WhichCatalogsWillYouBeUsingToTransferOrdersToELTAVEX() As String
            Get
                Return ResourceManager.GetString("WhichCatalogsWillYouBeUsingToTransferOrdersToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WillYouBeTransferring_0_OrdersToELTAVEX() As String
            Get
                Return ResourceManager.GetString("WillYouBeTransferring_0_OrdersToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WouldYouLikeToUseYourLocalDatabaseInstead() As String
            Get
                Return ResourceManager.GetString("WouldYouLikeToUseYourLocalDatabaseInstead", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouCanUseTheOptionsScreenToSelectADifferentQuotesDatabaseAtAnyTime() As String
            Get
                Return ResourceManager.GetString("YouCanUseTheOptionsScreenToSelectADifferentQuotesDatabaseAtAnyTime", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouDoNotHaveTheNecessaryAccessToTheInformationInTheQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("YouDoNotHaveTheNecessaryAccessToTheInformationInTheQuoteDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YourLicenseFileDoesNotAllowYouToTransferOrdersToELTAVEX() As String
            Get
                Return ResourceManager.GetString("YourLicenseFileDoesNotAllowYouToTransferOrdersToELTAVEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YourOriginalQuoteDatabaseCouldNotBeFound() As String
            Get
                Return ResourceManager.GetString("YourOriginalQuoteDatabaseCouldNotBeFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouSelectedAFileWhichDoesNotAppearToContainAQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("YouSelectedAFileWhichDoesNotAppearToContainAQuoteDatabase", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
