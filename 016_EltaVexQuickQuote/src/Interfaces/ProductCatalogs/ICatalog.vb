Namespace Interfaces.ProductCatalogs
    ''' <summary>
    ''' Inherits IDisposable, so each catalog instance should be disposed when the caller is done
    ''' with it.
    ''' </summary>
    Public Interface ICatalog
        Inherits IDisposable

        Overloads Sub InitializeObject(ByVal databaseFilePath As String,
                                       ByVal drawingsFolderPath As String,
                                       ByVal initializationContext As CatalogManager.ICatalogInitializationContext)

    End Interface

End Namespace
