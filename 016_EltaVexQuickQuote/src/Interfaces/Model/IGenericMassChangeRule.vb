' Read-only rule that pairs a source generic name and type with a target generic name and type.
Namespace Interfaces.Model
	Public Interface IGenericMassChangeRule

		ReadOnly Property FromGenericName() As String
		ReadOnly Property ToGenericName() As String
		ReadOnly Property FromGenericType() As String
		ReadOnly Property ToGenericType() As String

	End Interface
End Namespace
