Namespace Interfaces.Views.ChangeAll
Public Enum ChangedLineItemStatusTypes
  ''' <summary>
  ''' NotSet is 0, so an unassigned status reads as NotSet.
  ''' </summary>
  NotSet
  ChangedSuccessfully
  CustomPricingIsRequired
  LineIsInvalid
  PricingFailed
  ' Further names that the other parts use.
  RevisedPrice = 1000
  CustomPricingRequired = 1001
  LineItemNotAvailableOnThisCatalogCode = 1002
  LineItemIncomplete = 1003
  FailedDueToNoCustomPricing = 1004
  FailedDueToInvalidUnit = 1005
  FailedDueToException = 1006
End Enum
End Namespace
