' Exposes catalog-wide information as read-only properties. These cover identity and names,
' company and product contact details, folder and file names, screen and printing captions, and
' Boolean switches for attributes, mull copying, sweeps, pricing reports, scale and languages.
' Three methods cover values that need an argument. ShowPerformanceData and GetCatalogDisplayName
' take an entity ID, so their answers can differ by entity. GetProperty returns a named value as a
' string.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog

    Public Interface IInfo

#Region " Properties "

        ReadOnly Property AllowRulesToSetExcludedAttributes As Boolean

        ''' <summary>
        ''' CatalogID is a Guid while TitanCatalogID further down is a String, so the two
        ''' identifiers need separate handling.
        ''' </summary>
        ReadOnly Property CatalogID As Guid

        ReadOnly Property CatalogName As String

        ReadOnly Property ChangeGenericOnlyPreservesUserSetValues As Boolean

        ReadOnly Property CompanyDatabaseID As String

        ReadOnly Property CompanyEPCID As String

        ReadOnly Property CompanyLongName As String

        ReadOnly Property CompanyShortName As String

        ReadOnly Property CompanyURL As String

        ReadOnly Property CustomDrawingCommentCode As String

        ReadOnly Property CustomLocationCommentCode As String

        ReadOnly Property CustomPricingEmail As String

        ReadOnly Property DataFolderName As String

        ''' <summary>
        ''' DebugShowPriceReport and ItemScreenDisablePricingReport are separate flags; the contract
        ''' does not define how they combine.
        ''' </summary>
        ReadOnly Property DebugShowPriceReport As Boolean

        ReadOnly Property DefaultDataFolderName As String

        ReadOnly Property DefaultVersionCode As String

        ReadOnly Property DisableBookcodeLookupScreen As Boolean

        ReadOnly Property DisableSublineEdit As Boolean

        ReadOnly Property DrawingsFolderName As String

        ReadOnly Property DrawingRequiredCaption As String

        ReadOnly Property DrawingRequiredMessage As String

        ReadOnly Property MIDEVIODocumentFolderName As String

        ReadOnly Property MIDEVIOEngineMDB As String

        ReadOnly Property EnableMullAttributeCopying As Boolean

        ReadOnly Property ExcludedAttributesInvisible As Boolean

        ReadOnly Property ItemScreenDisablePricingReport As Boolean

        ReadOnly Property ItemScreenDrawingNumberCaption As String

        ReadOnly Property ItemScreenLocationCaption As String

        ''' <summary>
        ''' The only Integer here. The contract sets no range, so code that uses it as a length
        ''' should handle zero or a negative value.
        ''' </summary>
        ReadOnly Property LocationMaxLength As Integer

        ReadOnly Property PrintingDrawingNumberCaption As String

        ReadOnly Property ProductDownloadURL As String

        ''' <summary>
        ''' Held as one String rather than a collection, so a caller that needs the separate product
        ''' group IDs has to split it; this contract fixes no separator.
        ''' </summary>
        ReadOnly Property ProductGroupIDsAlwaysSwept As String

        ReadOnly Property ProductName As String

        ReadOnly Property ProductTechnicalSupportEmail As String

        ReadOnly Property ProductTechnicalSupportURL As String

        ReadOnly Property ProductURL As String

        ReadOnly Property QuotePrefix As String

        ReadOnly Property QuoteScreenDrawingNumberCaption As String

        ReadOnly Property QuoteScreenLocationCaption As String

        ReadOnly Property RetailModeEnabled As Boolean

        ReadOnly Property RunSecondAttributeSweep As Boolean

        ReadOnly Property SupportsMultiLanguage As Boolean

        ReadOnly Property TitanCatalogID As String

        ''' <summary>
        ''' A System.Version, unlike the String version codes such as DefaultVersionCode.
        ''' </summary>
        ReadOnly Property Version As Version

        ReadOnly Property ShowScale As Boolean

#End Region

#Region " Methods "

        ''' <summary>
        ''' Unlike the Boolean properties above, this switch is looked up per entity.
        ''' </summary>
        Function ShowPerformanceData(entityID As String) As Boolean

        ''' <summary>
        ''' Gets the one of the catalog display names
        ''' </summary>
        ''' <returns>Catalog Display Name</returns>
        Function GetCatalogDisplayName(entityId As String) As String

        ''' <summary>
        ''' Gets specific properties that are not typically always read by default
        ''' </summary>
        ''' <param name="propertyName">name of the property</param>
        ''' <returns>Property Value
        ''' </returns>
        ''' <remarks>These properties are only loaded when used by their name to reduce processing intenal to the Catalog Cache </remarks>
        Function GetProperty(ByVal propertyName As String) As String

#End Region

    End Interface

End Namespace
