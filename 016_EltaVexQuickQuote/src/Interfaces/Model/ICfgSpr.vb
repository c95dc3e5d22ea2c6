' Read-only record with an ID, entity, spacer type, DecSize as a Double and FracSize as a String,
' and a concatenated entity-type string.
Namespace Interfaces.Model
    Public Interface ICfgSpr

        ReadOnly Property CfgSprId() As String
        ReadOnly Property EntityId() As String
        ReadOnly Property SpacerType() As String
        ReadOnly Property DecSize() As Double
        ReadOnly Property FracSize() As String
        ReadOnly Property EntTypeConcat() As String

    End Interface

End Namespace
