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
End Enum
End Namespace
Namespace ProductCatalogs
Public Enum InstallationMaterialImplementations
  None
  Standard
  Beltevex
End Enum
End Namespace
Namespace ProductCatalogs
Public Enum SalesMessagesTypes
  FreeFSC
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
