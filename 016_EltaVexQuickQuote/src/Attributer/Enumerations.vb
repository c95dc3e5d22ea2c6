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
        ' Further names that the other parts use.
        Chain = 1000
        Paperwork = 1001
        OrderEntry = 1002
        PricingWorksheet = 1003
        Titan = 1004
        Process = 1005
        QuickQuoteCostOnly = 1006
        MIDEVIOObtain = 1007
        Quoting = 1008
        ReRating = 1009
        DealerCenter = 1010
        TakeOff = 1011
        Neptune = 1012
        TestMode = 1013
        UtilityMode = 1014
        MIDEVIO = 1015
        MIDEVIOMassChange = 1016
        ValidateModel = 1017
        TechPrep = 1018
        Production = 1019
        Administration = 1020
        Normal = 1021
        [Mod] = 1022
        Ledger = 1023
        Quote = 1024
        Generic = 1025
        omFilterBySKU = 1026
        QuoteEntry = 1027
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
        ' Further names that the other parts use.
        Ask = AskAttribute
        PickList_MultipleValues = MultiPickAttribute
        MultiplePickList = MultiPickAttribute
        PriceDQCheckTextBox = 1002
        AttributeTypeNotes = 1003
        CheckBox = 1004
        RadioButton = 1005
        ListBox = 1006
        RunTimeFieldAttribute = FieldAttribute
        Combo = PickAttribute
        [Static] = 1009
        ComboAllowOtherValues = TextAttribute
        DynamicMultiPick = 1011
        OptionProvider = 1012
        Dynamic = 1013
        MultiPick = MultiPickAttribute
        Numeric = 1014
        TextNumeric = 1015
        UserText = 1016
        SingleSelect = 1017
        DateField = 1018
        MultiPickCheckbox = 1019
        ValidationFormula = 1020
        HiddenProgramReference = ResponseStringOnlyAttribute
        LabelAdditionalItem = MultiPickChildAttribute
        Label = 1023
        DrawingCheckBoxForManu = 1024
        Button = 1025
        CharAsk = CharAskAttribute
        Field = FieldAttribute
        MullValidation = MullValidationAttribute
        MultiPickResponseString = MultiPickResponseStringAttribute
        Pick = PickAttribute
        ResponseStringOnly = ResponseStringOnlyAttribute
        ResponseStringOnlyLine = ResponseStringOnlyLineAttribute
        ResponseStringOnlyPick = ResponseStringOnlyPickAttribute
        [Set] = SetAttribute
        Temp = TempAttribute
        Text = TextAttribute
        MultiPickChild = MultiPickChildAttribute
        MidevioMultiPick = MultiPickAttribute
        jTEXT = TextAttribute
        SelectList = PickAttribute
        NumberOnly = AskAttribute
        PositiveNumber = AskAttribute
        TextWithDefaultValue = TextAttribute
        Special = 1032
        ExpressionWithSelectListOptions = 1033
        ComboBox = MultiPickChildAttribute
        Mull = MullValidationAttribute
        MIDEVIOSysDriven = MultiPickChildAttribute
        MultiPickChildOption = MultiPickChildAttribute
        MultiPickResponseStr = MultiPickResponseStringAttribute
        PickAttr = PickAttribute
        attr_type_string = CharAskAttribute
        attr_type_pick = PickAttribute
        WKSetAttribute = SetAttribute
        Divider = 1043
        Plate = 1044
        Valance = 1045
        List = 1046
        TextBox = 1047
        ATTRIBUTE_BOOLEAN = 1048
        ATTRIBUTE_ENUM = 1049
        ATTRIBUTE_LIST = PickAttribute
        AskFor = AskAttribute
        Display = FieldAttribute
        EnterOnce = CharAskAttribute
        LimitedPick = PickAttribute
        SuggestedPick = TextAttribute
        AlwaysSet = SetAttribute
        CandS = 1057
        Distinct = 1058
        ExplicitList = 1059
        ComboBoxList = 1060
        ComboBoxString = 1061
        TabDelimitedList = 1062
    End Enum

    <Flags>
    Public Enum BookCodeCheckTypes
        NoCheck
        CheckAtBeginningOfSweep
        CheckAtEndOfSweep
        CheckAtBeginningAndEndOfSweep
        ' Further names that the other parts use.
        None = NoCheck
        All = CheckAtBeginningAndEndOfSweep
        Pre = CheckAtBeginningOfSweep
        Post = CheckAtEndOfSweep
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
        ' Further names that the other parts use.
        NotApplicable = NotSet
        Changed = ValueChanged
        DifferentThanExpected = ValueOverwritten
        DidNotChange = ValueNotPermitted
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
        ' Further names that the other parts use, numbered on from ParentBookCode: GetResponseString
        ' writes each value as the letter Chr(65 + value), read back as ASCII.
        MIDEVIOValueSetByProgram = 20
        FormulaExpression = 21
        Calculated = 22
        Requested = 23
        UserSet = User
        PricingFormula = 25
        PricingEngine = Pricing
        MIDEVIODefault = 27
        ComboChange = 28
        ComboChoiceDefault = 29
        ChangeBookCode = 30
        DefaultGeneric = 31
        Inherited = Inheritance
        Prompt = 33
        Workbook = 34
        DefaultCustomer = 35
        ScriptedWizard = 36
        LoadResString = 37
        ChangeBookCodeOrResstr = 38
        MullBookCode = 39
        AttributeString = 40
        CAI = 41
        SetBySystem = 42
        sysDrvDefault = 43
        Line_Crossdefault = 44
        Line_Crosspick = 45
        Line_Restriction = 46
        AdditiveFormula = 47
        Original = 48
        ValidValue = 49
        IncompatibleOption = 50
        ElementFormula = 51
        SystemAttributeExclusion = 52
        PropagateUp = 53
        CurrentUser = 54
        UserInput = 55
    End Enum

    Public Enum OperatorTypes
        Unknown
        HardAssign
        Equals
        EqualsDisplay
        FieldEquals
        SoftAssign
        SuggestedValue
        ' Further names that the other parts use.
        MustOperator = HardAssign
        PreferOperator = SoftAssign
        DefaultOperator = SuggestedValue
        HardAssignment = HardAssign
        Add = 1003
        [Or] = 1004
        SpecialRule = 1005
        EqualTo = Equals
        disable = 1006
        [Default] = SuggestedValue
        PickValueFromList = 1008
        Equal = Equals
        None = Unknown
        DotP = 1010
        [Is] = 1011
        Does = 1012
        Contains = 1013
        StartsWith = 1014
        MinusEqual = 1015
        Modify = 1016
        e = 1017
    End Enum
