Namespace Attributer
    ''' <summary>
    ''' NotSet is 0, which is the value of any variable that has not been assigned.
    ''' </summary>
    Public Enum OperatingModes
        NotSet
        QuickQuote
        OneAttributer
        EDI
        QuickQuoteLive
    End Enum

    ''' <summary>
    ''' Unknown is 0 and is therefore the default value.
    ''' </summary>
    Public Enum AttributeTypeValues
        Unknown
        AskAttribute
        CharAskAttribute
        FieldAttribute
        MullValidationAttribute
        MultiPickAttribute
        MultiPickResponseStringAttribute
        PickAttribute
        ResponseStringOnlyAttribute
        ResponseStringOnlyLineAttribute
        ResponseStringOnlyPickAttribute
        SetAttribute
        TempAttribute
        TextAttribute
        MultiPickChildAttribute
    End Enum

    <Flags>
    Public Enum BookCodeCheckTypes
        NoCheck
        CheckAtBeginningOfSweep
        CheckAtEndOfSweep
        CheckAtBeginningAndEndOfSweep
    End Enum

    Public Enum LineitemLocations
        Bottom
        Left
        Right
        Top
    End Enum

    Public Enum MassChangeResultTypes
        NotSet
        ValueChanged
        ValueNotPermitted
        ValueOverwritten
    End Enum

    ''' <summary>
    ''' Members are numbered from 0 in declaration order, so an unassigned variable reads as User,
    ''' not None (18). Inserting a member renumbers every member after it.
    ''' </summary>
    Public Enum MIDEVIOValueSetBy
        User
        SetAss
        SetChar
        SetDec
        SetDec3
        SetDef
        SetFld
        CFormulaStr
        CInfoStr
        BookCode
        Pricing
        Inheritance
        MIDEVIO
        PickListDefault
        ResponseString
        DatabaseDefault
        Rule
        SetAsk
        None
        ParentBookCode
    End Enum

    Public Enum OperatorTypes
        Unknown
        HardAssign
        Equals
        EqualsDisplay
        FieldEquals
        SoftAssign
        SuggestedValue
    End Enum
End Namespace

Namespace CatalogManager
    Public Enum DiscountStyle
        Tiered
        PricingGroup
        PriceLevel
    End Enum
End Namespace

