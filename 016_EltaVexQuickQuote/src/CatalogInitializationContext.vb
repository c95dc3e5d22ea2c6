Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports EltaVex.QuickQuote.Data
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports NLog

Public Class CatalogInitializationContext
    Implements ICatalogInitializationContext

#Region "Private members"

    Private m_logger As Logger = NLog.LogManager.GetCurrentClassLogger

    Private ReadOnly m_settings As ISettings
    Private ReadOnly m_catalogsIniLocation As String
    Private ReadOnly m_catalogsIniSection As String

    'Shared properties between different databases.
    Private m_assemblyPath As String
    Private m_drawingsPath As String
    Private m_enabled As Boolean
    Private m_name As String
    Private m_statusCode As Integer
    Private m_statusDescription As String

    'Format-dependent properties
    Private m_dbFormat As DatabaseFormatTypes
    Private m_databasePath As String      'Access DB only
    Private m_sqlServerName As String     'SQL Server DB only
    Private m_sqlDatabaseName As String   'SQL Server DB only
    Private m_sqlUseWindowsAuth As Boolean  'SQL Server DB only
    Private m_sqlUserName As String       'SQL Server DB only
    Private m_sqlPassword As String       'SQL Server DB only

#End Region

#Region "Constructor"

    Friend Sub New(ByVal settings As ISettings, ByVal catalogsIniLocation As String, ByVal catalogsIniSection As String)
        m_settings = settings
        m_catalogsIniLocation = catalogsIniLocation
        m_catalogsIniSection = catalogsIniSection

        m_name = m_catalogsIniSection
        m_enabled = (0 <> IniFunctions.ReadIniNumber("Catalogs", m_catalogsIniSection, 0, m_catalogsIniLocation))


        m_assemblyPath = IniFunctions.ReadIniString(m_catalogsIniSection, "AssemblyPath", String.Empty, m_catalogsIniLocation)
        m_drawingsPath = IniFunctions.ReadIniString(m_catalogsIniSection, "DrawingsPath", String.Empty, m_catalogsIniLocation)

        'Database format type
        m_dbFormat = CType(IniFunctions.ReadIniNumber(m_catalogsIniSection, "DatabaseFormat", 1, m_catalogsIniLocation), DatabaseFormatTypes)

        'If database is Access, read in the path to the MDB file.  This is needed when opening
        '    a pricing database connection.
        'If database is SQL, read in the server name, database name, and the connection type.
        Select Case m_dbFormat
            Case DatabaseFormatTypes.Access
                m_databasePath = IniFunctions.ReadIniString(m_catalogsIniSection, "DataPath", String.Empty, m_catalogsIniLocation)
            Case DatabaseFormatTypes.SQL
                m_sqlServerName = IniFunctions.ReadIniString(m_catalogsIniSection, "ServerName", String.Empty, m_catalogsIniLocation)
                m_sqlDatabaseName = IniFunctions.ReadIniString(m_catalogsIniSection, "DatabaseName", String.Empty, m_catalogsIniLocation)
                m_sqlUseWindowsAuth = IniFunctions.ReadIniFlag(m_catalogsIniSection, "UseWindowsAuth", True, m_catalogsIniLocation)
                m_sqlUserName = IniFunctions.ReadIniString(m_catalogsIniSection, "UserName", String.Empty, m_catalogsIniLocation)
                m_sqlPassword = IniFunctions.ReadIniString(m_catalogsIniSection, "Password", String.Empty, m_catalogsIniLocation)

            Case Else
                Throw New ApplicationException("Invalid database format.")
        End Select

    End Sub

#End Region

