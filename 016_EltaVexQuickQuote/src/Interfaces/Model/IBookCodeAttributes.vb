' Names the three size and three match attributes of a generic, with MatchType indexed per match
' slot and a UseBookCode flag.
Namespace Interfaces.Model

    Public Interface IBookCodeAttributes

        ReadOnly Property GenericName() As String
        ReadOnly Property SizeAttribute1() As String
        ReadOnly Property SizeAttribute2() As String
        ReadOnly Property SizeAttribute3() As String
        ReadOnly Property MatchAttribute1() As String
        ReadOnly Property MatchAttribute2() As String
        ReadOnly Property MatchAttribute3() As String
        ReadOnly Property MatchType(ByVal index As Integer) As Boolean
        ReadOnly Property UseBookCode() As Boolean

    End Interface

End Namespace