Namespace Interfaces
    Public Interface IConfiguration
        ReadOnly Property ApplicationDataFolder As String
        ReadOnly Property ApplicationTempFolder As String
        ReadOnly Property CompanyDatabaseID As String
        ReadOnly Property CompanyEPCID As String
        ReadOnly Property CompanyLongName As String
        ReadOnly Property CompanyShortName As String
        ReadOnly Property CompanyURL As String
        ReadOnly Property LegacyApplicationDataFolder As String
        ReadOnly Property PrintingDrawingNumberCaption As String
        ReadOnly Property ProductDownloadURL As String
        ReadOnly Property ProductName As String
        ReadOnly Property ProductTechnicalSupportEmail As String
        ReadOnly Property ProductTechnicalSupportURL As String
        ReadOnly Property ProductURL As String
    End Interface

    Public Interface IDiscount
        ReadOnly Property DiscountDictionary As Dictionary(Of String, Double)
        Property ProductDescription As String
        Property ProductLineID As String
        Property CatalogID As Guid
        Function ContainsDiscounts() As Boolean
        Sub Add(key As String, value As Double)
        Function Count() As Integer
        Sub ZeroOut()
        Sub UpdateValue(key As String, value As Double)
        Function Contains(key As String) As Boolean
        Function Item(key As String) As Double
        ''' <summary>
        ''' A Dictionary KeyCollection reflects its dictionary. Adding or removing a key while the
        ''' collection is being enumerated throws InvalidOperationException.
        ''' </summary>
        Function Keys() As Dictionary(Of String, Double).KeyCollection
        Function Summary() As Double
        Function ManufacturerSummary() As Double
        Function ContainsCustomerDiscounts() As Boolean
        Function ContainsMarginMarkups() As Boolean
        Function GetMargin() As Double
        Function EqualDiscounts(discounts As IDiscount) As Boolean
        Function HasMarkupAmount() As Boolean
        Function GetMarkupAmount() As Double
        Sub ClearMarkupAmount()
        Sub CopyObject(discounts As IDiscount)
        Sub Copy(discountDictionary As Dictionary(Of String, Double))
        Function TryGetValue(key As String, ByRef value As Double) As Boolean
    End Interface

    Public Interface IDiscountRepository
        Sub AddManufacturerDiscount(catalogID As Guid, discounts As IDiscount)
        Sub AddCustomerDiscounts(catalogID As Guid, discounts As Dictionary(Of String, IDiscount))
        Function GetManufacturerDiscount(catalogID As Guid) As IDiscount
        Function GetCustomerDiscounts(catalogID As Guid) As Dictionary(Of String, IDiscount)
        Function UpdateManufacturerDiscount(catalogID As Guid, key As String, value As Double) As Boolean
        Function UpdateCustomerProductLineDiscounts(catalogID As Guid, productLineID As String, discounts As IDiscount) As Boolean
        Function UpdateCustomerCatalogDiscounts(catalogID As Guid, discounts As Dictionary(Of String, IDiscount)) As Boolean
        Sub CopyCustomerDiscounts(catalogID As Guid, discounts As Dictionary(Of String, IDiscount))
        Sub CopyManufacturerDiscounts(catalogID As Guid, discounts As IDiscount)
        Function AreCustomerDiscountsUpdated(catalogID As Guid, productLineID As String, discounts As IDiscount) As Boolean
        Function ContainsCatalog(catalogID As Guid) As Boolean
        ''' <summary>
        ''' The same enumeration rule applies to both returned KeyCollections.
        ''' </summary>
        Function GetCustomerCatalogKeys() As Dictionary(Of Guid, Dictionary(Of String, IDiscount)).KeyCollection
        Function GetManufacturerCatalogKeys() As Dictionary(Of Guid, IDiscount).KeyCollection
        Sub DumpRepository()
        Function HasCustomerDiscounts() As Boolean
        Function HasManufacturerDiscounts() As Boolean
        Function CopyRepository() As IDiscountRepository
    End Interface

    Public Interface IFilter
        Property CatalogID As Guid
        Property Customer As String
        Property FilterName As String
        Property FromDate As DateTime
        Property PONumber As String
        Property Project As String
        Property Reference As String
        Property SalesRep As String
        Property ToDate As DateTime
        ''' <summary>
        ''' This can hold a single FilterTypes bit or a combined value such as AllQuotes or All.
        ''' </summary>
        Property Type As FilterTypes
        Property ConstructionType As EltaVex.QuickQuote.OrderEngine.ConstructionTypes
        Property BuildingType As EltaVex.QuickQuote.OrderEngine.BuildingTypes
    End Interface

    Public Interface IFilterCollection
        Inherits IEnumerable(Of IFilter)

        ReadOnly Property Count As Integer
        ''' <summary>
        ''' With two default properties, an Integer argument selects by position and a String
        ''' argument selects by key. A numeric key must therefore be passed as a String.
        ''' </summary>
        Default ReadOnly Property Item(index As Integer) As IFilter
        Default ReadOnly Property Item(key As String) As IFilter
        Sub Add(value As IFilter)
        Function Contains(key As String) As Boolean
        Sub Remove(index As Integer)
        Sub Remove(key As String)
        Sub Save(IniFilePath As String)
    End Interface

    ''' <summary>
    ''' Because this inherits IDisposable, an instance can go in a Using block, and Dispose then
    ''' runs even when a statement inside throws.
    ''' </summary>
    Public Interface IJwDbConnection
        Inherits IDisposable

        ReadOnly Property Connection As IDbConnection
        ReadOnly Property DatabaseFormat As DatabaseFormatTypes
        Function AddDateTimeParameterToCommand(command As IDbCommand, parameterName As String) As IDataParameter
        Function AddLongBinaryParameterToCommand(command As IDbCommand, parameterName As String) As IDataParameter
        Function AddLongTextParameterToCommand(command As IDbCommand, parameterName As String) As IDataParameter
        Function AddParameterToCommand(command As IDbCommand, parameterName As String, dbType As DbType, size As Integer, direction As ParameterDirection, isNullable As Boolean) As IDataParameter
        Function AddParameterWithValueToCommand(command As IDbCommand, parameterName As String, parameterValue As Object) As IDataParameter
        Function BeginTransaction() As IDbTransaction
        Sub CloseDb()
        Function ColumnExists(tableName As String, columnName As String) As Boolean
        Function CreateCommand() As IDbCommand
        Function CreateCommand(commandText As String) As IDbCommand
        Function CreateCommand(commandText As String, transaction As IDbTransaction) As IDbCommand
        Function ExecuteNonQuery(commandText As String) As Integer
        Function ExecuteNonQuery(command As IDbCommand, ParamArray params() As Object) As Integer
        Function ExecuteReader(commandText As String) As IDataReader
        Function ExecuteReader(command As IDbCommand, ParamArray params() As Object) As IDataReader
        Function ExecuteScalar(commandText As String) As Object
        Function ExecuteScalar(command As IDbCommand, ParamArray params() As Object) As Object
        Function GetConnectionList() As List(Of String)
        Function HasAccessToTable(tableName As String, accessType As DbAccessTypes) As Boolean
        Function TableExists(tableName As String) As Boolean
    End Interface

    Public Interface IProgressIndicator
        Property Caption As String
        ReadOnly Property HasBeenInitialized As Boolean
        Property Value As Integer
        Property MaximumValue As Integer
        Sub Close()
        Sub InitializeObject(caption As String, maxValue As Integer)
        Sub Show()
    End Interface
