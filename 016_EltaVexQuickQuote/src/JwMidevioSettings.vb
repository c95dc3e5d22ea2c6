' Holds the application's program and user settings in private fields and writes each change
' straight to one INI file. Callers reach the settings only through the ISettings interface.
' InitializeObject sets the file path under the configuration's application data folder. If no
' file is there yet, it copies in a legacy one, or else creates an empty file. ReadEPCINI then
' fills every cached field and applies the UI culture, and LoadFilters builds the filter
' collection. After that, getters return cached fields and setters store and write through at
' once, with flags saved as CInt text (-1 or 0), enums as numbers and multi-line company text with
' tildes for line breaks.
Imports EltaVex.QuickQuote.Interfaces
Imports Infralution.Localization
Imports EltaVex.QuickQuote.Enumerations
Imports NLog

''' <summary>
''' Every setting member is declared Private and is exposed only through its Implements clause, so
''' callers must hold an ISettings reference. InitializeObject must run before anything else. Until
''' it runs, m_iniFilePath is empty, and every setter, reader and WriteProgramSetting passes that
''' empty path to IniFunctions.
''' </summary>
Public Class JwMidevioSettings : Implements ISettings

    ''' <summary>
    ''' CSIDL_PERSONAL constant
    ''' </summary>
    Private Const CSIDL_PERSONAL As Integer = 5

    ''' <summary>
    ''' Address Key
    ''' </summary>
    Private Const c_KEY_ADDRESS As String = "Address"

    ''' <summary>
    ''' The text of each c_KEY_ constant, not its identifier, is the key name written to the INI
    ''' file. Editing that text moves a setting to a new key, and values in existing files fall back
    ''' to the read defaults in ReadEPCINI.
    ''' </summary>
    Private Const c_KEY_ARCHIVEFOLDER As String = "ArchiveFolder"

    ''' <summary>
    ''' The identifier says EndCustomer, but the stored key is AutoApplyCustomerDiscount under
    ''' UserInfo. That key is what the AutoApplyEndCustomerDiscount property reads and writes.
    ''' </summary>
    Private Const c_KEY_AUTOAPPLYENDCUSTOMERDISCOUNT As String = "AutoApplyCustomerDiscount"

    ''' <summary>
    ''' AutoCheckForUpdates and AutoDownloadUpdates both live in UserInfo and both load as True when
    ''' the key is absent, so an empty file turns them on.
    ''' </summary>
    Private Const c_KEY_AUTOCHECKFORUPDATES As String = "AutoCheckForUpdates"
    Const c_KEY_AUTODOWNLOADUPDATES As String = "AutoDownloadUpdates"

    Private Const c_KEY_AUTOIMPORTCUSTOMERS As String = "AutoImportCustomers"

    Private Const c_KEY_CACHESIZE As String = "CacheSize"

    Private Const c_KEY_CATALOGCODELIST As String = "CatalogCodeList"

    Private Const c_KEY_COLLECTDEBUGINFO As String = "CollectDebugInfo"

    ''' <summary>
    ''' Company Key
    ''' </summary>
    Private Const c_KEY_COMPANY As String = "Company"

    ''' <summary>
    ''' Stored under Databases. ReadEPCINI uses True as the fallback, so compression is on unless
    ''' the file says otherwise.
    ''' </summary>
    Private Const c_KEY_COMPRESSSAVEDETXFILES As String = "CompressSavedETXFiles"

    ''' <summary>
    ''' Written to the Discounts and Tax section alongside the TaxRate1/TaxRate2 and
    ''' TaxDescr1/TaxDescr2 entries that the indexed tax properties build.
    ''' </summary>
    Private Const c_KEY_ACCRUETAX2TOTAX1 As String = "AccrueTax2ToTax1"

    ''' <summary>
    ''' The stored key text is CondensePrintItemDescription, in the Print section. It backs the
    ''' CondenseMullSubItemDescription property and loads as False when absent.
    ''' </summary>
    Private Const c_KEY_CONDENSEMULLSUBITEMDESCRIPTION As String = "CondensePrintItemDescription"

    Private Const c_KEY_CONVERTTOORDERENABLED As String = "ConvertToOrderEnabled"

    Private Const c_KEY_COPIES As String = "Copies"

    Private Const c_KEY_COPYORDERNUMBERTOPOONCONVERTTOORDER As String = "CopyOrderNumberToPoOnConvertToOrder"

    Private Const c_KEY_CURRENTFILTER As String = "CurrentFilter"

    Private Const c_KEY_CUSTADDRESS As String = "CustAddress"

    Private Const c_KEY_CUSTCITY As String = "CustCity"

    Private Const c_KEY_CUSTEMAILADDRESS As String = "CustEmailAddress"
    ''' <summary>
    ''' The commercial agreement and dealer staff agreement keys are plain strings under Company
    ''' Info. Their date values are kept as text and are never parsed in this class.
    ''' </summary>
    Private Const c_KEY_COMMERCIALAGREEMENTREFERENCEID As String = "CommercialAgreementReferenceId"
    ''' <summary>
    ''' The key text is CommercialExpirationDate. It pairs with the CommercialExpirationDate
    ''' property and the m_commercialAgreementDate field.
    ''' </summary>
    Private Const c_KEY_COMMERCIALAGREEMENTDATE As String = "CommercialExpirationDate"

    Private Const c_KEY_DEALERSTAFFAGREEMENTUSEREMAIL As String = "DealerStaffAgreementUserEmail"
    Private Const c_KEY_DEALERSTAFFAGREEMENTGUID As String = "DealerStaffAgreementGuid"
    Private Const c_KEY_DEALERSTAFFAGREEMENTEXPIRATIONDATE As String = "DealerStaffAgreementExpirationDate"

    Private Const c_KEY_CUSTINFOFILE As String = "CustInfoFile"

    ''' <summary>
    ''' Cust Name Key
    ''' </summary>
    Private Const c_KEY_CUSTNAME As String = "CustName"

    ''' <summary>
    ''' Cust Number Key
    ''' </summary>
    Private Const c_KEY_CUSTNUM As String = "CustNum"

    Private Const c_KEY_CUSTOMERDB As String = "CustomerDB"

    Private Const c_KEY_CUSTOMERDBBACKUP As String = "CustomerDBBackup"

    Private Const c_KEY_CUSTOMEXPORTPROVIDERDATA As String = "CustomExportProviderData"

    Private Const c_KEY_CUSTOMEXPORTPROVIDERNAME As String = "CustomExportProviderName"

    Private Const c_KEY_CUSTOMEXPORTPROVIDERPATH As String = "CustomExportProviderPath"

    Private Const c_KEY_CUSTOMEXPORTPROVIDERTYPE As String = "CustomExportProviderType"


    ''' <summary>
    ''' Cust Phone Key
    ''' </summary>
    Private Const c_KEY_CUSTPHONE As String = "CustPhone"

    Private Const c_KEY_CUSTSTATE As String = "CustState"

    ''' <summary>
    ''' Cust Zip Key
    ''' </summary>
    Private Const c_KEY_CUSTZIP As String = "CustZip"

    ''' <summary>
    ''' DaysBetweenBackups loads as -1 when the key is missing, not as the field's initial 0.
    ''' </summary>
    Private Const c_KEY_DAYSBETWEENBACKUPS As String = "DaysBetweenBackups"

    ''' <summary>
    ''' Holds the default catalog Guid in its ToString text form. ReadIniGuid reads it back, with
    ''' Guid.Empty as the fallback.
    ''' </summary>
    Private Const c_KEY_DEFAULTCATALOGID As String = "DefaultCatalogID"

    Private Const c_KEY_DEFAULTNEWQUOTETYPE As String = "DefaultNewQuoteType"

    Private Const c_KEY_DOTMATRIXPRINTER As String = "DotMatrixPrinter"

    ''' <summary>
    ''' The key text is MIDEVIOOrderEngineMDB. When MigrateLegacySettings copies an old file that
    ''' has a value here, it moves that value to the legacy key below and blanks this one.
    ''' </summary>
    Private Const c_KEY_EPCORDERENGINEMDB As String = "MIDEVIOOrderEngineMDB"

    Private Const c_KEY_EPCORDERENGINEMDBBACKUP As String = "MIDEVIOOrderEngineMDBBackup"

    Private Const c_KEY_EXPORTFOLDER As String = "ExportFolder"

    Private Const c_KEY_EXPORTMETHOD As String = "ExportMethod"

    ''' <summary>
    ''' Footer Key
    ''' </summary>
    Private Const c_KEY_FOOTER As String = "Footer"

    Private Const c_KEY_HIDEUNAVAILABLEQUOTESORDERS As String = "HideUnavailableQuotesOrders"

    Private Const c_KEY_HIDEJWLOGO As String = "HideJWLogo"

    Private Const c_KEY_ShowJWEnergyStarLogo As String = "ShowJWEnergyStarLogo"

    Private Const c_KEY_IMPORTFOLDER As String = "ImportFolder"

    Private Const c_KEY_IMPORTASQUOTES As String = "ImportAsQuotes"

    Private Const c_KEY_IMPORTEDQUOTEIDENTIFIERS As String = "ImportedQuoteIdentifiers"

    Private Const c_KEY_LASTMEASUREMENTDEVICEEXPORTFOLDER As String = "LastMeasurementDeviceExportFolder"

    ''' <summary>
    ''' Only MigrateLegacySettings writes this key, and nothing in this class reads it back; it
    ''' keeps the engine path from a migrated file.
    ''' </summary>
    Private Const c_KEY_LEGACYEPCORDERENGINEMDB As String = "LegacyMIDEVIOOrderEngineMDB"

    Private Const c_KEY_LICENSE As String = "License"

    ''' <summary>
    ''' LicenseData goes through WriteIniLicenseData and ReadIniLicenseData rather than the plain
    ''' string helpers used for every other key.
    ''' </summary>
    Private Const c_KEY_LICENSEDATA As String = "LicenseData"

    Private Const c_KEY_LINEITEMPICTURES As String = "LineItemPictures"

    Private Const c_KEY_LINEOPTIONS As String = "LineOptions"

    ''' <summary>
    ''' Stores an ErrorLoggingLevel as its number. At the end of ReadEPCINI, a number that is not
    ''' one of the six known levels is replaced by Error.
    ''' </summary>
    Private Const c_KEY_LOGLEVEL As String = "LogLevel"

    Private Const c_KEY_LOGO As String = "Logo"

    Private Const c_KEY_MULLSUBPICTURES As String = "MullSubPictures"

    Private Const c_KEY_MULLSUBPRICES As String = "MullSubPrices"

    Private Const c_KEY_MULLSUBS As String = "MullSubs"

    Private Const c_KEY_NETWORKPROPERTYDATA As String = "NetworkPropertyData"

    ''' <summary>
    ''' Holds a System.Drawing.Printing.PaperKind as its integer value. When the key is missing, the
    ''' load falls back to the number 1.
    ''' </summary>
    Private Const c_KEY_PAPERSIZE As String = "PaperSize"

    Private Const c_KEY_PICTURELOCATIONTYPE As String = "PictureLocationType"

    Private Const c_KEY_PICTURESCALEMEASUREMENTTYPE As String = "PictureScaleMeasurementType"

    Private Const c_KEY_PICTURESCALETYPE As String = "PictureScaleType"

    Private Const c_KEY_PRICEOPTIONS As String = "PriceOptions"

    Private Const c_KEY_PRINTCOMPONENTPRICES As String = "PrintComponentPrices"

    Private Const c_KEY_PRINTERNAME As String = "PrinterName"

    Private Const c_KEY_PRINTPERFORMANCEDATA As String = "PrintPerformanceData"

    Private Const c_KEY_PRINTWARRANTYINFORMATION As String = "PrintWarrantyInformation"

    ''' <summary>
    ''' DoNotShowMeAgain is a single flag in the Print section. It is separate from the per-title
    ''' entries in the DontShowThisMessageAgain section.
    ''' </summary>
    Private Const c_KEY_DONOTSHOWMEAGAIN As String = "DoNotShowMeAgain"

    ''' <summary>
    ''' The stored key text is AppropriateProtectiondata, in the Print section.
    ''' </summary>
    Private Const c_KEY_PRINTAPPROPRIATEPROTECTIONDATA As String = "AppropriateProtectiondata"

    Private Const c_KEY_PRINTSUMMARYONLY As String = "PrintSummaryOnly"

    ''' <summary>
    ''' The identifier and property say OnCreate, but the key is stored as
    ''' PromptForConstructionTypeOnOpen. It loads as True when absent.
    ''' </summary>
    Private Const c_KEY_PROMPTFORCONSTRUCTIONTYPEONCREATE As String = "PromptForConstructionTypeOnOpen"

    Private Const c_KEY_PROXYSERVER As String = "ProxyServer"

    ''' <summary>
    ''' The proxy type is kept as an integer here even though the field is an EProxyType enum.
    ''' </summary>
    Private Const c_KEY_PROXYTYPE As String = "ProxyType"

    Private Const c_KEY_QUOTEDATABASEBACKUPFOLDER As String = "QuoteDatabaseBackupFolder"

    Private Const c_KEY_QUOTESCREENAUTOSHOWHEADER As String = "QuoteScreenAutoShowHeader"

    Private Const c_KEY_REPRICEQUOTEONOPEN As String = "RepriceQuoteOnOpen"

    Private Const c_KEY_REQUIRECUSTOMERINFORMATIONONQUOTES As String = "RequireCustomerInformationOnQuotes"

    Private Const c_KEY_REQUIREPOFOREXPORTTOJW As String = "RequirePoForExportToJW"

    Private Const c_KEY_SHOWLISTANDNETPRICESONQUOTE As String = "ShowListAndNetPricesOnQuote"

    Private Const c_KEY_SHOWSTARTUP As String = "ShowStartup"

    ''' <summary>
    ''' Site ID Key
    ''' </summary>
    Private Const c_KEY_SITEID As String = "SiteID"

    Private Const c_KEY_STANDARDDISC As String = "StandardDisc"

    Private Const c_KEY_TAXDESCR As String = "TaxDescr"

    ''' <summary>
    ''' The tax setters append the 1-based index to these texts. TaxRate(2) therefore writes the key
    ''' TaxRate2, the same text ReadEPCINI reads through its TAX2 constant.
    ''' </summary>
    Private Const c_KEY_TAXRATE As String = "TaxRate"

    ''' <summary>
    ''' These TimesStarted counters are plain integers written whenever they are set. Nothing in
    ''' this class increments them.
    ''' </summary>
    Private Const c_KEY_TIMESSTARTEDSINCELASTBACKUP As String = "TimesStartedSinceLastBackup"

    Private Const c_KEY_TIMESSTARTEDSINCELASTCOMPACT As String = "TimesStartedSinceLastCompact"

    Private Const c_KEY_TIMESSTARTEDSINCELASTNONCRITICALUPDATEREQUEST As String = "TimesStartedSinceLastNonCriticalUpdateRequest"

    ''' <summary>
    ''' An empty UICultureName means no culture was chosen. SetApplicationUICulture then resolves
    ''' one from the OS culture and the installed culture folders at load time.
    ''' </summary>
    Private Const c_KEY_UICULTURENAME As String = "UICultureName"

    Private Const c_KEY_UPDATEFOLDER As String = "UpdateFolder"

    Private Const c_KEY_USECUSTOMEXPORTMETHOD As String = "UseCustomExportMethod"

    Private Const c_KEY_USEDEFAULTUSERNAME As String = "UseDefaultUserName"

    Private Const c_KEY_USEEXTERNALADDRESSBOOK As String = "UseExternalAddressBook"

    Private Const c_KEY_USEFULLSCREEN As String = "UseFullScreen"

    Private Const c_KEY_USENETWORKDB As String = "UseNetworkDB"

    Private Const c_KEY_USERNAME As String = "UserName"

    Private Const c_KEY_USEROEINFOONREPORT As String = "UseROEInfoOnReport"

    Private Const c_KEY_QUOTEVERIFYSUPPLIERSONOPEN As String = "QuoteVerifySuppliersOnOpen"

    Private Const c_KEY_ZIPARCHIVEDQUOTES As String = "ZipArchivedQuotes"

    Private Const c_KEY_ZIPBACKUPDB As String = "ZipBackupDB"

    ''' <summary>
    ''' NonUSA, CustBlockDate, BlockNextValidationDate, FirstTimeRepriceCompleted and UserType are
    ''' all stored under Company Info.
    ''' </summary>
    Private Const c_KEY_NONUSA As String = "NonUSA"
    Private Const c_KEY_CUSTBLOCKDATE As String = "CustBlockDate"
    Private Const c_KEY_BLOCKNEXTVALIDATIONDATE As String = "BlockNextValidationDate"
    Private Const c_KEY_FIRSTTIMEREPRICECOMPLETED As String = "FirstTimeRepriceCompleted"

    Private Const c_KEY_USERTYPE As String = "UserType"

    ''' <summary>
    ''' CovidAlert loads as True when the key is absent.
    ''' </summary>
    Private Const c_KEY_COVIDALERT As String = "CovidAlert"

    ''' <summary>
    ''' These registration keys are stored in the Registartion Info section. The string setters pass
    ''' their values through TildeUnParse before writing.
    ''' </summary>
    Private Const c_KEY_REGISTRATIONID As String = "RegistrationId"
    Private Const c_KEY_DEALERNAME As String = "DealerName"
    Private Const c_KEY_LASTVERSION As String = "LastVersion"
    Private Const c_KEY_REGISTREDUSERNAME As String = "RegistredUserName"
    Private Const c_KEY_USERTITLE As String = "UserTitle"
    Private Const c_KEY_EMAIL As String = "Email"
    Private Const c_KEY_DATELASTCHECKED As String = "DateLastChecked"
    Private Const c_KEY_MARKETCOMMUNICATION As String = "MarketCommunication"
    Private Const c_KEY_ISREGISTERED As String = "IsRegistered"

    ''' <summary>
    ''' Company Info section
    ''' </summary>
    Private Const c_SECTION_COMPANYINFO As String = "Company Info"

    ''' <summary>
    ''' Section constants are literal INI section headers. Changing the text would leave values
    ''' already saved under the old header unread.
    ''' </summary>
    Private Const c_SECTION_CUSTOMEXPORT As String = "CustomExport"

    Private Const c_SECTION_DATABASES As String = "Databases"

    Private Const c_SECTION_DISCOUNTSANDTAX As String = "Discounts and Tax"

    ''' <summary>
    ''' Keys in this section are message titles supplied by callers, not constants from this class.
    ''' ClearDontShowThisMessageFlags and the ResetDontAskMeAgain title both target the whole
    ''' section at once.
    ''' </summary>
    Private Const c_SECTION_DONTSHOWTHISMESSAGEAGAIN As String = "DontShowThisMessageAgain"

    Private Const c_SECTION_EXPORT As String = "Export"

    ''' <summary>
    ''' LoadFilters takes the key names in this section as filter names. HideUnavailableQuotesOrders
    ''' is also written here by its setter.
    ''' </summary>
    Private Const c_SECTION_FILTERS As String = "Filters"

    ''' <summary>
    ''' Used as both section and key for the license file path, giving an entry named License under
    ''' [License].
    ''' </summary>
    Private Const c_SECTION_LICENSE As String = "License"

    Private Const c_SECTION_NETWORKINFO As String = "NetworkInfo"

    Private Const c_SECTION_PRINT As String = "Print"

    Private Const c_SECTION_TRANSFER As String = "Transfer"

    ''' <summary>
    ''' User info section
    ''' </summary>
    Private Const c_SECTION_USERINFO As String = "UserInfo"

    ''' <summary>
    ''' Registration values already stored in user files sit under this exact header text. Editing
    ''' it would leave those values behind.
    ''' </summary>
    Private Const c_SECTION_REGINFO As String = "Registartion Info"

    ''' <summary>
    ''' The m_logger
    ''' </summary>
    Dim m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' The file path for the application INI file
    ''' </summary>
    Private m_iniFilePath As String = String.Empty

    ''' <summary>
    ''' Field initializers only matter before InitializeObject, because ReadEPCINI overwrites the
    ''' fields it loads. For some settings the read fallback differs from the initializer; for
    ''' example, m_mullSubPictures starts True but loads False when its key is absent.
    ''' </summary>
    Private m_accrueTax2ToTax1 As Boolean = False

    ''' <summary>
    ''' The company address
    ''' </summary>
    Private m_address As String = String.Empty

    Private m_archiveFolder As String = String.Empty

    Private m_autoApplyEndCustomerDiscount As Boolean = False

    Private m_autoCheckForUpdates As Boolean = True

    Private m_autoDownloadUpdates As Boolean = True

    Private m_autoImportCustomers As Boolean = False

    ''' <summary>
    ''' Zero when the key is absent. Nothing here limits its range.
    ''' </summary>
    Private m_cacheSize As Integer = 0

    Private m_catalogCodeList As String = String.Empty

    Private m_collectDebugInfo As Boolean = True

    ''' <summary>
    ''' The name of the company displayed on all quotes, invoices, orders, etc.
    ''' </summary>
    Private m_company As String = String.Empty

    Private m_compressSavedETXFiles As Boolean = True

    ''' <summary>
    ''' Determine if Mull Sub item is condensed against bottom (rail) item
    ''' </summary>
    Private m_condenseMullSubItemDescription As Boolean = False

    Private m_convertToOrderEnabled As Boolean = False

    ''' <summary>
    ''' Starts at 1, and the Copies setter keeps it at 1 or more. A value loaded from the file does
    ''' not pass through that check.
    ''' </summary>
    Private m_copies As Integer = 1

    Private m_copyOrderNumberToPoOnConvertToOrder As Boolean = False

    ''' <summary>
    ''' The current filter
    ''' </summary>
    Private m_currentFilter As String = String.Empty

    ''' <summary>
    ''' The customer business address
    ''' </summary>
    Private m_custAddress As String = String.Empty

    ''' <summary>
    ''' The customer city
    ''' </summary>
    Private m_custCity As String = String.Empty

    ''' <summary>
    ''' End user customer email address
    ''' </summary>
    Private m_custEmailAddress As String = String.Empty

    Private m_commercialAgreementReferenceId As String = String.Empty
    Private m_commercialAgreementDate As String = String.Empty

    Private m_dealerStaffAgreementUserEmail As String = String.Empty
    Private m_dealerStaffAgreementGuid As String = String.Empty
    Private m_dealerStaffAgreementExpirationDate As String = String.Empty

    Private m_custInfoFile As String = String.Empty

    ''' <summary>
    ''' The customer name
    ''' </summary>
    Private m_custName As String = String.Empty

    ''' <summary>
    ''' The customer number
    ''' </summary>
    Private m_custNum As String = String.Empty

    Private m_customerDB As String = String.Empty

    Private m_customerDBBackup As String = String.Empty

    Private m_customExportProviderData As String = String.Empty

    Private m_customExportProviderName As String = String.Empty

    Private m_customExportProviderPath As String = String.Empty

    Private m_customExportProviderType As String = String.Empty

    ''' <summary>
    ''' The customer phone number
    ''' </summary>
    Private m_custPhone As String = String.Empty

    ''' <summary>
    ''' The customer state
    ''' </summary>
    Private m_custState As String = String.Empty

    ''' <summary>
    ''' The customer zip code
    ''' </summary>
    Private m_custZip As String = String.Empty

    ''' <summary>
    ''' Starts at 0, but ReadEPCINI uses -1 as its fallback, so after loading a missing key shows as
    ''' -1 rather than 0.
    ''' </summary>
    Private m_daysBetweenBackups As Integer = 0

    Private m_defaultCatalogID As Guid = Guid.Empty

    ''' <summary>
    ''' Default to create new quote
    ''' </summary>
    Private m_defaultNewQuoteType As DefaultNewQuoteTypes = DefaultNewQuoteTypes.Quote

    Private m_dotMatrixPrinter As Boolean = False

    Private m_midevioOrderEngineMDB As String = String.Empty

    Private m_midevioOrderEngineMDBBackup As String = String.Empty

    Private m_exportFolder As String = String.Empty

    ''' <summary>
    ''' NotSet both here and as the read fallback, so an export method never chosen stays NotSet
    ''' after load.
    ''' </summary>
    Private m_exportMethod As ExportMethods = ExportMethods.NotSet

    Private m_footer As String = String.Empty

    Private m_hideJWLogo As Boolean = False

    Private m_hideUnavailableQuotesOrders As Boolean = False

    Private m_importAsQuotes As Boolean = False

    Private m_importedQuoteIdentifiers As String = String.Empty

    Private m_importFolder As String = String.Empty

    Private m_lastMeasurementDeviceExportFolder As String = String.Empty

    Private m_license As String = String.Empty
    Private m_licenseData As String = String.Empty

    Private m_lineItemPictures As Boolean = True

    ''' <summary>
    ''' LineOptions and PriceOptions are integers whose setters reject negatives. The default 0 is
    ''' allowed.
    ''' </summary>
    Private m_lineOptions As Integer = 0

    ''' <summary>
    ''' Error is both the initial value and the level that ReadEPCINI falls back to when the stored
    ''' number is not a known level.
    ''' </summary>
    Private m_logLevel As ErrorLoggingLevel = ErrorLoggingLevel.[Error]

    ''' <summary>
    ''' Absolute or relative file path to the logo file.
    ''' </summary>
    Private m_logo As String = String.Empty

    ''' <summary>
    ''' Starts True here, yet ReadEPCINI uses False as the fallback, so a fresh INI file loads it as
    ''' False.
    ''' </summary>
    Private m_mullSubPictures As Boolean = True

    Private m_mullSubPrices As Boolean = False

    Private m_mullSubs As Boolean = True

    Private m_networkDBPropertyData As String = String.Empty

    ''' <summary>
    ''' Has no initializer, so it is 0 until ReadEPCINI casts the stored number, with 1 as fallback,
    ''' to PaperKind.
    ''' </summary>
    Private m_paperSize As System.Drawing.Printing.PaperKind

    ''' <summary>
    ''' NotSet here, but the read fallback is the number 1 cast to PictureLocationTypes.
    ''' </summary>
    Private m_pictureLocationType As PictureLocationTypes = PictureLocationTypes.NotSet

    Private m_pictureScaleMeasurementType As PictureScaleMeasurementTypes = PictureScaleMeasurementTypes.NotSet

    Private m_pictureScaleType As PictureScaleTypes = PictureScaleTypes.Standard

    Private m_priceOptions As Integer = 0

    Private m_printComponentPrices As Boolean = False

    Private m_printerName As String = String.Empty

    Private m_printPerformanceData As Boolean = False

    Private m_printWarrantyInformation As Boolean = False

    Private m_doNotShowMeAgain As Boolean = False

    Private m_printAppropriateProtectiondata As Boolean = False

    Private m_printSummaryOnly As Boolean = False

    Private m_promptForConstructionTypeOnCreate As Boolean = True

    Private m_proxyServer As String = String.Empty

    ''' <summary>
    ''' The field is an enum, but the interface exposes ProxyType as an Integer. The property
    ''' converts in both directions.
    ''' </summary>
    Private m_proxyType As EProxyType = EProxyType.[Default]

    Private m_quoteDatabaseBackupFolder As String = String.Empty

    Private m_quoteScreenAutoShowHeader As Boolean = False

    Private m_repriceQuoteOnOpen As Boolean = False

    Private m_requireCustomerInformationOnQuotes As Boolean = False

    Private m_requirePoForExportToJw As Boolean = False

    Private m_siteID As String = String.Empty

    Private m_showListAndNetPricesOnQuote As Boolean = True

    ''' <summary>
    ''' Tax descriptions
    ''' </summary>
    Private m_taxDescr As String() = {String.Empty, String.Empty}

    ''' <summary>
    ''' Tax Rate(s)
    ''' </summary>
    Private m_taxRate As Double() = {0.0, 0.0}

    ''' <summary>
    ''' The backup and compact counters live in Databases, while the non-critical update counter
    ''' lives in UserInfo. All three load as 0 when absent.
    ''' </summary>
    Private m_timesStartedSinceLastBackup As Integer = 0

    Private m_timesStartedSinceLastCompact As Integer = 0

    Private m_timesStartedSinceLastNonCriticalUpdateRequest As Integer = 0

    ''' <summary>
    ''' Empty means no culture has been chosen. SetApplicationUICulture may fill it from an
    ''' installed culture folder without writing the result back to the file.
    ''' </summary>
    Private m_uiCultureName As String = String.Empty

    Private m_updateFolder As String = String.Empty

    Private m_useCustomExportMethod As Boolean = False

    Private m_useDefaultUserName As Boolean = False

    Private m_useExternalAddressBook As Boolean = False

    Private m_useFullScreen As Boolean = False

    Private m_useNetworkDB As Boolean = False

    Private m_useROEInfoOnReport As Boolean = False

    Private m_userName As String = String.Empty

    Private m_quoteVerifySuppliersOnOpen As Boolean = False

    Private m_zipArchivedQuotes As Boolean = True

    Private m_zipBackupDB As Boolean = True

    Private m_nonUSA As Boolean = False
    ''' <summary>
    ''' These date values are kept as the raw strings found in the file. Nothing in this class
    ''' parses or compares them.
    ''' </summary>
    Private m_custBlockDate As String = String.Empty
    Private m_blockNextValidationDate As String = String.Empty
    Private m_registrationId As String = String.Empty
    Private m_lastVersion As String = String.Empty
    Private m_dealerName As String = String.Empty
    Private m_registredUserName As String = String.Empty
    Private m_userTitle As String = String.Empty
    Private m_email As String = String.Empty
    Private m_dateLastChecked As String = String.Empty

    Private m_marketcommunication As Boolean = False

    Private m_isRegistered As Boolean = False

    ''' <summary>
    ''' Starts True, and ReadEPCINI also falls back to True, so the alert flag is on unless the file
    ''' turns it off.
    ''' </summary>
    Private m_covidAlert As Boolean = True

    ''' <summary>
    ''' Created at construction and never replaced, so Filters always returns this same object.
    ''' LoadFilters and CreateDefaultFilter only add to it, so each InitializeObject call appends to
    ''' whatever the collection already holds.
    ''' </summary>
    Private m_filters As IFilterCollection = New JwMidevioFilters()

    ''' <summary>
    ''' These three have no initializer. m_UserType is Nothing and the two flags are False until
    ''' ReadEPCINI loads them.
    ''' </summary>
    Private m_FirstTimeRepriceCompleted As Boolean
    Private m_UserType As String
    Private m_ShowJWEnergyStarLogo As Boolean

    ''' <summary>
    ''' Every flag setter in this class has this shape: store the field, then write CInt(value) as
    ''' text. In VB, CInt(True) is -1, so True is saved as -1 and False as 0, and ReadIniFlag reads
    ''' that back on the next load.
    ''' </summary>
    Private Property AccrueTax2ToTax1 As Boolean Implements ISettings.AccrueTax2ToTax1
        Get
            Return m_accrueTax2ToTax1
        End Get
        Set(value As Boolean)
            m_accrueTax2ToTax1 = value
            IniFunctions.WriteIniString(c_SECTION_DISCOUNTSANDTAX, c_KEY_ACCRUETAX2TOTAX1, CInt(m_accrueTax2ToTax1).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <value>The address.</value>
    Private Property Address As String Implements ISettings.Address
        Get
            Return m_address
        End Get
        Set(value As String)
            m_address = value
            ' The address may span several lines. TildeUnParse turns each CrLf into ~ so the INI
            ' value fits on one line, and ReadEPCINI reverses this with TildeParse. For example,
            ' Line A CrLf Line B is stored as Line A~Line B.
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_ADDRESS, TildeUnParse(m_address), m_iniFilePath)
        End Set
    End Property

    Private Property ArchiveFolder As String Implements ISettings.ArchiveFolder
        Get
            Return m_archiveFolder
        End Get
        Set(value As String)
            ' Setters do not compare the new value with the old one, so assigning the same folder
            ' again still rewrites the key. Folder paths are stored exactly as given, with no
            ' existence check or normalisation.
            m_archiveFolder = value
            IniFunctions.WriteIniString(c_SECTION_TRANSFER, c_KEY_ARCHIVEFOLDER, m_archiveFolder, m_iniFilePath)
        End Set
    End Property

    Private Property AutoApplyEndCustomerDiscount As Boolean Implements ISettings.AutoApplyEndCustomerDiscount
        Get
            Return m_autoApplyEndCustomerDiscount
        End Get
        Set(value As Boolean)
            m_autoApplyEndCustomerDiscount = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_AUTOAPPLYENDCUSTOMERDISCOUNT, CInt(m_autoApplyEndCustomerDiscount).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property AutoCheckForUpdates As Boolean Implements ISettings.AutoCheckForUpdates
        Get
            Return m_autoCheckForUpdates
        End Get
        Set(value As Boolean)
            m_autoCheckForUpdates = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_AUTOCHECKFORUPDATES, CInt(m_autoCheckForUpdates).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property AutoDownloadUpdates As Boolean Implements ISettings.AutoDownloadUpdates
        Get
            Return m_autoDownloadUpdates
        End Get
        Set(value As Boolean)
            m_autoDownloadUpdates = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_AUTODOWNLOADUPDATES, CInt(m_autoDownloadUpdates).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property AutoImportCustomers As Boolean Implements ISettings.AutoImportCustomers
        Get
            Return m_autoImportCustomers
        End Get
        Set(value As Boolean)
            m_autoImportCustomers = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_AUTOIMPORTCUSTOMERS, CInt(m_autoImportCustomers).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' No range check is done. Zero or negative sizes are stored as given, and a missing key loads
    ''' as 0.
    ''' </summary>
    Private Property CacheSize As Integer Implements ISettings.CacheSize
        Get
            Return m_cacheSize
        End Get
        Set(value As Integer)
            m_cacheSize = value
            ' Integer settings are written with ToString() and read back through ReadIniNumber
            ' with a per-key fallback.
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_CACHESIZE, m_cacheSize.ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Stored as one opaque string. Any separator inside the list is left to the caller to define
    ''' and parse.
    ''' </summary>
    Private Property CatalogCodeList As String Implements ISettings.CatalogCodeList
        Get
            Return m_catalogCodeList
        End Get
        Set(value As String)
            m_catalogCodeList = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_CATALOGCODELIST, m_catalogCodeList, m_iniFilePath)
        End Set
    End Property

    Private Property CollectDebugInfo As Boolean Implements ISettings.CollectDebugInfo
        Get
            Return m_collectDebugInfo
        End Get
        Set(value As Boolean)
            m_collectDebugInfo = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_COLLECTDEBUGINFO, CInt(m_collectDebugInfo).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <value>The company name.</value>
    Private Property Company As String Implements ISettings.Company
        Get
            Return m_company
        End Get
        Set(value As String)
            m_company = value
            ' Unlike Address and Footer, the company name is written without tilde encoding, so
            ' any CrLf in it is written to the file unconverted.
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_COMPANY, m_company, m_iniFilePath)
        End Set
    End Property

    Private Property CompressSavedETXFiles As Boolean Implements ISettings.CompressSavedETXFiles
        Get
            Return m_compressSavedETXFiles
        End Get
        Set(value As Boolean)
            m_compressSavedETXFiles = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_COMPRESSSAVEDETXFILES, CInt(m_compressSavedETXFiles).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property CondenseMullSubItemDescription As Boolean Implements ISettings.CondenseMullSubItemDescription
        Get
            Return m_condenseMullSubItemDescription
        End Get
        Set(value As Boolean)
            m_condenseMullSubItemDescription = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_CONDENSEMULLSUBITEMDESCRIPTION, CInt(m_condenseMullSubItemDescription).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Lives in the Transfer section and loads as False when absent.
    ''' </summary>
    Private Property ConvertToOrderEnabled As Boolean Implements ISettings.ConvertToOrderEnabled
        Get
            Return m_convertToOrderEnabled
        End Get
        Set(value As Boolean)
            m_convertToOrderEnabled = value
            IniFunctions.WriteIniString(c_SECTION_TRANSFER, c_KEY_CONVERTTOORDERENABLED, CInt(m_convertToOrderEnabled).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' The number of copies must be at least 1.
    ''' </summary>
    Private Property Copies As Integer Implements ISettings.Copies
        Get
            Return m_copies
        End Get
        Set(value As Integer)
            ' Zero or a negative value raises VB run-time error 380 (invalid property value) and
            ' leaves both the field and the file untouched. For example, Copies = 0 fails, while
            ' Copies = 2 writes Copies=2 under Print.
            If value <= 0 Then
                Err.Raise(380)
            Else
                m_copies = value
                IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_COPIES, m_copies.ToString(), m_iniFilePath)
            End If
        End Set
    End Property

    Private Property CopyOrderNumberToPoOnConvertToOrder As Boolean Implements ISettings.CopyOrderNumberToPoOnConvertToOrder
        Get
            Return m_copyOrderNumberToPoOnConvertToOrder
        End Get
        Set(value As Boolean)
            m_copyOrderNumberToPoOnConvertToOrder = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_COPYORDERNUMBERTOPOONCONVERTTOORDER, CInt(m_copyOrderNumberToPoOnConvertToOrder).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Holds the selected filter name. LoadFilters reads it back trimmed, and CreateDefaultFilter
    ''' resets it to empty.
    ''' </summary>
    Private Property CurrentFilter As String Implements ISettings.CurrentFilter
        Get
            Return m_currentFilter
        End Get
        Set(value As String)
            m_currentFilter = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_CURRENTFILTER, m_currentFilter, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' The customer address, city, email, name, number, phone, state and zip values are plain
    ''' strings under Company Info, written without tilde encoding.
    ''' </summary>
    Private Property CustAddress As String Implements ISettings.CustAddress
        Get
            Return m_custAddress
        End Get
        Set(value As String)
            m_custAddress = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTADDRESS, m_custAddress, m_iniFilePath)
        End Set
    End Property

    Private Property CustCity As String Implements ISettings.CustCity
        Get
            Return m_custCity
        End Get
        Set(value As String)
            m_custCity = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTCITY, m_custCity, m_iniFilePath)
        End Set
    End Property

    Private Property CustEmailAddress As String Implements ISettings.CustEmailAddress
        Get
            Return m_custEmailAddress
        End Get
        Set(value As String)
            m_custEmailAddress = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTEMAILADDRESS, m_custEmailAddress, m_iniFilePath)
        End Set
    End Property
    ''' <summary>
    ''' Agreement values are plain strings under Company Info. Neither the reference nor the dates
    ''' are validated on assignment.
    ''' </summary>
    Private Property CommercialAgreementReferenceId As String Implements ISettings.CommercialAgreementReferenceId
        Get
            Return m_commercialAgreementReferenceId
        End Get
        Set(value As String)
            m_commercialAgreementReferenceId = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_COMMERCIALAGREEMENTREFERENCEID, m_commercialAgreementReferenceId, m_iniFilePath)
        End Set
    End Property
    ''' <summary>
    ''' The property name CommercialExpirationDate maps to the field m_commercialAgreementDate and
    ''' the key CommercialExpirationDate.
    ''' </summary>
    Private Property CommercialExpirationDate As String Implements ISettings.CommercialExpirationDate
        Get
            Return m_commercialAgreementDate
        End Get
        Set(value As String)
            m_commercialAgreementDate = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_COMMERCIALAGREEMENTDATE, m_commercialAgreementDate, m_iniFilePath)
        End Set
    End Property

    Private Property DealerStaffAgreementUserEmail As String Implements ISettings.DealerStaffAgreementUserEmail
        Get
            Return m_dealerStaffAgreementUserEmail
        End Get
        Set(value As String)
            m_dealerStaffAgreementUserEmail = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_DEALERSTAFFAGREEMENTUSEREMAIL, m_dealerStaffAgreementUserEmail, m_iniFilePath)
        End Set
    End Property
    ''' <summary>
    ''' The Guid is stored as text, so no format check happens when it is assigned.
    ''' </summary>
    Private Property DealerStaffAgreementGuid As String Implements ISettings.DealerStaffAgreementGuid
        Get
            Return m_dealerStaffAgreementGuid
        End Get
        Set(value As String)
            m_dealerStaffAgreementGuid = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_DEALERSTAFFAGREEMENTGUID, m_dealerStaffAgreementGuid, m_iniFilePath)
        End Set
    End Property
    Private Property DealerStaffAgreementExpirationDate As String Implements ISettings.DealerStaffAgreementExpirationDate
        Get
            Return m_dealerStaffAgreementExpirationDate
        End Get
        Set(value As String)
            m_dealerStaffAgreementExpirationDate = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_DEALERSTAFFAGREEMENTEXPIRATIONDATE, m_dealerStaffAgreementExpirationDate, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' All registration string setters pass their value through TildeUnParse before writing under
    ''' Registartion Info, so any CrLf is stored as ~.
    ''' </summary>
    Private Property RegistrationId As String Implements ISettings.RegistrationId
        Get
            Return m_registrationId
        End Get
        Set(value As String)
            m_registrationId = value
            IniFunctions.WriteIniString(c_SECTION_REGINFO, c_KEY_REGISTRATIONID, TildeUnParse(m_registrationId), m_iniFilePath)
        End Set
    End Property

    Private Property DealerName As String Implements ISettings.DealerName
        Get
            Return m_dealerName
        End Get
        Set(value As String)
            m_dealerName = value
            IniFunctions.WriteIniString(c_SECTION_REGINFO, c_KEY_DEALERNAME, TildeUnParse(m_dealerName), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Kept as plain text. This class does not compare or parse version strings.
    ''' </summary>
    Private Property LastVersion As String Implements ISettings.LastVersion
        Get
            Return m_lastVersion
        End Get
        Set(value As String)
            m_lastVersion = value
            IniFunctions.WriteIniString(c_SECTION_REGINFO, c_KEY_LASTVERSION, TildeUnParse(m_lastVersion), m_iniFilePath)
        End Set
    End Property

    Private Property RegistredUserName As String Implements ISettings.RegistredUserName
        Get
            Return m_registredUserName
        End Get
        Set(value As String)
            m_registredUserName = value
            IniFunctions.WriteIniString(c_SECTION_REGINFO, c_KEY_REGISTREDUSERNAME, TildeUnParse(m_registredUserName), m_iniFilePath)
        End Set
    End Property

    Private Property UserTitle As String Implements ISettings.UserTitle
        Get
            Return m_userTitle
        End Get
        Set(value As String)
            m_userTitle = value
            IniFunctions.WriteIniString(c_SECTION_REGINFO, c_KEY_USERTITLE, TildeUnParse(m_userTitle), m_iniFilePath)
        End Set
    End Property

    Private Property Email As String Implements ISettings.Email
        Get
            Return m_email
        End Get
        Set(value As String)
            m_email = value
            IniFunctions.WriteIniString(c_SECTION_REGINFO, c_KEY_EMAIL, TildeUnParse(m_email), m_iniFilePath)
        End Set
    End Property

    Private Property DateLastChecked As String Implements ISettings.DateLastChecked
        Get
            Return m_dateLastChecked
        End Get
        Set(value As String)
            m_dateLastChecked = value
            IniFunctions.WriteIniString(c_SECTION_REGINFO, c_KEY_DATELASTCHECKED, TildeUnParse(m_dateLastChecked), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' The registration flags follow the same CInt convention: True is stored as -1 and False as 0.
    ''' </summary>
    Private Property MarketCommunication As Boolean Implements ISettings.MarketCommunication
        Get
            Return m_marketcommunication
        End Get
        Set(value As Boolean)
            m_marketcommunication = value
            IniFunctions.WriteIniString(c_SECTION_REGINFO, c_KEY_MARKETCOMMUNICATION, CInt(m_marketcommunication).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Stored and returned only as a flag. This class performs no registration check of its own.
    ''' </summary>
    Private Property IsRegistered As Boolean Implements ISettings.IsRegistered
        Get
            Return m_isRegistered
        End Get
        Set(value As Boolean)
            m_isRegistered = value
            IniFunctions.WriteIniString(c_SECTION_REGINFO, c_KEY_ISREGISTERED, CInt(m_isRegistered).ToString(), m_iniFilePath)
        End Set
    End Property
    ''' <summary>
    ''' CustInfoFile is stored under UserInfo, not under Company Info with the other Cust values.
    ''' </summary>
    Private Property CustInfoFile As String Implements ISettings.CustInfoFile
        Get
            Return m_custInfoFile
        End Get
        Set(value As String)
            m_custInfoFile = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_CUSTINFOFILE, m_custInfoFile, m_iniFilePath)
        End Set
    End Property

    Private Property CustName As String Implements ISettings.CustName
        Get
            Return m_custName
        End Get
        Set(value As String)
            m_custName = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTNAME, m_custName, m_iniFilePath)
        End Set
    End Property

    Private Property CustNum As String Implements ISettings.CustNum
        Get
            Return m_custNum
        End Get
        Set(value As String)
            m_custNum = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTNUM, m_custNum, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Database locations are stored under Databases exactly as given. No file existence check
    ''' happens here.
    ''' </summary>
    Private Property CustomerDB As String Implements ISettings.CustomerDB
        Get
            Return m_customerDB
        End Get
        Set(value As String)
            m_customerDB = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_CUSTOMERDB, m_customerDB, m_iniFilePath)
        End Set
    End Property

    Private Property CustomerDBBackup As String Implements ISettings.CustomerDBBackup
        Get
            Return m_customerDBBackup
        End Get
        Set(value As String)
            m_customerDBBackup = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_CUSTOMERDBBACKUP, m_customerDBBackup, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' The four CustomExportProvider values and UseCustomExportMethod share the CustomExport
    ''' section. Each setter writes only its own key, so a caller changing provider details sets
    ''' each one separately.
    ''' </summary>
    Private Property CustomExportProviderData As String Implements ISettings.CustomExportProviderData
        Get
            Return m_customExportProviderData
        End Get
        Set(value As String)
            m_customExportProviderData = value
            IniFunctions.WriteIniString(c_SECTION_CUSTOMEXPORT, c_KEY_CUSTOMEXPORTPROVIDERDATA, m_customExportProviderData, m_iniFilePath)
        End Set
    End Property

    Private Property CustomExportProviderName As String Implements ISettings.CustomExportProviderName
        Get
            Return m_customExportProviderName
        End Get
        Set(value As String)
            m_customExportProviderName = value
            IniFunctions.WriteIniString(c_SECTION_CUSTOMEXPORT, c_KEY_CUSTOMEXPORTPROVIDERNAME, m_customExportProviderName, m_iniFilePath)
        End Set
    End Property

    Private Property CustomExportProviderPath As String Implements ISettings.CustomExportProviderPath
        Get
            Return m_customExportProviderPath
        End Get
        Set(value As String)
            m_customExportProviderPath = value
            IniFunctions.WriteIniString(c_SECTION_CUSTOMEXPORT, c_KEY_CUSTOMEXPORTPROVIDERPATH, m_customExportProviderPath, m_iniFilePath)
        End Set
    End Property

    Private Property CustomExportProviderType As String Implements ISettings.CustomExportProviderType
        Get
            Return m_customExportProviderType
        End Get
        Set(value As String)
            m_customExportProviderType = value
            IniFunctions.WriteIniString(c_SECTION_CUSTOMEXPORT, c_KEY_CUSTOMEXPORTPROVIDERTYPE, m_customExportProviderType, m_iniFilePath)
        End Set
    End Property

    Private Property CustPhone As String Implements ISettings.CustPhone
        Get
            Return m_custPhone
        End Get
        Set(value As String)
            m_custPhone = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTPHONE, m_custPhone, m_iniFilePath)
        End Set
    End Property

    Private Property CustState As String Implements ISettings.CustState
        Get
            Return m_custState
        End Get
        Set(value As String)
            m_custState = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTSTATE, m_custState, m_iniFilePath)
        End Set
    End Property

    Private Property CustZip As String Implements ISettings.CustZip
        Get
            Return m_custZip
        End Get
        Set(value As String)
            m_custZip = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTZIP, m_custZip, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Any integer is accepted. A missing key loads as -1 rather than the field's initial 0.
    ''' </summary>
    Private Property DaysBetweenBackups As Integer Implements ISettings.DaysBetweenBackups
        Get
            Return m_daysBetweenBackups
        End Get
        Set(value As Integer)
            m_daysBetweenBackups = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_DAYSBETWEENBACKUPS, m_daysBetweenBackups.ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Written with Guid.ToString(), the hyphenated 32-digit form, which ReadIniGuid reads on load.
    ''' </summary>
    Private Property DefaultCatalogID As Guid Implements ISettings.DefaultCatalogID
        Get
            Return m_defaultCatalogID
        End Get
        Set(value As Guid)
            m_defaultCatalogID = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_DEFAULTCATALOGID, m_defaultCatalogID.ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property DefaultNewQuoteType As DefaultNewQuoteTypes Implements ISettings.DefaultNewQuoteType
        Get
            Return m_defaultNewQuoteType
        End Get
        Set(value As DefaultNewQuoteTypes)
            m_defaultNewQuoteType = value
            ' Enum settings are written as their integer value and cast back with CType when
            ' loaded.
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_DEFAULTNEWQUOTETYPE, (CInt(m_defaultNewQuoteType)).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the cached settings, this indexed property reads the INI file on every get. It uses
    ''' the message title as the key and "False" as the fallback text.
    ''' </summary>
    Private Property DontShowThisMessageAgain(ByVal title As String) As Boolean Implements ISettings.DontShowThisMessageAgain
        Get
            Return StringFunctions.BoolFromString(IniFunctions.ReadIniString(c_SECTION_DONTSHOWTHISMESSAGEAGAIN, title, "False", m_iniFilePath))
        End Get
        Set(value As Boolean)
            ' Assigning any value to the reserved title ResetDontAskMeAgain clears the section,
            ' using the same Nothing key and value call that ClearDontShowThisMessageFlags makes;
            ' the Boolean assigned is ignored. The title must not be Nothing, because Equals is
            ' called on it.
            If title.Equals("ResetDontAskMeAgain") Then
                IniFunctions.WriteIniString(c_SECTION_DONTSHOWTHISMESSAGEAGAIN, Nothing, Nothing, m_iniFilePath)
            Else
                ' Other titles are stored with StringFunctions.StringFromBool and read with
                ' BoolFromString. That text form differs from the CInt -1/0 form used by the other
                ' flags.
                IniFunctions.WriteIniString(c_SECTION_DONTSHOWTHISMESSAGEAGAIN, title, StringFunctions.StringFromBool(value), m_iniFilePath)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Holds the active engine database path. After migrating a legacy file that named one, this
    ''' loads as empty and the old path sits under the legacy key.
    ''' </summary>
    Private Property MIDEVIOOrderEngineMDB As String Implements ISettings.MIDEVIOOrderEngineMDB
        Get
            Return m_midevioOrderEngineMDB
        End Get
        Set(value As String)
            m_midevioOrderEngineMDB = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_EPCORDERENGINEMDB, m_midevioOrderEngineMDB, m_iniFilePath)
        End Set
    End Property

    Private Property MIDEVIOOrderEngineMDBBackup As String Implements ISettings.MIDEVIOOrderEngineMDBBackup
        Get
            Return m_midevioOrderEngineMDBBackup
        End Get
        Set(value As String)
            m_midevioOrderEngineMDBBackup = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_EPCORDERENGINEMDBBACKUP, m_midevioOrderEngineMDBBackup, m_iniFilePath)
        End Set
    End Property

    Private Property ExportFolder As String Implements ISettings.ExportFolder
        Get
            Return m_exportFolder
        End Get
        Set(value As String)
            m_exportFolder = value
            IniFunctions.WriteIniString(c_SECTION_TRANSFER, c_KEY_EXPORTFOLDER, m_exportFolder, m_iniFilePath)
        End Set
    End Property

    Private Property ExportMethod As ExportMethods Implements ISettings.ExportMethod
        Get
            Return m_exportMethod
        End Get
        Set(value As ExportMethods)
            m_exportMethod = value
            ' The export method is stored as its number in the Export section. It loads as
            ' ExportMethods.NotSet when absent.
            IniFunctions.WriteIniString(c_SECTION_EXPORT, c_KEY_EXPORTMETHOD, (CInt(m_exportMethod)).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Read-only: callers change filters through the returned collection, not by replacing it.
    ''' </summary>
    Private ReadOnly Property Filters As IFilterCollection Implements ISettings.Filters
        Get
            Return m_filters
        End Get
    End Property

    Private Property Footer As String Implements ISettings.Footer
        Get
            Return m_footer
        End Get
        Set(value As String)
            m_footer = value
            ' The footer is the other tilde-encoded company value. Line breaks are stored as ~
            ' here and restored by TildeParse in ReadEPCINI.
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_FOOTER, TildeUnParse(m_footer), m_iniFilePath)
        End Set
    End Property

    Private Property HideJWLogo As Boolean Implements ISettings.HideJWLogo
        Get
            Return m_hideJWLogo
        End Get
        Set(value As Boolean)
            m_hideJWLogo = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_HIDEJWLOGO, CInt(m_hideJWLogo).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property HideUnavailableQuotesOrders As Boolean Implements ISettings.HideUnavailableQuotesOrders
        Get
            Return m_hideUnavailableQuotesOrders
        End Get
        Set(value As Boolean)
            m_hideUnavailableQuotesOrders = value
            IniFunctions.WriteIniString(c_SECTION_FILTERS, c_KEY_HIDEUNAVAILABLEQUOTESORDERS, CInt(m_hideUnavailableQuotesOrders).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property ImportAsQuotes As Boolean Implements ISettings.ImportAsQuotes
        Get
            Return m_importAsQuotes
        End Get
        Set(value As Boolean)
            m_importAsQuotes = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_IMPORTASQUOTES, CInt(m_importAsQuotes).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Stored as one string under UserInfo. Any structure inside it is not interpreted here.
    ''' </summary>
    Private Property ImportedQuoteIdentifiers As String Implements ISettings.ImportedQuoteIdentifiers
        Get
            Return m_importedQuoteIdentifiers
        End Get
        Set(value As String)
            m_importedQuoteIdentifiers = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_IMPORTEDQUOTEIDENTIFIERS, m_importedQuoteIdentifiers, m_iniFilePath)
        End Set
    End Property

    Private Property ImportFolder As String Implements ISettings.ImportFolder
        Get
            Return m_importFolder
        End Get
        Set(value As String)
            m_importFolder = value
            IniFunctions.WriteIniString(c_SECTION_TRANSFER, c_KEY_IMPORTFOLDER, m_importFolder, m_iniFilePath)
        End Set
    End Property

    Private Property LastMeasurementDeviceExportFolder As String Implements ISettings.LastMeasurementDeviceExportFolder
        Get
            Return m_lastMeasurementDeviceExportFolder
        End Get
        Set(value As String)
            m_lastMeasurementDeviceExportFolder = value
            IniFunctions.WriteIniString(c_SECTION_EXPORT, c_KEY_LASTMEASUREMENTDEVICEEXPORTFOLDER, m_lastMeasurementDeviceExportFolder, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the absolute file path to licence files.
    ''' </summary>
    Private Property LicenseFilePath As String Implements ISettings.LicenseFilePath
        Get
            Return m_license
        End Get
        Set(value As String)
            m_license = value
            ' Section and key are both the License constant, matching what ReadEPCINI reads, so
            ' the path is stored as License=... under [License].
            IniFunctions.WriteIniString(c_SECTION_LICENSE, c_SECTION_LICENSE, m_license, m_iniFilePath)
        End Set
    End Property

    Private Property LicenseData As String Implements ISettings.LicenseData
        Get
            Return m_licenseData
        End Get
        Set(value As String)
            m_licenseData = value
            ' License data uses its own IniFunctions writer. ReadEPCINI reads it back with
            ' ReadIniLicenseData, passing only a default and the file path.
            IniFunctions.WriteIniLicenseData(c_SECTION_LICENSE, c_KEY_LICENSEDATA, m_licenseData, m_iniFilePath)
        End Set
    End Property


    Private Property LineItemPictures As Boolean Implements ISettings.LineItemPictures
        Get
            Return m_lineItemPictures
        End Get
        Set(value As Boolean)
            m_lineItemPictures = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_LINEITEMPICTURES, CInt(m_lineItemPictures).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property LineOptions As Integer Implements ISettings.LineOptions
        Get
            Return m_lineOptions
        End Get
        Set(value As Integer)
            ' A negative value raises error 380 and nothing is stored. Zero is accepted, so the
            ' valid range is 0 and up.
            If value < 0 Then
                Err.Raise(380)
            Else
                m_lineOptions = value
                IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_LINEOPTIONS, m_lineOptions.ToString(), m_iniFilePath)
            End If
        End Set
    End Property

    Private Property LogLevel As ErrorLoggingLevel Implements ISettings.LogLevel
        Get
            Return m_logLevel
        End Get
        Set(value As ErrorLoggingLevel)
            m_logLevel = value
            ' CStr on an enum gives its number, which ReadIniNumber reads back on load. Only
            ' ReadEPCINI replaces an unknown level with Error; no such check runs in this setter.
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_LOGLEVEL, CStr(m_logLevel), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the absolute or relative file path to logo file(s).
    ''' </summary>
    Private Property LogoFilePath As String Implements ISettings.LogoFilePath
        Get
            Return m_logo
        End Get
        Set(value As String)
            m_logo = value
            ' The logo path is stored exactly as given, absolute or relative. Nothing here
            ' resolves it against a base folder.
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_LOGO, m_logo, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' The three mull-sub flags live in Print. MullSubs and MullSubPrices load with True and False
    ''' as fallbacks, and MullSubPictures with False.
    ''' </summary>
    Private Property MullSubPictures As Boolean Implements ISettings.MullSubPictures
        Get
            Return m_mullSubPictures
        End Get
        Set(value As Boolean)
            m_mullSubPictures = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_MULLSUBPICTURES, CInt(m_mullSubPictures).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property MullSubPrices As Boolean Implements ISettings.MullSubPrices
        Get
            Return m_mullSubPrices
        End Get
        Set(value As Boolean)
            m_mullSubPrices = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_MULLSUBPRICES, CInt(m_mullSubPrices).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property MullSubs As Boolean Implements ISettings.MullSubs
        Get
            Return m_mullSubs
        End Get
        Set(value As Boolean)
            m_mullSubs = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_MULLSUBS, CInt(m_mullSubs).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property NetworkDBPropertyData As String Implements ISettings.NetworkDBPropertyData
        Get
            Return m_networkDBPropertyData
        End Get
        Set(value As String)
            m_networkDBPropertyData = value
            IniFunctions.WriteIniString(c_SECTION_NETWORKINFO, c_KEY_NETWORKPROPERTYDATA, m_networkDBPropertyData, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' The PaperKind enum is saved as its integer and cast back on load. CType accepts any integer,
    ''' so a number stored in the file is kept even if PaperKind names no member for it.
    ''' </summary>
    Private Property PaperSize As System.Drawing.Printing.PaperKind Implements ISettings.PaperSize
        Get
            Return m_paperSize
        End Get
        Set(value As System.Drawing.Printing.PaperKind)
            m_paperSize = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_PAPERSIZE, (CInt(m_paperSize)).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property PictureLocationType As PictureLocationTypes Implements ISettings.PictureLocationType
        Get
            Return m_pictureLocationType
        End Get
        Set(value As PictureLocationTypes)
            m_pictureLocationType = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_PICTURELOCATIONTYPE, (CInt(m_pictureLocationType)).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property PictureScaleMeasurementType As PictureScaleMeasurementTypes Implements ISettings.PictureScaleMeasurementType
        Get
            Return m_pictureScaleMeasurementType
        End Get
        Set(value As PictureScaleMeasurementTypes)
            m_pictureScaleMeasurementType = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_PICTURESCALEMEASUREMENTTYPE, (CInt(m_pictureScaleMeasurementType)).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property PictureScaleType As PictureScaleTypes Implements ISettings.PictureScaleType
        Get
            Return m_pictureScaleType
        End Get
        Set(value As PictureScaleTypes)
            m_pictureScaleType = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_PICTURESCALETYPE, (CInt(m_pictureScaleType)).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property PriceOptions As Integer Implements ISettings.PriceOptions
        Get
            Return m_priceOptions
        End Get
        Set(value As Integer)
            ' Same rule as LineOptions: negative values raise error 380, and zero is accepted.
            If value < 0 Then
                Err.Raise(380)
            Else
                m_priceOptions = value
                IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_PRICEOPTIONS, m_priceOptions.ToString(), m_iniFilePath)
            End If
        End Set
    End Property

    Private Property PrintComponentPrices As Boolean Implements ISettings.PrintComponentPrices
        Get
            Return m_printComponentPrices
        End Get
        Set(value As Boolean)
            m_printComponentPrices = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_PRINTCOMPONENTPRICES, CInt(m_printComponentPrices).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property PrinterName As String Implements ISettings.PrinterName
        Get
            Return m_printerName
        End Get
        Set(value As String)
            m_printerName = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_PRINTERNAME, m_printerName, m_iniFilePath)
        End Set
    End Property

    Private Property PrintPerformanceData As Boolean Implements ISettings.PrintPerformanceData
        Get
            Return m_printPerformanceData
        End Get
        Set(value As Boolean)
            m_printPerformanceData = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_PRINTPERFORMANCEDATA, CInt(m_printPerformanceData).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property PrintWarrantyInformation As Boolean Implements ISettings.PrintWarrantyInformation
        Get
            Return m_printWarrantyInformation
        End Get
        Set(value As Boolean)
            m_printWarrantyInformation = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_PRINTWARRANTYINFORMATION, CInt(m_printWarrantyInformation).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' A single flag in Print, independent of the title-keyed DontShowThisMessageAgain entries.
    ''' </summary>
    Private Property DoNotShowMeAgain As Boolean Implements ISettings.DoNotShowMeAgain
        Get
            Return m_doNotShowMeAgain
        End Get
        Set(value As Boolean)
            m_doNotShowMeAgain = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_DONOTSHOWMEAGAIN, CInt(m_doNotShowMeAgain).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property PrintAppropriateProtectiondata As Boolean Implements ISettings.PrintAppropriateProtectiondata
        Get
            Return m_printAppropriateProtectiondata
        End Get
        Set(value As Boolean)
            m_printAppropriateProtectiondata = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_PRINTAPPROPRIATEPROTECTIONDATA, CInt(m_printAppropriateProtectiondata).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property PrintSummaryOnly As Boolean Implements ISettings.PrintSummaryOnly
        Get
            Return m_printSummaryOnly
        End Get
        Set(value As Boolean)
            m_printSummaryOnly = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_PRINTSUMMARYONLY, CInt(m_printSummaryOnly).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property PromptForConstructionTypeOnCreate As Boolean Implements ISettings.PromptForConstructionTypeOnCreate
        Get
            Return m_promptForConstructionTypeOnCreate
        End Get
        Set(value As Boolean)
            m_promptForConstructionTypeOnCreate = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_PROMPTFORCONSTRUCTIONTYPEONCREATE, CInt(m_promptForConstructionTypeOnCreate).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' The proxy server text is stored exactly as given under Transfer. It is not split into host
    ''' and port here.
    ''' </summary>
    Private Property ProxyServer As String Implements ISettings.ProxyServer
        Get
            Return m_proxyServer
        End Get
        Set(value As String)
            m_proxyServer = value
            IniFunctions.WriteIniString(c_SECTION_TRANSFER, c_KEY_PROXYSERVER, m_proxyServer, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' The interface exposes an Integer, while the field is EProxyType. CType accepts any integer,
    ''' so a number outside the enum's members is kept and written back unchanged; for example,
    ''' ProxyType = 2 stores ProxyType=2.
    ''' </summary>
    Private Property ProxyType As Integer Implements ISettings.ProxyType
        Get
            Return CInt(m_proxyType)
        End Get
        Set(value As Integer)
            m_proxyType = CType(value, EProxyType)
            IniFunctions.WriteIniString(c_SECTION_TRANSFER, c_KEY_PROXYTYPE, CStr(CInt(m_proxyType)), m_iniFilePath)
        End Set
    End Property

    Private Property QuoteDatabaseBackupFolder As String Implements ISettings.QuoteDatabaseBackupFolder
        Get
            Return m_quoteDatabaseBackupFolder
        End Get
        Set(value As String)
            m_quoteDatabaseBackupFolder = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_QUOTEDATABASEBACKUPFOLDER, m_quoteDatabaseBackupFolder, m_iniFilePath)
        End Set
    End Property

    Private Property QuoteScreenAutoShowHeader As Boolean Implements ISettings.QuoteScreenAutoShowHeader
        Get
            Return m_quoteScreenAutoShowHeader
        End Get
        Set(value As Boolean)
            m_quoteScreenAutoShowHeader = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_QUOTESCREENAUTOSHOWHEADER, CInt(m_quoteScreenAutoShowHeader).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property QuoteVerifySuppliersOnOpen As Boolean Implements ISettings.QuoteVerifySuppliersOnOpen
        Get
            Return m_quoteVerifySuppliersOnOpen
        End Get
        Set(value As Boolean)
            m_quoteVerifySuppliersOnOpen = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_QUOTEVERIFYSUPPLIERSONOPEN, CInt(m_quoteVerifySuppliersOnOpen).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property RepriceQuoteOnOpen As Boolean Implements ISettings.RepriceQuoteOnOpen
        Get
            Return m_repriceQuoteOnOpen
        End Get
        Set(value As Boolean)
            m_repriceQuoteOnOpen = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_REPRICEQUOTEONOPEN, CInt(m_repriceQuoteOnOpen).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property RequireCustomerInformationOnQuotes As Boolean Implements ISettings.RequireCustomerInformationOnQuotes
        Get
            Return m_requireCustomerInformationOnQuotes
        End Get
        Set(value As Boolean)
            m_requireCustomerInformationOnQuotes = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_REQUIRECUSTOMERINFORMATIONONQUOTES, CInt(m_requireCustomerInformationOnQuotes).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property RequirePoForExportToJw As Boolean Implements ISettings.RequirePoForExportToJw
        Get
            Return m_requirePoForExportToJw
        End Get
        Set(value As Boolean)
            m_requirePoForExportToJw = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_REQUIREPOFOREXPORTTOJW, CInt(m_requirePoForExportToJw).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property ShowListAndNetPricesOnQuote As Boolean Implements ISettings.ShowListAndNetPricesOnQuote
        Get
            Return m_showListAndNetPricesOnQuote
        End Get
        Set(value As Boolean)
            m_showListAndNetPricesOnQuote = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_SHOWLISTANDNETPRICESONQUOTE, CInt(m_showListAndNetPricesOnQuote).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Site ID
    ''' </summary>
    ''' <value>Site ID</value>
    Private Property SiteID As String Implements ISettings.SiteID
        Get
            Return m_siteID
        End Get
        Set(value As String)
            m_siteID = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_SITEID, m_siteID, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Tax descriptions are numbered 1 and 2 and map to m_taxDescr(0) and m_taxDescr(1).
    ''' </summary>
    Private Property TaxDescription(ByVal Index As Integer) As String Implements ISettings.TaxDescription
        Get
            'validate index
            Select Case Index
                ' Index 1 returns m_taxDescr(0) and index 2 returns m_taxDescr(1). Any other index
                ' raises VB run-time error 381 (invalid property array index).
                Case 1, 2
                    Return m_taxDescr(Index - 1)
                Case Else
                    Err.Raise(381)
            End Select
            Return String.Empty
        End Get
        Set(value As String)
            'validate index - value
            Select Case Index
                Case 1, 2
                    m_taxDescr(Index - 1) = value
                    ' The key is built by appending the index, so Index 2 writes TaxDescr2, the
                    ' same text as the TAXD2 constant that ReadEPCINI reads.
                    IniFunctions.WriteIniString(c_SECTION_DISCOUNTSANDTAX, c_KEY_TAXDESCR & Index, m_taxDescr(Index - 1), m_iniFilePath)
                Case Else
                    Err.Raise(381)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Retrieves the local tax rate from the model and formats
    ''' </summary>
    ''' <param name="Index">Index of the tax rate to fetch</param>
    ''' <value>Percentage of tax as a double value</value>
    Private Property TaxRate(ByVal Index As Integer) As Double Implements ISettings.TaxRate
        Get
            'validate index
            Select Case Index
                ' The rate is returned as stored: after loading TaxRate1=5.5, TaxRate(1) returns
                ' 5.5, not 0.055. Indexes other than 1 and 2 raise error 381 as above.
                Case 1, 2
                    Return m_taxRate(Index - 1)
                Case Else
                    Err.Raise(381)
            End Select
        End Get
        Set(value As Double)
            'validate index - value
            Select Case Index
                Case 1, 2
                    m_taxRate(Index - 1) = value
                    ' ToString is given ConversionFunctions.StandardCultureInfo instead of the
                    ' current culture, so the decimal format comes from that shared culture rather
                    ' than the user's locale. The text goes to TaxRate1 or TaxRate2.
                    IniFunctions.WriteIniString(c_SECTION_DISCOUNTSANDTAX, c_KEY_TAXRATE & Index, m_taxRate(Index - 1).ToString(ConversionFunctions.StandardCultureInfo), m_iniFilePath)
                Case Else
                    Err.Raise(381)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The counter is written whenever it is set. Any comparison against DaysBetweenBackups happens
    ''' outside this class.
    ''' </summary>
    Private Property TimesStartedSinceLastBackup As Integer Implements ISettings.TimesStartedSinceLastBackup
        Get
            Return m_timesStartedSinceLastBackup
        End Get
        Set(value As Integer)
            m_timesStartedSinceLastBackup = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_TIMESSTARTEDSINCELASTBACKUP, m_timesStartedSinceLastBackup.ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property TimesStartedSinceLastCompact As Integer Implements ISettings.TimesStartedSinceLastCompact
        Get
            Return m_timesStartedSinceLastCompact
        End Get
        Set(value As Integer)
            m_timesStartedSinceLastCompact = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_TIMESSTARTEDSINCELASTCOMPACT, m_timesStartedSinceLastCompact.ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property TimesStartedSinceLastNonCriticalUpdateRequest As Integer Implements ISettings.TimesStartedSinceLastNonCriticalUpdateRequest
        Get
            Return m_timesStartedSinceLastNonCriticalUpdateRequest
        End Get
        Set(value As Integer)
            m_timesStartedSinceLastNonCriticalUpdateRequest = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_TIMESSTARTEDSINCELASTNONCRITICALUPDATEREQUEST, m_timesStartedSinceLastNonCriticalUpdateRequest.ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Setting the name only stores it. The UI culture is applied by SetApplicationUICulture during
    ''' the next InitializeObject.
    ''' </summary>
    Private Property UICultureName As String Implements ISettings.UICultureName
        Get
            Return m_uiCultureName
        End Get
        Set(value As String)
            m_uiCultureName = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_UICULTURENAME, m_uiCultureName, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' The UILanguage number; not supported anymore
    ''' </summary>
    <Obsolete("Settings.UILanguage is no longer supported; use Settings.UICultureName instead", True)>
    Private Property UILanguage As Integer Implements ISettings.UILanguage
        Get
            ' Both accessors throw InvalidOperationException. The UI language is kept only through
            ' UICultureName.
            Throw New InvalidOperationException("Settings.UILanguage is no longer supported; use Settings.UICultureName instead")
        End Get
        Set(value As Integer)
            Throw New InvalidOperationException("Settings.UILanguage is no longer supported; use Settings.UICultureName instead")
        End Set
    End Property

    Private Property UpdateFolder As String Implements ISettings.UpdateFolder
        Get
            Return m_updateFolder
        End Get
        Set(value As String)
            m_updateFolder = value
            IniFunctions.WriteIniString(c_SECTION_TRANSFER, c_KEY_UPDATEFOLDER, m_updateFolder, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Stored with the provider values in the CustomExport section and loaded with False as
    ''' fallback.
    ''' </summary>
    Private Property UseCustomExportMethod As Boolean Implements ISettings.UseCustomExportMethod
        Get
            Return m_useCustomExportMethod
        End Get
        Set(value As Boolean)
            m_useCustomExportMethod = value
            IniFunctions.WriteIniString(c_SECTION_CUSTOMEXPORT, c_KEY_USECUSTOMEXPORTMETHOD, CInt(m_useCustomExportMethod).ToString(), m_iniFilePath)
        End Set
    End Property


    Private Property UseDefaultUserName As Boolean Implements ISettings.UseDefaultUserName
        Get
            Return m_useDefaultUserName
        End Get
        Set(value As Boolean)
            m_useDefaultUserName = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_USEDEFAULTUSERNAME, CInt(m_useDefaultUserName).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property UseExternalAddressBook As Boolean Implements ISettings.UseExternalAddressBook
        Get
            Return m_useExternalAddressBook
        End Get
        Set(value As Boolean)
            m_useExternalAddressBook = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_USEEXTERNALADDRESSBOOK, CInt(m_useExternalAddressBook).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property UseFullScreen As Boolean Implements ISettings.UseFullScreen
        Get
            Return m_useFullScreen
        End Get
        Set(value As Boolean)
            m_useFullScreen = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_USEFULLSCREEN, CInt(m_useFullScreen).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Loads as True when the key is absent, matching the field's initializer.
    ''' </summary>
    Private Property CovidAlert As Boolean Implements ISettings.CovidAlert
        Get
            Return m_covidAlert
        End Get
        Set(value As Boolean)
            m_covidAlert = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_COVIDALERT, CInt(m_covidAlert).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Stored in NetworkInfo next to NetworkDBPropertyData and loaded with False as fallback.
    ''' </summary>
    Private Property UseNetworkDB As Boolean Implements ISettings.UseNetworkDB
        Get
            Return m_useNetworkDB
        End Get
        Set(value As Boolean)
            m_useNetworkDB = value
            IniFunctions.WriteIniString(c_SECTION_NETWORKINFO, c_KEY_USENETWORKDB, CInt(m_useNetworkDB).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property UserName As String Implements ISettings.UserName
        Get
            Return m_userName
        End Get
        Set(value As String)
            m_userName = value
            IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_USERNAME, m_userName, m_iniFilePath)
        End Set
    End Property

    Private Property UseROEInfoOnReport As Boolean Implements ISettings.UseROEInfoOnReport
        Get
            Return m_useROEInfoOnReport
        End Get
        Set(value As Boolean)
            m_useROEInfoOnReport = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_USEROEINFOONREPORT, CInt(m_useROEInfoOnReport).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Both zip flags in Databases load as True when absent.
    ''' </summary>
    Private Property ZipArchivedQuotes As Boolean Implements ISettings.ZipArchivedQuotes
        Get
            Return m_zipArchivedQuotes
        End Get
        Set(value As Boolean)
            m_zipArchivedQuotes = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_ZIPARCHIVEDQUOTES, CInt(m_zipArchivedQuotes).ToString(), m_iniFilePath)
        End Set
    End Property

    Private Property ZipBackupDB As Boolean Implements ISettings.ZipBackupDB
        Get
            Return m_zipBackupDB
        End Get
        Set(value As Boolean)
            m_zipBackupDB = value
            IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_ZIPBACKUPDB, CInt(m_zipBackupDB).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Resets all flags in INI file for "Don't show this message again"
    ''' </summary>
    Private Sub ClearDontShowThisMessageFlags() Implements ISettings.ClearDontShowThisMessageFlags
        ' Passing Nothing for both key and value targets the whole DontShowThisMessageAgain
        ' section. The indexed setter makes the same call for the ResetDontAskMeAgain title.
        IniFunctions.WriteIniString(c_SECTION_DONTSHOWTHISMESSAGEAGAIN, Nothing, Nothing, m_iniFilePath)
    End Sub

    ''' <summary>
    ''' Reads the specified string value from the INI file.
    ''' </summary>
    ''' <param name="Section">Section under which the string must be found.</param>
    ''' <param name="Key">Key of the string value to be read.</param>
    ''' <returns>Value of the specified key, or vbNullString if key or section is not found.</returns>
    Private Function ReadProgramSetting(Section As String, Key As String) As String Implements ISettings.ReadProgramSetting
        ' These overloads give callers direct access to any section and key in the same file. They
        ' bypass the cached fields, so they return what the file holds at the moment of the call.
        Return IniFunctions.ReadIniString(Section, Key, Nothing, m_iniFilePath)
    End Function

    ''' <summary>
    ''' Reads the specified string value from the INI file.
    ''' </summary>
    ''' <param name="Section">Section under which the string must be found.</param>
    ''' <param name="Key">Key of the string value to be read.</param>
    ''' <param name="DefaultValue">Default value returned if key is not found.</param>
    ''' <returns>Value of the specified key, or the default value if key or section is not found.</returns>
    Private Function ReadProgramSetting(Section As String, Key As String, DefaultValue As String) As String Implements ISettings.ReadProgramSetting
        Return IniFunctions.ReadIniString(Section, Key, DefaultValue, m_iniFilePath)
    End Function

    ''' <summary>
    ''' Reads the specified numeric value from the INI file.
    ''' </summary>
    ''' <param name="Section">Section under which the string must be found.</param>
    ''' <param name="Key">Key of the string value to be read.</param>
    ''' <param name="DefaultValue">Default value in case data couldn't be read from the INI file.</param>
    ''' <returns>Value of the specified key, or the default value in case data couldn't be read.</returns>
    Private Function ReadProgramSetting(Section As String, Key As String, DefaultValue As Integer) As Integer Implements ISettings.ReadProgramSetting
        ' The Integer overload goes through ReadIniNumber. The type of DefaultValue decides
        ' whether string or number reading is used.
        Return IniFunctions.ReadIniNumber(Section, Key, DefaultValue, m_iniFilePath)
    End Function

    ''' <summary>
    ''' Writes the specified string value to the INI file
    ''' </summary>
    ''' <param name="Section">Section under which the string must be found.</param>
    ''' <param name="Key">Key of the string value to be read.</param>
    ''' <param name="Value">String to be written to the INI file.</param>
    Private Sub WriteProgramSetting(Section As String, Key As String, Value As String) Implements ISettings.WriteProgramSetting
        ' Writes straight to the file without touching any cached field. If Section and Key match
        ' a typed setting, that property keeps returning its old value until ReadEPCINI runs again
        ' in InitializeObject.
        IniFunctions.WriteIniString(Section, Key, Value, m_iniFilePath)
    End Sub

    ''' <summary>
    ''' Stored under Company Info with the CInt flag convention and loaded with False as fallback.
    ''' </summary>
    Private Property ISettings_nonUSA As Boolean Implements ISettings.nonUSA
        Get
            Return m_nonUSA
        End Get
        Set(value As Boolean)
            m_nonUSA = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_NONUSA, CInt(m_nonUSA).ToString(), m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' The block and validation dates are stored as given under Company Info. Nothing here parses
    ''' them as dates.
    ''' </summary>
    Private Property ISettings_custBlockDate As String Implements ISettings.custBlockDate
        Get
            Return m_custBlockDate
        End Get
        Set(value As String)
            m_custBlockDate = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTBLOCKDATE, m_custBlockDate.ToString, m_iniFilePath)
        End Set
    End Property

    Private Property ISettings_blockNextValidationDate As String Implements ISettings.blockNextValidationDate
        Get
            Return m_blockNextValidationDate
        End Get
        Set(value As String)
            m_blockNextValidationDate = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_BLOCKNEXTVALIDATIONDATE, m_blockNextValidationDate.ToString, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Another Company Info flag, saved as -1 or 0 and loaded with False as fallback.
    ''' </summary>
    Private Property ISettings_FirstTimeRepriceCompleted As Boolean Implements ISettings.FirstTimeRepriceCompleted
        Get
            Return m_FirstTimeRepriceCompleted
        End Get
        Set(value As Boolean)
            m_FirstTimeRepriceCompleted = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_FIRSTTIMEREPRICECOMPLETED, CInt(m_FirstTimeRepriceCompleted).ToString, m_iniFilePath)
        End Set
    End Property

    Private Property ISettings_UserType As String Implements ISettings.UserType
        Get
            Return m_UserType
        End Get
        Set(value As String)
            m_UserType = value
            IniFunctions.WriteIniString(c_SECTION_COMPANYINFO, c_KEY_USERTYPE, m_UserType, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Stored under Print with the other print flags and loaded with False as fallback.
    ''' </summary>
    Private Property ISettings_ShowJWEnergyStarLogo As Boolean Implements ISettings.ShowJWEnergyStarLogo
        Get
            Return m_ShowJWEnergyStarLogo
        End Get

        Set(value As Boolean)
            m_ShowJWEnergyStarLogo = value
            IniFunctions.WriteIniString(c_SECTION_PRINT, c_KEY_ShowJWEnergyStarLogo, CInt(m_ShowJWEnergyStarLogo).ToString, m_iniFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Points the settings at MIDEVIO.INI in the application data folder, brings over an older
    ''' installation's file when there is none there yet, and loads the settings and filters.
    ''' </summary>
    ''' <param name="configuration">The configuration giving the application data folders.</param>
    Public Sub InitializeObject(ByVal configuration As Interfaces.IConfiguration)
        ' The path must be set first. MigrateLegacySettings copies to it, and every read and write
        ' after this uses it.
        m_iniFilePath = System.IO.Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI")
        ' Migration runs only when no file exists yet, so a file already in the application data
        ' folder is never replaced by the legacy copy.
        If Not System.IO.File.Exists(m_iniFilePath) Then MigrateLegacySettings(configuration)
        ' A new installation starts from an empty file.
        If Not System.IO.File.Exists(m_iniFilePath) Then System.IO.File.WriteAllText(m_iniFilePath, String.Empty)
        ' Loads every cached field and applies the UI culture. LoadFilters then sets
        ' m_currentFilter and the filter collection, which ReadEPCINI does not touch.
        ReadEPCINI()
        LoadFilters()
    End Sub

    ''' <summary>
    ''' Creates a default filter in the INI file.
    ''' </summary>
    Private Sub CreateDefaultFilter()

        'Update filter settings in the INI file
        IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_CURRENTFILTER, Space(1), m_iniFilePath)
        ' The file gets a single space while the field gets an empty string. The two agree,
        ' because LoadFilters trims the stored value on the next load.
        m_currentFilter = String.Empty

        'Create and save the Custom filter
        Dim Filter As New JwMidevioFilter()
        ' Loading by the name Custom from the INI path builds the filter from whatever the file
        ' holds for that name before it joins the collection.
        Filter.Load("Custom", m_iniFilePath)
        m_filters.Add(Filter)
        ' The new filter is flagged Dirty and then saved to the same INI file, so the Custom
        ' filter is written out rather than existing only in memory.
        Filter.Dirty = True
        Filter.Save(m_iniFilePath)
    End Sub


    ''' <summary>
    ''' Loads filters from the INI file.
    ''' </summary>
    Private Sub LoadFilters()
        'Populate the Filter collection.
        Dim Buffer As String = IniFunctions.ReadIniString(c_SECTION_FILTERS, Nothing, String.Empty, m_iniFilePath)
        ' A Nothing key asks for the section's key names. An empty result means no filters are
        ' stored, and the Else branch creates the default filter instead.
        If Not String.IsNullOrEmpty(Buffer) Then
            ' Names are separated by null characters, and consecutive or trailing nulls produce
            ' empty entries that the loop skips. For example, A null B null null splits into A, B,
            ' and two empty strings, so two filters are built.
            Dim Names() As String = Split(Buffer, ControlChars.NullChar)
            For nameIndex As Integer = 0 To Names.Length - 1
                If Not String.IsNullOrEmpty(Names(nameIndex)) Then
                    Dim Filter As New JwMidevioFilter()
                    ' Each filter loads its own settings from the file by name, before being
                    ' added.
                    Filter.Load(Names(nameIndex), m_iniFilePath)
                    ' Every non-empty name becomes a JwMidevioFilter, added in the order the names
                    ' appear in the section.
                    m_filters.Add(Filter)
                End If
            Next
            Names = Nothing

            'Get the Current Filter Settings
            m_currentFilter = Trim$(IniFunctions.ReadIniString(c_SECTION_USERINFO, c_KEY_CURRENTFILTER, String.Empty, m_iniFilePath))
        Else
            'Create a default filter group
            CreateDefaultFilter()
        End If
    End Sub

    ''' <summary>
    ''' Migrates settings from the old INI file to the new one.
    ''' </summary>
    ''' <param name="configuration">The configuration providing paths to the old INI file.</param>
    Private Sub MigrateLegacySettings(configuration As Interfaces.IConfiguration)
        ' Build the path to the legacy INI file path and copy to the app data folder if the file exists.
        Dim IniFilePath As String = System.IO.Path.Combine(configuration.LegacyApplicationDataFolder, "MIDEVIO.INI")
        ' Without a legacy file nothing is copied, and InitializeObject then creates an empty file
        ' instead.
        If (System.IO.File.Exists(IniFilePath)) Then
            ' CopyFile without an overwrite flag fails if the target exists. InitializeObject
            ' calls this only when the target is missing.
            My.Computer.FileSystem.CopyFile(IniFilePath, m_iniFilePath)

            ' Move the MIDEVIOOrderEngine database to a database that will not be used by default.
            ' Migrated users will have to choose the database to migrate. Default setting is no DB.
            ' New users do not need a DB - still they'll have to choose one the first time, or only if patching from an earlier version.
            Dim engineDbPath As String = IniFunctions.ReadIniString(c_SECTION_DATABASES, c_KEY_EPCORDERENGINEMDB, String.Empty, m_iniFilePath)
            ' This block runs only when the copied file names an engine database. The path
            ' moves to LegacyMIDEVIOOrderEngineMDB, MIDEVIOOrderEngineMDB is blanked, and the log
            ' level is set back to Error. When no engine path is stored, the log level copied
            ' from the old file is kept as it was.
            If Not String.IsNullOrEmpty(engineDbPath) Then
                IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_LEGACYEPCORDERENGINEMDB, engineDbPath, m_iniFilePath)
                IniFunctions.WriteIniString(c_SECTION_DATABASES, c_KEY_EPCORDERENGINEMDB, String.Empty, m_iniFilePath)
                ' The level is written as its number through CStr, the same form the LogLevel
                ' setter produces and ReadIniNumber reads.
                IniFunctions.WriteIniString(c_SECTION_USERINFO, c_KEY_LOGLEVEL, CStr(ErrorLoggingLevel.Error), m_iniFilePath)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads in the MIDEVIO.ini file.
    ''' </summary>
    Private Sub ReadEPCINI()

        '***************************************************
        'Get company info from Midevio.ini
        '***************************************************
        m_address = TildeParse(IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_ADDRESS, String.Empty, m_iniFilePath)) 'Company Address
        ' Plain values come back as stored, with String.Empty when a key is missing. Only Address
        ' and Footer go through TildeParse.
        m_company = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_COMPANY, String.Empty, m_iniFilePath) 'gc_sCompanyName
        m_custAddress = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTADDRESS, String.Empty, m_iniFilePath)
        m_custCity = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTCITY, String.Empty, m_iniFilePath)
        m_custEmailAddress = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTEMAILADDRESS, String.Empty, m_iniFilePath)
        ' Commercial Agreement
        m_commercialAgreementReferenceId = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_COMMERCIALAGREEMENTREFERENCEID, String.Empty, m_iniFilePath)
        m_commercialAgreementDate = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_COMMERCIALAGREEMENTDATE, String.Empty, m_iniFilePath)
        ' Dealer Staff Agreement
        m_dealerStaffAgreementUserEmail = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_DEALERSTAFFAGREEMENTUSEREMAIL, String.Empty, m_iniFilePath)
        m_dealerStaffAgreementGuid = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_DEALERSTAFFAGREEMENTGUID, String.Empty, m_iniFilePath)
        m_dealerStaffAgreementExpirationDate = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_DEALERSTAFFAGREEMENTEXPIRATIONDATE, String.Empty, m_iniFilePath)

        m_custName = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTNAME, String.Empty, m_iniFilePath)
        m_custNum = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTNUM, String.Empty, m_iniFilePath)
        m_custPhone = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTPHONE, String.Empty, m_iniFilePath)
        m_custState = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTSTATE, String.Empty, m_iniFilePath)
        m_custZip = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTZIP, String.Empty, m_iniFilePath)
        m_footer = TildeParse(IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_FOOTER, String.Empty, m_iniFilePath)) 'Footer values are parsed (tilde converted to line break)
        m_logo = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_LOGO, String.Empty, m_iniFilePath)
        m_siteID = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_SITEID, String.Empty, m_iniFilePath)
        ' Flags use ReadIniFlag with an explicit fallback, so NonUSA is False on a fresh file.
        m_nonUSA = IniFunctions.ReadIniFlag(c_SECTION_COMPANYINFO, c_KEY_NONUSA, False, m_iniFilePath)
        '=======================================================================
        'Set Dealer Class based on Info.dbf
        '=======================================================================
        m_custBlockDate = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_CUSTBLOCKDATE, String.Empty, m_iniFilePath)
        m_blockNextValidationDate = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_BLOCKNEXTVALIDATIONDATE, String.Empty, m_iniFilePath)
        m_UserType = IniFunctions.ReadIniString(c_SECTION_COMPANYINFO, c_KEY_USERTYPE, String.Empty, m_iniFilePath)
        m_FirstTimeRepriceCompleted = IniFunctions.ReadIniFlag(c_SECTION_COMPANYINFO, c_KEY_FIRSTTIMEREPRICECOMPLETED, False, m_iniFilePath)
        m_ShowJWEnergyStarLogo = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_ShowJWEnergyStarLogo, False, m_iniFilePath)
        ' ===============================================
        ' Registartion Info
        ' ===============================================
        m_registrationId = IniFunctions.ReadIniString(c_SECTION_REGINFO, c_KEY_REGISTRATIONID, String.Empty, m_iniFilePath)
        m_dealerName = IniFunctions.ReadIniString(c_SECTION_REGINFO, c_KEY_DEALERNAME, String.Empty, m_iniFilePath)
        m_lastVersion = IniFunctions.ReadIniString(c_SECTION_REGINFO, c_KEY_LASTVERSION, String.Empty, m_iniFilePath)
        m_registredUserName = IniFunctions.ReadIniString(c_SECTION_REGINFO, c_KEY_REGISTREDUSERNAME, String.Empty, m_iniFilePath)
        m_userTitle = IniFunctions.ReadIniString(c_SECTION_REGINFO, c_KEY_USERTITLE, String.Empty, m_iniFilePath)
        m_email = IniFunctions.ReadIniString(c_SECTION_REGINFO, c_KEY_EMAIL, String.Empty, m_iniFilePath)
        m_dateLastChecked = IniFunctions.ReadIniString(c_SECTION_REGINFO, c_KEY_DATELASTCHECKED, String.Empty, m_iniFilePath)
        m_marketcommunication = IniFunctions.ReadIniFlag(c_SECTION_REGINFO, c_KEY_MARKETCOMMUNICATION, False, m_iniFilePath)
        m_isRegistered = IniFunctions.ReadIniFlag(c_SECTION_REGINFO, c_KEY_ISREGISTERED, False, m_iniFilePath)
        '***************************************************
        'Get Custom Export Devices
        '***************************************************
        m_customExportProviderData = IniFunctions.ReadIniString(c_SECTION_CUSTOMEXPORT, c_KEY_CUSTOMEXPORTPROVIDERDATA, String.Empty, m_iniFilePath)
        m_customExportProviderName = IniFunctions.ReadIniString(c_SECTION_CUSTOMEXPORT, c_KEY_CUSTOMEXPORTPROVIDERNAME, String.Empty, m_iniFilePath)
        m_customExportProviderPath = IniFunctions.ReadIniString(c_SECTION_CUSTOMEXPORT, c_KEY_CUSTOMEXPORTPROVIDERPATH, String.Empty, m_iniFilePath)
        m_customExportProviderType = IniFunctions.ReadIniString(c_SECTION_CUSTOMEXPORT, c_KEY_CUSTOMEXPORTPROVIDERTYPE, String.Empty, m_iniFilePath)
        m_useCustomExportMethod = IniFunctions.ReadIniFlag(c_SECTION_CUSTOMEXPORT, c_KEY_USECUSTOMEXPORTMETHOD, False, m_iniFilePath)

        '***************************************************
        'Get Database settings
        '***************************************************
        m_autoImportCustomers = IniFunctions.ReadIniFlag(c_SECTION_DATABASES, c_KEY_AUTOIMPORTCUSTOMERS, False, m_iniFilePath)
        ' Fallbacks are chosen per key. Compression and both zip flags default to True, while the
        ' other Databases flags default to False.
        m_compressSavedETXFiles = IniFunctions.ReadIniFlag(c_SECTION_DATABASES, c_KEY_COMPRESSSAVEDETXFILES, True, m_iniFilePath)
        m_customerDB = IniFunctions.ReadIniString(c_SECTION_DATABASES, c_KEY_CUSTOMERDB, String.Empty, m_iniFilePath)
        m_customerDBBackup = IniFunctions.ReadIniString(c_SECTION_DATABASES, c_KEY_CUSTOMERDBBACKUP, String.Empty, m_iniFilePath)
        ' -1 is the fallback here, so a missing DaysBetweenBackups loads differently from a stored
        ' 0.
        m_daysBetweenBackups = IniFunctions.ReadIniNumber(c_SECTION_DATABASES, c_KEY_DAYSBETWEENBACKUPS, -1, m_iniFilePath)
        ' After a migration that found an engine path, this reads the blanked value, so the field
        ' is empty.
        m_midevioOrderEngineMDB = IniFunctions.ReadIniString(c_SECTION_DATABASES, c_KEY_EPCORDERENGINEMDB, String.Empty, m_iniFilePath)
        m_midevioOrderEngineMDBBackup = IniFunctions.ReadIniString(c_SECTION_DATABASES, c_KEY_EPCORDERENGINEMDBBACKUP, String.Empty, m_iniFilePath)
        m_importAsQuotes = IniFunctions.ReadIniFlag(c_SECTION_DATABASES, c_KEY_IMPORTASQUOTES, False, m_iniFilePath)
        m_quoteDatabaseBackupFolder = IniFunctions.ReadIniString(c_SECTION_DATABASES, c_KEY_QUOTEDATABASEBACKUPFOLDER, String.Empty, m_iniFilePath)
        m_timesStartedSinceLastBackup = IniFunctions.ReadIniNumber(c_SECTION_DATABASES, c_KEY_TIMESSTARTEDSINCELASTBACKUP, 0, m_iniFilePath)
        m_timesStartedSinceLastCompact = IniFunctions.ReadIniNumber(c_SECTION_DATABASES, c_KEY_TIMESSTARTEDSINCELASTCOMPACT, 0, m_iniFilePath)
        m_useExternalAddressBook = IniFunctions.ReadIniFlag(c_SECTION_DATABASES, c_KEY_USEEXTERNALADDRESSBOOK, False, m_iniFilePath)
        m_zipArchivedQuotes = IniFunctions.ReadIniFlag(c_SECTION_DATABASES, c_KEY_ZIPARCHIVEDQUOTES, True, m_iniFilePath)
        m_zipBackupDB = IniFunctions.ReadIniFlag(c_SECTION_DATABASES, c_KEY_ZIPBACKUPDB, True, m_iniFilePath)

        '***************************************************
        'Get Discounts and Tax info
        '***************************************************
        'tax rates are stored as 5.500 for 5.5% tax
        Const TAX1 As String = "TaxRate1"
        Const TAX2 As String = "TaxRate2"
        Const TAXD1 As String = "TaxDescr1"
        Const TAXD2 As String = "TaxDescr2"

        ' Rates load as doubles with 0 as fallback. These constant names match the keys that the
        ' TaxRate and TaxDescription setters build from their base text and index.
        m_taxRate(0) = IniFunctions.ReadIniDouble(c_SECTION_DISCOUNTSANDTAX, TAX1, 0.0R, m_iniFilePath)
        m_taxRate(1) = IniFunctions.ReadIniDouble(c_SECTION_DISCOUNTSANDTAX, TAX2, 0.0R, m_iniFilePath)

        ' tax descriptions
        m_taxDescr(0) = IniFunctions.ReadIniString(c_SECTION_DISCOUNTSANDTAX, TAXD1, String.Empty, m_iniFilePath)
        m_taxDescr(1) = IniFunctions.ReadIniString(c_SECTION_DISCOUNTSANDTAX, TAXD2, String.Empty, m_iniFilePath)

        m_accrueTax2ToTax1 = IniFunctions.ReadIniFlag(c_SECTION_DISCOUNTSANDTAX, c_KEY_ACCRUETAX2TOTAX1, False, m_iniFilePath)

        ' A non-zero rate with no description gets the label Sales Tax in memory only; the file is
        ' not updated. For example, TaxRate1=5.5 with no TaxDescr1 gives TaxDescription(1) = Sales
        ' Tax, while a 0 rate keeps an empty description.
        If m_taxRate(0) <> 0 AndAlso String.IsNullOrEmpty(m_taxDescr(0)) Then
            m_taxDescr(0) = "Sales Tax"
        End If

        If m_taxRate(1) <> 0 AndAlso String.IsNullOrEmpty(m_taxDescr(1)) Then
            m_taxDescr(1) = "Sales Tax"
        End If

        '***************************************************
        'Get License Info
        '***************************************************
        'Get the path to the current License file from the ini file
        m_license = IniFunctions.ReadIniString(c_SECTION_LICENSE, c_SECTION_LICENSE, String.Empty, m_iniFilePath)
        ' License data is read by its own reader with an empty default. No section or key is
        ' passed.
        m_licenseData = IniFunctions.ReadIniLicenseData(String.Empty, m_iniFilePath)

        '***************************************************
        'Get Network Info
        '***************************************************
        m_networkDBPropertyData = IniFunctions.ReadIniString(c_SECTION_NETWORKINFO, c_KEY_NETWORKPROPERTYDATA, String.Empty, m_iniFilePath)

        m_useNetworkDB = IniFunctions.ReadIniFlag(c_SECTION_NETWORKINFO, c_KEY_USENETWORKDB, False, m_iniFilePath)

        '***************************************************
        'Get print info
        '***************************************************
        m_condenseMullSubItemDescription = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_CONDENSEMULLSUBITEMDESCRIPTION, False, m_iniFilePath)
        ' Copies is read without the setter's at-least-1 check, so a stored 0 or negative value
        ' loads as it is.
        m_copies = IniFunctions.ReadIniNumber(c_SECTION_PRINT, c_KEY_COPIES, 1, m_iniFilePath)
        m_lineItemPictures = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_LINEITEMPICTURES, True, m_iniFilePath)
        m_lineOptions = IniFunctions.ReadIniNumber(c_SECTION_PRINT, c_KEY_LINEOPTIONS, 0, m_iniFilePath)
        m_mullSubPictures = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_MULLSUBPICTURES, False, m_iniFilePath)
        m_mullSubPrices = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_MULLSUBPRICES, False, m_iniFilePath)
        m_mullSubs = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_MULLSUBS, True, m_iniFilePath)
        ' Numbers are cast straight to their enum types. CType does no range check, so an unknown
        ' number is kept as is.
        m_paperSize = CType(IniFunctions.ReadIniNumber(c_SECTION_PRINT, c_KEY_PAPERSIZE, 1, m_iniFilePath), System.Drawing.Printing.PaperKind)
        m_pictureLocationType = CType(IniFunctions.ReadIniNumber(c_SECTION_PRINT, c_KEY_PICTURELOCATIONTYPE, 1, m_iniFilePath), PictureLocationTypes)
        m_pictureScaleMeasurementType = CType(IniFunctions.ReadIniNumber(c_SECTION_PRINT, c_KEY_PICTURESCALEMEASUREMENTTYPE, 1, m_iniFilePath), PictureScaleMeasurementTypes)
        ' PictureScaleType falls back to the number 0, cast to PictureScaleTypes.
        m_pictureScaleType = CType(IniFunctions.ReadIniNumber(c_SECTION_PRINT, c_KEY_PICTURESCALETYPE, 0, m_iniFilePath), PictureScaleTypes)
        m_priceOptions = IniFunctions.ReadIniNumber(c_SECTION_PRINT, c_KEY_PRICEOPTIONS, 0, m_iniFilePath)
        m_printComponentPrices = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_PRINTCOMPONENTPRICES, False, m_iniFilePath)
        m_printerName = IniFunctions.ReadIniString(c_SECTION_PRINT, c_KEY_PRINTERNAME, String.Empty, m_iniFilePath)
        m_printPerformanceData = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_PRINTPERFORMANCEDATA, False, m_iniFilePath)
        m_printWarrantyInformation = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_PRINTWARRANTYINFORMATION, False, m_iniFilePath)

        m_doNotShowMeAgain = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_DONOTSHOWMEAGAIN, False, m_iniFilePath)
        m_printAppropriateProtectiondata = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_PRINTAPPROPRIATEPROTECTIONDATA, False, m_iniFilePath)
        m_printSummaryOnly = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_PRINTSUMMARYONLY, False, m_iniFilePath)
        m_hideJWLogo = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_HIDEJWLOGO, False, m_iniFilePath)
        m_useROEInfoOnReport = IniFunctions.ReadIniFlag(c_SECTION_PRINT, c_KEY_USEROEINFOONREPORT, False, m_iniFilePath)
        '***************************************************
        'Get Transfer Information
        '***************************************************
        m_archiveFolder = IniFunctions.ReadIniString(c_SECTION_TRANSFER, c_KEY_ARCHIVEFOLDER, String.Empty, m_iniFilePath)
        m_convertToOrderEnabled = IniFunctions.ReadIniFlag(c_SECTION_TRANSFER, c_KEY_CONVERTTOORDERENABLED, False, m_iniFilePath)
        m_exportFolder = IniFunctions.ReadIniString(c_SECTION_TRANSFER, c_KEY_EXPORTFOLDER, String.Empty, m_iniFilePath)
        m_importFolder = IniFunctions.ReadIniString(c_SECTION_TRANSFER, c_KEY_IMPORTFOLDER, String.Empty, m_iniFilePath)
        m_proxyServer = IniFunctions.ReadIniString(c_SECTION_TRANSFER, c_KEY_PROXYSERVER, String.Empty, m_iniFilePath)
        ' ProxyType falls back to 0, cast to EProxyType.
        m_proxyType = CType(IniFunctions.ReadIniNumber(c_SECTION_TRANSFER, c_KEY_PROXYTYPE, 0, m_iniFilePath), EProxyType)

        '***************************************************
        'Get User Info
        '***************************************************
        m_catalogCodeList = IniFunctions.ReadIniString(c_SECTION_USERINFO, c_KEY_CATALOGCODELIST, String.Empty, m_iniFilePath)
        ' Falls back to Guid.Empty when the key is missing.
        m_defaultCatalogID = IniFunctions.ReadIniGuid(c_SECTION_USERINFO, c_KEY_DEFAULTCATALOGID, Guid.Empty, m_iniFilePath)
        ' The log level is loaded here but checked against the known levels only at the end of
        ' this method, after the culture is set.
        m_logLevel = CType(IniFunctions.ReadIniNumber(c_SECTION_USERINFO, c_KEY_LOGLEVEL, ErrorLoggingLevel.Error, m_iniFilePath), ErrorLoggingLevel)
        m_quoteScreenAutoShowHeader = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_QUOTESCREENAUTOSHOWHEADER, False, m_iniFilePath)

        'Application UI Culture
        m_uiCultureName = IniFunctions.ReadIniString(c_SECTION_USERINFO, c_KEY_UICULTURENAME, String.Empty, m_iniFilePath)

        m_useDefaultUserName = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_USEDEFAULTUSERNAME, False, m_iniFilePath)
        m_useFullScreen = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_USEFULLSCREEN, False, m_iniFilePath)
        m_userName = IniFunctions.ReadIniString(c_SECTION_USERINFO, c_KEY_USERNAME, String.Empty, m_iniFilePath)
        m_quoteVerifySuppliersOnOpen = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_QUOTEVERIFYSUPPLIERSONOPEN, False, m_iniFilePath)

        ' Update checks and downloads both default to True when their keys are absent.
        m_autoCheckForUpdates = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_AUTOCHECKFORUPDATES, True, m_iniFilePath)
        m_autoDownloadUpdates = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_AUTODOWNLOADUPDATES, True, m_iniFilePath)
        ' The default quote type falls back to 0, cast to DefaultNewQuoteTypes.
        m_defaultNewQuoteType = CType(IniFunctions.ReadIniNumber(c_SECTION_USERINFO, c_KEY_DEFAULTNEWQUOTETYPE, 0, m_iniFilePath), DefaultNewQuoteTypes)
        m_importedQuoteIdentifiers = IniFunctions.ReadIniString(c_SECTION_USERINFO, c_KEY_IMPORTEDQUOTEIDENTIFIERS, String.Empty, m_iniFilePath)
        m_custInfoFile = IniFunctions.ReadIniString(c_SECTION_USERINFO, c_KEY_CUSTINFOFILE, String.Empty, m_iniFilePath)
        m_copyOrderNumberToPoOnConvertToOrder = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_COPYORDERNUMBERTOPOONCONVERTTOORDER, False, m_iniFilePath)
        m_requirePoForExportToJw = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_REQUIREPOFOREXPORTTOJW, False, m_iniFilePath)
        m_autoApplyEndCustomerDiscount = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_AUTOAPPLYENDCUSTOMERDISCOUNT, False, m_iniFilePath)
        m_showListAndNetPricesOnQuote = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_SHOWLISTANDNETPRICESONQUOTE, True, m_iniFilePath)
        m_promptForConstructionTypeOnCreate = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_PROMPTFORCONSTRUCTIONTYPEONCREATE, True, m_iniFilePath)
        m_cacheSize = IniFunctions.ReadIniNumber(c_SECTION_USERINFO, c_KEY_CACHESIZE, 0, m_iniFilePath)
        m_requireCustomerInformationOnQuotes = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_REQUIRECUSTOMERINFORMATIONONQUOTES, False, m_iniFilePath)
        m_covidAlert = IniFunctions.ReadIniFlag(c_SECTION_USERINFO, c_KEY_COVIDALERT, True, m_iniFilePath)

        m_hideUnavailableQuotesOrders = IniFunctions.ReadIniFlag(c_SECTION_FILTERS, c_KEY_HIDEUNAVAILABLEQUOTESORDERS, False, m_iniFilePath)

        ' The fallback is ExportMethods.NotSet, so an export method never chosen loads as NotSet.
        m_exportMethod = CType(IniFunctions.ReadIniNumber(c_SECTION_EXPORT, c_KEY_EXPORTMETHOD, ExportMethods.NotSet, m_iniFilePath), ExportMethods)

        m_lastMeasurementDeviceExportFolder = IniFunctions.ReadIniString(c_SECTION_EXPORT, c_KEY_LASTMEASUREMENTDEVICEEXPORTFOLDER, String.Empty, m_iniFilePath)

        ' Must run after m_uiCultureName is loaded, because an empty value makes it search for an
        ' installed culture folder.
        SetApplicationUICulture()
        ' Any stored number outside the six listed levels is replaced by Error in memory only. The
        ' file keeps that value until LogLevel is set again; for example, LogLevel=99 loads as
        ' Error.
        Select Case m_logLevel
            Case ErrorLoggingLevel.None, ErrorLoggingLevel.Error, ErrorLoggingLevel.Warning, ErrorLoggingLevel.Info, ErrorLoggingLevel.Debug, ErrorLoggingLevel.Trace
                'Do nothing
            Case Else
                m_logLevel = ErrorLoggingLevel.Error
        End Select
    End Sub

    ''' <summary>
    ''' Sets the application UI culture based on this setting.
    ''' </summary>
    Private Sub SetApplicationUICulture()
        Dim AppCultureName As String

        ' If the UICultureName setting is not stored, assign default app culture based on the OS setting.
        If String.IsNullOrEmpty(m_uiCultureName) Then 'Use current culture.
            ' Starts from the OS-derived UI culture name, for example fr-CA.
            AppCultureName = My.Application.UICulture.Name

            ' Check that the current culture is installed
            ' If not, try the primary culture (such as en-US and zh-CN):
            Dim folders As String() = System.IO.Directory.GetDirectories(My.Application.Info.DirectoryPath)
            Dim directory As String

            ' Installed cultures are recognised by subfolders of the application directory whose
            ' names equal a culture name, compared without regard to case. The folder's own
            ' spelling is what gets stored.
            For Each folder In folders
                ' Get the current folder name.
                directory = System.IO.Path.GetFileName(folder)

                If directory.Equals(AppCultureName, StringComparison.OrdinalIgnoreCase) Then 'Language nn-NN installed?
                    m_uiCultureName = directory
                    Exit For
                End If
            Next

            ' Assign default language if the current language is not installed
            If String.IsNullOrEmpty(m_uiCultureName) Then

                ' Falls back to the primary language: fr-CA becomes fr, and a name with no dash,
                ' such as fr, is searched as it is. If neither pass matches a folder,
                ' m_uiCultureName stays empty and no culture is applied.
                If Not String.IsNullOrEmpty(AppCultureName) Then
                    ' Extract primary culture - this assumes that valid values are always at least 2-characters long and will return the primary language for 2-character cultures.
                    Dim dashIndex As Integer = AppCultureName.IndexOf("-"c)
                    If dashIndex >= 0 Then
                        AppCultureName = Left(AppCultureName, dashIndex)
                    End If

                    For Each folder In folders
                        ' Get the current folder name.
                        directory = System.IO.Path.GetFileName(folder)

                        ' Parse through the directory names and compare to the primary culture.
                        If String.Equals(directory, AppCultureName, StringComparison.OrdinalIgnoreCase) Then
                            m_uiCultureName = directory
                            Exit For
                        End If
                    Next
                End If
            End If

        End If

        ' Assign the UI culture if it is installed.
        If Not String.IsNullOrEmpty(m_uiCultureName) Then
            ' The culture is applied only when it differs from the current one, and this
            ' comparison is case-sensitive, unlike the folder search. A name stored in the INI
            ' file is applied without the folder check, and the CultureInfo constructor throws for
            ' a name .NET does not recognise.
            If Not My.Application.UICulture.Name.Equals(m_uiCultureName) Then
                ' CultureManager from Infralution.Localization takes the new culture here. A name
                ' found by the folder search is not written back to the file, so an empty setting
                ' is resolved again on every start.
                CultureManager.ApplicationUICulture = New System.Globalization.CultureInfo(m_uiCultureName)
            End If
        End If
    End Sub


    '.
    '-== FUNCTIONS ==-------------------------------------------------------------------------------------------------------------------------------------------------------------.
    '
    Private Function TildeParse(ByVal input As String) As String
        Try
            ' Every ~ in stored text becomes a CrLf, so Line A~Line B loads as two lines. On
            ' failure the input is logged and the exception is rethrown unchanged.
            Return Replace(input, "~", ControlChars.CrLf)
        Catch ex As Exception
            m_logger.ErrorException("input=" & input, ex)
            Throw
        End Try
    End Function

    Private Function TildeUnParse(ByVal input As String) As String
        Try
            ' The reverse of TildeParse: each CrLf pair becomes ~ so a multi-line value fits on
            ' one INI line. A lone CR or LF is not replaced.
            Return Replace(input, ControlChars.CrLf, "~")
        Catch ex As Exception
            m_logger.ErrorException("input=" & input, ex)
            ' Throw with no argument rethrows the caught exception with its original stack trace
            ' after logging.
            Throw
        End Try
    End Function

End Class
