' Read-only rule header with a category, a description and five keys, holding the list of rule
' details it groups.
Namespace Interfaces.Model
	Public Interface IRuleHeader
		ReadOnly Property Category As String
		ReadOnly Property Id As Integer
		ReadOnly Property Description As String
		ReadOnly Property Key1 As String
		ReadOnly Property Key2 As String
		ReadOnly Property Key3 As String
		ReadOnly Property Key4 As String
		ReadOnly Property Key5 As String
		ReadOnly Property HeaderId As String

		ReadOnly Property Rules As List(Of IRuleDetail)
	End Interface
End Namespace
