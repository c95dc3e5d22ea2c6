Namespace OrderEngine
Public Enum ConstructionTypes
  ''' <summary>
  ''' The current codes are multiples of 10, so they never collide with the legacy codes 1 to 6 that
  ''' are kept below.
  ''' </summary>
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
  ''' All is 57 here but 58 in BuildingTypes; the two cannot be compared by value.
  ''' </summary>
  All = 57
  Unknown = 99
End Enum
End Namespace


Namespace OrderEngine
Public Enum BuildingTypes
  NotSet = 0
  Residential = 1
  CommercialMultiFamily = 2
  Unknown = 9 ' DO NOT USE!  Represents "Unknown" in the legacy database.  Keep around only for backwards compatibility.
  ''' <summary>
  ''' Differs from ConstructionTypes.All, which is 57.
  ''' </summary>
  All = 58
End Enum
End Namespace


Namespace OrderEngine
Public Enum EPasteInfo
  CanPaste
  CanPasteWithReprice
  CanNotPaste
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
End Enum
End Namespace


Namespace MeasurementDevice
Public Enum DoorCodeValidationErrorTypes As Integer
  ''' <summary>
  ''' None (0) means the door code passed validation.
  ''' </summary>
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
Public Enum EExportError
  ''' <summary>
  ''' Values are positional from None = 0; inserting a member renumbers every later one.
  ''' </summary>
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
End Enum
End Namespace


Namespace OrderEngine
Public Enum EServiceOrderShipTo
  ''' <summary>
  ''' Explicit values keep each member's number fixed when members are reordered.
  ''' </summary>
  Customer = 0
  [Structure] = 1
  Other = 2
End Enum
End Namespace

Namespace OrderEngine
Public Enum EServiceOrderShippingMethod
  NextDay = 0
  Priority = 1
  Ground = 2
End Enum
End Namespace