End Namespace

Namespace Attributer
    ''' <summary>
    ''' The unnumbered members run from System = 0 to OnlyValue = 11, so the default value is
    ''' System, not Unknown. Inserting a member there renumbers the ones after it. SubAssign,
    ''' SubResStr and Unknown keep their explicit values.
    ''' </summary>
    Public Enum PrecedenceTypes
        System
        User
        MullInMull
        SystemRules
        Rules
        DotP
        Item
        Bookcode
        Inheritance
        MullInfo
        FirstValue
        OnlyValue
        SubAssign = 100
        SubResStr = 101
        Unknown = 999
    End Enum
End Namespace

Public Enum ConnectionFailureTypes
    None = 0
    ServerNotFound = 1
    DatabaseNotFound = 2
    DatabaseInUse = 3
    DatabaseReadOnly = 4
    AuthenticationFailed = 5
    InvalidDatabase = 6
    InvalidPermissions = 7
    InvalidServer = 8
    ''' <summary>
    ''' 2147483647 is Integer.MaxValue, the largest value an Integer-based enum can hold.
    ''' </summary>
    Unknown = 2147483647
End Enum

Public Enum ConversionTypes
    Full = 0
    [Partial] = 1
End Enum

''' <summary>
''' No member is 0, so a variable of this type that was never assigned matches neither format.
''' </summary>
Public Enum DatabaseFormatTypes
    Access = 1
    SQL = 2
End Enum

Public Enum DatabaseModeTypes
    SingleUser = 0
    MultiUser = 1
End Enum

Public Enum DatabaseTypes
    Customer = 0
    Quotes = 1
End Enum

<Flags>
Public Enum DbAccessTypes
    SelectAccess = 1
    UpdateAccess = 2
    InsertAccess = 8
    DeleteAccess = 16
End Enum

Public Enum DefaultNewQuoteTypes
    Quote = 0
    ServiceOrder = 1
    ReplacementOrder = 2
End Enum

Public Enum DotPTypes
    AddCharge = 0
    Description = 1
    Drawing = 2
    ''' <summary>
    ''' The brackets let reserved words such as End and Set be used as member names.
    ''' </summary>
    [End] = 3
    Exclusion = 4
    MullValidation = 5
    Pick = 6
    Price = 7
    [Set] = 8
    TextValidation = 9
    Validation = 10
    Supplemental = 11
    Include = 12
