' Stand-in for a product catalog: the maker's catalogs are plug-in assemblies (QQ??CatalogNET.dll),
' one per product line, that 009 loads by reflection from Catalogs.ini; none is in the repo. This
' one serves one small product line (casement and double-hung windows, an entry door, screens) from
' its own database (Database/qqsicat.sql, built into QQSI\QQSI.mdb) on 016's catalog bases.
Imports System.IO

<Assembly: System.Reflection.AssemblyVersion("1.0.0.0")>

''' <summary>
''' The catalog object that 009 creates by reflection. Its parts are made on first use, after
''' InitializeObject has given the database path, the drawings folder and the context.
''' </summary>
Public Class StandInCatalog
    Inherits ProductCatalogBase

    Public Overrides ReadOnly Property CatalogInfo As ICatalogInfo
        Get
            If mrCatalogInfo Is Nothing Then mrCatalogInfo = New StandInCatalogInfo(msDatabasePath, msDrawingsFolderPath)
            Return mrCatalogInfo
        End Get
    End Property

    ''' <summary>
    ''' Opens the catalog database through the context that 009 hands on, or by its path alone
    ''' where there is none (a caller that only names the database).
    ''' </summary>
    Public Overrides ReadOnly Property DataManager As IDataManager
        Get
            If mrDataManager Is Nothing Then
                If InitializationContext Is Nothing Then
                    mrDataManager = New StandInDataManager(CatalogInfo, CatalogInfo.MIDEVIOEngineMDB)
                Else
                    mrDataManager = New StandInDataManager(CatalogInfo, InitializationContext)
                End If
            End If
            Return mrDataManager
        End Get
    End Property

    Public Overrides ReadOnly Property DotPEngine As IDotP
        Get
            If mrDotP Is Nothing Then mrDotP = New StandInDotP(DataManager, CatalogInfo)
            Return mrDotP
        End Get
    End Property

    Public Overrides ReadOnly Property SpecialRules As ISpecialRules
        Get
            If mrSpecialRules Is Nothing Then mrSpecialRules = New StandInSpecialRules(CatalogInfo.CatalogID, DataManager)
            Return mrSpecialRules
        End Get
    End Property

    Public Overrides Function GetPricingEngine(lineItem As ILineItem, operatingMode As OperatingModes) As IPricingEngine
        Return New StandInPricingEngine(lineItem, DataManager)
    End Function

    Public Overrides Function GetMullValidationRules(lineItem As ILineItem) As IMullValidationRules
        Return New StandInMullValidationRules(DataManager, SpecialRules, lineItem)
    End Function

    Public Overrides Function GetPrintDrawXref(lineItem As ILineItem) As IPrintDrawXRef
        Return New StandInPrintDrawXref(lineItem, DirectCast(DataManager, StandInDataManager))
    End Function

End Class

