' Top-level catalog service: exposes the catalog collection and the license, finds and filters
' catalogs, sets up from settings with a progress listener, enables catalogs from a customer
' number and license data, switches UI culture, and loads or clears customer info.
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Namespace Interfaces.CatalogManager
    Public Interface ICatalogManager
        ReadOnly Property Catalogs() As ICatalogCollection
        ReadOnly Property License() As ILicense

#Region "Methods"

        Function CatalogByTitanCatalogID(ByVal isTitanCatalogID As String) As ICatalog
        Sub ChangeCatalogsUICulture(UICultureName As String)
        Sub EnableCatalogs(ByVal TitanCustomerNumber As String, ByVal LicenseData As String)
        Sub InitializeObject(irSettings As ISettings, irListener As IProgressIndicator)

        Function GetCatalogsByQuoteType(ByVal isServicecase As Boolean, ByVal isReplacementOrder As Boolean) As List(Of ICatalog)

        Function GetSpecialEntity(ByVal isEntityID As String) As IEntity
        Function LicenseFactory() As ILicense
        Sub LoadCustomerInfo()

        Sub ClearCustomerInfo()

#End Region

    End Interface

End Namespace
