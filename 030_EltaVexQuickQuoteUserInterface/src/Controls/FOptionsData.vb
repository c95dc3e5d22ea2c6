' Holds the state of the options screen as plain properties, plus one TCatalogData record per
' catalog, and fills all of it in a single pass through LoadFromDisk. LoadFromDisk copies values
' from an ISettings object through the public setters and takes the License from the container's
' catalog manager. It then walks the catalogs of the manager given to the constructor and builds a
' record for each, with its own discount repository. Two catalog managers are involved: the
' injected one supplies the catalog list and the export check, and the container's one supplies
' the License used for supplier lookups. The setters do no checking or conversion, and any field
' that LoadFromDisk does not assign keeps whatever value it already had.
Imports System.Drawing.Printing
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Namespace Controls
    ''' <summary>
    ''' Built with a catalog manager and then filled by LoadFromDisk. Until that call, every
    ''' property holds its type's default, CatalogDataList is empty, and SaveROEDataForPrintPanel is
    ''' False because the constructor sets it.
    ''' </summary>
    Public Class FOptionsData
        Inherits OptionsDataBase
        ''' <summary>
        ''' Per-catalog snapshot built inside LoadFromDisk. The c_-prefixed fields come from the
        ''' catalog itself, its CatalogConfig or the license. Most of the other fields come from
        ''' CatalogSettings. Entity and ProductLineList are the exceptions: they are chosen from
        ''' several sources depending on whether the catalog is visible.
        ''' </summary>
        Public NotInheritable Class TCatalogData
            ''' <summary>
            ''' Backing store for Entity. Entity is the one member of TCatalogData exposed as a
            ''' property; every other member is a public field.
            ''' </summary>
            Private m_Entity As String
            ''' <summary>
            ''' Assigned up to twice per visible catalog in LoadFromDisk: first from the single
            ''' entity or from the settings, then overwritten by a non-empty supplier from the
            ''' License. A plain pass-through, so the last assignment wins.
            ''' </summary>
            Public Property Entity As String
                Get
                    Return m_Entity
                End Get
                Set(value As String)
                    m_Entity = value
                End Set
            End Property
            ''' <summary>
            ''' Taken from the License of the injected manager, m_catalogManager.License, for the
            ''' catalog's CompanyEPCID. It is computed for every catalog, whether visible or not.
            ''' </summary>
            Public c_CanExportToEltaVex As Boolean
            ''' <summary>
            ''' Copied from CatalogConfig.CatalogID. It is also the key used to pick this catalog's
            ''' manufacturer and customer discounts when Discounts is filled.
            ''' </summary>
            Public c_CatalogID As Guid
            Public c_CatalogName As String
            ''' <summary>
            ''' Copied from catalog.Enabled on the catalog object itself, not from CatalogSettings.
            ''' </summary>
            Public c_Enabled As Boolean
            ''' <summary>
            ''' This field and the two after it are copied one to one from the catalog's
            ''' CatalogSettings inside the With block.
            ''' </summary>
            Public AllowIncompleteItemExport As Boolean
            Public AllowEltaVexOrderExport As Boolean
            Public AllowEltaVexQuoteExport As Boolean
            ''' <summary>
            ''' LoadFromDisk gives each record its own new DiscountRepository, so records never
            ''' share one. Changing one catalog's discounts here leaves the other records and the
            ''' source CatalogSettings untouched.
            ''' </summary>
            Public Discounts As IDiscountRepository
            ''' <summary>
            ''' LoadFromDisk sets this to False after both discount copies, so every freshly loaded
            ''' record starts unflagged. Nothing in this class sets it to True.
            ''' </summary>
            Public CustDiscountsChanged As Boolean
            Public DrawingsFolder As String
            ''' <summary>
            ''' Copied from CatalogSettings.MIDEVIOEngineDB. It is separate from the class-level
            ''' MidevioOrderEngineMDB setting.
            ''' </summary>
            Public MIDEVIOEngineDB As String
            ''' <summary>
            ''' For a visible catalog with exactly one product line, this is that line's ID wrapped
            ''' in commas; for example, ID 42 gives ",42,". Every other case takes
            ''' CatalogSettings.CatalogCodeList unchanged.
            ''' </summary>
            Public ProductLineList As String
            Public PrintEndNotes As Boolean
            ''' <summary>
            ''' Copied from CatalogSettings.Visible. The visible/hidden branch in LoadFromDisk tests
            ''' catalog.Visible instead, which is a different property, so the two can disagree.
            ''' </summary>
            Public IsVisible As Boolean
            Public SaveLineItemCommentsWithConvertToOrder As Boolean
        End Class
        ''' <summary>
        ''' Created once with the object. LoadFromDisk only appends to it, in the order the manager
        ''' enumerates its catalogs, and never clears it, so a second call adds a second record for
        ''' every catalog.
        ''' </summary>
        Public CatalogDataList As New List(Of TCatalogData)
        ''' <summary>
        ''' The manager passed to the constructor. LoadFromDisk enumerates its Catalogs and asks its
        ''' License whether each catalog can be exported.
        ''' </summary>
        Private m_catalogManager As ICatalogManager
        ''' <summary>
        ''' Runs after the field initializers, so myDataCatalogManager and CatalogDataList already
        ''' exist when this body starts.
        ''' </summary>
        Public Sub New(ByVal catalogManager As ICatalogManager)
            ' Boolean fields already default to False; this line states that starting value
            ' explicitly. LoadFromDisk never reads this setting from the settings object.
            SaveROEDataForPrintPanel = False
            m_catalogManager = catalogManager
        End Sub

        ''' <summary>
        ''' Backing fields for the public properties below. Each is written only through its
        ''' property, either by LoadFromDisk or by outside callers.
        ''' </summary>
        Private _AccrueTax2ToTax1 As Boolean
        Private _Address As String
        Private _ArchiveFolder As String
        Private _AutoApplyEndCustomerDiscount As Boolean
        Private _AutoCheckForupdates As Boolean
        Private _AutoImportCustomers As Boolean
        ''' <summary>
        ''' Any Int32 is stored as given, including zero or a negative number; no range is enforced
        ''' in this class.
        ''' </summary>
        Private _CacheSize As Int32
        Private _CollectDebugInfo As Boolean
        Private _Company As String
        Private _CompanyAddress As String
        Private _CompressSavedEtxFiles As Boolean
        Private _CondenseMullsubItemDescription As Boolean
        Private _ConvertToOrderEnabled As Boolean
        Private _CopyOrderNumberToPoOnConvertToOrder As Boolean
        Private _CustomExportProviderName As String
        Private _CustomExportProviderPath As String
        Private _CustomExportProviderType As String
        Private _CustomExportProviderData As String
        Private _CustomerAddress As String
        Private _CustomerCity As String
        Private _CustomerDB As String
        Private _CustomerDBBackup As String
        Private _CustomerEmailAddress As String
        Private _CustomerInfoFile As String
        Private _CustomerName As String
        Private _CustomerNumber As String
        Private _CustomerPhone As String
        Private _CustomerState As String
        Private _CustomerZip As String
        ''' <summary>
        ''' LoadFromDisk does not assign this field or _DataDiscountKey, so they keep whatever a
        ''' caller set, or their defaults.
        ''' </summary>
        Private _DataDiscount As Double
        Private _DataDiscountKey As String
        Private _DefaultNewQuoteType As Int32
        ''' <summary>
        ''' Loaded from the settings object as a Guid. The last selected catalog, by contrast, is
        ''' kept as a String in _LastSelectedCatalog.
        ''' </summary>
        Private _DefaultCatalogID As Guid
        ''' <summary>
        ''' Not assigned by LoadFromDisk. The reset message state read from settings goes into
        ''' _ResetIsHidden instead.
        ''' </summary>
        Private _DontShowThisAgain As Boolean
        Private _DotmatrixPrinter As Boolean
        Private _ExportFolder As String
        Private _MidevioOrderEngineMDB As String
        Private _MidevioOrderEngineBackupMDB As String
        Private _Footer As String
        Private _ImportAsQuotes As Boolean
        Private _ImportFolder As String
        Private _InitialCategory As Int32
        Private _HideJWLogo As Boolean
        Private _LastSelectedCatalog As String
        ''' <summary>
        ''' Holds the License object taken from myDataCatalogManager, not a copy of any settings
        ''' value.
        ''' </summary>
        Private _License As ILicense
        Private _LicenseFilePath As String
        Private _LicenseData As String
        Private _LineItemPictures As Boolean
        Private _LineOptions As Int32
        Private _LogLevel As ErrorLoggingLevel
        Private _LogoFilePath As String
        Private _MullSubPictures As Boolean
        Private _MullSubPrices As Boolean
        Private _MullSubs As Boolean
        ''' <summary>
        ''' Initialized from the shared container each time an instance is built, before the
        ''' constructor body runs. LoadFromDisk reads its License, so this container's catalog
        ''' manager must be available when the object is created.
        ''' </summary>
        Public myDataCatalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
        Public myDataCatalog As ICatalog
        Private _NetworkDBPropertyData As String
        ''' <summary>
        ''' Not assigned by LoadFromDisk, so its value depends only on what callers set.
        ''' </summary>
        Private _OptionsQuoteDatabaseChanged As Boolean
        Private _PictureLocationType As PictureLocationTypes
        Private _PictureScaleMeasurementType As PictureScaleMeasurementTypes
        Private _PictureScaleType As PictureScaleTypes
        Private _PriceOptions As Int32
        Private _PrintComponentPrices As Boolean
        Private _PrinterName As String
        Private _PrintAppropriateProtectiondata As Boolean
        Private _PrintPerformanceData As Boolean
        Private _PrintWarrantyInformation As Boolean
        Private _PrintSummaryOnly As Boolean
        Private _PromptForConstructionTypeOnCreate As Boolean
        Private _ProxyType As Int32
        Private _ProxyServer As String
        ''' <summary>
        ''' Declared with the fully qualified PaperKind type; the PaperSize property uses the
        ''' imported short name for the same type.
        ''' </summary>
        Private _PaperSize As System.Drawing.Printing.PaperKind
        Private _QuoteVerifySuppliersOnOpen As Boolean
        Private _QuoteScreenAutoShowHeader As Boolean
        Private _RequireCustomerInformationOnQuotes As Boolean
        Private _RequirePoForExportToJw As Boolean
        Private _ResetIsHidden As Boolean
        ''' <summary>
        ''' Only the constructor and external callers set this field; LoadFromDisk leaves it
        ''' unchanged.
        ''' </summary>
        Private _SaveROEDataForPrintPanel As Boolean
        Private _ShowListAndNetPricesOnQuote As Boolean
        ''' <summary>
        ''' Not assigned by LoadFromDisk, unlike most neighbouring display options.
        ''' </summary>
        Private _ShowProductLines As Boolean
        Private _SiteID As String
        Private _TaxDescription1 As String
        Private _TaxDescription2 As String
        Private _TaxRate1 As Double
        Private _TaxRate2 As Double
        Private _UpdateFolder As String
        Private _UseDefaultUserName As Boolean
        Private _UseCustomExportMethod As Boolean
        Private _UseExternalAddressBook As Boolean
        Private _UseFullScreen As Boolean
        Private _UseNetworkDB As Boolean
        Private _UserName As String
        Private _UseROEInfoOnReport As Boolean
        Private _ZipBackupDB As Boolean
        Private _ZipArchivedQuotes As Boolean
        ''' <summary>
        ''' Last of the backing fields; CovidAlert is also the last general setting LoadFromDisk
        ''' assigns before it builds the catalog records.
        ''' </summary>
        Private _CovidAlert As Boolean

        ''' <summary>
        ''' Each property in this class is a plain get/set over its backing field, with no
        ''' validation, events or side effects. LoadFromDisk assigns through these setters, so code
        ''' added to a setter would also run during loading.
        ''' </summary>
        Public Property AccrueTax2ToTax1() As Boolean
            Get
                Return _AccrueTax2ToTax1
            End Get
            Set(value As Boolean)
                _AccrueTax2ToTax1 = value
            End Set
        End Property

        ''' <summary>
        ''' LoadFromDisk fills both this property and CompanyAddress from the same Address setting,
        ''' so the two start out equal after a load.
        ''' </summary>
        Public Property Address() As String
            Get
                Return _Address
            End Get
            Set(value As String)
                _Address = value
            End Set
        End Property

        Public Property ArchiveFolder() As String
            Get
                Return _ArchiveFolder
            End Get
            Set(value As String)
                _ArchiveFolder = value
            End Set
        End Property

        Public Property AutoApplyEndCustomerDiscount() As Boolean
            Get
                Return _AutoApplyEndCustomerDiscount
            End Get
            Set(value As Boolean)
                _AutoApplyEndCustomerDiscount = value
            End Set
        End Property

        Public Property AutoCheckForupdates() As Boolean
            Get
                Return _AutoCheckForupdates
            End Get
            Set(value As Boolean)
                _AutoCheckForupdates = value
            End Set
        End Property

        Public Property AutoImportCustomers() As Boolean
            Get
                Return _AutoImportCustomers
            End Get
            Set(value As Boolean)
                _AutoImportCustomers = value
            End Set
        End Property

        ''' <summary>
        ''' Filled from ISettings.CacheSize without scaling or clamping.
        ''' </summary>
        Public Property CacheSize() As Int32
            Get
                Return _CacheSize
            End Get
            Set(value As Int32)
                _CacheSize = value
            End Set
        End Property

        Public Property CollectDebugInfo() As Boolean
            Get
                Return _CollectDebugInfo
            End Get
            Set(value As Boolean)
                _CollectDebugInfo = value
            End Set
        End Property

        Public Property Company() As String
            Get
                Return _Company
            End Get
            Set(value As String)
                _Company = value
            End Set
        End Property

        ''' <summary>
        ''' Has no setting of its own in LoadFromDisk; it receives midevioSettings.Address, the same
        ''' value as Address.
        ''' </summary>
        Public Property CompanyAddress() As String
            Get
                Return _CompanyAddress
            End Get
            Set(value As String)
                _CompanyAddress = value
            End Set
        End Property

        Public Property CompressSavedEtxFiles() As Boolean
            Get
                Return _CompressSavedEtxFiles
            End Get
            Set(value As Boolean)
                _CompressSavedEtxFiles = value
            End Set
        End Property

        Public Property CondenseMullsubItemDescription() As Boolean
            Get
                Return _CondenseMullsubItemDescription
            End Get
            Set(value As Boolean)
                _CondenseMullsubItemDescription = value
            End Set
        End Property

        Public Property ConvertToOrderEnabled() As Boolean
            Get
                Return _ConvertToOrderEnabled
            End Get
            Set(value As Boolean)
                _ConvertToOrderEnabled = value
            End Set
        End Property

        Public Property CopyOrderNumberToPoOnConvertToOrder() As Boolean
            Get
                Return _CopyOrderNumberToPoOnConvertToOrder
            End Get
            Set(value As Boolean)
                _CopyOrderNumberToPoOnConvertToOrder = value
            End Set
        End Property

        Public Property CustomExportProviderName() As String
            Get
                Return _CustomExportProviderName
            End Get
            Set(value As String)
                _CustomExportProviderName = value
            End Set
        End Property

        Public Property CustomExportProviderPath() As String
            Get
                Return _CustomExportProviderPath
            End Get
            Set(value As String)
                _CustomExportProviderPath = value
            End Set
        End Property

        Public Property CustomExportProviderType() As String
            Get
                Return _CustomExportProviderType
            End Get
            Set(value As String)
                _CustomExportProviderType = value
            End Set
        End Property

        Public Property CustomExportProviderData() As String
            Get
                Return _CustomExportProviderData
            End Get
            Set(value As String)
                _CustomExportProviderData = value
            End Set
        End Property

        ''' <summary>
        ''' LoadFromDisk fills this and the other Customer* properties from the shorter Cust*
        ''' members of ISettings; for example, CustAddress goes here and CustNum goes into
        ''' CustomerNumber.
        ''' </summary>
        Public Property CustomerAddress() As String
            Get
                Return _CustomerAddress
            End Get
            Set(value As String)
                _CustomerAddress = value
            End Set
        End Property

        Public Property CustomerCity() As String
            Get
                Return _CustomerCity
            End Get
            Set(value As String)
                _CustomerCity = value
            End Set
        End Property

        ''' <summary>
        ''' Paired with CustomerDBBackup, which LoadFromDisk reads from its own separate setting.
        ''' </summary>
        Public Property CustomerDB() As String
            Get
                Return _CustomerDB
            End Get
            Set(value As String)
                _CustomerDB = value
            End Set
        End Property

        Public Property CustomerDBBackup() As String
            Get
                Return _CustomerDBBackup
            End Get
            Set(value As String)
                _CustomerDBBackup = value
            End Set
        End Property

        Public Property CustomerEmailAddress() As String
            Get
                Return _CustomerEmailAddress
            End Get
            Set(value As String)
                _CustomerEmailAddress = value
            End Set
        End Property

        Public Property CustomerInfoFile() As String
            Get
                Return _CustomerInfoFile
            End Get
            Set(value As String)
                _CustomerInfoFile = value
            End Set
        End Property

        Public Property CustomerName() As String
            Get
                Return _CustomerName
            End Get
            Set(value As String)
                _CustomerName = value
            End Set
        End Property

        Public Property CustomerNumber() As String
            Get
                Return _CustomerNumber
            End Get
            Set(value As String)
                _CustomerNumber = value
            End Set
        End Property

        Public Property CustomerPhone() As String
            Get
                Return _CustomerPhone
            End Get
            Set(value As String)
                _CustomerPhone = value
            End Set
        End Property

        Public Property CustomerState() As String
            Get
                Return _CustomerState
            End Get
            Set(value As String)
                _CustomerState = value
            End Set
        End Property

        Public Property CustomerZip() As String
            Get
                Return _CustomerZip
            End Get
            Set(value As String)
                _CustomerZip = value
            End Set
        End Property

        ''' <summary>
        ''' Together with DataDiscountKey, this is left untouched by LoadFromDisk.
        ''' </summary>
        Public Property DataDiscount() As Double
            Get
                Return _DataDiscount
            End Get
            Set(value As Double)
                _DataDiscount = value
            End Set
        End Property

        Public Property DataDiscountKey() As String
            Get
                Return _DataDiscountKey
            End Get
            Set(value As String)
                _DataDiscountKey = value
            End Set
        End Property

        Public Property DefaultNewQuoteType() As Int32
            Get
                Return _DefaultNewQuoteType
            End Get
            Set(value As Int32)
                _DefaultNewQuoteType = value
            End Set
        End Property

        ''' <summary>
        ''' Read directly as a Guid from settings. An unset value is Guid.Empty, the Guid default.
        ''' </summary>
        Public Property DefaultCatalogID() As Guid
            Get
                Return _DefaultCatalogID
            End Get
            Set(value As Guid)
                _DefaultCatalogID = value
            End Set
        End Property

        ''' <summary>
        ''' Not loaded from settings. ResetIsHidden is the property fed from the settings'
        ''' DontShowThisMessageAgain lookup.
        ''' </summary>
        Public Property DontShowThisAgain() As Boolean
            Get
                Return _DontShowThisAgain
            End Get
            Set(value As Boolean)
                _DontShowThisAgain = value
            End Set
        End Property

        Public Property DotmatrixPrinter() As Boolean
            Get
                Return _DotmatrixPrinter
            End Get
            Set(value As Boolean)
                _DotmatrixPrinter = value
            End Set
        End Property

        Public Property ExportFolder() As String
            Get
                Return _ExportFolder
            End Get
            Set(value As String)
                _ExportFolder = value
            End Set
        End Property

        ''' <summary>
        ''' Filled from MIDEVIOOrderEngineMDB. The backup property below reads the member named
        ''' MIDEVIOOrderEngineMDBBackup, with "Backup" at the end rather than before "MDB".
        ''' </summary>
        Public Property MidevioOrderEngineMDB() As String
            Get
                Return _MidevioOrderEngineMDB
            End Get
            Set(value As String)
                _MidevioOrderEngineMDB = value
            End Set
        End Property

        Public Property MidevioOrderEngineBackupMDB() As String
            Get
                Return _MidevioOrderEngineBackupMDB
            End Get
            Set(value As String)
                _MidevioOrderEngineBackupMDB = value
            End Set
        End Property

        Public Property Footer() As String
            Get
                Return _Footer
            End Get
            Set(value As String)
                _Footer = value
            End Set
        End Property

        Public Property ImportAsQuotes() As Boolean
            Get
                Return _ImportAsQuotes
            End Get
            Set(value As Boolean)
                _ImportAsQuotes = value
            End Set
        End Property

        Public Property ImportFolder() As String
            Get
                Return _ImportFolder
            End Get
            Set(value As String)
                _ImportFolder = value
            End Set
        End Property

        Public Property InitialCategory() As Int32
            Get
                Return _InitialCategory
            End Get
            Set(value As Int32)
                _InitialCategory = value
            End Set
        End Property

        Public Property HideJWLogo() As Boolean
            Get
                Return _HideJWLogo
            End Get
            Set(value As Boolean)
                _HideJWLogo = value
            End Set
        End Property

        ''' <summary>
        ''' Read through ReadProgramSetting under section "SessionState" and key
        ''' "Options.LastSelectedCatalogID", not from a typed ISettings member, and stored as a
        ''' String rather than a Guid.
        ''' </summary>
        Public Property LastSelectedCatalog() As String
            Get
                Return _LastSelectedCatalog
            End Get
            Set(value As String)
                _LastSelectedCatalog = value
            End Set
        End Property

        ''' <summary>
        ''' The catalog loop in LoadFromDisk calls Supplier on this property for every visible
        ''' catalog, so it has to be assigned before that loop runs.
        ''' </summary>
        Public Property License() As ILicense
            Get
                Return _License
            End Get
            Set(value As ILicense)
                _License = value
            End Set
        End Property

        Public Property LicenseFilePath() As String
            Get
                Return _LicenseFilePath
            End Get
            Set(value As String)
                _LicenseFilePath = value
            End Set
        End Property

        ''' <summary>
        ''' LicenseData and LicenseFilePath come from settings and are independent of the License
        ''' object, which comes from the container's catalog manager.
        ''' </summary>
        Public Property LicenseData() As String
            Get
                Return _LicenseData
            End Get
            Set(value As String)
                _LicenseData = value
            End Set
        End Property

        Public Property LineItemPictures() As Boolean
            Get
                Return _LineItemPictures
            End Get
            Set(value As Boolean)
                _LineItemPictures = value
            End Set
        End Property

        ''' <summary>
        ''' An Int32 copied as is; this class gives its values no meaning.
        ''' </summary>
        Public Property LineOptions() As Int32
            Get
                Return _LineOptions
            End Get
            Set(value As Int32)
                _LineOptions = value
            End Set
        End Property

        ''' <summary>
        ''' Copied from ISettings.LogLevel as an ErrorLoggingLevel value.
        ''' </summary>
        Public Property LogLevel() As ErrorLoggingLevel
            Get
                Return _LogLevel
            End Get
            Set(value As ErrorLoggingLevel)
                _LogLevel = value
            End Set
        End Property

        Public Property LogoFilePath() As String
            Get
                Return _LogoFilePath
            End Get
            Set(value As String)
                _LogoFilePath = value
            End Set
        End Property

        Public Property MullSubPictures() As Boolean
            Get
                Return _MullSubPictures
            End Get
            Set(value As Boolean)
                _MullSubPictures = value
            End Set
        End Property

        Public Property MullSubPrices() As Boolean
            Get
                Return _MullSubPrices
            End Get
            Set(value As Boolean)
                _MullSubPrices = value
            End Set
        End Property

        Public Property MullSubs() As Boolean
            Get
                Return _MullSubs
            End Get
            Set(value As Boolean)
                _MullSubs = value
            End Set
        End Property

        Public Property NetworkDBPropertyData() As String
            Get
                Return _NetworkDBPropertyData
            End Get
            Set(value As String)
                _NetworkDBPropertyData = value
            End Set
        End Property

        ''' <summary>
        ''' Not assigned by LoadFromDisk; only callers change it.
        ''' </summary>
        Public Property OptionsQuoteDatabaseChanged() As Boolean
            Get
                Return _OptionsQuoteDatabaseChanged
            End Get
            Set(value As Boolean)
                _OptionsQuoteDatabaseChanged = value
            End Set
        End Property

        Public Property PictureLocationType() As PictureLocationTypes
            Get
                Return _PictureLocationType
            End Get
            Set(value As PictureLocationTypes)
                _PictureLocationType = value
            End Set
        End Property

        Public Property PictureScaleMeasurementType() As PictureScaleMeasurementTypes
            Get
                Return _PictureScaleMeasurementType
            End Get
            Set(value As PictureScaleMeasurementTypes)
                _PictureScaleMeasurementType = value
            End Set
        End Property

        Public Property PictureScaleType() As PictureScaleTypes
            Get
                Return _PictureScaleType
            End Get
            Set(value As PictureScaleTypes)
                _PictureScaleType = value
            End Set
        End Property

        Public Property PriceOptions() As Int32
            Get
                Return _PriceOptions
            End Get
            Set(value As Int32)
                _PriceOptions = value
            End Set
        End Property

        Public Property PrintComponentPrices() As Boolean
            Get
                Return _PrintComponentPrices
            End Get
            Set(value As Boolean)
                _PrintComponentPrices = value
            End Set
        End Property

        Public Property PrinterName() As String
            Get
                Return _PrinterName
            End Get
            Set(value As String)
                _PrinterName = value
            End Set
        End Property

        Public Property PrintAppropriateProtectiondata() As Boolean
            Get
                Return _PrintAppropriateProtectiondata
            End Get
            Set(value As Boolean)
                _PrintAppropriateProtectiondata = value
            End Set
        End Property

        Public Property PrintPerformanceData() As Boolean
            Get
                Return _PrintPerformanceData
            End Get
            Set(value As Boolean)
                _PrintPerformanceData = value
            End Set
        End Property

        Public Property PrintWarrantyInformation() As Boolean
            Get
                Return _PrintWarrantyInformation
            End Get
            Set(value As Boolean)
                _PrintWarrantyInformation = value
            End Set
        End Property

        Public Property PrintSummaryOnly() As Boolean
            Get
                Return _PrintSummaryOnly
            End Get
            Set(value As Boolean)
                _PrintSummaryOnly = value
            End Set
        End Property

        Public Property PromptForConstructionTypeOnCreate() As Boolean
            Get
                Return _PromptForConstructionTypeOnCreate
            End Get
            Set(value As Boolean)
                _PromptForConstructionTypeOnCreate = value
            End Set
        End Property

        Public Property ProxyType() As Int32
            Get
                Return _ProxyType
            End Get
            Set(value As Int32)
                _ProxyType = value
            End Set
        End Property

        Public Property ProxyServer() As String
            Get
                Return _ProxyServer
            End Get
            Set(value As String)
                _ProxyServer = value
            End Set
        End Property

        ''' <summary>
        ''' Stores the PaperKind enumeration value from settings as is; it does not check that the
        ''' printer supports it.
        ''' </summary>
        Public Property PaperSize() As PaperKind
            Get
                Return _PaperSize
            End Get
            Set(value As PaperKind)
                _PaperSize = value
            End Set
        End Property

        Public Property QuoteVerifySuppliersOnOpen() As Boolean
            Get
                Return _QuoteVerifySuppliersOnOpen
            End Get
            Set(value As Boolean)
                _QuoteVerifySuppliersOnOpen = value
            End Set
        End Property

        Public Property QuoteScreenAutoShowHeader() As Boolean
            Get
                Return _QuoteScreenAutoShowHeader
            End Get
            Set(value As Boolean)
                _QuoteScreenAutoShowHeader = value
            End Set
        End Property

        Public Property RequireCustomerInformationOnQuotes() As Boolean
            Get
                Return _RequireCustomerInformationOnQuotes
            End Get
            Set(value As Boolean)
                _RequireCustomerInformationOnQuotes = value
            End Set
        End Property

        Public Property RequirePoForExportToJw() As Boolean
            Get
                Return _RequirePoForExportToJw
            End Get
            Set(value As Boolean)
                _RequirePoForExportToJw = value
            End Set
        End Property

        ''' <summary>
        ''' Loaded from DontShowThisMessageAgain with the key "ResetDontAskMeAgain", so it reflects
        ''' that one stored message choice.
        ''' </summary>
        Public Property ResetIsHidden() As Boolean
            Get
                Return _ResetIsHidden
            End Get
            Set(value As Boolean)
                _ResetIsHidden = value
            End Set
        End Property

        ''' <summary>
        ''' Set to False by the constructor and not reloaded by LoadFromDisk.
        ''' </summary>
        Public Property SaveROEDataForPrintPanel() As Boolean
            Get
                Return _SaveROEDataForPrintPanel
            End Get
            Set(value As Boolean)
                _SaveROEDataForPrintPanel = value
            End Set
        End Property

        Public Property ShowListAndNetPricesOnQuote() As Boolean
            Get
                Return _ShowListAndNetPricesOnQuote
            End Get
            Set(value As Boolean)
                _ShowListAndNetPricesOnQuote = value
            End Set
        End Property

        Public Property ShowProductLines() As Boolean
            Get
                Return _ShowProductLines
            End Get
            Set(value As Boolean)
                _ShowProductLines = value
            End Set
        End Property

        Public Property SiteID() As String
            Get
                Return _SiteID
            End Get
            Set(value As String)
                _SiteID = value
            End Set
        End Property

        ''' <summary>
        ''' This and TaxDescription2 come from the indexed TaxDescription(1) and TaxDescription(2),
        ''' so the class models exactly two tax slots.
        ''' </summary>
        Public Property TaxDescription1() As String
            Get
                Return _TaxDescription1
            End Get
            Set(value As String)
                _TaxDescription1 = value
            End Set
        End Property

        Public Property TaxDescription2() As String
            Get
                Return _TaxDescription2
            End Get
            Set(value As String)
                _TaxDescription2 = value
            End Set
        End Property

        ''' <summary>
        ''' Filled from TaxRate(1) as a Double, with no conversion between percent and fraction
        ''' here; TaxRate2 comes from TaxRate(2) the same way.
        ''' </summary>
        Public Property TaxRate1() As Double
            Get
                Return _TaxRate1
            End Get
            Set(value As Double)
                _TaxRate1 = value
            End Set
        End Property

        Public Property TaxRate2() As Double
            Get
                Return _TaxRate2
            End Get
            Set(value As Double)
                _TaxRate2 = value
            End Set
        End Property

        Public Property UpdateFolder() As String
            Get
                Return _UpdateFolder
            End Get
            Set(value As String)
                _UpdateFolder = value
            End Set
        End Property

        Public Property UseDefaultUserName() As Boolean
            Get
                Return _UseDefaultUserName
            End Get
            Set(value As Boolean)
                _UseDefaultUserName = value
            End Set
        End Property

        Public Property UseCustomExportMethod() As Boolean
            Get
                Return _UseCustomExportMethod
            End Get
            Set(value As Boolean)
                _UseCustomExportMethod = value
            End Set
        End Property

        Public Property UseExternalAddressBook() As Boolean
            Get
                Return _UseExternalAddressBook
            End Get
            Set(value As Boolean)
                _UseExternalAddressBook = value
            End Set
        End Property

        Public Property UseFullScreen() As Boolean
            Get
                Return _UseFullScreen
            End Get
            Set(value As Boolean)
                _UseFullScreen = value
            End Set
        End Property

        Public Property UseNetworkDB() As Boolean
            Get
                Return _UseNetworkDB
            End Get
            Set(value As Boolean)
                _UseNetworkDB = value
            End Set
        End Property

        ''' <summary>
        ''' Stored alongside UseDefaultUserName. This class does not pick between the two.
        ''' </summary>
        Public Property UserName() As String
            Get
                Return _UserName
            End Get
            Set(value As String)
                _UserName = value
            End Set
        End Property

        Public Property UseROEInfoOnReport() As Boolean
            Get
                Return _UseROEInfoOnReport
            End Get
            Set(value As Boolean)
                _UseROEInfoOnReport = value
            End Set
        End Property

        Public Property ZipBackupDB() As Boolean
            Get
                Return _ZipBackupDB
            End Get
            Set(value As Boolean)
                _ZipBackupDB = value
            End Set
        End Property

        Public Property ZipArchivedQuotes() As Boolean
            Get
                Return _ZipArchivedQuotes
            End Get
            Set(value As Boolean)
                _ZipArchivedQuotes = value
            End Set
        End Property

        ''' <summary>
        ''' The last general setting copied before LoadFromDisk moves on to the catalogs.
        ''' </summary>
        Public Property CovidAlert() As Boolean
            Get
                Return _CovidAlert
            End Get
            Set(value As Boolean)
                _CovidAlert = value
            End Set
        End Property

        ''' <summary>
        ''' Copies every general setting from midevioSettings into this object, then builds one
        ''' TCatalogData per catalog of the manager passed to the constructor. midevioSettings, both
        ''' catalog managers and their licenses must be non-null. Otherwise the first access raises
        ''' an error and control goes to ErrorHandler.
        ''' </summary>
        Public Overrides Sub LoadFromDisk(ByVal midevioSettings As EltaVex.QuickQuote.Interfaces.ISettings)
            ' Any runtime error from here on, including a null midevioSettings, a null manager, a
            ' null License or a null catalog member, jumps to ErrorHandler rather than leaving the
            ' method as an exception.
            On Error GoTo ErrorHandler
            ' The general settings are copied one by one through the setters. Apart from License,
            ' their order does not matter, because none of these lines reads another property of
            ' this object.
            AccrueTax2ToTax1 = midevioSettings.AccrueTax2ToTax1
            Address = midevioSettings.Address
            ArchiveFolder = midevioSettings.ArchiveFolder
            AutoApplyEndCustomerDiscount = midevioSettings.AutoApplyEndCustomerDiscount
            AutoCheckForupdates = midevioSettings.AutoCheckForUpdates
            AutoImportCustomers = midevioSettings.AutoImportCustomers
            CacheSize = midevioSettings.CacheSize
            CollectDebugInfo = midevioSettings.CollectDebugInfo
            CompressSavedEtxFiles = midevioSettings.CompressSavedETXFiles
            Company = midevioSettings.Company
            ' Reads Address again, not a separate company address setting.
            CompanyAddress = midevioSettings.Address
            ConvertToOrderEnabled = midevioSettings.ConvertToOrderEnabled
            CondenseMullsubItemDescription = midevioSettings.CondenseMullSubItemDescription
            CopyOrderNumberToPoOnConvertToOrder = midevioSettings.CopyOrderNumberToPoOnConvertToOrder
            CustomerAddress = midevioSettings.CustAddress
            CustomerCity = midevioSettings.CustCity
            CustomerDB = midevioSettings.CustomerDB
            CustomerDBBackup = midevioSettings.CustomerDBBackup
            CustomerEmailAddress = midevioSettings.CustEmailAddress
            CustomerInfoFile = midevioSettings.CustInfoFile
            CustomerName = midevioSettings.CustName
            CustomerNumber = midevioSettings.CustNum
            CustomerPhone = midevioSettings.CustPhone
            CustomerState = midevioSettings.CustState
            CustomerZip = midevioSettings.CustZip
            CustomExportProviderData = midevioSettings.CustomExportProviderData
            CustomExportProviderName = midevioSettings.CustomExportProviderName
            CustomExportProviderPath = midevioSettings.CustomExportProviderPath
            CustomExportProviderType = midevioSettings.CustomExportProviderType
            ' A Guid copied directly; this line does not check that a catalog with that ID exists
            ' in CatalogDataList.
            DefaultCatalogID = midevioSettings.DefaultCatalogID
            DefaultNewQuoteType = midevioSettings.DefaultNewQuoteType
            MidevioOrderEngineBackupMDB = midevioSettings.MIDEVIOOrderEngineMDBBackup
            MidevioOrderEngineMDB = midevioSettings.MIDEVIOOrderEngineMDB
            ExportFolder = midevioSettings.ExportFolder
            Footer = midevioSettings.Footer
            HideJWLogo = midevioSettings.HideJWLogo
            ImportAsQuotes = midevioSettings.ImportAsQuotes
            ImportFolder = midevioSettings.ImportFolder
            ' The license comes from the container's catalog manager, not from midevioSettings. It has
            ' to be assigned before the catalog loop, because the loop reads License.Supplier for
            ' every visible catalog.
            License = myDataCatalogManager.License
            ' The only value in this block read through the generic ReadProgramSetting, by section
            ' and key name, instead of a typed property.
            LastSelectedCatalog = midevioSettings.ReadProgramSetting("SessionState", "Options.LastSelectedCatalogID", "")
            LicenseData = midevioSettings.LicenseData
            LicenseFilePath = midevioSettings.LicenseFilePath
            LineItemPictures = midevioSettings.LineItemPictures
            LineOptions = midevioSettings.LineOptions
            LogLevel = midevioSettings.LogLevel
            LogoFilePath = midevioSettings.LogoFilePath
            MullSubPictures = midevioSettings.MullSubPictures
            MullSubPrices = midevioSettings.MullSubPrices
            MullSubs = midevioSettings.MullSubs
            NetworkDBPropertyData = midevioSettings.NetworkDBPropertyData
            PaperSize = midevioSettings.PaperSize
            PictureLocationType = midevioSettings.PictureLocationType
            PictureScaleMeasurementType = midevioSettings.PictureScaleMeasurementType
            PictureScaleType = midevioSettings.PictureScaleType
            PriceOptions = midevioSettings.PriceOptions
            PrintComponentPrices = midevioSettings.PrintComponentPrices
            PrinterName = midevioSettings.PrinterName
            PrintPerformanceData = midevioSettings.PrintPerformanceData
            PrintWarrantyInformation = midevioSettings.PrintWarrantyInformation
            PrintAppropriateProtectiondata = midevioSettings.PrintAppropriateProtectiondata
            PrintSummaryOnly = midevioSettings.PrintSummaryOnly
            PromptForConstructionTypeOnCreate = midevioSettings.PromptForConstructionTypeOnCreate
            ProxyServer = midevioSettings.ProxyServer
            ProxyType = midevioSettings.ProxyType
            QuoteVerifySuppliersOnOpen = midevioSettings.QuoteVerifySuppliersOnOpen
            QuoteScreenAutoShowHeader = midevioSettings.QuoteScreenAutoShowHeader
            RequireCustomerInformationOnQuotes = midevioSettings.RequireCustomerInformationOnQuotes
            RequirePoForExportToJw = midevioSettings.RequirePoForExportToJw
            ' A lookup keyed by message name, returning that message's stored "don't show again"
            ' state.
            ResetIsHidden = midevioSettings.DontShowThisMessageAgain("ResetDontAskMeAgain")
            ShowListAndNetPricesOnQuote = midevioSettings.ShowListAndNetPricesOnQuote
            SiteID = midevioSettings.SiteID
            ' Indexes 1 and 2 map to TaxDescription1 and TaxDescription2; TaxRate below uses the
            ' same indexes.
            TaxDescription1 = midevioSettings.TaxDescription(1)
            TaxDescription2 = midevioSettings.TaxDescription(2)
            TaxRate1 = midevioSettings.TaxRate(1)
            TaxRate2 = midevioSettings.TaxRate(2)
            UpdateFolder = midevioSettings.UpdateFolder
            UseCustomExportMethod = midevioSettings.UseCustomExportMethod
            UseDefaultUserName = midevioSettings.UseDefaultUserName
            UseFullScreen = midevioSettings.UseFullScreen
            UserName = midevioSettings.UserName
            UseNetworkDB = midevioSettings.UseNetworkDB
            UseROEInfoOnReport = midevioSettings.UseROEInfoOnReport
            UseExternalAddressBook = midevioSettings.UseExternalAddressBook
            ZipArchivedQuotes = midevioSettings.ZipArchivedQuotes
            ZipBackupDB = midevioSettings.ZipBackupDB
            ' After this line every general property except the few not read here holds the
            ' settings value, and the per-catalog pass begins.
            CovidAlert = midevioSettings.CovidAlert

            ' One TCatalogData is built and appended for each catalog of the injected manager; a
            ' manager with no catalogs leaves CatalogDataList unchanged.
            For Each catalog As ICatalog In m_catalogManager.Catalogs
                Dim newCatalogItem As New TCatalogData
                ' Uses the injected manager's License and the catalog's CompanyEPCID. This runs
                ' for hidden catalogs too, unlike the supplier lookup further down.
                newCatalogItem.c_CanExportToEltaVex = m_catalogManager.License.CanTransferToEltaVex(catalog.CatalogConfig.CompanyEPCID)
                newCatalogItem.c_CatalogID = catalog.CatalogConfig.CatalogID
                newCatalogItem.c_CatalogName = catalog.CatalogConfig.CatalogName
                ' Enabled comes from the catalog object, while the fields in the With block come
                ' from CatalogSettings.
                newCatalogItem.c_Enabled = catalog.Enabled
                ' Every member access starting with a dot inside this block refers to
                ' catalog.CatalogSettings.
                With catalog.CatalogSettings
                    newCatalogItem.AllowIncompleteItemExport = .AllowIncompleteItemExport
                    newCatalogItem.AllowEltaVexOrderExport = .AllowEltaVexOrderExport
                    newCatalogItem.AllowEltaVexQuoteExport = .AllowEltaVexQuoteExport
                    newCatalogItem.DrawingsFolder = .DrawingsFolder
                    newCatalogItem.MIDEVIOEngineDB = .MIDEVIOEngineDB
                    newCatalogItem.PrintEndNotes = .PrintEndNotes
                    ' Copies CatalogSettings.Visible; the If below branches on catalog.Visible
                    ' instead.
                    newCatalogItem.IsVisible = .Visible
                    newCatalogItem.SaveLineItemCommentsWithConvertToOrder = .SaveLineItemCommentsWithConvertToOrder

                    ' A fresh repository per record, filled at the end of this block with copies
                    ' of this catalog's discounts.
                    newCatalogItem.Discounts = New DiscountRepository()
                    ' Visible catalogs get Entity and ProductLineList from their entities, the
                    ' license supplier and their product lines. Hidden catalogs take both straight
                    ' from CatalogSettings.
                    If catalog.Visible Then
                        ' Only a count of exactly one uses the entity's own ID. Zero or several
                        ' entities fall back to CatalogSettings.Entity.
                        If catalog.Entities.Count = 1 Then
                            newCatalogItem.Entity = catalog.Entities(0).EntityID
                        Else
                            ' The dot refers to CatalogSettings through the With block, the same
                            ' value the hidden branch reads.
                            newCatalogItem.Entity = .Entity
                        End If

                        Dim CompanyEPCID As String = catalog.CatalogConfig.CompanyEPCID
                        ' This reads the License property set from myDataCatalogManager earlier in
                        ' this method. It is not m_catalogManager.License, which gave
                        ' c_CanExportToEltaVex. License must already be assigned when the loop
                        ' runs, or this call has nothing to read.
                        Dim supplier As String = License.Supplier(CompanyEPCID)
                        ' A non-empty supplier replaces the entity chosen above. For example, with
                        ' three entities and a settings Entity of "X", the result is "X" when
                        ' Supplier returns nothing, or "S" when it returns "S".
                        If Not String.IsNullOrEmpty(supplier) Then
                            newCatalogItem.Entity = supplier
                        End If

                        ' Same rule as for entities: only a count of exactly one uses the single
                        ' item; zero or several product lines use CatalogCodeList.
                        If catalog.ProductLines.Count = 1 Then
                            ' Wraps the single ID in leading and trailing commas; for example, ID
                            ' 7 becomes ",7,".
                            newCatalogItem.ProductLineList = String.Format(",{0},", catalog.ProductLines(0).ProductLineID)
                        Else
                            ' Written with the full catalog.CatalogSettings path, though inside
                            ' the With block it is the same object as the dot form.
                            newCatalogItem.ProductLineList = catalog.CatalogSettings.CatalogCodeList
                        End If
                    Else
                        ' Hidden catalogs skip the entity count and the supplier lookup entirely.
                        newCatalogItem.Entity = catalog.CatalogSettings.Entity
                        newCatalogItem.ProductLineList = catalog.CatalogSettings.CatalogCodeList
                    End If

                    ' Copies the manufacturer discount stored for this catalog's ID into the new
                    ' repository. It relies on c_CatalogID having been set earlier in this
                    ' iteration.
                    newCatalogItem.Discounts.CopyManufacturerDiscounts(newCatalogItem.c_CatalogID, catalog.CatalogSettings.Discounts.GetManufacturerDiscount(newCatalogItem.c_CatalogID))
                    ' Same for customer discounts, also keyed by c_CatalogID.
                    newCatalogItem.Discounts.CopyCustomerDiscounts(newCatalogItem.c_CatalogID, catalog.CatalogSettings.Discounts.GetCustomerDiscounts(newCatalogItem.c_CatalogID))
                    ' Set after both copies so that each loaded record starts unflagged, whatever
                    ' the copy calls did.
                    newCatalogItem.CustDiscountsChanged = False
                End With

                ' Added only when the whole iteration succeeds; a record whose fields raise an
                ' error part way through is never appended.
                CatalogDataList.Add(newCatalogItem)
            Next

            ' Ends the normal path so that execution does not fall through into ErrorHandler.
            Return
ErrorHandler:
            ' When ErrMustStop returns True, Resume runs the failing statement again, and the
            ' method continues from there if it now succeeds.
            If ErrMustStop() Then Resume
            ' Reports the failure with this method's name and the settings object. If ErrorIn
            ' returns, the Sub ends here: properties assigned before the failing line keep their
            ' new values, later ones keep their old values, and CatalogDataList holds only the
            ' records added before the failure.
            ErrorIn("FOptionsData.LoadFromDisk(midevioSettings)", midevioSettings, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

    End Class
End Namespace