End Namespace

Namespace CatalogManager
    Public Enum DiscountStyle
        Tiered
        PricingGroup
        PriceLevel
        ' Further names that the other parts use.
        Special = 1000
        Charge = 1001
        DiscountStyle2 = 1002
        ' 025 asks for Level where 007 asks for PriceLevel, with the same price-level discounting.
        Level = PriceLevel
        CustomerHasDiscounts = 1004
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
        ' Further names that the other parts use.
        NoPrecedence = 1000
        Direct = User
        OverrideExcluded = 14
        AttributeDefault = 38
        DatabaseDefault = 40
        DatabaseDefault__High = 39
        GeneralOrderModifier = 30
        ResponseString = 17
        Suggested = 37
        DatabaseDefault__Low = 41
        StandardOrderModifier = 31
        AttributeDefault__Low = 42
        None = 46
        ResponseStringIsTranslated = 19
        IncomingData = Inheritance
        UserSetBookCodeOnly = 12
        DefaultGeneric = 26
        BookCodeOnly = 16
        NotValidInProductLine = 28
        UserSetDuringMassChange = 13
        UserSet = User
        LoadResString = 18
        AttributeString = 20
        CFormulaStr = 21
        CInfoStr = 22
        Size = 27
        Generic = 25
        Normal = 15
        LevelSetMenuDefaultsI = 36
        DotN = 32
        BaseDefault = 43
        LevelSetDotR = 35
        PrecedenceOnSaleType = 34
        PrecedenceTrue = 33
        VariableExpression = 24
        Header = 23
        FirstValidValue = FirstValue
        OnlyValidValue = OnlyValue
        RuleReference = Rules
        PriceDriver = 29
        BestGuess = 44
        [Default] = 45
        High = 1042
        BelowUserInput = 1043
        Picked = 1044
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
    Unknown = 19
    ' Further names that the other parts use.
    ServerIsRequired = 9
    DatabaseIsRequired = 10
    ConnectionStringExpected = 11
    Success = None
    NotAEltaVexDatabase = 12
    Restricted = 13
    DatabaseNotValid = 14
    DatabaseNotQDB = 15
    PermissionProblem = 16
    SuccessfullyConnected = None
    DatabaseCorrupt = 17
    LoginFailed = 18
    ConnectionFailed = 20
    AccessDenied = 21
    ServerConnection = 22
    DBConnection = 23
    LoginInformationBad = 24
    NotQuotesDatabase = 25
    NotDBOPermissions = 26
    UnknownError = 27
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
    AccessFormat = Access
    SqlFormat = SQL
    Sql2000 = SQL
