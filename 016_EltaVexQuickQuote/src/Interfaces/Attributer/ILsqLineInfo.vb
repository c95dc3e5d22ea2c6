' Read-only entry holding a code, a description and a Double add-on.
Namespace Interfaces.Attributer
	Public Interface ILsqLineInfo
		ReadOnly Property LsqCode As String
		ReadOnly Property LineDescription As String
		ReadOnly Property AddOn As Double
	End Interface
End Namespace
