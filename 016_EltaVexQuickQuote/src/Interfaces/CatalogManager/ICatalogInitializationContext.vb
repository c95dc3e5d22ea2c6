' Per-catalog setup data (paths, database status code and text, enabled flag, name) plus a
' try-style call for opening a catalog's database connection.
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Namespace Interfaces.CatalogManager
    Public Interface ICatalogInitializationContext
        ReadOnly Property AssemblyPath As String
        ReadOnly Property DatabaseStatusCode() As Integer
        ReadOnly Property DatabaseStatusDescription() As String
        ReadOnly Property DataPath As String
        ReadOnly Property DrawingsPath As String
        ReadOnly Property Enabled() As Boolean
        ReadOnly Property Name As String

        ''' <summary>
        ''' The Boolean result reports success; conn and ex are ByRef outputs for the connection or
        ''' the failure.
        ''' </summary>
        Function TryGetConnection(ByVal catalogInfo As ProductCatalogs.ICatalogInfo, ByRef conn As IJwDbConnection, ByRef ex As Exception) As Boolean


    End Interface

End Namespace
