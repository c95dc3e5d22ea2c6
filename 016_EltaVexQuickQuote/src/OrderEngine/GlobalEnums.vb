Namespace OrderEngine
Public Enum ApprovalStatusTypes
  ''' <summary>
  ''' NotSet is -1, so AwaitingResult is 0 and the rest count up from there.
  ''' </summary>
  NotSet = -1
  AwaitingResult
  WorkInProgress
  Declined
  Accepted
  Overridden
  AutoAccepted
  ' Further names that the other parts use.
  NotApplicable = 1000
  NotApproved = 1001
  PendingReview = 1002
  Approved = 1003
  NotSubmitted = NotSet
  WorkInProcess = WorkInProgress
  Undefined = NotSet
End Enum
End Namespace
Namespace OrderEngine
Public Enum DatabaseActionResultTypes
  Successful
  InvalidFile
  InvalidDatabase
  InvalidDatabaseForCompany
  InvalidPermissions
  ''' <summary>
  ''' Only CancelledByUser is explicit; the others run 0 to 4.
  ''' </summary>
  CancelledByUser = 9
  ' Further names that the other parts use.
  Success = Successful
  EmptyOrInvalidZip = InvalidFile
  BackupFileDoesNotExist = 1002
  NotValidDatabase = InvalidDatabase
  UserCanceled = CancelledByUser
  NewDatabaseFileNotFound = 1005
  NewDatabaseNotValid = ConnectionFailureTypes.DatabaseNotValid
  DatabaseFileNotFound = 1007
  NoUserNameAndOrPasswordEntered = ConnectionFailureTypes.LoginFailed
End Enum
End Namespace
Namespace MaskTesting
Public Enum MaskTypes
  [Boolean]
  Pattern
  Unknown
End Enum
End Namespace
Namespace ProductCatalogs
Public Enum SpecialColorWarningTypes
  ''' <summary>
  ''' Members take implicit values 0 to 6 in declaration order, so inserting or reordering any
  ''' member shifts the value of every member after it.
  ''' </summary>
  Copper ' DO NOT CHANGE ORDER OF THESE AS THEY ARE USED ELSEWHERE
  Silver ' DO NOT CHANGE ORDER OF THESE AS THEY ARE USED ELSEWHERE
  TaldarixMetallicsWarning ' DO NOT CHANGE ORDER OF THESE AS THEY ARE USED ELSEWHERE
  Auralast
  Anodized
  Overhang
  Miniblinds
  ' Further names that the other parts use.
  CopperFinish = Copper
  SilverFinish = Silver
  TaldarixFinish = TaldarixMetallicsWarning
  AnodizedAluminum = Anodized
  Metal_Linear = Miniblinds
  AddOnLakewoodWarrantyEndorsement = 1005
End Enum
End Namespace
Namespace ProductCatalogs
Public Enum InstallationMaterialImplementations
  None
  Standard
  Beltevex
  ' Further names that the other parts use.
  StandardCatalog = Standard
  TegralitePartNumbers = Beltevex
End Enum
End Namespace
Namespace ProductCatalogs
Public Enum SalesMessagesTypes
  FreeFSC
  ' Further names that the other parts use.
  FSCSalesMessage = FreeFSC
End Enum
End Namespace
Namespace RulesProcessing
Public Enum RuleDataTypes
  ''' <summary>
  ''' Numbering starts at 1, so 0 is not a member.
  ''' </summary>
  LineItem = 1
  ResponseString = 2
End Enum
End Namespace