#Region "ICatalogFrameworkInitializationPKG"

    ''' <summary>
    ''' Attempts to get a database connection for the catalog. Returns True if successful,
    ''' False otherwise. Depending on the type of exception encountered, the caller should
    ''' stop all further dependent processing (like retrieving packages) and handle the error.
    ''' </summary>
    Public Function TryGetConnection(catalogInfo As ICatalogInfo, ByRef conn As IJwDbConnection, ByRef ex As Exception) As Boolean _
     Implements ICatalogInitializationContext.TryGetConnection

        conn = Nothing
        ex = Nothing
        Select Case m_dbFormat

            Case DatabaseFormatTypes.Access
                Dim dbPath As String = Me.GetDatabasePath(catalogInfo)
                If Not IO.File.Exists(dbPath) Then
                    dbPath = catalogInfo.MIDEVIOEngineMDB
                End If
                Return TryOpenAccessPricingDatabase(dbPath, GetDatabasePassword(), conn, ex)

            Case DatabaseFormatTypes.SQL
                Return TryOpenSqlPricingDatabase(m_sqlServerName, m_sqlDatabaseName, m_sqlUseWindowsAuth, m_sqlUserName, m_sqlPassword, conn, ex)

            Case Else
                Return False
        End Select

    End Function

#End Region

#Region "ICatalogInitializationContext properties"

    ' Path to where the assembly for this catalog is located.
    Public ReadOnly Property AssemblyPath() As String Implements ICatalogInitializationContext.AssemblyPath
        Get
            Return m_assemblyPath
        End Get
    End Property

    ' Database status/error code.
    Public ReadOnly Property DatabaseStatusCode() As Integer Implements ICatalogInitializationContext.DatabaseStatusCode
        Get
            Return m_statusCode
        End Get
    End Property

    ' Database status/error description.
    Public ReadOnly Property DatabaseStatusDescription() As String Implements ICatalogInitializationContext.DatabaseStatusDescription
        Get
            Return m_statusDescription
        End Get
    End Property

    ' Path to where the pricing database is located.
    Public ReadOnly Property DataPath() As String Implements ICatalogInitializationContext.DataPath
        Get
            Return m_databasePath
        End Get
    End Property

    ' Path to where line drawings are located.
    Public ReadOnly Property DrawingsPath() As String Implements ICatalogInitializationContext.DrawingsPath
        Get
            Return m_drawingsPath
        End Get
    End Property

    ' Is this catalog enabled?
    Public ReadOnly Property Enabled() As Boolean Implements ICatalogInitializationContext.Enabled
        Get
            Return m_enabled
        End Get
    End Property

    ' Catalog name.
    Public ReadOnly Property Name() As String Implements ICatalogInitializationContext.Name
        Get
            Return m_name
        End Get
    End Property

#End Region

#Region "Private functions"

    'Returns the database password part of the Access connection string.
    Private Function GetDatabasePassword() As String

        Const dbPwd As String = ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER"

        Return dbPwd

    End Function

    ' Returns the full path to the MIDEVIOEngine database (ePricing.MDB) or an empty string
    ' if not found.
    ' First try to nab the MIDEVIOEngine db path from our settings... if it's there use that,
    ' otherwise use the value of m_databasePath.
    Private Function GetDatabasePath(catalogInfo As ICatalogInfo) As String
        Dim catalogPath As String = m_settings.ReadProgramSetting(catalogInfo.CatalogID.ToString, "MIDEVIOEngineDB")
        If Not IO.File.Exists(catalogPath) Then
            catalogPath = m_databasePath
        End If

        If Not catalogInfo.SupportsMultiLanguage AndAlso IO.File.Exists(catalogPath) Then
            Dim catalogCulture As String = Threading.Thread.CurrentThread.CurrentUICulture.Name
            Dim catalogFolderName As String = IO.Path.GetFileName(catalogPath)
            Dim catalogDir As String = IO.Path.GetDirectoryName(catalogPath)
            Dim catalogPathOrg As String = catalogPath
            Dim catalogPathLoc As String = IO.Path.Combine(catalogDir, IO.Path.Combine(catalogCulture, catalogFolderName))
            If IO.File.Exists(catalogPathLoc) Then
                catalogPath = catalogPathLoc
            End If
        End If
        Return catalogPath
    End Function

    'Get a connection to an MS Access pricing database.
    Private Function TryOpenAccessPricingDatabase(ByVal dbPath As String, ByVal dbPwd As String, ByRef conn As IJwDbConnection, ByRef ex As Exception) As Boolean

        Dim accessDbConn As AccessDbConnection = Nothing
        Try
            accessDbConn = New AccessDbConnection()
            accessDbConn.OpenConnection(dbPath, dbPwd, True, True)
            conn = accessDbConn
            ex = Nothing
            Return True

        Catch ex1 As OleDbException
            m_logger.Error("An unexpected error occurred when opening the Access pricing database.", ex1)
            m_statusCode = ex1.ErrorCode
            m_statusDescription = String.Format("{0} (Error code 0x{1:X8}.)", ex1.Message, ex1.ErrorCode)

            If accessDbConn IsNot Nothing Then
                accessDbConn.Dispose()
                accessDbConn = Nothing
            End If

            conn = Nothing
            ex = ex1
            Return False

        Catch ex2 As Exception
            m_logger.Error("An unexpected error occurred when opening the Access pricing database.", ex2)
            m_statusCode = -1
            m_statusDescription = ex2.Message

            If accessDbConn IsNot Nothing Then
                accessDbConn.Dispose()
                accessDbConn = Nothing
            End If

            conn = Nothing
            ex = ex2
            Return False
        End Try

    End Function

    'Get a connection to an SQL single database.
    Private Function TryOpenSqlPricingDatabase(ByVal serverName As String, ByVal databaseName As String, ByVal useWindowsAuth As Boolean, ByVal username As String, _
                                               ByVal password As String, ByRef conn As IJwDbConnection, ByRef ex As Exception) As Boolean

        Dim sqlDbConn As SqlDbConnection = Nothing
        Try
            sqlDbConn = New SqlDbConnection()
            sqlDbConn.OpenConnection(serverName, databaseName, useWindowsAuth, username, password)
            conn = sqlDbConn
            ex = Nothing
            Return True

        Catch ex1 As SqlException
            m_logger.ErrorException("An unexpected error occurred when opening the SQL pricing database.", ex1)
            m_statusCode = ex1.ErrorCode
            m_statusDescription = String.Format("{0} (Error code 0x{1:X8}.)", ex1.Message, ex1.ErrorCode)

            If sqlDbConn IsNot Nothing Then
                sqlDbConn.Dispose()
                sqlDbConn = Nothing
            End If

            conn = Nothing
            ex = ex1
            Return False

        Catch ex2 As Exception
            m_logger.ErrorException("An unexpected error occurred when opening the SQL pricing database.", ex2)
            m_statusCode = -1
            m_statusDescription = ex2.Message

            If sqlDbConn IsNot Nothing Then
                sqlDbConn.Dispose()
                sqlDbConn = Nothing
            End If

            conn = Nothing
            ex = ex2
            Return False
        End Try

    End Function

#End Region


End Class
