Namespace Interfaces.ProductCatalogs
    ''' <summary>
    ''' Both members take an entity ID as a String. The parameter names differ only in case
    ''' (entityID, entityId), which Visual Basic ignores.
    ''' </summary>
    Public Interface ICatalogInfo
        ReadOnly Property CatalogID As Guid
        ReadOnly Property CatalogName As String
        ReadOnly Property CompanyEPCID As String
        ReadOnly Property DataFolderName As String
        ReadOnly Property DrawingsFolderName As String
        ReadOnly Property MIDEVIOEngineMDB As String
        ReadOnly Property SupportsMultiLanguage As Boolean
        ReadOnly Property DiscountStyle As Global.EltaVex.QuickQuote.CatalogManager.DiscountStyle
        ReadOnly Property CompanyDatabaseID As String
        ReadOnly Property ProductName As String
        ReadOnly Property TitanCatalogID As String
        ReadOnly Property QuotePrefix As String
        ReadOnly Property SmallIcon As System.Drawing.Icon
        ReadOnly Property Icon As System.Drawing.Icon
        ReadOnly Property Version As Version
        ReadOnly Property ItemScreenLocationCaption As String
        ReadOnly Property ItemScreenDrawingNumberCaption As String
        ReadOnly Property LocationMaxLength As Integer
        ReadOnly Property CustomLocationCommentCode As String
        ReadOnly Property CustomDrawingCommentCode As String
        ReadOnly Property CustomPricingEmail As String
        ReadOnly Property DrawingRequiredCaption As String
        ReadOnly Property DrawingRequiredMessage As String
        ReadOnly Property ProductGroupIDsAlwaysSwept As String
        ReadOnly Property ChangeGenericOnlyPreservesUserSetValues As Boolean
        ReadOnly Property DisableBookcodeLookupScreen As Boolean
        ReadOnly Property DisableSublineEdit As Boolean
        ReadOnly Property EnableMullAttributeCopying As Boolean
        ReadOnly Property ExcludedAttributesInvisible As Boolean
        ReadOnly Property RunSecondAttributeSweep As Boolean
        ReadOnly Property ShowScale As Boolean
        Function GetProperty(ByVal name As String) As String

        ''' <summary>
        ''' Determine if a catalog is entitled to show performance data.
        ''' This is different from CatalogInfo.ShowPerformanceData which is
        ''' an Attribute that is used to determine whether or not to show performance
        ''' data by default.  This function determines if performance data
        ''' should be shown if specifically requested by a user.
        ''' </summary>
        ''' <returns>
        ''' true if performance data can be shown for the given entity.
        ''' </returns>
        Function ShowPerformanceData(ByVal entityID As String) As Boolean

        ''' <summary>
        ''' Get the display name for the catalog based on the entity in the customer database.
        ''' </summary>
        ''' <param name="entityID">the Entity ID</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function GetCatalogDisplayName(ByVal entityId As String) As String
    End Interface
End Namespace
