' Read-only record with a concatenated field, a deduction, description, StkGls string, entity,
' series name, config and code name.
Namespace Interfaces.Model

    Public Interface IBomRef

        ReadOnly Property ConcatField() As String
        ReadOnly Property Deduction() As Double
        ReadOnly Property Description() As String
        ReadOnly Property StkGls() As String
        ReadOnly Property Entity() As String
        ReadOnly Property SeriesName() As String
        ReadOnly Property Config() As String
        ReadOnly Property CodeName() As String

    End Interface
End Namespace
