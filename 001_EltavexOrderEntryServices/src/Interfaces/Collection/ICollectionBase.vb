' Typed collection that enumerates like IEnumerable(Of T) and looks items up either by integer
' position or by string id; Contains also takes a string id, like the second indexer.
Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Collection
    Public Interface ICollectionBase(Of T)
        Inherits IEnumerable(Of T)
        ReadOnly Property Count() As Integer
        ReadOnly Property Item(ByVal index As Integer) As T
        ReadOnly Property Item(ByVal id As String) As T

        Sub Add(ByVal item As T)
        Function Contains(ByVal id As String) As Boolean
    End Interface

End Namespace
