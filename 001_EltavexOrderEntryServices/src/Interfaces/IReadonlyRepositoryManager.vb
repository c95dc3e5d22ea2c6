' Returns a read-only repository for whatever type argument the caller supplies.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces
    Public Interface IReadonlyRepositoryManager
        Function GetRepository(Of T)() As IReadonlyRepository(Of T)
    End Interface
End Namespace
