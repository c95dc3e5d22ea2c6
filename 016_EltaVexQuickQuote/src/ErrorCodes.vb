' Gives every error the engine raises, and the outside errors it handles, a fixed number. Each
' engine block is an enum whose MinError and MaxError bounds are what
' ErrorFunctions.IsMIDEVIOError tests, and MIDEVIOErrorCode subtracts vbObjectError from any
' number inside those bounds, so vbObjectError + 2001 becomes 2001. The COM, Jet, OLE DB, SQL
' provider, VB runtime and DAO enums lie outside the bounds and pass through unchanged. Most
' engine members take implicit values, fixed by their position after the last explicit value, so
' inserting, removing or reordering members renumbers the members that follow.
Imports EltaVex
Imports EltaVex.QuickQuote.ErrorCodes.AttributerErrorDescriptions


''' <summary>
''' Error numbers for the engine. Its own blocks sit at vbObjectError (-2147221504) plus an
''' offset: UI 1000 to 1999, order engine 2000 to 2999, the fatal code 3000, attributor 4000 to
''' 5499, pricing 5000 to 5499, BL draw 6000 to 6499, bar edit 6500 to 6999. Any new block must
''' also be listed in IsMIDEVIOError.
''' </summary>
Public Module ErrorCodes

    ''' <summary>
    ''' Equals vbObjectError + 3000. That is one past OrderEngineErrors.MaxError and below
    ''' AttributorErrors.MinError, so it lies in no range. IsMIDEVIOError tests it on its own, and
    ''' MIDEVIOErrorCode turns it into 3000.
    ''' </summary>
    Public Const kgnFatalUnrecoverableError As Integer = -2147218504

    ''' <summary>
    ''' Message text for two attributor errors. The constants share names with
    ''' AttributorErrors.MIDEVIOEngineNotInitialized (4001) and MIDEVIOEngineAlreadyInitialized
    ''' (4002), but nothing here ties a string to its number, so renaming one side leaves the other
    ''' unchanged.
    ''' </summary>
    Public NotInheritable Class AttributerErrorDescriptions
        Public Const MIDEVIOEngineNotInitialized As String = "MIDEVIOEngine Object has not yet been initialized."
        Public Const MIDEVIOEngineAlreadyInitialized As String = "MIDEVIOEngine cannot be re-initalized with a different DBName."

        ''' <summary>
        ''' A Protected constructor in a NotInheritable class can have no subclass to call it, so
        ''' only code inside the class could create an instance, and none does; the constants are
        ''' read through the class name.
        ''' </summary>
        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Small positive numbers, not on the vbObjectError base. IsMIDEVIOError returns False for them
    ''' and MIDEVIOErrorCode passes them through unchanged.
    ''' </summary>
    Public Enum SqlOleDbErrors
        ''' <summary>
        ''' 4060 passes through MIDEVIOErrorCode unchanged and equals the code that vbObjectError +
        ''' 4060 converts to, because that number lies in the attributor range, so a converted 4060
        ''' has two possible sources.
        ''' </summary>
        DatabaseNotFound = 4060
        ServerNotFound = 17
        ''' <summary>
        ''' Being 0, this member equals the default of an unassigned Integer, and MIDEVIOErrorCode
        ''' also returns 0 for an input of 0.
        ''' </summary>
        AuthenticationFailed = 0
        SqlAuthenticationNotAllowed = 18452
        ''' <summary>
        ''' Several names here repeat OrderEngineErrors members with unrelated values, e.g.
        ''' ServerNotFound is 17 here and vbObjectError + 2022 there, so every use must name the
        ''' enum.
        ''' </summary>
        UserNotValidForDatabase = 916
    End Enum

    '----------------------------------------
    'EltaVex.OrderEntry.OrderEngine.Common
    '----------------------------------------
    Public Enum OrderEngineErrors
        ''' <summary>
        ''' A member without a value takes the previous value plus 1. Inserting a member
        ''' therefore renumbers every later implicit member up to the next explicit value.
        ''' MIDEVIOErrorCode turns this block into 2000 upward, e.g. DatabaseNotFound gives 2001.
        ''' </summary>
        MinError = vbObjectError + 2000       '-2147219504

        'rdfUserMsgs.RDF Use 1-15
        UnknownOrderEngineError = MinError
        ''' <summary>
        ''' One unbroken implicit run up to CompactFailedUnknownError at 2016 after conversion; the
        ''' blank line inside it does not affect the count.
        ''' </summary>
        DatabaseNotFound
        DatabaseReadOnly
        DatabaseInUse
        ''' <summary>
        ''' fatalError converts to 2004, a different number from kgnFatalUnrecoverableError, which
        ''' converts to 3000.
        ''' </summary>
        fatalError

        MIDEVIOOptionInitializationError
        AttemptToReInitialize
        DBUpdateAttemptFailed
        RestoreFromBackupFailed
        DatabaseIsCorrupt
        AttemptToCreateDuplicateQuoteID
        DatabaseCorruptAndRestartRequired
        AttemptToAddDuplicatePrimaryKey
        AttemptToAddBlankPrimaryKey
        CompactFailedDatabaseInUse
        CompactFailedDatabaseWrongFormat
        CompactFailedUnknownError

        ''' <summary>
        ''' The explicit + 18 skips 2017 and restarts the count, so the members below convert to
        ''' 2018 through 2024, e.g. AuthenticationFailed is 2024. Two more members added above this
        ''' line would push one onto 2018, the value already held here, and the language accepts
        ''' repeated enum values without error.
        ''' </summary>
        SingleUserModeUnavailable = MinError + 18
        DatabaseNotSingleUser
        InvalidServerName
        InvalidDatabaseName
        ServerNotFound
        SqlAuthenticationNotAllowed
        AuthenticationFailed

        MaxError = MinError + 999   '-2147218505
    End Enum

    '-----------------------------------------------------------------------------------------------------
    'EltaVex.OrderEntry.BLDraw.Common
    'BLDraw Errors
    '-----------------------------------------------------------------------------------------------------
    Public Enum BLDrawErrors
        MinError = vbObjectError + 6000                 '-2147215504

        'rdfUserMsgs.RDF Use 31-40
        UnknownBLDrawError = MinError

        ''' <summary>
        ''' PointOutsideDLO through DXFFileNotFound convert to 6001 through 6004, leaving 6005
        ''' through 6009 free below erNoBar at 6010.
        ''' </summary>
        PointOutsideDLO
        InvalidEntityPointer
        InvalidScale
        DXFFileNotFound

        ''' <summary>
        ''' The er codes are offsets from erNoBar, so changing erNoBar moves all of them. For
        ''' example, erFatalError is MinError + 110, which MIDEVIOErrorCode turns into 6110.
        ''' </summary>
        erNoBar = MinError + 10
        erNoDLOIndex = erNoBar + 1
        ''' <summary>
        ''' From here the offsets jump mostly in steps of ten, so 6012 through 6019 and the gaps
        ''' between later groups are unused; a new code fits in a gap only while it stays below the
        ''' next explicit offset.
        ''' </summary>
        erNoDLO = erNoBar + 10
        erIncorrectDLOLine = erNoBar + 11
        erNoDLOSupportSameLine = erNoBar + 12
        erNoARCSupportInArcs = erNoBar + 13
        erNoARCSupportInAngles = erNoBar + 14
        erNoLine = erNoBar + 20
        erDLO_2_Close = erNoBar + 30
        erSegMentLocInvalid = erNoBar + 40
        erBarLocInvalid = erNoBar + 50
        erOffsetLocInvalid = erNoBar + 60
        erArcLocInvalid = erNoBar + 70
        erArcRadiInvalidWidth = erNoBar + 71
        erArcRadiInvalidHeight = erNoBar + 72
        erArcRadiInvalidSize = erNoBar + 73
        erCircleLocInvalid = erNoBar + 80
        erElipLocInvalid = erNoBar + 90
        erFatalError = erNoBar + 100
        erSizingError = erNoBar + 110
        erFileIOError = erNoBar + 120
        erSectionError = erNoBar + 130
        erMaxVertBars = erNoBar + 140
        erMaxHorzBars = erNoBar + 150
        erMaxOffsetBars = erNoBar + 160
        erMaxArcBars = erNoBar + 170
        erMaxCircleBars = erNoBar + 180
        erMaxElipBars = erNoBar + 190
        erSegmentPlaceInvalid = erNoBar + 200
        ''' <summary>
        ''' The highest explicit code, erNoBar + 201, which converts to 6211.
        ''' </summary>
        erNoTGCADData = erNoBar + 201
        ''' <summary>
        ''' Implicit, so it is erNoTGCADData + 1, converting to 6212. It moves whenever
        ''' erNoTGCADData's offset changes, and the block has room up to MaxError at 6499.
        ''' </summary>
        PointsNotDefinedForArcBar

        MaxError = MinError + 499       '-2147215005
    End Enum

    '-----------------------------------------------------------------------------------------------------------------------------------------
    'JWBarEdit Errors
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Public Enum BarEditErrors
        ''' <summary>
        ''' Tied to the BL draw maximum, so this block starts at vbObjectError + 6500, and changing
        ''' BLDrawErrors.MaxError moves both bounds here. The enum holds only the bounds that
        ''' IsMIDEVIOError tests.
        ''' </summary>
        MinError = BLDrawErrors.MaxError + 1      '-2147215004
        ''' <summary>
        ''' Converts to 6999, the highest number IsMIDEVIOError accepts.
        ''' </summary>
        MaxError = MinError + 499                 '-2147214505
    End Enum

    '-----------------------------------------------------------------------------------------------------------------------------------------
    'Attributer errors
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Public Enum AttributorErrors
        ''' <summary>
        ''' Attributor numbers convert to 4000 upward; MIDEVIOEngineNotInitialized is MinError + 1,
        ''' giving 4001.
        ''' </summary>
        MinError = vbObjectError + 4000     '-2147217504

        'rdfUserMsgs.RDF Use 41-60
        UnknownAttributorError = MinError
        ''' <summary>
        ''' MIDEVIOEngineNotInitialized through CannotFindEntity form one unbroken implicit run,
        ''' 4001 through 4041 after conversion. The comments and blank lines between them do not
        ''' change the count.
        ''' </summary>
        MIDEVIOEngineNotInitialized

        '"MIDEVIOEngine Object has not yet been initialized."

        MIDEVIOEngineAlreadyInitialized

        ErrOpeningMIDEVIODatabase
        ErrCreatingBookCodes
        LineItemAlreadyExists
        GenericItemIDRequired
        NoAttributesFoundforGeneric
        LineItemIDRequired
        LineItemNotFound
        MIDEVIOAttributeNotFound
        ExclusionMaskCountError
        ExclusionMaskTypeError
        ExclusionMaskEquationError
        BookCodeNotFound

        BookCodeGenericError

        AttemptToSetDisabledProperty
        NewLineItemAlreadyExists
        NotEnoughInfoToCreateLineItem
        ItemNotFound
        GenericItemNotFound

        PriceErrorIsValidFalse
        PriceErrorNoQty

        MullAddToMullError
        MullPositionError
        MullPatternNotFound
        MullMatchValuesNotFound
        MullSubLineGenericError
        EntityRequiredError
        BookCodeSettingError
        BookCodeSettingError2
        ErrorConvertingNumericValue
        InvalidValueForPickAttribute
        DrawingNotFound
        MultiPickFormatError
        EntitiesNotInitialized

        '****************************************
        'These three are for SIMGui/MIDEVIO Interface
        AttemptToAddLineItemForDifferentEntity
        ''' <summary>
        ''' CannotChangeEntity is 4037 and EntityNotFound is 4038, following
        ''' AttemptToAddLineItemForDifferentEntity at 4036.
        ''' </summary>
        CannotChangeEntity
        EntityNotFound

        'end of three
        '************

        CouldNotChangeGenericOnLineItem
        CannotFindCatalog
        ''' <summary>
        ''' CannotFindEntity is 4041, the end of the first implicit run.
        ''' </summary>
        CannotFindEntity

        'litMidevio040.CExpressionEvaluator.Interface

        AttributeNotFoundInExpressionEvaluator = UnknownAttributorError + 44

        'litMidevio040.CBookCodes.Class

        StockNumberNotFound
        BookCodeEntityError

        'rdfUserMsgs.RDF Use 94-98
        UnauthorizedUse = UnknownAttributorError + 100

        'rdfUserMsgs.RDF Internal/Development Use Only 100-125
        DotPRoutineNotFound = UnknownAttributorError + 1002
        JBookAttrRecordNotFound
        BookCodeRecordNotFound
        SetFormulaNotFound
        HoleInMullPattern           'THESE MULL ERRORS NOT SURFACING YET. NO DRAWINGS.
        ''' <summary>
        ''' The two mull lists drift apart from here: UnevenMullPattern is 5007, the value of
        ''' PricingErrors.UnevenMullRowHeights, and UnevenMullRowHeights here is 5008, the value of
        ''' PricingErrors.UnevenMullRowWidths.
        ''' </summary>
        UnevenMullPattern
        UnevenMullRowHeights
        UnevenMullRowWidths
        ''' <summary>
        ''' The explicit + 1011 gives 5011 and leaves 5010 unused; DoorPanelError follows at 5012.
        ''' </summary>
        TooManyUnitsInRow = UnknownAttributorError + 1011
        DoorPanelError
        ''' <summary>
        ''' The explicit + 1017 gives 5017 and leaves 5013 through 5016 unused. The mull members
        ''' after it run 5018 through 5023, and GeometricModelError is 5024.
        ''' </summary>
        AttributeNotFound = UnknownAttributorError + 1017

        InvalidFlankerMull
        InvalidCenterTransomMull
        InvalidHorizontalStudPocketMull
        InvalidVerticalStudPocketMull
        InvalidTransomMull
        InvalidStaggerMull
        GeometricModelError

        ''' <summary>
        ''' Equals PricingErrors.MaxError, both vbObjectError + 5499, so the attributor case in
        ''' IsMIDEVIOError already accepts every pricing number.
        ''' </summary>
        MaxError = MinError + 1499      '-2147216005
    End Enum

    '-----------------------------------------------------------------------------------------------------
    'EltaVex.OrderEntry.BOM.Common
    'BOM Errors
    '-----------------------------------------------------------------------------------------------------
    Public Enum PricingErrors
        ''' <summary>
        ''' Unlike the other blocks, the first named member is MinError itself rather than an
        ''' unknown-error member.
        ''' </summary>
        MinError = vbObjectError + 5000           '-2147216504
        ''' <summary>
        ''' BookCodeRecordNotFound converts to 5000 here but to 5004 in AttributorErrors: same name,
        ''' different numbers.
        ''' </summary>
        BookCodeRecordNotFound = MinError
        ExclusionMaskCountError
        ''' <summary>
        ''' ExclusionMaskCountError and ExclusionMaskTypeError are 5001 and 5002 here and 4011 and
        ''' 4012 in AttributorErrors. 5002 is also AttributorErrors.DotPRoutineNotFound.
        ''' </summary>
        ExclusionMaskTypeError
        AttributeNotFoundError
        MullPositionError
        MullPatternNotFound
        ''' <summary>
        ''' 5006 here and in AttributorErrors. It is the only name shared with that enum whose value
        ''' also matches.
        ''' </summary>
        HoleInMullPattern
        UnevenMullRowHeights
        UnevenMullRowWidths
        InvalidCenterTransomMull
        InvalidFlankerMull
        InvalidHorizontalStudPocketMull
        InvalidStaggerMull
        InvalidTransomMull
        InvalidVerticalStudPocketMull
        ''' <summary>
        ''' FormulaNotFound is 5015, the last member, far below MaxError.
        ''' </summary>
        FormulaNotFound

        MaxError = MinError + 499       '-2147216005
    End Enum

    '-----------------------------------------------------------------------------------------------------
    'Orderpad Interface Errors
    '-----------------------------------------------------------------------------------------------------
    Public Enum UIErrors
        MinError = vbObjectError + 1000    '-2147220504

        'rdfUserMsgs.RDF Use 61-85
        UnknownUIError = MinError
        ''' <summary>
        ''' MAPIUnableToInitialize through ExportFileNotFound convert to 1001 through 1006.
        ''' </summary>
        MAPIUnableToInitialize
        InvalidOptionTypeForControl
        InternetExplorerVersionError
        ''' <summary>
        ''' 1004 here, while AttributorErrors.InvalidValueForPickAttribute converts to 4032; the two
        ''' are separate codes.
        ''' </summary>
        InvalidValueForPickAttribute
        ''' <summary>
        ''' 1005 here, while VBErrors.CouldNotCreateControl is 50153.
        ''' </summary>
        CouldNotCreateControl
        ExportFileNotFound

        MaxError = MinError + 999                '-2147219505
    End Enum

    '' 09/03/24
    Public Enum COMErrors
        ''' <summary>
        ''' None of these values falls in vbObjectError + 1000 to + 6999, so IsMIDEVIOError returns
        ''' False and MIDEVIOErrorCode returns them unchanged.
        ''' </summary>
        E_NOTIMPL = -2147467263
        ''' <summary>
        ''' Each decimal is the signed 32-bit form of the hex in its trailing comment:
        ''' &amp;H80004005 is 2147500037 unsigned, and subtracting 2^32 gives E_FAIL's -2147467259.
        ''' </summary>
        E_NOINTERFACE = -2147467262  '&H80004002
        E_POINTER = -2147467261      '&H80004003
        E_ABORT = -2147467260        '&H80004004
        E_FAIL = -2147467259         '&H80004005

        ''' <summary>
        ''' Consecutive values from -2147467258 through -2147467231, each set explicitly, so
        ''' reordering these lines changes no value.
        ''' </summary>
        CO_E_INIT_TLS = -2147467258             ' 0x80004006
        CO_E_INIT_SHARED_ALLOCATOR = -2147467257 ' 0x80004007
        CO_E_INIT_MEMORY_ALLOCATOR = -2147467256 ' 0x80004008
        CO_E_INIT_CLASS_CACHE = -2147467255 ' 0x80004009
        CO_E_INIT_RPC_CHANNEL = -2147467254    ' 0x8000400A
        CO_E_INIT_TLS_SET_CHANNEL_CONTROL = -2147467253 ' 0x8000400B
        CO_E_INIT_TLS_CHANNEL_CONTROL = -2147467252 ' 0x8000400C
        CO_E_INIT_UNACCEPTED_USER_ALLOCATOR = -2147467251 ' 0x8000400D
        CO_E_INIT_SCM_MUTEX_EXISTS = -2147467250 ' 0x8000400E
        CO_E_INIT_SCM_FILE_MAPPING_EXISTS = -2147467249 ' 0x8000400F
        CO_E_INIT_SCM_MAP_VIEW_OF_FILE = -2147467248 ' 0x80004010
        CO_E_INIT_SCM_EXEC_FAILURE = -2147467247 ' 0x80004011
        CO_E_INIT_ONLY_SINGLE_THREADED = -2147467246 ' 0x80004012
        CO_E_CANT_REMOTE = -2147467245 ' 0x80004013
        CO_E_BAD_SERVER_NAME = -2147467244 ' 0x80004014
        CO_E_WRONG_SERVER_IDENTITY = -2147467243 ' 0x80004015
        CO_E_OLE1DDE_DISABLED = -2147467242 ' 0x80004016
        CO_E_RUNAS_SYNTAX = -2147467241 ' 0x80004017
        CO_E_CREATEPROCESS_FAILURE = -2147467240 ' 0x80004018
        CO_E_RUNAS_CREATEPROCESS_FAILURE = -2147467239 ' 0x80004019
        CO_E_RUNAS_LOGON_FAILURE = -2147467238 ' 0x8000401A
        CO_E_LAUNCH_PERMSSION_DENIED = -2147467237 ' 0x8000401B
        CO_E_START_SERVICE_FAILURE = -2147467236 ' 0x8000401C
        CO_E_REMOTE_COMMUNICATION_FAILURE = -2147467235 ' 0x8000401D
        CO_E_SERVER_START_TIMEOUT = -2147467234 ' 0x8000401E
        CO_E_CLSREG_INCONSISTENT = -2147467233 ' 0x8000401F
        CO_E_IIDREG_INCONSISTENT = -2147467232 ' 0x80004020
        CO_E_NOT_SUPPORTED = -2147467231 ' 0x80004021

        ''' <summary>
        ''' The values here are not consecutive; each member carries its own explicit number.
        ''' </summary>
        E_UNEXPECTED = -2147418113	'0x8000FFFF
        E_ACCESSDENIED = -2147024891  '&H80070005
        E_HANDLE = -2147024890        '&H80070006
        E_OUTOFMEMORY = -2147024882   '&H8007000E
        E_INVALIDARG = -2147024809    '&H80070057
    End Enum

    '' 09/03/24
    Public Enum JetOLEDBErrors

        ''' <summary>
        ''' These values lie outside every engine range, so MIDEVIOErrorCode returns them unchanged.
        ''' </summary>
        FileNotFound = -534578963  'Symbol=JET_errFileNotFound, Description=Cannot find file
        ''' <summary>
        ''' Every member is explicit, so reordering or inserting members never renumbers the others.
        ''' </summary>
        UnrecognizedDatabaseFormat = -536544438
        PermissionDenied = -534709256
        DatabaseOpenedExclusively = -536937472
        FileAlreadyInUse = -67044352
        InvalidPath = -534774783
    End Enum

    ''' <summary>
    ''' Implicit members count up from the nearest explicit value above them, and some explicit
    ''' values go backwards, so the listed order is not numeric order.
    ''' </summary>
    Public Enum OLEDBErrors
        ''' <summary>
        ''' Starts at vbObjectError + 3584. The negative members, with their explicit restarts,
        ''' stay within + 3584 to + 3738. That is between kgnFatalUnrecoverableError and
        ''' AttributorErrors.MinError, so IsMIDEVIOError returns False for all of them.
        ''' </summary>
        InvalidAccessor = -2147217920
        CreatingRowWouldExceedSupportedNumberOfRows
        UnableToWriteWithReadOnlyAccessor
        GivenValuesViolateTheDatabaseSchema
        InvalidRowHandle
        ObjectWasOpen
        InvalidChapter
        LiteralValueCouldNotBeConverted
        InvalidBindingInfo
        PermissionDenied
        ColumnDoesNotContainBookmarksOrChapters
        SomeCostLimitsWereRejected
        NoCommandHasBeenSetForTheCommandObject
        UnableToFindQueryPlanWithinCostLimit
        InvalidBookmark
        InvalidLockMode
        NoValueGivenForOneOrMoreRequiredParameters
        InvalidColumnID
        InvalidRatio
        InvalidValue
        CommandContainedOneOrMoreErrors
        ExecutingCommandCannotBeCancelled
        ProviderDoesNotSupportSpecifiedDialect
        DataSourceAlreadyExists
        RowsetCannotBeRestarted
        MatchingKeyNotFoundInCurrentRange
        OwnershipOfTreeGivenToProvider
        UnableToDetermineIdentityOfInsertedRows
        GoalRejected
        RequestedConversionIsNotSupported
        RowOffsetWouldPositionYouPastEitherEndOfTheRowset
        QueryNotSetWhenInformationRequested
        ProviderCalledMethodInIRowsetNotifyInTheConsumerAndNT
        ErrorsOccurred
        ObjectBeingCreatedDoesNotSupportAggregation
        GivenHROWReferredToDeletedRow
        RowsetDoesNotSupportFetchingBackwards
        AllHROWsMustBeReleasedBeforeObtainingNewOnes
        OneOfSpecifiedStorageFlagsNotSupported
        ComparisonOperatorInvalid
        SpecifiedStatusFlagWasNeitherOKorISNULL
        RowsetCannotScrollBackwards
        InvalidRegionHandle
        SpecifiedRowsNotContiguousOrOverlappingSpecifiedRegion
        TransitionFromAllToMoveOrExtendWasSpecified
        SpecifiedRegionIsNotAProperSubregion
        ProviderDoesNotSupportMultiStatementCommands
        SpecifiedValueViolatedIntegrityConstraints
        GivenTypeNameUnrecognized
        ExecutionAbortedBecauseResourceLimitReached
        CannotCloneCommandObjectContainingRowsets
        CannotRepresentCurrentTreeAsText
        SpecifiedIndexAlreadyExists
        SpecifiedIndexDoesNotExist
        SpecifiedIndexWasInUse
        SpecifiedTableDoesNotExist
        ValueOfAColumnHasChangedSinceLastRead
        ErrorsWereDetectedDuringTheCopy
        SpecifiedPrecisionInvalid
        SpecifiedScaleInvalid
        InvalidTableID
        SpecifiedTypeInvalid
        ColumnIDOccurredMoreThanOnceInSpecification
        SpecifiedTableAlreadyExists
        SpecifiedTableWasInUse
        SpecifiedLocaleIDNotSupported
        SpecifiedRecordNumberIsInvalid
        BookmarkedRowCouldNotBeFound
        PropertyValueInvalid
        RowsetNotChaptered
        ''' <summary>
        ''' Enum member names must be distinct, so this one takes a 2 suffix. Its value,
        ''' vbObjectError + 3654, differs from the + 3584 of InvalidAccessor.
        ''' </summary>
        InvalidAccessor2
        InvalidStorageFlags
        ProviderDoesNotSupportByrefAccessors
        ProviderDoesNotSupportNullAccessors
        CommandWasNotPrepared
        AccessorWasNotAParameterAccessor
        AccessorWasWriteOnly
        AuthenticationFailed
        ChangeCancelledDuringNotification
        RowsetWasSingleChapteredAndChapterWasNotReleased
        InvalidSourceHandle
        ProviderCannotDeriveParameterInfo
        DataSourceObjectAlreadyInitialized
        ProviderDoesNotSupportThisMethod
        NumberOfRowsWithChangesExceededLimit
        SpecifiedColumnDidNotExist
        PendingChangesOnRowWithReferenceCountOfZero
        LiteralValueOverflowedTheRangeOfTheColumnType
        SuppliedHRESULTInvalid
        SuppliedLookupIDInvalid
        SuppliedDynamicErrorIDInvalid
        UnableToGetDataForNewRow
        InvalidConversionFlag
        ParameterNameUnrecognized
        MultipleStorageObjectsCannotBeOpenSimultaneously
        RequestedFilterCouldNotBeOpened
        RequestedOrderCouldNotBeOpened
        BadTuple
        BadCoordinate
        AxisNotValidForThisDataset
        OneOrMoreCellOrdinalsWasInvalid
        ''' <summary>
        ''' vbObjectError + 3685, the 101st value after InvalidAccessor.
        ''' </summary>
        SuppliedColumnIDInvalid
        ''' <summary>
        ''' An explicit restart at + 3687, so + 3686 is unused; the next two members are + 3688 and
        ''' + 3689.
        ''' </summary>
        SuppliedCommandDoesNotHaveADBID = -2147217817
        SuppliedDBIDAlreadyExists
        MaximumNumberOfSessionsSupportedByProviderReached
        ''' <summary>
        ''' Jumps ahead to + 3698 and runs up to SpecifiedDBIDInvalid at + 3702, leaving + 3690
        ''' through + 3697 for the trustee run below.
        ''' </summary>
        IndexIDInvalid = -2147217806
        InitializationStringDoesNotConformToSpecification
        RootEnumeratorDidNotReturnMatchingProviders
        InitializationStringProviderDoesNotMatchCurrentProvider
        SpecifiedDBIDInvalid
        ''' <summary>
        ''' Steps back to + 3690; with the seven implicit members that follow, the run ends at +
        ''' 3697, one below IndexIDInvalid. One more member in this run would reach + 3698 and
        ''' duplicate IndexIDInvalid without any error.
        ''' </summary>
        InvalidTrusteeValue = -2147217814
        TrusteeNotForCurrentDataSource
        TrusteeDoesNotSupportMemberShips
        ObjectIsInvalidOrUnknownToTheProvider
        NoOwnerExistsForTheObject
        SuppliedAccessEntryListInvalid
        TrusteeSuppliedAsOwnerIsInvalidOrUnknownToProvider
        PermissionSuppliedInAccessEntryListInvalid
        ''' <summary>
        ''' + 3703 resumes just after SpecifiedDBIDInvalid; the next two are + 3704 and + 3705.
        ''' </summary>
        ConstraintTypeInvalidOrNotSupportedByProvider = -2147217801
        ConstraintTypeWasNotForeignKeyAndColumnsNotZero
        DeferrabilityInvalidOrNotSupportedByProvider
        ''' <summary>
        ''' + 3712, leaving + 3706 through + 3711 unused.
        ''' </summary>
        MatchTypeInvalidOrNotSupportedByProvider = -2147217792
        ''' <summary>
        ''' + 3722, followed by four implicit members up to + 3726.
        ''' </summary>
        UpdateOrDeleteRuleInvalidOrNotSupportedByProvider = -2147217782
        ConstraintIDDoesNotExistInDataSource
        dwFlagsWasInvalid
        GUIDDoesNotMatchObjectTypeOrColumnNotSet
        RequestedURLOutOfScope
        ''' <summary>
        ''' + 3728 skips + 3727. The run ends at UnableToCreateObjectServerOutOfPhysicalStorage, +
        ''' 3738, the largest negative member.
        ''' </summary>
        ProviderCouldNotDropTheObject = -2147217776
        NoSourceRow
        ObjectRepresentedByURLIsLocked
        ClientRequestedAnObjectOnlyValidForCollections
        CallerRequestWriteAccessToAReadOnlyObject
        ProviderCouldNotConnectToServer
        ProviderCouldNotConnectToServer2
        AttemptToBindToObjectTimedOut
        ObjectNamedByURLAlreadyExists
        ''' <summary>
        ''' + 3737, a different value from ProviderCouldNotDropTheObject at + 3728.
        ''' </summary>
        ProviderCouldNotDropTheObject2
        UnableToCreateObjectServerOutOfPhysicalStorage
        ''' <summary>
        ''' Values switch to positive: this member is 265920 and the run ends at 265949 with
        ''' RowHasNoRowSpecificColumns. For these IsMIDEVIOError returns False and MIDEVIOErrorCode
        ''' returns them unchanged.
        ''' </summary>
        RequestedNumberOfRowsExceedsNumberOfActualRows = 265920
        OneOrMoreColumnTypesIncompatible
        ParameterTypeInfoOverriddenByCaller
        SkippedBookmarkForDeletedOrNonmemberRow
        ErrorsFoundInValidatingTree
        NoMoreRowSets
        ReachedStartOrEndOfRowsetOrChapter
        ProviderReExecutedCommand
        VariableDataBufferFull
        NoMoreResults
        CannotReleaseOrDowngradeLock
        SpecifiedWeightNotSupportedOrExceededLimit
        ConsumerUninterestedInReceivingNotificationsReason
        InputDialectIgnored
        ConsumerUninterestedInReceivingNotificationsPhase
        ConsumerUninterestedInReceivingNotificationsReason2
        OperationIsBeingProcessedAsynchronously
        ProviderHadToReexecuteQuery
        MethodHadSomeErrors
        ''' <summary>
        ''' 265939, unrelated to InvalidRowHandle at vbObjectError + 3588.
        ''' </summary>
        InvalidRowHandle2
        HROWReferredToHardDeletedRow
        ClientMustRefetchData
        ResourceLimitReached
        ProviderUnableToSatisfyBindFlags
        LockUpgraded
        OneOrMorePropertiesWereChanged
        ErrorsOccurred2
        SpecifiedParameterInvalid
        UpdatingRowCausedMoreThanOneRowToBeUpdated
        RowHasNoRowSpecificColumns
    End Enum

    ''' <summary>
    ''' Positive runtime numbers, so MIDEVIOErrorCode passes them through unchanged.
    ''' </summary>
    Public Enum VBErrors
        ''' <summary>
        ''' Every value lies below 1000 or, for CouldNotCreateControl, above 6999, so none matches a
        ''' converted engine code.
        ''' </summary>
        InvalidProcedureOrFunctionCall_5 = 5
        Overflow_6 = 6
        SubscriptOutOfRange_9 = 9
        DivisionByZero_11 = 11
        TypeMismatch_13 = 13
        FileNotFound_53 = 53
        PermissionDenied_70 = 70
        ObjectVariableNotSet_91 = 91
        ResourceNotFound_326 = 326
        ObjectAlreadyLoaded_360 = 360
        FailedToLoadControl_372 = 372
        InvalidPropertyValue_380 = 380
        InvalidPropertyArrayIndex_381 = 381
        ActiveXComponentCantCreateObject_429 = 429
        InterfaceNotSupported_430 = 430
        ErrorObjectDoesntSupportThisAction_445 = 445
        CantFindDLLEntryPoint_453 = 453
        ''' <summary>
        ''' The only member without its number as a suffix; its value is still 457.
        ''' </summary>
        DuplicateKeyInCollection = 457
        CantCreateAutoRedrawImage_480 = 480
        CouldNotCreateControl = 50153
    End Enum

    ''' <summary>
    ''' These pass through MIDEVIOErrorCode unchanged, so a result can be ambiguous.
    ''' DatabaseNeedsToBeRepaired gives 2239, the same number an order engine error at
    ''' vbObjectError + 2239 converts to.
    ''' </summary>
    Public Enum DAOErrors

        DatabaseNeedsToBeRepaired = 2239

        ''' <summary>
        ''' 2317 collides the same way, with the converted order engine number vbObjectError + 2317.
        ''' </summary>
        DatabaseIsCorrupt = 2317

        ''' <summary>
        ''' From here every value lies between 3001 and 3999. The only converted engine code near
        ''' them is 3000, from kgnFatalUnrecoverableError, so after MIDEVIOErrorCode these stay
        ''' distinct from engine codes.
        ''' </summary>
        DatabaseIsExclusivelyLocked = 3006

        CouldNotFindFile = 3024

        CannotOpenDatabaseCorrupt = 3049


        CouldNotRepairDatabase = 3056

        TableOrQueryNotFound = 3078

        RecordsCannotBeRead = 3112

        ItemNotFoundInThisCollection = 3265

        UnrecognizedDatabaseFormat = 3343

        DatabaseIsExclusivelyOpened = 3356

        ProblemInDatabaseRepairAndCompactRequired = 3428
    End Enum

End Module