End Enum

''' <summary>
''' The open modes also go by the names their callers use: exclusive use is single user, shared
''' read-write use is multi user; the restore takes the database read-write (dbReadWrite) for
''' itself alone and hands it back to the others as dbReadOnly.
''' </summary>
Public Enum DatabaseModeTypes
    Invalid = -1
    SingleUser = 0
    MultiUser = 1
    dbReadOnly = MultiUser
    Exclusive = SingleUser
    ReadWriteExclusive = SingleUser
    ProhibitConnections = SingleUser
    NonExclusive = MultiUser
    ReadWrite = MultiUser
    dbReadWrite = SingleUser
    PermitConnections = MultiUser
End Enum

Public Enum DatabaseTypes
    Customer = 0
    Quotes = 1
    CustomerDb = Customer
    CustomerDatabase = Customer
    QuoteDb = Quotes
    Access = 2
    OLEDB = 3
    Sql = 4
    SqlServer = Sql
End Enum

<Flags>
Public Enum DbAccessTypes
    SelectAccess = 1
    UpdateAccess = 2
    InsertAccess = 8
    DeleteAccess = 16
    Read = SelectAccess
    Update = UpdateAccess
    Insert = InsertAccess
    Write = UpdateAccess Or InsertAccess Or DeleteAccess
End Enum

Public Enum DefaultNewQuoteTypes
    Quote = 0
    ServiceOrder = 1
    ReplacementOrder = 2
    ' Further names that the other parts use.
    Replacement = 1000
    PriceQuote = 1001
    SelectType = 1002
    Service = 1003
    ServiceCase = 1004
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
        ' Further names that the other parts use.
        PopulatedBadly = 64
        SoldTo = 128
        HasSoldTo = SoldTo
    End Enum

    Public Enum EProxyType
        [Default] = 0
        WinGate = 1
        ' Further names that the other parts use.
        EPT_HTTP = 1000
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
        ' Further names that the other parts use.
        CannotExportCatalogToEltaVex = 1000
        NotMarkedExportable = 1001
        CannotImportCatalogToEltaVexsCompanyDatabase = 1002
        NoConstructionType = 1003
        NoBuildingType = 1004
        NoProjectId = 1005
        NoNumberOfFloors = 1006
        EndCustomerIDRequired = 1007
        DrawingNumberUsedButNotProvided = 1008
        DrawingNumbersUsedButNotProvided = 1009
        NoListPricesFound = 1010
        NoDetails = 1011
        PriceVersionIsRunExpired = 1012
        NoShippingMethod = 1013
        NoManufacturingLotNumber = 1014
        AvailabilityDateInFuture = 1015
        CannotExportQuoteType = 1016
        PromoExpired = 1017
        InvalidPayment = 1018
        NoSymbolEntered = 1019
        NoShipto = 1020
        ProductCanNotBeExportedToMeasuringDevice = 1021
        DuplicateSymbolNotAllowed = 1022
        PerfectFitDataRequired = 1023
        StoreNumberAndOrderCodeRequired = 1024
        LineItemMDIDataInvalid = 1025
        LineItemsMDIDataInvalid = 1026
        LineItemMeasurementDataRequiredForExport = 1027
        LineItemsMeasurementDataRequiredForExport = 1028
        NeedsCustomerPO = 1029
        InvalidSymbol = 1030
        ZQuoteCantSaveToJWDB = 1031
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
        ' Further names that the other parts use.
        Replacement = 1000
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
    Off = None
    Disabled = None
    Errors = [Error]
    Warnings = Warning
    Information = Info
    Debugging = Debug
End Enum

Public Enum ExportMethods
    NotSet = 0
    QqeFile = 1
    MeasurementDeviceFile = 2
    EMail = 3
    EltaVexOrderEntryWebService = 4
    EltaVexCustomPricingWebService = 5
    CustomExportProvider = 6
    ' Further names that the other parts use.
    MeasurementDevice = 1000
    CustomPricingWebService = 1001
    EltaVexOrderWebService = 1002
    ToQqeFile = 1003
    ToMeasurementDevice = 1004
    ToEmail = 1005
    ToEltaVexOrderWebService = 1006
    ToEltaVexCustomPricingWebService = 1007
    ToCustomExportProvider = 1008
End Enum

''' <summary>
''' Each value is a single bit, so values can be combined with Or even though the enum has no
''' Flags attribute.
''' </summary>
Public Enum FilterTypes As Long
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
    ' Further names that the other parts use.
    Open = 4096
    Saved = 8192
    Sold = 16384
    Submitted = 32768
    WebOrder = 65536
    Archived = 131072
    Active = 262144
    Ordered = 524288
    Template = 1048576
    In_Design = 2097152
    Revised = 4194304
    Deleted = 8388608
    Production = 16777216
    Invoiced = 33554432
    Shipping = 67108864
    None = 134217728
    Quote = 268435456
    Import = 536870912
    Order = 1073741824
    Purchased = 28
    Replacement = 4294967296
    AllService = 8589934592
    Paid = 17179869184
    Finished = 34359738368
    Delivered = 68719476736
    AllServiceQuote = 137438953472
    ServiceQuote = 274877906944
    ServicePrice = 549755813888
    ServiceOrder = 1099511627776
    IncludeOrders = 2199023255552
    IncludeQuotes = 4398046511104
    IncludeAvailable = 8796093022208
    IncludeOrdered = 17592186044416
    IncludeTicketed = 35184372088832
    IncludeInvoiced = 70368744177664
    IncludeReleased = 140737488355328
    IncludeDeleted = 281474976710656
    Unknown = 562949953421312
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
    ' Further names that the other parts use.
    Both = 1000
    Grid = 1001
    Detailed = 1002
End Enum

Public Enum PictureLocationTypes
    NotSet = 0
    Left = 1
    Below = 2
    ' Further names that the other parts use.
    SeparateLine = 1000
    BelowStandardData = 1001
    AtTopOfEachPage = 1002
    PictureLocation_Separate = 1003
    PictureLocation_Integrated = 1004
    Right = 1005
End Enum

Public Enum PictureScaleMeasurementTypes
    NotSet = 0
    Imperial = 1
    Metric = 2
    ' Further names that the other parts use.
    Percent = 1000
    Size = 1001
    PictureScaleMeasurement_English = Imperial
    PictureScaleMeasurement_Metric = Metric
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
    ' Further names that the other parts use.
    Fit = 1000
    Automatic = 1001
    OneFourth = 1002
    ThreeFourths = 1003
    Large = 1004
    Medium = 1005
    Small = 1006
    Thumbnail = 1007
    PictureScaleType_Hide = 1008
    PictureScaleType_OneSixtyFourth = 1009
    PictureScaleType_OneThirtySecond = 1010
    PictureScaleType_OneSixteenth = 1011
    PictureScaleType_OneEighth = 1012
    PictureScaleType_OneMillimeter = 1013
    PictureScaleType_TwoMillimeters = 1014
    PictureScaleType_ThreeMillimeters = 1015
    PictureScaleType_FourMillimeters = 1016
End Enum

Public Enum PriceDisplayTypes
    NetPricesOnly = 0
    ListPricesAndNetTotal = 1
    ListPricesOnly = 2
    NoPrices = 3
    ListPricesAndNetPrices = 4
    ' Further names that the other parts use.
    NetPrice = 1000
    ListNetPrice = 1001
    ListPrice = 1002
    BothListNetPrice = 1003
    PriceDisplay_Hide = 1004
    PriceDisplay_KitOnly = 1005
    PriceDisplay_SurchargeOnly = 1006
    PriceDisplay_DifferenceOnly = 1007
    PriceDisplay_NoPrice = 1008
    DISPLAY_NO_PRICES = 1009
    DISPLAY_ALL_PRICES = 1010
    DISPLAY_LINE_ITEM_PRICES = 1011
    DISPLAY_UNIT_BASED_PRICES = 1012
    DISPLAY_ITEM_BASED_PRICES = 1013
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
