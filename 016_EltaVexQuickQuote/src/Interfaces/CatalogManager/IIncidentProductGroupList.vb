' Disposable reader-shaped source of product group codes and descriptions, one row per Read call.
Namespace Interfaces.CatalogManager

    Public Interface IIncidentProductGroupList
        Inherits IDisposable

        ReadOnly Property Description() As String
        ReadOnly Property ProductGroup() As String

        Function Read() As Boolean

    End Interface

End Namespace
