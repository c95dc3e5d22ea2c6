' Describes a loaded catalog. It exposes its configuration, settings, business logic and read-only
' repository manager, its version and status values, and typed collections of entities, incident
' product groups, match references, price versions and product lines. Every member is a ReadOnly
' property, so nothing on this contract lets a caller change the catalog.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog

    Public Interface ICatalog

#Region " Properties "

        ReadOnly Property Configuration As Global.EltaVex.QuickQuote.Interfaces.IConfiguration

        ReadOnly Property Settings As ISettings

        ReadOnly Property BusinessLogic As IBusinessLogic

        ReadOnly Property Repository As IReadonlyRepositoryManager

        ReadOnly Property CoreVersionSupported As Boolean

        ''' <summary>
        ''' DBVersion is a String and Version below is a System.Version, so the two cannot be
        ''' compared directly.
        ''' </summary>
        ReadOnly Property DBVersion As String

        ReadOnly Property DBVersionDate As Date

        ''' <summary>
        ''' DefaultGeneric is the same IGeneric type that IBusinessLogic.FindGeneric returns.
        ''' </summary>
        ReadOnly Property DefaultGeneric As IGeneric

        ReadOnly Property Enabled As Boolean

        ReadOnly Property Entities As ICollectionBase(Of IEntity)

        ReadOnly Property HasBookCodes As Boolean

        ReadOnly Property IncidentProductGroups As ICollectionBase(Of IIncidentProductGroup)

        ReadOnly Property Index As Integer

        ReadOnly Property MatchReferences As ICollectionBase(Of IMatchReference)

        ReadOnly Property PriceVersions As ICollectionBase(Of IPriceVersion)

        ReadOnly Property ProductLines As ICollectionBase(Of IProductLine)

        ReadOnly Property StatusDescription As String

        ReadOnly Property SupportsJAskAttrStd As Boolean

        ReadOnly Property SupportsLeadTime As Boolean

        ReadOnly Property Version As Version

        ReadOnly Property Visible As Boolean

#End Region

    End Interface

End Namespace
