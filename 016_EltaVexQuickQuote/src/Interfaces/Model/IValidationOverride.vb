' Read-only override for an order and line within an entity. It records the authorization code,
' type and time, the authorizing user, the end user, the override date and a period.
Namespace Interfaces.Model
	Public Interface IValidationOverride
		ReadOnly Property EntityID As String
		ReadOnly Property RecordType As String
		ReadOnly Property OrderNumber As Integer
		ReadOnly Property LineNumber As Integer
		ReadOnly Property AuthorizationCode As Integer
		ReadOnly Property AuthorizedUser As String
		ReadOnly Property OverrideDate As Date
		ReadOnly Property EndUser As String
		ReadOnly Property AuthorizationType As String
		ReadOnly Property Period As String
		ReadOnly Property AuthorizationTime As String

	End Interface
End Namespace
