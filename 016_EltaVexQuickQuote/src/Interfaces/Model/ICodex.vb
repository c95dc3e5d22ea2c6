' Read-only identifier, value and description triple.
Namespace Interfaces.Model
    Public Interface ICodex
        ReadOnly Property Identifier() As String
        ReadOnly Property Value() As String
        ReadOnly Property Description() As String
    End Interface
End Namespace
