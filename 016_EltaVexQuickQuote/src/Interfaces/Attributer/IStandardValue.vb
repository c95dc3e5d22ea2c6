' A standard value as a Double, with its text and display forms and its source.
Namespace Interfaces.Attributer
	Public Interface IStandardValue
		ReadOnly Property Value As Double
		ReadOnly Property ValueText As String
		ReadOnly Property ValueToDisplay As String
		ReadOnly Property Source As String
	End Interface
End Namespace