''' <summary>
''' Names and places of the catalog. Its files lie in the folder QQSI beside the assembly unless
''' the caller names others.
''' </summary>
Public Class StandInCatalogInfo
    Implements ICatalogInfo

    Public Shared ReadOnly Id As New Guid("5a1d0c3e-7b2f-4e61-9c0a-51ca7a109001")
    Public Const EntityId As String = "SI"

    Private ReadOnly m_databasePath As String
    Private ReadOnly m_drawingsFolder As String

    Public Sub New(databasePath As String, drawingsFolder As String)
        Dim folder As String = Path.Combine(Path.GetDirectoryName(GetType(StandInCatalogInfo).Assembly.Location), "QQSI")
        m_databasePath = If(String.IsNullOrEmpty(databasePath) OrElse Not File.Exists(databasePath), Path.Combine(folder, "QQSI.mdb"), databasePath)
        m_drawingsFolder = If(String.IsNullOrEmpty(drawingsFolder) OrElse Not Directory.Exists(drawingsFolder), Path.Combine(folder, "Drawings"), drawingsFolder)
    End Sub

    Public ReadOnly Property CatalogID As Guid Implements ICatalogInfo.CatalogID
        Get
            Return Id
        End Get
    End Property

    Public ReadOnly Property CatalogName As String Implements ICatalogInfo.CatalogName
        Get
            Return "Stand-in Windows and Doors"
        End Get
    End Property

    Public ReadOnly Property CompanyEPCID As String Implements ICatalogInfo.CompanyEPCID
        Get
            Return EntityId
        End Get
    End Property

    Public ReadOnly Property DataFolderName As String Implements ICatalogInfo.DataFolderName
        Get
            Return Path.GetDirectoryName(m_databasePath)
        End Get
    End Property

    Public ReadOnly Property DrawingsFolderName As String Implements ICatalogInfo.DrawingsFolderName
        Get
            Return m_drawingsFolder
        End Get
    End Property

    Public ReadOnly Property MIDEVIOEngineMDB As String Implements ICatalogInfo.MIDEVIOEngineMDB
        Get
            Return m_databasePath
        End Get
    End Property

    Public ReadOnly Property SupportsMultiLanguage As Boolean Implements ICatalogInfo.SupportsMultiLanguage
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property DiscountStyle As Global.EltaVex.QuickQuote.CatalogManager.DiscountStyle Implements ICatalogInfo.DiscountStyle
        Get
            Return Global.EltaVex.QuickQuote.CatalogManager.DiscountStyle.PricingGroup
        End Get
    End Property

    Public ReadOnly Property CompanyDatabaseID As String Implements ICatalogInfo.CompanyDatabaseID
        Get
            Return EntityId
        End Get
    End Property

    Public ReadOnly Property ProductName As String Implements ICatalogInfo.ProductName
        Get
            Return "Stand-in Windows and Doors"
        End Get
    End Property

    ''' <summary>The catalog ID that 009 grants the replacement orders (and their door codes) to.</summary>
    Public ReadOnly Property TitanCatalogID As String Implements ICatalogInfo.TitanCatalogID
        Get
            Return "JWDR"
        End Get
    End Property

    Public ReadOnly Property QuotePrefix As String Implements ICatalogInfo.QuotePrefix
        Get
            Return EntityId
        End Get
    End Property

    Public ReadOnly Property Icon As System.Drawing.Icon Implements ICatalogInfo.Icon
        Get
            Return System.Drawing.SystemIcons.Application
        End Get
    End Property

    Public ReadOnly Property Version As Version Implements ICatalogInfo.Version
        Get
            Return GetType(StandInCatalogInfo).Assembly.GetName().Version
        End Get
    End Property

    Public ReadOnly Property SmallIcon As System.Drawing.Icon Implements ICatalogInfo.SmallIcon
        Get
            Return System.Drawing.SystemIcons.Application
        End Get
    End Property

    Public ReadOnly Property ItemScreenLocationCaption As String Implements ICatalogInfo.ItemScreenLocationCaption
        Get
            Return "Location"
        End Get
    End Property

    Public ReadOnly Property ItemScreenDrawingNumberCaption As String Implements ICatalogInfo.ItemScreenDrawingNumberCaption
        Get
            Return "Drawing No."
        End Get
    End Property

    Public ReadOnly Property LocationMaxLength As Integer Implements ICatalogInfo.LocationMaxLength
        Get
            Return 30
        End Get
    End Property

    Public ReadOnly Property CustomLocationCommentCode As String Implements ICatalogInfo.CustomLocationCommentCode
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property CustomDrawingCommentCode As String Implements ICatalogInfo.CustomDrawingCommentCode
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property CustomPricingEmail As String Implements ICatalogInfo.CustomPricingEmail
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property DrawingRequiredCaption As String Implements ICatalogInfo.DrawingRequiredCaption
        Get
            Return "Drawing Required"
        End Get
    End Property

    Public ReadOnly Property DrawingRequiredMessage As String Implements ICatalogInfo.DrawingRequiredMessage
        Get
            Return "This unit needs a drawing before it can be ordered."
        End Get
    End Property

    Public ReadOnly Property ProductGroupIDsAlwaysSwept As String Implements ICatalogInfo.ProductGroupIDsAlwaysSwept
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property ChangeGenericOnlyPreservesUserSetValues As Boolean Implements ICatalogInfo.ChangeGenericOnlyPreservesUserSetValues
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property DisableBookcodeLookupScreen As Boolean Implements ICatalogInfo.DisableBookcodeLookupScreen
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property DisableSublineEdit As Boolean Implements ICatalogInfo.DisableSublineEdit
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property EnableMullAttributeCopying As Boolean Implements ICatalogInfo.EnableMullAttributeCopying
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property ExcludedAttributesInvisible As Boolean Implements ICatalogInfo.ExcludedAttributesInvisible
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property RunSecondAttributeSweep As Boolean Implements ICatalogInfo.RunSecondAttributeSweep
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property ShowScale As Boolean Implements ICatalogInfo.ShowScale
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Property "0" is the key of encrypted catalog data, ended by a null character; this
    ''' catalog's data is plain, so its key is empty.
    ''' </summary>
    Public Function GetProperty(name As String) As String Implements ICatalogInfo.GetProperty
        If name = "0" Then Return ControlChars.NullChar
        Return String.Empty
    End Function

    Public Function ShowPerformanceData(entityID As String) As Boolean Implements ICatalogInfo.ShowPerformanceData
        Return False
    End Function

    Public Function GetCatalogDisplayName(entityId As String) As String Implements ICatalogInfo.GetCatalogDisplayName
        Return CatalogName
    End Function

End Class
