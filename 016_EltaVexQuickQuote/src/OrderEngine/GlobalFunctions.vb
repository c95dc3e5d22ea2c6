' Declares enums used by order, measurement-device and export code: construction and building
' types, paste outcomes, device types, door-code validation errors, export errors, and
' service-order ship-to and shipping method. Many members are aliases that reuse an earlier
' member's value, so comparisons cannot tell an alias from its target. Alias blocks that need a
' fresh value take explicit numbers from 1000 upward, kept clear of the original members' values.
Namespace OrderEngine
Public Enum ConstructionTypes
  NotSet = 0
  NewConstruction = 10
  ReplacementAndRemodel = 20 ' OBSOLETE

  ' Old Definitions
  ResidentialNewConstruction = 1
  ResidentialReplacementRemodel = 2
  CommercialNewConstruction = 3
  CommercialReplacementRemodel = 4
  MultiFamilyNewConstruction = 5
  MultiFamilyReplacementRemodel = 6
  ''' <summary>
  ''' All is a plain value, and the enum has no Flags attribute, so members must be compared with =
  ''' rather than combined or masked.
  ''' </summary>
  All = 57
  Unknown = 99
  ' Further names that the other parts use.
  CoilResSegment = ResidentialNewConstruction
  CoilCommSegment = ResidentialReplacementRemodel
  CommCoil = CommercialNewConstruction
  CommSegmental = CommercialReplacementRemodel
  ResCoil = MultiFamilyNewConstruction
  ResSegmental = MultiFamilyReplacementRemodel
  Framing = Unknown
  Door = NewConstruction
  Window = ReplacementAndRemodel
  ''' <summary>
  ''' NotSet (0) has eight aliases in this enum, and 0 is also the default of an unassigned field,
  ''' so an untouched value compares equal to all of them.
  ''' </summary>
  none = NotSet
  ConstructionTypeNone = NotSet
  ''' <summary>
  ''' Explicit numbers rise by one per member position, and an alias in between takes an earlier
  ''' value instead, so numbers such as 1033 and 1034 are left unused; a new member must not reuse a
  ''' number already taken.
  ''' </summary>
  PrimeAluminum = 1011
  PrimeAluminumNewConstructionAU = 1012
  PrimeVinyl = 1013
  PrimeVinylNewConstructionAU = 1014
  PrimeAluminumReplacementMarketAU = 1015
  PrimeVinylReplacementMarketAU = 1016
  OtherPrimeNonUSA = 1017
  ReplacementAluminum = 1018
  ReplacementVinyl = 1019
  SelfStorage = 1020
  SelfStorageResidential = 1021
  SelfStorageOneStoryOrMultistory = 1022
  Garage = 1023
  ResGarage = 1024
  OtherGarage = 1025
  Remodel = 1026
  ReplacementConstruction = 1027
  FlushMountWoodJamb = 1028
  FrameNCaseMetalJambWood = 1029
  FloorToCeiling = 1030
  FrameNCaseMetalClad = 1031
  PreHangBifold = 1032
  Other = Unknown
  NotApplicable = NotSet
  ctNoCallNoSketch = 1035
  ''' <summary>
  ''' Repair, Replacement, Retrofit, ctMultiStory and Window all resolve to ReplacementAndRemodel
  ''' (20), the member marked obsolete.
  ''' </summary>
  Repair = ReplacementAndRemodel
  Replacement = ReplacementAndRemodel
  Undefined = NotSet
  ctSingleStory = NewConstruction
  ctMultiStory = ReplacementAndRemodel
  ctUnknown = Unknown
  UNSPECIFIED = NotSet
  NEW_CONSTRUCTION = NewConstruction
  MultiFamily = 1044
  Commercial = 1045
  LightCommercial = 1046
  PreConstruction = NewConstruction
  Retrofit = ReplacementAndRemodel
  Frame = 1049
  NailUp = 1050
  FingerJoint = 1051
  FingerJointCanceled = 1052
  G1 = 1053
  Prefab = 1054
  NoSelection = NotSet
  CommercialSwingDoor = 1056
  Colonial = 1057
  CommercialSlidingDoor = 1058
  SingleHung = 1059
  CommercialSwingDoor_Specialty = 1060
  SlidingPatio_Specialty = 1061
  SwingDoor = 1062
  SlidingPatio = 1063
  CustomDoors = 1064
  ''' <summary>
  ''' CT_UNKNOWN is 0 (NotSet), while ctUnknown is 99 (Unknown), so the two names are not
  ''' interchangeable.
  ''' </summary>
  CT_UNKNOWN = NotSet
  CT_ALL_TYPES = All
  CT_ENTRY_DOOR = 1067
  CT_PATIO = 1068
  CT_NONE = NotSet
  AllTypes = All
  WoodWithVinylSeals = 1071
  WoodWithWoodSeals = 1072
  Aluma = 1073
  WoodWithFiberglassSeals = 1074
  FiberglassWithLowEWindows = 1075
  Wizard = 1076
  LowEWindows = 1077
End Enum
End Namespace


Namespace OrderEngine
''' <summary>
''' Residential is 1, CommercialMultiFamily is 2, Unknown is 9 and All is 58. The aliases that
''' follow fold into these values or into explicit numbers from 1003, spaced by member position.
''' </summary>
Public Enum BuildingTypes
  NotSet = 0
  Residential = 1
  CommercialMultiFamily = 2
  Unknown = 9 ' DO NOT USE!  Represents "Unknown" in the legacy database.  Keep around only for backwards compatibility.
  All = 58
  ' Further names that the other parts use.
  Commercial = CommercialMultiFamily
  CommercialBuilding = CommercialMultiFamily
  none = NotSet
  NewConstruction = 1003
  ReplacementMarket = 1004
  OtherPrime = 1005
  ConstructionTypeNone = NotSet
  NoneSelected = NotSet
  ''' <summary>
  ''' Multistory, CommercialAgricultural, Commercial, CommercialBuilding, btMultiUnit and
  ''' MultiFamily all equal CommercialMultiFamily (2).
  ''' </summary>
  Multistory = CommercialMultiFamily
  CommercialAgricultural = CommercialMultiFamily
  ReplacementBuildingType = 1010
  Industrial = 1011
  Undefined = NotSet
  btSingle = Residential
  ''' <summary>
  ''' btDuplex resolves to 9, the same value as Unknown.
  ''' </summary>
  btDuplex = Unknown
  btMultiUnit = CommercialMultiFamily
  Specialty = 1016
  CSDALinking = 1017
  SingleFamily = Residential
  MultiFamily = CommercialMultiFamily
  Condo = 1020