End Enum

''' <summary>
''' Types declared inside a Module can be referred to without the module name, for example
''' QuoteMessages rather than Enumerations.QuoteMessages.
''' </summary>
Public Module Enumerations
    <Flags>
    Public Enum CustomerPropertyFlags As Byte
        Name = 1
        Address = 2
        City = 4
        State = 8
        Zip = 16
        Country = 32
        ''' <summary>
        ''' All = 63 is 1 + 2 + 4 + 8 + 16 + 32. A new flag needs one of the two bits left in a
        ''' Byte, 64 or 128, and must also be added to All.
        ''' </summary>
        All = 63
    End Enum

    Public Enum EProxyType
        [Default] = 0
        WinGate = 1
    End Enum

    Public Enum EUserFlag
        midevioExternalUser = 0
        midevioInternalUser = 1
    End Enum

    ''' <summary>
    ''' The numbers are explicit, so reordering the members does not change any value. Values 0
    ''' to 38 are in use.
    ''' </summary>
    Public Enum QuoteMessages
        CatalogUnavailable = 0
        CustomPriceHasExpired = 1
        EndCustomerNumberRequired = 2
        IncompleteServiceOrderHeaderInfo = 3
        InvalidPriceVersion = 4
        ItemIsNotValidForNextDayShipping = 5
        MustConvertToOrder = 6
        NoTransferCatalogSpecific = 7
        NoTransferLicenseSpecific = 8
        NoTransferMultipleDrawingNumbersRequired = 9
        NoTransferSingleDrawingNumberRequired = 10
        NoTransferZeroLineItems = 11
        NoTransferZeroPrice = 12
        ProductsNotAvailable = 13
        IncompletePaymentInfo = 14
        LocationRequired = 15
        ShipToRequired = 16
        ItemIsNotValidForMeasurementDeviceExport = 17
        LocationDuplicated = 18
        MeasurementDataRequired = 19
        IncompleteShipToAddress = 20
        IncompleteSoldToAddress = 21
        ConvertQuoteToOrder = 22
        NoJWItems = 23
        InvalidStoreNumber = 24
        SingleLineMissingOrInvalidData = 25
        MultiLineMissingOrInvalidData = 26
        SingleLineSlabsizeRequired = 27
        MultiLineSlabsizeRequired = 28
        NoSlabsize = 29
        InvalidMeasurementData = 30
        ZeroLineItems = 31
        MissingPoNumber = 32
        ConstructionTypeRequired = 33
        InvalidPaintCode = 34
        BuildingTypeRequired = 35
        ProjectIdRequired = 36
        NumberOfFloorsRequired = 37
        BuildingTypePopupInfo = 38
    End Enum

    Public Enum QuoteSelectionTypes
        Items = 0
        Order = 1
        Orders = 2
        Quote = 3
        Quotes = 4
        ServiceOrder = 5
        ServiceOrders = 6
        ReplacementOrder = 7
        ReplacementOrders = 8
    End Enum

    ''' <summary>
    ''' These values match the Win32 SHGFP_TYPE constants passed as the flags argument of
    ''' SHGetFolderPath.
    ''' </summary>
    Public Enum SHGFP_TYPE
        SHGFP_TYPE_CURRENT = 0
        SHGFP_TYPE_DEFAULT = 1
    End Enum

    Public Enum ServiceOrderShipToTypes
        Customer = 0
        [Structure] = 1
        Other = 2
    End Enum
End Module

Public Enum ErrorLoggingLevel
    None = 0
    [Error] = 1
    Warning = 2
    Info = 3
    Debug = 4
    Trace = 5
End Enum

Public Enum ExportMethods
    NotSet = 0
    QqeFile = 1
    MeasurementDeviceFile = 2
    EMail = 3
    EltaVexOrderEntryWebService = 4
    EltaVexCustomPricingWebService = 5
    CustomExportProvider = 6
End Enum

