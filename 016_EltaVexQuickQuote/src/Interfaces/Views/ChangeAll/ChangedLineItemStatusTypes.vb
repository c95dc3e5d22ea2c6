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
  ' Further names that the other parts use: the change-all presenter (029) sets them, the screen (030) reads them.
  RevisedPrice = ChangedSuccessfully
  CustomPricingRequired = CustomPricingIsRequired
  LineItemNotAvailableOnThisCatalogCode = PricingFailed
  LineItemIncomplete = LineIsInvalid
  FailedDueToNoCustomPricing = CustomPricingIsRequired
  FailedDueToInvalidUnit = LineIsInvalid
  FailedDueToException = PricingFailed
End Enum
End Namespace
