' Holds the list of per-catalog initialization contexts used to set up the manager.
Namespace Interfaces.CatalogManager
    Public Interface ICatalogManagerInitializationContext
        ReadOnly Property CatalogContextList As IList(Of ICatalogInitializationContext)

    End Interface

End Namespace
