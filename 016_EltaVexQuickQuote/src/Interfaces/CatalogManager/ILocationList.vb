' Disposable reader-shaped list yielding one location text per Read.
Namespace Interfaces.CatalogManager
    Public Interface ILocationList
        Inherits IDisposable
        ReadOnly Property LocationText() As String
        Function Read() As Boolean
    End Interface
End Namespace
