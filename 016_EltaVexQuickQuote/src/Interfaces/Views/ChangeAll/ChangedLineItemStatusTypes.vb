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
End Enum
End Namespace
