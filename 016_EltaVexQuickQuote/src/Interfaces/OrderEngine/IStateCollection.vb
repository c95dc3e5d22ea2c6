' Declares a read-only state list indexed by position or by a string key; Contains tests that key.
Namespace Interfaces.OrderEngine
    Public Interface IStateCollection
        Inherits IEnumerable(Of IState)

        ReadOnly Property Count As Integer

        Default ReadOnly Property Item(ByVal index As Integer) As IState

        Default ReadOnly Property Item(ByVal key As String) As IState

        Function Contains(ByVal key As String) As Boolean

    End Interface
End Namespace
