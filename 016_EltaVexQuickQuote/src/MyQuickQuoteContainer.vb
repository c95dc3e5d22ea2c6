''' <summary>
''' Process-wide holder of the main service components. Nothing is created here. Each Add method
''' stores the given object, replacing any earlier one. Each property returns Nothing until its
''' object is added.
''' </summary>
Public Class MyQuickQuoteContainer
    ' Debug flag can be set in user settings. Default is set to False by compiler
    ' Used in AttributerEngine constructor to output log stream,and the Service.DaoFactory to Output SQL to the intermediate window
    ' Also used by eSellerEntities to output EF SQL
    Private m_debugMode As Boolean = False

    ' Holds the catalog manager
    Private mCatalogManager As Interfaces.CatalogManager.ICatalogManager

    ' Holds the Attributer
    Private mAttributerEngine As Interfaces.Attributer.IAttributerEngine

    ' Holds the Order Engine
    Private mOrderEngine As Interfaces.OrderEngine.IOrderEngine

    ' Holds the Settings from UI
    Private mSettings As Interfaces.ISettings

    ' Holds the Settings from Configuration (cXML/jdGlobal)
    Private mConfig As Interfaces.IConfiguration

    ' Holds the BLDraw Manager
    Private mBLDrawManager As Interfaces.BLDraw.IBLDrawManager

    Public Sub AddSettingsObject(ByVal settings As Interfaces.ISettings)
        mSettings = settings
    End Sub

    Public Sub AddConfigObject(ByVal config As Interfaces.IConfiguration)
        mConfig = config
    End Sub

    ''' <summary>
    ''' Must run before PriceVersionFunctions is first used, because that class reads the catalog
    ''' manager only once.
    ''' </summary>
    Public Sub AddCatalogManagerObject(ByVal catalogManager As Interfaces.CatalogManager.ICatalogManager)
        mCatalogManager = catalogManager
    End Sub

    Public Sub AddAttributerEngineObject(attributerEngine As Interfaces.Attributer.IAttributerEngine)
        mAttributerEngine = attributerEngine
    End Sub

    Public Sub AddOrderEngineObject(orderEngine As Interfaces.OrderEngine.IOrderEngine)
        mOrderEngine = orderEngine
    End Sub

    Public Sub AddBLDrawManager(bldrawManager As Interfaces.BLDraw.IBLDrawManager)
        mBLDrawManager = bldrawManager
    End Sub

    ''' <summary>
    ''' Plain flag with no side effects here. Users read it when they need it.
    ''' </summary>
    Public Property DebugMode() As Boolean
        Get
            Return m_debugMode
        End Get
        Set(value As Boolean)
            m_debugMode = value
        End Set
    End Property

    Public ReadOnly Property Settings As Interfaces.ISettings
        Get
            Return mSettings
        End Get
    End Property

    Public ReadOnly Property Configuration As Interfaces.IConfiguration
        Get
            Return mConfig
        End Get
    End Property

    Public ReadOnly Property CatalogManager As Interfaces.CatalogManager.ICatalogManager
        Get
            Return mCatalogManager
        End Get
    End Property

    Public ReadOnly Property OrderEngine As Interfaces.OrderEngine.IOrderEngine
        Get
            Return mOrderEngine
        End Get
    End Property

    Public ReadOnly Property Attributer As Interfaces.Attributer.IAttributerEngine
        Get
            Return mAttributerEngine
        End Get
    End Property

    Public ReadOnly Property BLDrawManager As Interfaces.BLDraw.IBLDrawManager
        Get
            Return mBLDrawManager
        End Get
    End Property

    Public Shared ReadOnly Property [Default] As MyQuickQuoteContainer
        Get
            Return defaultInstance
        End Get
    End Property

    ''' <summary>
    ''' Built during type initialization. Other instances can still be created, but only this one is
    ''' returned by Default and QQContainer.
    ''' </summary>
    Private Shared defaultInstance As MyQuickQuoteContainer = New MyQuickQuoteContainer()

End Class