''' <summary>
''' Each value is a single bit, so values can be combined with Or even though the enum has no
''' Flags attribute.
''' </summary>
Public Enum FilterTypes
    Quotes = 1
    Orders = 2
    ExportedQuotes = 4
    ExportedOrders = 8
    ImportedQuotes = 16
    ImportedOrders = 32
    ServiceOrders = 64
    ExportedServiceOrders = 128
    ImportedServiceOrders = 256
    ReplacementOrders = 512
    ExportedReplacementOrders = 1024
    ImportedReplacementOrders = 2048
    ''' <summary>
    ''' Each All* value is the Or of its group's three bits. AllQuotes 21 = 1 + 4 + 16,
    ''' AllOrders 42 = 2 + 8 + 32, AllServiceOrders 448 = 64 + 128 + 256 and
    ''' AllReplacementOrders 3584 = 512 + 1024 + 2048. A new bit in a group must be added to
    ''' that group's total as well.
    ''' </summary>
    AllQuotes = 21
    AllOrders = 42
    AllServiceOrders = 448
    AllReplacementOrders = 3584
    ''' <summary>
    ''' -1 has every bit set, so it covers any combination of the values above, including bits
    ''' added later.
    ''' </summary>
    All = -1
End Enum

''' <summary>
''' The argument types are nested inside CachePerformanceCounterManager.
''' </summary>
Public Interface ICachePerformanceCounterManager
    Sub ResetCache(cache As CachePerformanceCounterManager.CacheType)
    Sub IncrementCounter(cache As CachePerformanceCounterManager.CacheType, cacheAction As CachePerformanceCounterManager.CacheActionType)
End Interface

Public Interface IMismatchedSuppliersError
    ReadOnly Property Message As String
    ReadOnly Property Catalog As Interfaces.CatalogManager.ICatalog
    ReadOnly Property QuoteNumbersAndSuppliers As Dictionary(Of String, String)
End Interface

Public Interface IQuoteErrors
    ReadOnly Property Quote As Interfaces.OrderEngine.IQuote
    ReadOnly Property ErrorMessages As List(Of String)
    ReadOnly Property DetailErrors As Dictionary(Of Interfaces.OrderEngine.IDetail, List(Of String))
End Interface

Public Interface IQuoteListErrors
    ReadOnly Property MismatchedSuppliersErrors As List(Of IMismatchedSuppliersError)
    ReadOnly Property QuoteErrors As List(Of IQuoteErrors)
    ReadOnly Property HasErrors As Boolean
End Interface

Public Enum MullScreenViewStyles
    MainLineOnly = 0
    MainLineAndSubLines = 1
    MainLineAndSubLinesDetailed = 2
    UserSelected = 3
End Enum

Public Enum PictureLocationTypes
    NotSet = 0
    Left = 1
    Below = 2
End Enum

Public Enum PictureScaleMeasurementTypes
    NotSet = 0
    Imperial = 1
    Metric = 2
End Enum

''' <summary>
''' Fractional scales use 0 to 5 and metric scales use 11 to 15. The values 6 to 10 are not
''' assigned.
''' </summary>
Public Enum PictureScaleTypes
    Standard = 0
    OneHalf = 1
    OneQuarter = 2
    OneEighth = 3
    OneSixteenth = 4
    OneThirtySecond = 5
    FourCM = 11
    TwoCM = 12
    OneCM = 13
    FiveMM = 14
    TwoMM = 15
End Enum

Public Enum PriceDisplayTypes
    NetPricesOnly = 0
    ListPricesAndNetTotal = 1
    ListPricesOnly = 2
    NoPrices = 3
    ListPricesAndNetPrices = 4
End Enum

Public Enum QuoteExportDataTypes
    ''' <summary>
    ''' _Min and _Max share their values with QuoteNumber and Type and mark the bounds of the
    ''' range. A member added after Type needs _Max raised to match.
    ''' </summary>
    _Min = 0
    QuoteNumber = 0
    Project = 1
    Reference = 2
    EstimatedDate = 3
    Totals = 4
    Status = 5
    Errors = 6
    Customer = 7
    PONumber = 8
    Type = 9
    _Max = 9
End Enum
