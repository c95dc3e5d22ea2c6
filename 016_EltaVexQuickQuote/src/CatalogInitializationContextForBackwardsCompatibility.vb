' Opens an Access database connection for catalog initialization using one database path given at
' construction, and falls back to the catalog's own database when that file does not exist.
' TryGetConnection does the work: it returns True with an open connection, or False with the
' caught exception, and on failure records a code and message that DatabaseStatusCode and
' DatabaseStatusDescription then report. These status values persist between calls and a success
' does not clear them.
Option Explicit On
Option Strict On
Imports System.IO
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.Data

''' <summary>
''' This class is used to represent backwards compatibility with the "database.mdb"
''' that Quick Quote used to pickup and use when initializing pricing lookups.  IT keeps
''' existing calls from the main QQ application working so that it only has to specify
''' the database path to the product database.
''' </summary>
Public Class CatalogInitializationContextForBackwardsCompatibility
    Implements ICatalogInitializationContext

#Region "Fields and Constructors"
    Private ReadOnly m_catalogsIniLocation As String
    Private ReadOnly m_catalogsIniSection As String
    Private ReadOnly m_settings As ISettings
    Private ReadOnly m_databasePath As String
    Private ReadOnly m_notImplementedException As New NotImplementedException
    Private m_statusCode As Integer
    Private m_statusDescription As String

    ''' <summary>
    ''' Friend, so only code in this assembly can create one; the path is not checked here but on
    ''' every TryGetConnection call.
    ''' </summary>
    Friend Sub New(databasePath As String)

        m_databasePath = databasePath

    End Sub

#End Region

#Region "ICatalogInitializationContext Implementation"

    Public Function TryGetConnection(catalogInfo As ICatalogInfo, ByRef conn As IJwDbConnection, ByRef ex As Exception) As Boolean Implements Interfaces.CatalogManager.ICatalogInitializationContext.TryGetConnection

        Dim dbPath = m_databasePath

        ' File.Exists returns False for a null or empty path, so such a path also falls back to
        ' the catalog's MIDEVIOEngineMDB; a file created later is picked up on the next call.
        If Not (File.Exists(m_databasePath)) Then dbPath = catalogInfo.MIDEVIOEngineMDB

        ' Declared outside the Try so either Catch block can dispose a connection object that was
        ' created but failed to open.
        Dim c As AccessDbConnection = Nothing
        Try
            c = New AccessDbConnection
            ' The password fragment from DatabasePassword goes with every open, whichever of the
            ' two paths was chosen.
            c.OpenConnection(dbPath, DatabasePassword, False, False)
            conn = c
            ex = Nothing
            Return True
        Catch oleEx As System.Data.OleDb.OleDbException
            ' ErrorCode is the HRESULT as a signed Integer; X8 shows it as unsigned hex, so
            ' -2147467259 appears as 0x80004005.
            m_statusCode = oleEx.ErrorCode
            m_statusDescription = String.Format("{0} (Error code 0x{1:X8}.)", oleEx.Message, oleEx.ErrorCode)
            If c IsNot Nothing Then
                c.Dispose()
                c = Nothing
            End If
            conn = Nothing
            ex = oleEx
        Catch otherEx As Exception
            ' -1 marks a failure that did not come from OLE DB.
            m_statusCode = -1
            m_statusDescription = otherEx.Message
            If c IsNot Nothing Then
                c.Dispose()
                c = Nothing
            End If
            conn = Nothing
            ex = otherEx
        End Try
        ' Reached only after one of the Catch blocks, because success returns inside the Try.
        Return False
    End Function

    Public ReadOnly Property AssemblyPath As String Implements Interfaces.CatalogManager.ICatalogInitializationContext.AssemblyPath
        Get
            Throw m_notImplementedException
        End Get
    End Property

    Public ReadOnly Property DatabaseStatusCode As Integer Implements Interfaces.CatalogManager.ICatalogInitializationContext.DatabaseStatusCode
        Get
            Return m_statusCode
        End Get
    End Property

    Public ReadOnly Property DatabaseStatusDescription As String Implements Interfaces.CatalogManager.ICatalogInitializationContext.DatabaseStatusDescription
        Get
            Return m_statusDescription
        End Get
    End Property

    Public ReadOnly Property DataPath As String Implements Interfaces.CatalogManager.ICatalogInitializationContext.DataPath
        Get
            Throw m_notImplementedException
        End Get
    End Property

    Public ReadOnly Property DrawingsPath As String Implements Interfaces.CatalogManager.ICatalogInitializationContext.DrawingsPath
        Get
            Throw m_notImplementedException
        End Get
    End Property

    Public ReadOnly Property Enabled As Boolean Implements Interfaces.CatalogManager.ICatalogInitializationContext.Enabled
        Get
            Throw m_notImplementedException
        End Get
    End Property

    Public ReadOnly Property Name As String Implements Interfaces.CatalogManager.ICatalogInitializationContext.Name
        Get
            Throw m_notImplementedException
        End Get
    End Property

    ''' <summary>
    ''' The text begins with a semicolon, so it reads as a connection-string setting meant to follow
    ''' others.
    ''' </summary>
    Private Function DatabasePassword() As String
        Return ";Jet OLEDB:Database Password=<database-password>"
    End Function

#End Region

End Class
