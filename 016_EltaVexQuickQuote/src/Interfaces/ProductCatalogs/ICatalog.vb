' Declares what a product catalog offers: setup from a database file path, a drawings folder path
' and an initialization context, four read-only catalog-wide services, and three functions that
' build objects for a single line item.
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
        ReadOnly Property CatalogInfo As ICatalogInfo
        ReadOnly Property DataManager As IDataManager
        ReadOnly Property DotPEngine As IDotP
        ReadOnly Property SpecialRules As ISpecialRules
        ''' <summary>
        ''' Unlike the properties above, these three functions take an Attributer.ILineItem, so each
        ''' result is tied to one line item. GetPricingEngine also takes an OperatingModes value.
        ''' </summary>
        Function GetMullValidationRules(ByVal lineItem As Attributer.ILineItem) As IMullValidationRules
        Function GetPricingEngine(ByVal lineItem As Attributer.ILineItem, ByVal operatingMode As Global.EltaVex.QuickQuote.Attributer.OperatingModes) As IPricingEngine
        Function GetPrintDrawXref(ByVal lineItem As Attributer.ILineItem) As IPrintDrawXRef

    End Interface

End Namespace