End Enum
End Namespace


Namespace OrderEngine
''' <summary>
''' CannotPasteDetails and DifferentCatalog both equal CanPasteWithReprice (1), while
''' NoDetailsOnClipboard, ExistingCollision and No equal CanNotPaste (2). A test against CanNotPaste
''' therefore matches only that second group.
''' </summary>
Public Enum EPasteInfo
  CanPaste
  CanPasteWithReprice
  CanNotPaste
  ' Further names that the other parts use.
  NoDetailsOnClipboard = CanNotPaste
  CanPasteDetails = CanPaste
  CannotPasteDetails = CanPasteWithReprice
  DifferentCatalog = CanPasteWithReprice
  Ok = CanPaste
  ExistingCollision = CanNotPaste
  Yes = CanPaste
  PasteAsText = 1007
  No = CanNotPaste
End Enum
End Namespace


Namespace MeasurementDevice
Public Enum MeasurementDeviceTypes As Integer
  ''' <summary>
  ''' Unknown is -1, so EltaVex is 0, the default value.
  ''' </summary>
  Unknown = -1
  EltaVex = 0
  HiMark = 1
  ' Further names that the other parts use.
  ITCThermolog = 1000
End Enum
End Namespace


Namespace MeasurementDevice
''' <summary>
''' None is 0, so a freshly declared result reads as no error until a check assigns one.
''' </summary>
Public Enum DoorCodeValidationErrorTypes As Integer
  None = 0
  EmptyDoorCode = 1
  InvalidFormat = 2
  AlreadyExists = 3
  DoesntMatchExistingFormat = 4
  MeasurementCodeAlreadyExists = 5
  NeedSimilarDoorType = 6
  NeedDifferentHanding = 7
End Enum
End Namespace


Namespace OrderEngine
''' <summary>
''' The members without explicit values run from None (0) to MissingNumberOfFloors (34). The aliases
''' after them either reuse one of those values or take their own number from 1000 upward, one per
''' position.
''' </summary>
Public Enum EExportError
  None
  CatalogUnavailable
  ItemIsNotValidForNextDayShipping
  ItemIsNotValidForMeasurementDeviceExport
  MissingPoNumber
  ZeroItems
  UnpricedItems
  RequiredDrawingNumberMissing
  IncompleteServiceOrderHeaderInfo
  IncompletePaymentInfo
  MissingReplacementOrderLocation
  MissingReplacementOrderShipTo
  DuplicateReplacementOrderLocation
  IncompleteShipToAddress
  IncompleteSoldToAddress
  MissingEndCustomerNumber
  CatalogSettingPreventsTransfer
  LicensePreventsTransfer
  NonEltaVexItemsOnly
  InvalidPriceVersion
  ProductsNotAvailableYet
  MustConvertToOrderBeforeTransfer
  CustomPriceHasExpired
  MissingReplacementOrderMeasurements
  MissingSlabSize
  InvalidReplacementOrderData
  IncompleteStoreNumberInfo
  MissingConstructionType
  MissingPaintCode
  AwaitingResult
  WorkInProcess
  Declined
  MissingBuildingType
  MissingProjectId
  MissingNumberOfFloors
  ' Further names that the other parts use.
  CannotExportOrderCode = 1000
  NotMarkedExportable = 1001
  IncompleteShipTo = IncompleteShipToAddress
  CannotImportToCompanyDatabase = 1003
  NoConstructionType = MissingConstructionType
  NoBuildingType = MissingBuildingType
  NoProjectId = MissingProjectId
  NoNumberOfFloors = MissingNumberOfFloors
  EndCustomerIDRequired = MissingEndCustomerNumber
  NoError = None
  DrawingNumberUsedButNotProvided = RequiredDrawingNumberMissing
  NoListPricesFound = 1011
  NoDetails = ZeroItems
  PriceVersionIsRunExpired = 1013
  NoShippingMethod = 1014
  NoManufacturingLotNumber = 1015
  AvailabilityDateInFuture = 1016
  CannotExportQuoteType = 1017
  PromoExpired = 1018
  InvalidPayment = 1019
  NoSymbolEntered = 1020
  NoShipTo = 1021
  ProductCanNotBeExportedToMeasuringDevice = 1022
  DuplicateSymbolNotAllowed = 1023
  PerfectFitDataRequired = 1024
  StoreNumberAndOrderCodeRequired = 1025
  LineItemMDIDataInvalid = 1026
  LineItemMeasurementDataRequiredForExport = 1027
  CustomerPONeeded = MissingPoNumber
  InvalidSymbol = 1029
  ZQuoteCantSaveToJWDB = 1030
  CannotExportCommercial_NotApproved = 1031
  CannotExportCommercial_PendingApproval = 1032
  CannotExportCommercial_Approved = 1033
  IncompleteSoldTo = IncompleteSoldToAddress
  NoProdIncForSvcCase = 1035
  CNTDOWeb_DisabledInCatalog = 1036
  MarvinGroupNotEnabled = 1037
  CatalogError = 1038
  MultiCatalog_DetailNotForCNTDOCustomer = 1039
  ProjectNumberMissing = 1040
  ''' <summary>
  ''' NoError, eEENone and [Nothing] all equal None (0), so any of them reads as no error.
  ''' </summary>
  eEENone = None
  [Nothing] = None
  FailedCatalogExport_TransferEE = 1043
  FailedCatalogExport_ManualOrder = 1044
  FailedCatalogExport_LtBpMissingCatalog = 1045
End Enum
End Namespace


Namespace OrderEngine
''' <summary>
''' OriginalCustomerShipTo, CustomerSite and PURCHASING_COMPANY equal Customer (0); ServiceAddress,
''' StructureSite and owner equal [Structure] (1); EltaVexFactory equals Other (2).
''' </summary>
Public Enum EServiceOrderShipTo
  Customer = 0
  [Structure] = 1
  Other = 2
  ' Further names that the other parts use.
  OriginalCustomerShipTo = Customer
  ServiceAddress = [Structure]
  CustomerSite = Customer
  EltaVexFactory = Other
  StructureSite = [Structure]
  Unknown = 1005
  Facility = 1006
  owner = [Structure]
  DifferentAddress = 1008
  ' The purchasing company is the customer: the ship-to fields stay empty, as in the ETX record.
  PURCHASING_COMPANY = Customer
End Enum
End Namespace

Namespace OrderEngine
''' <summary>
''' Undefined is 1000, not 0, so an unassigned field defaults to NextDay rather than Undefined.
''' </summary>
Public Enum EServiceOrderShippingMethod
  NextDay = 0
  Priority = 1
  Ground = 2
  ' Further names that the other parts use.
  Undefined = 1000
  Standard = 1001
  Rush = 1002
  GroundsNextTruck = Ground
  TwoThirdDay = Priority
  GroundNextTruck = Ground
  TwoThreeDayPriority = Priority
  GroundDelivery = Ground
  OptStdMrchdiseLT = 1008
  eNextDay = NextDay
  ePriority = Priority
  eGround = Ground
  SOSM_Ground = Ground
  SOSM_NextDay = NextDay
  SOSM_Priority = Priority
  StandardGround = Ground
End Enum
End Namespace
