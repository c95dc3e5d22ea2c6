' Declares the application settings, mostly as read-write properties, plus methods that read and
' write program settings by section and key. Most members are plain strings, Booleans or integers.
' A few are indexed, by a message title or by a tax index, and several are typed by enums or by
' framework types such as Guid and PaperKind. Each ReadProgramSetting overload returns the same
' type as the default it is given, while WriteProgramSetting takes only a String value.
Imports EltaVex.QuickQuote.Interfaces

Namespace Interfaces
    Public Interface ISettings
#Region "Properties"

        Property AccrueTax2ToTax1() As Boolean

        Property Address() As String
        Property ArchiveFolder() As String

        Property AutoImportCustomers() As Boolean
        Property CatalogCodeList() As String
        Property AutoCheckForUpdates() As Boolean
        Property AutoDownloadUpdates() As Boolean
        Property CollectDebugInfo() As Boolean
        Property Company() As String
        Property CompressSavedETXFiles() As Boolean
        Property CustomerDB() As String
        Property CustomerDBBackup() As String

        Property CustomExportProviderName() As String
        Property CustomExportProviderPath() As String
        Property CustomExportProviderType() As String
        Property CustomExportProviderData() As String

        Property CondenseMullSubItemDescription() As Boolean

        Property ConvertToOrderEnabled() As Boolean
        Property Copies() As Integer
        Property CopyOrderNumberToPoOnConvertToOrder() As Boolean
        Property CurrentFilter() As String
        Property CustAddress() As String
        Property CustCity() As String
        Property CustEmailAddress() As String
        Property CustInfoFile() As String
        Property CustName() As String
        Property CustNum() As String
        Property CustPhone() As String
        Property CustState() As String
        Property CustZip() As String
        Property DaysBetweenBackups() As Integer
        ''' <summary>
        ''' Because Guid is a value type, DefaultCatalogID can never return Nothing; assigning
        ''' Nothing to it stores Guid.Empty.
        ''' </summary>
        Property DefaultCatalogID() As Guid

        Property DefaultNewQuoteType() As DefaultNewQuoteTypes

        ''' <summary>
        ''' As the Default property, DontShowThisMessageAgain is read or set as settings(title),
        ''' keyed by a message title.
        ''' </summary>
        Default Property DontShowThisMessageAgain(title As String) As Boolean


        Property MIDEVIOOrderEngineMDB() As String
        Property MIDEVIOOrderEngineMDBBackup() As String

        Property ExportFolder() As String
        Property ExportMethod() As ExportMethods
        ''' <summary>
        ''' Filters is the only read-only member of ISettings, so the filter collection itself
        ''' cannot be replaced through this interface.
        ''' </summary>
        ReadOnly Property Filters() As IFilterCollection
        Property Footer() As String
        Property HideJWLogo() As Boolean

        Property HideUnavailableQuotesOrders() As Boolean
        Property ImportAsQuotes() As Boolean
        Property ImportedQuoteIdentifiers() As String
        Property ImportFolder() As String
        Property LastMeasurementDeviceExportFolder() As String
        Property LicenseData() As String
        Property LicenseFilePath() As String
        Property LineItemPictures() As Boolean
        Property LineOptions() As Integer
        Property LogLevel() As ErrorLoggingLevel

        Property LogoFilePath() As String


        Property MullSubPictures() As Boolean

        Property MullSubPrices() As Boolean

        Property MullSubs() As Boolean
        Property NetworkDBPropertyData() As String
        ''' <summary>
        ''' PaperSize uses the System.Drawing.Printing.PaperKind enum, which holds its named paper
        ''' sizes but will also accept any integer cast to it.
        ''' </summary>
        Property PaperSize() As System.Drawing.Printing.PaperKind
        Property PictureLocationType() As PictureLocationTypes
        Property PictureScaleType() As PictureScaleTypes
        Property PictureScaleMeasurementType() As PictureScaleMeasurementTypes
        Property PriceOptions() As Integer

        Property PrintComponentPrices() As Boolean
        Property PrinterName() As String


        Property PrintAppropriateProtectiondata() As Boolean
        Property PrintPerformanceData() As Boolean
        Property PrintWarrantyInformation() As Boolean

        ''' <summary>
        ''' DoNotShowMeAgain is a single Boolean, separate from the per-title
        ''' DontShowThisMessageAgain flags.
        ''' </summary>
        Property DoNotShowMeAgain() As Boolean
        Property PrintSummaryOnly() As Boolean

        Property PromptForConstructionTypeOnCreate() As Boolean
        Property ProxyServer() As String
        Property ProxyType() As Integer
        Property QuoteScreenAutoShowHeader() As Boolean
        Property QuoteDatabaseBackupFolder() As String

        Property QuoteVerifySuppliersOnOpen() As Boolean
        Property RepriceQuoteOnOpen() As Boolean

        Property RequireCustomerInformationOnQuotes() As Boolean

        Property RequirePoForExportToJw() As Boolean

        Property SiteID() As String
        ''' <summary>
        ''' TaxDescription and TaxRate are both indexed by an Integer, so each tax slot has a string
        ''' description and a Double rate, read and written by the same index.
        ''' </summary>
        Property TaxDescription(ByVal Index As Integer) As String
        Property TaxRate(ByVal Index As Integer) As Double

        Property TimesStartedSinceLastBackup() As Integer
        Property TimesStartedSinceLastCompact() As Integer
        Property TimesStartedSinceLastNonCriticalUpdateRequest() As Integer
        ''' <summary>
        ''' UILanguage is an Integer, while UICultureName further down is a string; the two are
        ''' declared independently of each other.
        ''' </summary>
        Property UILanguage() As Integer
        Property UpdateFolder() As String
        Property UseCustomExportMethod() As Boolean

        Property UseDefaultUserName() As Boolean
        Property UseExternalAddressBook() As Boolean

        Property UseFullScreen() As Boolean

        Property CovidAlert() As Boolean

        Property UseNetworkDB() As Boolean

        Property UserName() As String
        Property UseROEInfoOnReport() As Boolean

        Property ZipArchivedQuotes() As Boolean
        Property ZipBackupDB() As Boolean

        Property UICultureName() As String
        Property AutoApplyEndCustomerDiscount() As Boolean
        Property nonUSA() As Boolean
        ''' <summary>
        ''' custBlockDate, blockNextValidationDate, CommercialExpirationDate,
        ''' DealerStaffAgreementExpirationDate and DateLastChecked are typed as String, not Date, so
        ''' any parsing and date format rules fall on the code that reads them.
        ''' </summary>
        Property custBlockDate() As String
        Property blockNextValidationDate() As String
        Property FirstTimeRepriceCompleted() As Boolean
        Property UserType() As String
        Property ShowJWEnergyStarLogo() As Boolean
        Property CacheSize() As Integer
        Property CommercialAgreementReferenceId() As String
        Property CommercialExpirationDate() As String
        Property DealerStaffAgreementUserEmail() As String
        Property DealerStaffAgreementGuid() As String
        Property DealerStaffAgreementExpirationDate() As String
        Property ShowListAndNetPricesOnQuote() As Boolean

        Property RegistrationId() As String
        Property DealerName() As String
        Property LastVersion() As String
        Property RegistredUserName() As String
        Property UserTitle() As String
        Property Email() As String
        Property DateLastChecked() As String
        Property MarketCommunication() As Boolean
        Property IsRegistered() As Boolean

#End Region

#Region "Methods"

        Sub ClearDontShowThisMessageFlags()

        ''' <summary>
        ''' The three overloads differ in their default: none, a String default, or an Integer
        ''' default that also makes the result an Integer. For example, ReadProgramSetting(section,
        ''' key, 0) binds to the Integer form.
        ''' </summary>
        Function ReadProgramSetting(Section As String, Key As String) As String
        Function ReadProgramSetting(Section As String, Key As String, DefaultValue As String) As String
        Function ReadProgramSetting(Section As String, Key As String, DefaultValue As Integer) As Integer

        ''' <summary>
        ''' WriteProgramSetting takes only a String value, so a setting read back through the
        ''' Integer ReadProgramSetting overload has to be passed here as a string when it is
        ''' written.
        ''' </summary>
        Sub WriteProgramSetting(Section As String, Key As String, Value As String)
#End Region
    End Interface
End Namespace
