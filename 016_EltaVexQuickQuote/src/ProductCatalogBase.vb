Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.HuntERR31

Partial Public MustInherit Class ProductCatalogBase
    Implements Interfaces.ProductCatalogs.ICatalog
    Implements IDisposable
    Implements Interfaces.IVersionCheck

#Region "Operations"

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean).
        Dispose(True)
        ' Dispose(True) runs before SuppressFinalize, so cleanup has happened before
        ' finalization is skipped.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Constructors and Initializers"

    Protected Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' This is private and can only be reached through ICatalog. It clears every cached object
    ''' so each is rebuilt against the new paths and context.
    ''' </summary>
    Private Sub InitializeObject(ByVal databaseFilePath As String, ByVal drawingsFolderPath As String,
                                 ByVal initializationContext As ICatalogInitializationContext) Implements Interfaces.ProductCatalogs.ICatalog.InitializeObject

        On Error GoTo ErrorHandler

        msDatabasePath = databaseFilePath
        msDrawingsFolderPath = drawingsFolderPath
        m_initializationContext = initializationContext
        mrCatalogInfo = Nothing

        ' The existing data manager is disposed before its reference is dropped, so
        ' re-initializing does not leave it open.
        If Me.mrDataManager IsNot Nothing Then
            mrDataManager.Dispose()
            mrDataManager = Nothing
        End If
        mrDotP = Nothing
        mrSpecialRules = Nothing
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ProductCatalogBase.InitializeObject(databaseFilePath,drawingsFolderPath,initializationContext)", New Object() {databaseFilePath, drawingsFolderPath, initializationContext}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#End Region

#Region "Dispose Pattern"

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' Only the first call does any work. Later calls, with either argument, leave
        ' mrDataManager alone.
        If Not Me.disposedValue Then

            ' Properly dispose of the DataManager if it is initialized
            If disposing AndAlso Me.mrDataManager IsNot Nothing Then
                mrDataManager.Dispose()
                mrDataManager = Nothing
            End If

        End If

        ' This is set even when disposing is False, so a later Dispose(True) will not release
        ' the data manager.
        Me.disposedValue = True

    End Sub

#End Region

#Region "Interface Members (Some are delegated)"

    Private m_initializationContext As ICatalogInitializationContext

    Protected ReadOnly Property InitializationContext As ICatalogInitializationContext
        Get
            Return m_initializationContext
        End Get
    End Property

    ' Each catalog builds these parts, keeping them in the fields below until InitializeObject.
    Public MustOverride ReadOnly Property CatalogInfo As ICatalogInfo Implements Interfaces.ProductCatalogs.ICatalog.CatalogInfo
    Public MustOverride ReadOnly Property DataManager As IDataManager Implements Interfaces.ProductCatalogs.ICatalog.DataManager
    Public MustOverride ReadOnly Property DotPEngine As IDotP Implements Interfaces.ProductCatalogs.ICatalog.DotPEngine
    Public MustOverride ReadOnly Property SpecialRules As ISpecialRules Implements Interfaces.ProductCatalogs.ICatalog.SpecialRules
    Public MustOverride Function GetMullValidationRules(ByVal lineItem As Interfaces.Attributer.ILineItem) As IMullValidationRules Implements Interfaces.ProductCatalogs.ICatalog.GetMullValidationRules
    Public MustOverride Function GetPricingEngine(ByVal lineItem As Interfaces.Attributer.ILineItem, ByVal operatingMode As Attributer.OperatingModes) As IPricingEngine Implements Interfaces.ProductCatalogs.ICatalog.GetPricingEngine
    Public MustOverride Function GetPrintDrawXref(ByVal lineItem As Interfaces.Attributer.ILineItem) As IPrintDrawXRef Implements Interfaces.ProductCatalogs.ICatalog.GetPrintDrawXref

#End Region

#Region "Methods for Interface IVersionCheck"

    ''' <summary>
    ''' If CatalogInfo is Nothing or does not implement IVersionCheck, any core version is
    ''' accepted.
    ''' </summary>
    Private Function CheckCoreVersion(coreVersion As Version) As Boolean Implements Interfaces.IVersionCheck.CheckCoreVersion
        Dim verCheck = TryCast(Me.mrCatalogInfo, Interfaces.IVersionCheck)

        If verCheck Is Nothing Then Return True

        Return verCheck.CheckCoreVersion(coreVersion)

    End Function

#End Region

#Region "Variables"
    Protected mrCatalogInfo As ICatalogInfo = Nothing
    ''' <summary>
    ''' This holds a reference to the QQHelper data manager
    ''' </summary>
    ''' <remarks></remarks>
    Protected mrDataManager As IDataManager = Nothing
    ''' <summary>
    ''' This holds a reference to the Price and Print DLL
    ''' </summary>
    ''' <remarks></remarks>
    Protected mrDotP As IDotP = Nothing
    ''' <summary>
    ''' This fld holds a reference to the Special Rules Object
    ''' </summary>
    ''' <remarks></remarks>
    Protected mrSpecialRules As ISpecialRules = Nothing
    ''' <summary>
    ''' This fld holds a reference to the database path
    ''' </summary>
    ''' <remarks></remarks>
    Protected msDatabasePath As String
    ''' <summary>
    ''' This fld holds a reference to the drawing path
    ''' </summary>
    ''' <remarks></remarks>
    Protected msDrawingsFolderPath As String

#End Region

End Class
