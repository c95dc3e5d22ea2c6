' Implements the order engine. It opens and owns the quotes and customer database connections,
' hands out lazily created collections of quotes, customers, salesmen, states, zip codes and
' countries, and can switch either connection to another Access file or SQL Server database while
' running. OpenDatabases must run first, because it creates the shared g_rDBDriver and sets both
' connection fields that nearly every other member reads. The customer connection is either its
' own Access connection or the very same object as the quotes connection, and switching,
' refreshing, update checks and disposal all compare the two by reference. After any switch, the
' driver's commands are refreshed first and then the collections already created are reloaded.
Option Compare Text
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports System.IO
Imports System.Data.SqlClient

''' <summary>
''' Methods and properties for accessing Order Entry (Order Engine) products
''' </summary>
''' 
Public Class MIDEVIOOrderEngine : Implements IOrderEngine
    Implements IDisposable

#Region " IDisposable Support "
    ''' <summary>
    ''' Keys read from the decoded network property bag in OpenDatabases to build the SQL Server
    ''' quotes connection.
    ''' </summary>
    Private Const PROP_SERVERNAME As String = "Servername"
    Private Const PROP_USEWINDOWSAUTH As String = "UseWindowsAuth"
    Private Const PROP_USERID As String = "UserID"
    Private Const PROP_PASSWORD As String = "Password"
    Private Const PROP_DATABASE As String = "Database"
    ''' <summary>
    ''' The collection fields stay Nothing until their property is first read; the refresh methods
    ''' skip any that are still Nothing.
    ''' </summary>
    Private m_Quotes As IQuoteCollection
    Private m_Salesmen As ISalesmanCollection
    Private m_states As States
    Private m_ZipCodes As IZipCodeCollection
    Private m_Countries As ICountryCollection
    Private mrCustomers As ICustomerCollection
    ''' <summary>
    ''' May be the same object as mrCustomerDbConnection, so code that disposes or replaces one must
    ''' first check whether the other shares it.
    ''' </summary>
    Private mrQuotesDbConnection As IJwDbConnection
    ''' <summary>
    ''' Either a separate Access connection (external address book) or the very same object as
    ''' mrQuotesDbConnection.
    ''' </summary>
    Private mrCustomerDbConnection As IJwDbConnection
    ''' <summary>
    ''' Settings are fetched once, when the engine is constructed, and read again by OpenDatabases
    ''' and the quotes DB switch.
    ''' </summary>
    Private mrSettings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Private mLogger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Guarded by disposedValue, so a second call does nothing; the flag is set even when
        ' disposing is False, in which case no managed object is released.
        If Not Me.disposedValue Then
            If disposing Then
                If g_rDBDriver IsNot Nothing Then
                    g_rDBDriver.Dispose()
                    g_rDBDriver = Nothing
                End If

                If mrCustomerDbConnection IsNot Nothing Then
                    ' A shared customer connection is only dropped here and is disposed once,
                    ' through the quotes connection below, so the same object is never disposed
                    ' twice.
                    If mrCustomerDbConnection IsNot mrQuotesDbConnection Then
                        ' Dispose is reached through a cast to the concrete class, so a connection
                        ' of any other type is only set to Nothing.
                        If TypeOf mrCustomerDbConnection Is CAccessDbConnection Then
                            DirectCast(mrCustomerDbConnection, CAccessDbConnection).Dispose()
                        ElseIf TypeOf mrCustomerDbConnection Is CSqlDbConnection Then
                            DirectCast(mrCustomerDbConnection, CSqlDbConnection).Dispose()
                        End If
                    End If
                    mrCustomerDbConnection = Nothing
                End If

                If mrQuotesDbConnection IsNot Nothing Then
                    If TypeOf mrQuotesDbConnection Is CAccessDbConnection Then
                        DirectCast(mrQuotesDbConnection, CAccessDbConnection).Dispose()
                    ElseIf TypeOf mrQuotesDbConnection Is CSqlDbConnection Then
                        DirectCast(mrQuotesDbConnection, CSqlDbConnection).Dispose()
                    End If
                    mrQuotesDbConnection = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Releases managed resources through Dispose(True) and then stops finalization, since nothing
    ''' is left for a finalizer to do.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Interface Methods/Properties"

    ''' <summary>
    ''' Private snapshot of gcolCopiedDetails, filled by CacheCopiedDetails and written back by
    ''' RestoreCopiedDetails.
    ''' </summary>
    Private m_copiedDetails As New List(Of CopiedDetailInfo)
    Private ReadOnly Property IOrderEngine_CountOfCopiedLineItems As Integer Implements IOrderEngine.CountOfCopiedLineItems
        Get
            ' Reports 0 instead of failing when the shared list has not been created.
            If gcolCopiedDetails IsNot Nothing Then
                Return gcolCopiedDetails.Count
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Copies the item references, not the items, so a later Clear of gcolCopiedDetails (done by
    ''' Refresh and by the quotes DB switches) can be undone by RestoreCopiedDetails. A second call
    ''' replaces the earlier snapshot.
    ''' </summary>
    Public Sub CacheCopiedDetails() Implements IOrderEngine.CacheCopiedDetails
        m_copiedDetails.Clear()
        For Each info In gcolCopiedDetails
            m_copiedDetails.Add(info)
        Next
    End Sub

    ''' <summary>
    ''' Replaces the shared list's contents with the snapshot; the snapshot itself is kept, so it
    ''' can be restored more than once.
    ''' </summary>
    Public Sub RestoreCopiedDetails() Implements IOrderEngine.RestoreCopiedDetails
        gcolCopiedDetails.Clear()
        For Each info In m_copiedDetails
            gcolCopiedDetails.Add(info)
        Next
    End Sub

    Private ReadOnly Property IOrderEngine_Countries As ICountryCollection Implements IOrderEngine.Countries
        Get
            ' A failure while building the collection jumps to ErrHandler, where Resume retries
            ' the failing statement if ErrMustStop returns True. The normal path leaves at Return
            ' and never reaches the handler.
            On Error GoTo ErrHandler
            ' Created on first read only; every later read returns the same instance until the
            ' engine is discarded.
            If m_Countries Is Nothing Then m_Countries = New Countries

            Return m_Countries
ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_Countries", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property
    Private ReadOnly Property IOrderEngine_Customers() As ICustomerCollection Implements IOrderEngine.Customers
        Get
            On Error GoTo ErrHandler
            If mrCustomers Is Nothing Then mrCustomers = New Customers

            Return mrCustomers
ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_Customers", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property
    Private ReadOnly Property IOrderEngine_CustomerDbConnection As IJwDbConnection Implements IOrderEngine.CustomerDbConnection
        Get
            ' Holds Nothing until OpenDatabases has run.
            Return mrCustomerDbConnection
        End Get
    End Property
    Private ReadOnly Property IOrderEngine_EXEName As String Implements IOrderEngine.EXEName
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property
    Private ReadOnly Property IOrderEngine_InstallPath As String Implements IOrderEngine.InstallPath
        Get
            Return My.Application.Info.DirectoryPath
        End Get
    End Property
    Private ReadOnly Property IOrderEngine_Quotes As IQuoteCollection Implements IOrderEngine.Quotes
        Get
            On Error GoTo ErrHandler
            If m_Quotes Is Nothing Then m_Quotes = New QuoteCollection

            Return m_Quotes

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_Quotes", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property
    Private ReadOnly Property IOrderEngine_QuotesDbConnection() As IJwDbConnection Implements IOrderEngine.QuotesDbConnection
        Get
            Return mrQuotesDbConnection
        End Get
    End Property
    Private ReadOnly Property IOrderEngine_Salesmen() As ISalesmanCollection Implements IOrderEngine.Salesmen
        Get
            On Error GoTo ErrHandler
            If m_Salesmen Is Nothing Then m_Salesmen = New Salesmen

            Return m_Salesmen
ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_Salesmen", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property
    Private ReadOnly Property IOrderEngine_States As IStateCollection Implements IOrderEngine.States
        Get
            On Error GoTo ErrHandler
            If m_states Is Nothing Then
                m_states = New States()
            End If

            Return m_states
ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_States", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property
    Private ReadOnly Property IOrderEngine_Version() As Version Implements IOrderEngine.Version
        Get
            ' Version of the assembly that contains this class, not of either database.
            Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        End Get
    End Property
    Private ReadOnly Property IOrderEngine_ZipCodes() As IZipCodeCollection Implements IOrderEngine.ZipCodes
        Get
            On Error GoTo ErrHandler
            If m_ZipCodes Is Nothing Then m_ZipCodes = New ZipCodes

            Return m_ZipCodes

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_ZipCodes", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property
    Private Function IOrderEngine_SoldToCustomersList() As String() Implements IOrderEngine.SoldToCustomersList
        On Error GoTo ErrHandler

        ' Relies on the driver created in OpenDatabases.
        Return g_rDBDriver.GetSoldToCustomerList
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_SoldToCustomersList", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Private Function IOrderEngine_ChangeCustomerDbToQuoteDb() As Integer Implements IOrderEngine.ChangeCustomerDbToQuoteDb
        On Error GoTo ErrHandler

        Dim result As DatabaseActionResultTypes

        'Switch customer DB reference to the quote DB
        mrCustomerDbConnection = mrQuotesDbConnection
        ' With the customer field now pointing at the quotes connection, the driver's customer
        ' commands and the customer collection are rebuilt against it; the previous customer
        ' connection is not disposed here.
        g_rDBDriver.RefreshCustomerDbCommands()
        Me.RefreshCustomerDbObjects()

        Return CInt(result)

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_ChangeCustomerDbToQuoteDb", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Private Function IOrderEngine_ChangeToNewAccessCustomerDb(ByVal newCustomerDbPath As String) As Integer Implements IOrderEngine.ChangeToNewAccessCustomerDb
        On Error GoTo ErrHandler

        ' Each check runs only while result is still Success, so the first failure decides the
        ' returned code and leaves both connections untouched. Example: a missing file returns
        ' CInt(NewDatabaseFileNotFound) before validation opens anything.
        Dim result As DatabaseActionResultTypes = DatabaseActionResultTypes.Success

        If result = DatabaseActionResultTypes.Success Then
            If Not System.IO.File.Exists(newCustomerDbPath) Then result = DatabaseActionResultTypes.NewDatabaseFileNotFound
        End If

        If result = DatabaseActionResultTypes.Success Then
            If Not IOrderEngine_IsValidAccessCustomerDatabase(newCustomerDbPath) Then result = DatabaseActionResultTypes.NewDatabaseNotValid
        End If

        If result = DatabaseActionResultTypes.Success Then

            Dim sameAsQuoteDb As Boolean = False
            ' Same-file detection only works when the quotes DB is Access; with a SQL quotes DB,
            ' sameAsQuoteDb stays False and a separate Access connection is opened.
            If mrQuotesDbConnection.DatabaseFormat = DatabaseFormatTypes.AccessFormat Then
                Dim quoteDbDataSource As String = String.Empty
                With DirectCast(mrQuotesDbConnection.Connection, System.Data.OleDb.OleDbConnection)
                    quoteDbDataSource = .DataSource
                End With

                sameAsQuoteDb = FileFunctions.IsPathSamePath(newCustomerDbPath, quoteDbDataSource)
            End If

            ' The old customer connection's underlying connection is released unless it is shared
            ' with the quotes DB, which must stay open.
            If mrCustomerDbConnection IsNot Nothing AndAlso mrCustomerDbConnection IsNot mrQuotesDbConnection Then
                mrCustomerDbConnection.Connection.Dispose()
            End If

            If sameAsQuoteDb Then
                'Reference Quote DB as the Customer DB
                mrCustomerDbConnection = mrQuotesDbConnection
            Else
                'Open a new Access DB Connection and reference as the Customer DB connection
                Dim customerDbConnection As CAccessDbConnection = New CAccessDbConnection
                ' The field is set before Connect runs, so it already refers to the new object
                ' while connecting.
                mrCustomerDbConnection = customerDbConnection
                customerDbConnection.Connect(newCustomerDbPath, DatabaseTypes.CustomerDb)
            End If
            ' Driver commands are rebuilt before the collections, the same order used by every
            ' switch and by Refresh.
            g_rDBDriver.RefreshCustomerDbCommands()
            Me.RefreshCustomerDbObjects()

        End If

        Return CInt(result)
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_ChangeToNewAccessCustomerDb(newCustomerDbPath)", newCustomerDbPath, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Private Function IOrderEngine_ChangeToNewAccessQuotesDb(ByVal newQuotesDbPath As String) As Integer Implements IOrderEngine.ChangeToNewAccessQuotesDb
        On Error GoTo ErrHandler

        Dim result As DatabaseActionResultTypes = DatabaseActionResultTypes.Success

        If result = DatabaseActionResultTypes.Success Then
            ' This reports DatabaseFileNotFound, whereas the customer switch reports
            ' NewDatabaseFileNotFound for the same condition.
            If Not System.IO.File.Exists(newQuotesDbPath) Then result = DatabaseActionResultTypes.DatabaseFileNotFound
        End If

        If result = DatabaseActionResultTypes.Success Then
            If Not IOrderEngine_IsValidAccessQuotesDatabase(newQuotesDbPath) Then result = DatabaseActionResultTypes.NewDatabaseNotValid
        End If

        If result = DatabaseActionResultTypes.Success Then

            Dim sameAsCurrentDb As Boolean = False
            ' Only an Access quotes DB can match the new path; when the current quotes DB is SQL,
            ' a new Access connection is always opened.
            If mrQuotesDbConnection.DatabaseFormat = DatabaseFormatTypes.AccessFormat Then
                Dim dataSource As String = String.Empty
                With DirectCast(mrQuotesDbConnection.Connection, System.Data.OleDb.OleDbConnection)
                    dataSource = .DataSource
                End With

                sameAsCurrentDb = FileFunctions.IsPathSamePath(newQuotesDbPath, dataSource)
            End If

            ' When the path names the quotes file already open, nothing is reopened and Success is
            ' returned.
            If Not sameAsCurrentDb Then
                'Open a new Access DB Connection and reference as the Quote DB connection
                Dim newQuoteDbConnection As CAccessDbConnection = New CAccessDbConnection
                ' The new connection is opened before the old one is disposed, so if Connect fails
                ' the error handler runs while the current quotes connection is still in place.
                newQuoteDbConnection.Connect(newQuotesDbPath, DatabaseTypes.QuoteDb)
                If newQuoteDbConnection IsNot Nothing Then
                    mrQuotesDbConnection.Connection.Dispose()
                    mrQuotesDbConnection = Nothing
                    mrQuotesDbConnection = newQuoteDbConnection
                    ' Copied line items are cleared whenever the quotes DB is replaced, as Refresh
                    ' also does.
                    gcolCopiedDetails.Clear()
                    g_rDBDriver.RefreshQuotesDbCommands()
                    Me.RefreshQuoteDbObjects()

                    ' Without an external address book, customers are read through the quotes
                    ' connection, as set up in OpenDatabases, so the customer field is re-pointed
                    ' to the new quotes connection and its commands and collection are rebuilt.
                    If mrSettings.UseExternalAddressBook = False Then
                        mrCustomerDbConnection.Connection.Dispose()
                        mrCustomerDbConnection = Nothing
                        mrCustomerDbConnection = mrQuotesDbConnection
                        g_rDBDriver.RefreshCustomerDbCommands()
                        Me.RefreshCustomerDbObjects()
                    End If
                End If
            End If
        End If

        Return CInt(result)
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_ChangeToNewAccessQuotesDb(newQuotesDbPath)", newQuotesDbPath, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function IOrderEngine_ChangeToNewSqlQuotesDb(ByVal isServerName As String, ByVal isDbName As String, ByVal ibUseWindowsAuth As Boolean, ByVal Optional isUsername As String = Nothing, ByVal Optional isPassword As String = Nothing) As Integer Implements IOrderEngine.ChangeToNewSqlQuotesDb
        On Error GoTo ErrHandler

        ' Stays 0 when the switch succeeds or is skipped because the same server and database are
        ' already open; otherwise it holds a DatabaseActionResultTypes code.
        Dim result As Integer = 0

        Dim connectionsMatch As Boolean = False
        Dim quoteAndCustomerDbsAreSame As Boolean = False

        ' With SQL authentication both credentials are required; if either is empty,
        ' NoUserNameAndOrPasswordEntered is returned without touching any connection.
        If Not ibUseWindowsAuth Then
            If String.IsNullOrEmpty(isUsername) OrElse String.IsNullOrEmpty(isPassword) Then
                result = DatabaseActionResultTypes.NoUserNameAndOrPasswordEntered
                Return result
            End If
        End If

        Dim failureResult As ConnectionFailureTypes = ConnectionFailureTypes.Success
        Dim resultMessage As String = Nothing

        ' Validation opens its own temporary connection and checks table permissions;
        ' failureResult and resultMessage receive the details, but only NewDatabaseNotValid is
        ' returned.
        If Not IOrderEngine_IsValidSqlQuotesDatabase(isServerName, isDbName, ibUseWindowsAuth, isUsername, isPassword, failureResult, resultMessage) Then
            result = DatabaseActionResultTypes.NewDatabaseNotValid
            Return result
        End If

        'See if we'll be opening the same DB again
        If mrQuotesDbConnection.DatabaseFormat = DatabaseFormatTypes.SqlFormat Then
            With DirectCast(mrQuotesDbConnection.Connection, SqlConnection)
                ' Names compare case-insensitively. Example: with SRV1/Quotes open, a request for
                ' srv1/quotes counts as a match and nothing is reopened.
                If StrComp(.Database, isDbName, CompareMethod.Text) = 0 AndAlso StrComp(.DataSource, isServerName, CompareMethod.Text) = 0 Then
                    connectionsMatch = True
                End If
            End With
        End If

        'See if we need to change the Customer DB as well
        If mrQuotesDbConnection Is mrCustomerDbConnection Then quoteAndCustomerDbsAreSame = True

        ' Sharing was recorded before the swap, because once mrQuotesDbConnection is replaced the
        ' reference comparison can no longer detect it.
        If Not connectionsMatch Then
            'Open a new SQL DB Connection and reference as the Quote DB connection

            Dim newQuoteDbConnection As New CSqlDbConnection
            ' Unlike the Access switch, the old connection is disposed and the field replaced
            ' before Connect runs.
            mrQuotesDbConnection.Connection.Dispose()
            mrQuotesDbConnection = newQuoteDbConnection
            newQuoteDbConnection.Connect(isServerName,
                                         isDbName,
                                         ibUseWindowsAuth,
                                         isUsername,
                                         isPassword, DatabaseTypes.QuoteDb)

            gcolCopiedDetails.Clear()
            g_rDBDriver.RefreshQuotesDbCommands()
            Me.RefreshQuoteDbObjects()

            ' A customer DB that shared the old quotes connection follows it to the new one; a
            ' separate customer DB is left as it was.
            If quoteAndCustomerDbsAreSame Then
                mrCustomerDbConnection = newQuoteDbConnection
                g_rDBDriver.RefreshCustomerDbCommands()
                Me.RefreshCustomerDbObjects()
            End If
        End If

        Return result

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' The password is replaced by a fixed mask in the values passed to the error handler.
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_ChangeToNewSqlQuotesDb(isServerName,isDbName,ibUseWindowsAuth,isUsername,isPassword)", New Object() {isServerName, isDbName, ibUseWindowsAuth, isUsername, "********"}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Private Function IOrderEngine_CreateOperationLog() As IOperationLog Implements IOrderEngine.CreateOperationLog
        On Error GoTo ErrHandler

        Return New OperationLog

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_CreateOperationLog", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Private Function IOrderEngine_GetOperationLogList(Optional filterQuote As String = Nothing) As IOperationLogList Implements IOrderEngine.GetOperationLogList
        On Error GoTo ErrHandler

        Dim operationLogList As OperationLogList = New OperationLogList
        ' InitializeObject receives the optional filter, which is Nothing when the caller passes
        ' none.
        operationLogList.InitializeObject(filterQuote)
        Return operationLogList

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("Quote.IOrderEngine_GetOperationLogList(filterQuote)", filterQuote, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Private Function IOrderEngine_IsValidAccessCustomerDatabase(ByVal dbPath As String) As Boolean Implements IOrderEngine.IsValidAccessCustomerDatabase
        On Error GoTo ErrHandler

        ' Checks run in order, and each runs only if the previous one passed: non-empty path,
        ' existing file, successful open, then IsValidDatabase. Example: an empty path returns
        ' False without opening anything.
        Dim isValid As Boolean = True

        If isValid Then
            If String.IsNullOrEmpty(dbPath) Then
                isValid = False
            End If
        End If

        If isValid Then
            If Not File.Exists(dbPath) Then
                isValid = False
            End If
        End If

        ' The Using block disposes the trial connection on every path, so validation never affects
        ' the engine's own connections.
        Using connection As New CAccessDbConnection()
            If isValid Then
                ' SafeOpenConnection turns an exception from Connect into False, so a file that
                ' cannot be opened yields False instead of entering ErrHandler.
                If Not SafeOpenConnection(connection, dbPath, DatabaseTypes.CustomerDb) Then
                    isValid = False
                End If
            End If

            If isValid Then
                If Not connection.IsValidDatabase() Then
                    isValid = False
                End If
            End If
        End Using

        Return isValid
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_IsValidAccessCustomerDatabase(dbPath)", dbPath, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, "isValid", New Object() {isValid}, Nothing)
    End Function
    ''' <summary>
    ''' Same steps as the customer check, but the trial connection is opened as
    ''' DatabaseTypes.QuoteDb.
    ''' </summary>
    Private Function IOrderEngine_IsValidAccessQuotesDatabase(ByVal dbPath As String) As Boolean Implements IOrderEngine.IsValidAccessQuotesDatabase
        On Error GoTo ErrHandler

        Dim isValid As Boolean = True

        If isValid Then
            If String.IsNullOrEmpty(dbPath) Then
                isValid = False
            End If
        End If

        If isValid Then
            If Not File.Exists(dbPath) Then
                isValid = False
            End If
        End If

        Using connection As New CAccessDbConnection()
            If isValid Then
                If Not SafeOpenConnection(connection, dbPath, DatabaseTypes.QuoteDb) Then
                    isValid = False
                End If
            End If

            If isValid Then
                If Not connection.IsValidDatabase() Then
                    isValid = False
                End If
            End If
        End Using

        Return isValid
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_IsValidAccessQuotesDatabase(dbPath)", dbPath, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, "isValid", New Object() {isValid}, Nothing)
    End Function
    Private Function IOrderEngine_IsValidSqlQuotesDatabase(ByVal isServerName As String, ByVal isDbName As String, ByVal ibUseWindowsAuth As Boolean, Optional ByVal isUsername As String = Nothing, Optional ByVal isPassword As String = Nothing, Optional ByRef oiResult As ConnectionFailureTypes = ConnectionFailureTypes.Success, Optional ByRef osResultDescription As String = Nothing) As Boolean Implements IOrderEngine.IsValidSqlQuotesDatabase
        On Error GoTo ErrHandler

        Dim ioConnection As IJwDbConnection = Nothing

        ' Reset first, so a value passed in by the caller cannot decide the result.
        oiResult = ConnectionFailureTypes.Success

        Using ioQuoteDbConnection As New CSqlDbConnection
            ' Connect reports its outcome through oiResult and osResultDescription; each later
            ' step runs only while oiResult is still Success.
            ioQuoteDbConnection.Connect(isServerName, isDbName, ibUseWindowsAuth, isUsername, isPassword, DatabaseTypes.QuoteDb, oiResult, osResultDescription)
            If oiResult = ConnectionFailureTypes.Success Then
                ' A database that opens but fails IsValidDatabase gets its own failure code,
                ' separate from connection failures.
                If Not ioQuoteDbConnection.IsValidDatabase Then
                    oiResult = ConnectionFailureTypes.NotAEltaVexDatabase
                End If
            End If

            If oiResult = ConnectionFailureTypes.Success Then
                ioConnection = ioQuoteDbConnection
            End If

            'Check if the user has access to all of the required db tables.
            If oiResult = ConnectionFailureTypes.Success Then
                ' Collects every table the login lacks the listed rights on. Country, State and
                ' VersionInfo need only Read, NextQuote needs Read, Update and Insert, and the
                ' rest need Read and Write.
                Dim liNoAccessTables As New List(Of String)

                If ioConnection.HasAccessToTable("Country", DbAccessTypes.Read) = False Then liNoAccessTables.Add("Country")
                If ioConnection.HasAccessToTable("Customer", DbAccessTypes.Read Or DbAccessTypes.Write) = False Then liNoAccessTables.Add("Customer")
                If ioConnection.HasAccessToTable("CustomerDiscounts", DbAccessTypes.Read Or DbAccessTypes.Write) = False Then liNoAccessTables.Add("CustomerDiscounts")
                If ioConnection.HasAccessToTable("LineItem", DbAccessTypes.Read Or DbAccessTypes.Write) = False Then liNoAccessTables.Add("LineItem")
                If ioConnection.HasAccessToTable("LineItemComponent", DbAccessTypes.Read Or DbAccessTypes.Write) = False Then liNoAccessTables.Add("LineItemComponent")
                If ioConnection.HasAccessToTable("LineItemDiscounts", DbAccessTypes.Read Or DbAccessTypes.Write) = False Then liNoAccessTables.Add("LineItemDiscounts")
                If ioConnection.HasAccessToTable("NextQuote", DbAccessTypes.Read Or DbAccessTypes.Update Or DbAccessTypes.Insert) = False Then liNoAccessTables.Add("NextQuote")
                If ioConnection.HasAccessToTable("OperationDetails", DbAccessTypes.Read Or DbAccessTypes.Write) = False Then liNoAccessTables.Add("OperationDetails")
                If ioConnection.HasAccessToTable("OperationLog", DbAccessTypes.Read Or DbAccessTypes.Write) = False Then liNoAccessTables.Add("OperationLog")
                If ioConnection.HasAccessToTable("Quote", DbAccessTypes.Read Or DbAccessTypes.Write) = False Then liNoAccessTables.Add("Quote")
                If ioConnection.HasAccessToTable("QuoteDiscounts", DbAccessTypes.Read Or DbAccessTypes.Write) = False Then liNoAccessTables.Add("QuoteDiscounts")
                If ioConnection.HasAccessToTable("Salesman", DbAccessTypes.Read Or DbAccessTypes.Write) = False Then liNoAccessTables.Add("Salesman")
                If ioConnection.HasAccessToTable("State", DbAccessTypes.Read) = False Then liNoAccessTables.Add("State")
                If ioConnection.HasAccessToTable("VersionInfo", DbAccessTypes.Read) = False Then liNoAccessTables.Add("VersionInfo")
                If ioConnection.HasAccessToTable("ZipCode", DbAccessTypes.Read Or DbAccessTypes.Write) = False Then liNoAccessTables.Add("ZipCode")

                ' Example: if only State is missing, the text is "Access restricted on the 'State'
                ' table."; if Quote and State are missing, it is "Access restricted on the
                ' following tables: Quote, State", in the order the checks run.
                If liNoAccessTables.Count = 1 Then
                    oiResult = ConnectionFailureTypes.Restricted
                    osResultDescription = $"Access restricted on the '{liNoAccessTables.Item(0)}' table."
                ElseIf liNoAccessTables.Count > 1 Then
                    oiResult = ConnectionFailureTypes.Restricted
                    osResultDescription = $"Access restricted on the following tables: {Join(liNoAccessTables.ToArray, ", ")}"
                End If
            End If

            ' Cleared so no reference to the connection outlives the Using block that disposes it.
            ioConnection = Nothing
        End Using

        ' True only when every step left oiResult at Success.
        Return (oiResult = ConnectionFailureTypes.Success)
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.IOrderEngine_IsValidSqlQuotesDatabase(isServerName,isDbName,ibUseWindowsAuth,isUsername,isPassword)", New Object() {isServerName, isDbName, ibUseWindowsAuth, isUsername, "********"}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Friend Sub RefreshCustomerDbObjects()
        On Error GoTo ErrHandler

        ' Only the customer collection depends on the customer connection, and it is refreshed
        ' only if it has already been created.
        If mrCustomers IsNot Nothing Then mrCustomers.Refresh()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.RefreshCustomerDbObjects", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Reloads each quote-DB collection that has already been created; collections never requested
    ''' are skipped until first read.
    ''' </summary>
    Friend Sub RefreshQuoteDbObjects()
        On Error GoTo ErrHandler

        'Refresh countries
        If m_Countries IsNot Nothing Then m_Countries.Refresh()

        'Refresh states
        If m_states IsNot Nothing Then m_states.Reload()

        'Refresh all zip codes
        If m_ZipCodes IsNot Nothing Then m_ZipCodes.Reload()

        'Refresh all quotes
        If m_Quotes IsNot Nothing Then m_Quotes.Reload()

        If m_Salesmen IsNot Nothing Then
            'Refresh salesmen
            m_Salesmen.Reload()
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.RefreshQuoteDbObjects", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region 'Interface Methods/Properties

    ''' <summary>
    ''' Any exception from Connect becomes False; the caller still owns the connection and disposes
    ''' it.
    ''' </summary>
    Private Function SafeOpenConnection(ByVal connection As CAccessDbConnection, ByVal dbPath As String, ByVal dbType As DatabaseTypes) As Boolean
        Try
            connection.Connect(dbPath, dbType)
            Return True
        Catch
            Return False
        End Try
    End Function
    Private Sub IOrderEngine_OpenDatabases() Implements IOrderEngine.OpenDatabases
        On Error GoTo ErrHandler

        Dim connection As CAccessDbConnection
        Dim quoteDbConnection As CAccessDbConnection

        ' A new driver replaces any earlier one each time this runs, and it is created before
        ' either connection.
        g_rDBDriver = New CDBDriver

        ' Network mode builds a SQL Server quotes connection from stored properties; otherwise the
        ' quotes DB is the Access file named in the settings.
        If mrSettings.UseNetworkDB Then

            'Get the current network DB properties
            Dim propertyData As String = mrSettings.NetworkDBPropertyData
            Dim propBag As New PropertyBag
            ' The stored setting is Base64 text whose decoded bytes become the property bag
            ' contents.
            propBag.Contents = Base64.FromBase64ToByteArray(propertyData)
            Dim quoteDbServerName As String = CStr(propBag.ReadProperty(PROP_SERVERNAME, String.Empty))
            Dim quoteDbDatabase As String = CStr(propBag.ReadProperty(PROP_DATABASE, String.Empty))
            ' Missing keys fall back to defaults. A missing UseWindowsAuth reads as "0", which
            ' CBool turns into False, so SQL authentication is used.
            Dim quoteDbUseWindowsAuth As Boolean = CBool(propBag.ReadProperty(PROP_USEWINDOWSAUTH, "0"))
            Dim quoteDbUserId As String = CStr(propBag.ReadProperty(PROP_USERID, String.Empty))
            Dim quoteDbPassword As String = CStr(propBag.ReadProperty(PROP_PASSWORD, String.Empty))
            propBag = Nothing

            Dim sqlDbConnection As CSqlDbConnection
            sqlDbConnection = New CSqlDbConnection
            mrQuotesDbConnection = sqlDbConnection 'Key

            Dim result As ConnectionFailureTypes = ConnectionFailureTypes.Success
            Dim resultMessage As String = String.Empty

            ' Success or failure is read from result and resultMessage below.
            sqlDbConnection.Connect(quoteDbServerName, quoteDbDatabase, quoteDbUseWindowsAuth, quoteDbUserId, quoteDbPassword, DatabaseTypes.QuoteDb, result, resultMessage)

            If result <> ConnectionFailureTypes.Success Then
                ' On failure the field is cleared and the connection disposed before raising, so
                ' no half-open quotes connection is left behind.
                mrQuotesDbConnection = Nothing

                sqlDbConnection.Dispose()
                sqlDbConnection = Nothing

                ' Turning the handler off makes Err.Raise go straight to the caller with the
                ' connection's message, instead of into ErrHandler.
                On Error GoTo 0
                Err.Raise(vbObjectError + 2004, , resultMessage)
            End If
        Else
            quoteDbConnection = New CAccessDbConnection
            mrQuotesDbConnection = quoteDbConnection 'Key

            quoteDbConnection.Connect(mrSettings.MIDEVIOOrderEngineMDB, DatabaseTypes.QuoteDb)
        End If

        ' With an external address book, customers come from a separate Access file. Otherwise the
        ' customer field shares the quotes connection, and only in that case are the driver's
        ' customer commands refreshed here.
        If mrSettings.UseExternalAddressBook Then
            connection = New CAccessDbConnection
            mrCustomerDbConnection = connection 'Key
            connection.Connect(mrSettings.CustomerDB, DatabaseTypes.CustomerDb)
        Else
            mrCustomerDbConnection = mrQuotesDbConnection 'Key
            g_rDBDriver.RefreshCustomerDbCommands()
        End If

        Exit Sub
ErrHandler:
        Select Case Err.Number
            ' These two error numbers are re-raised unchanged to the caller; all others go to the
            ' HuntERR31 handler.
            Case vbObjectError + 2002, vbObjectError + 2007
                Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Case Else
                If HuntERR31.HuntERR31.ErrMustStop() Then Resume
                HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.OpenDatabases", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Select
    End Sub
    Public Function CheckIfDatabasesAreValid(ByRef errorDescription As String) As Boolean Implements IOrderEngine.CheckIfDatabasesAreValid
        On Error GoTo ErrHandler

        errorDescription = String.Empty

        ' Only the quotes DB version is checked. Example: 564 passes, while 565 or 0 returns False
        ' with the message formatted with that version.
        Dim dbVersion As Double = GetDbVersion(mrQuotesDbConnection)
        If dbVersion > 564 OrElse dbVersion = 0 Then
            errorDescription = String.Format(My.Resources.I18nModDBUpdater.TheCurrentQuotesDatabaseVersionIsNotSupported, dbVersion)
            Return False
        End If

        Return True
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.CheckIfDatabasesAreValid(errorDescription)", errorDescription, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Public Sub CheckForCustomerDbUpdates(ByRef updateRequired As Boolean, ByRef updateMessage As String, ByRef canUpdate As Boolean, ByRef updateSteps As Integer) Implements IOrderEngine.CheckForCustomerDbUpdates
        On Error GoTo ErrHandler

        ' Outputs start at no update needed and updatable. updateSteps is set only by the Access
        ' updater, so the other paths leave the caller's value unchanged.
        updateRequired = False
        updateMessage = String.Empty
        canUpdate = True

        'If the customer database and the quote database are the same, we can pass the db updates to the quote db which will then also update customer db
        If mrCustomerDbConnection Is mrQuotesDbConnection Then Exit Sub

        ' Select Case True takes the first branch whose type test holds; a connection of any other
        ' type keeps the defaults.
        Select Case True
            Case TypeOf mrCustomerDbConnection Is CAccessDbConnection
                'Update Customer DB
                Using DBUpdater As New AccessCustomerDatabaseUpdater(mrCustomerDbConnection)
                    DBUpdater.CheckForUpdates(updateRequired, updateMessage, canUpdate, updateSteps)
                End Using

            Case TypeOf mrCustomerDbConnection Is CSqlDbConnection
                canUpdate = False
                ' SQL databases are never updated here, because canUpdate is False. Example:
                ' version 563 sets updateRequired with the manual-update message, while 564 or
                ' more reports no update.
                If GetDbVersion(mrCustomerDbConnection) < 564 Then
                    updateRequired = True
                    updateMessage = My.Resources.I18nModDBUpdater.TheDatabaseNeedsToBeUpdatedManually
                End If
        End Select

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.CheckForCustomerDbUpdates(updateRequired,updateMessage,canUpdate,updateSteps)", New Object() {updateRequired, updateMessage, canUpdate, updateSteps}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Public Sub CheckForQuoteDbUpdates(ByRef updateRequired As Boolean, ByRef updateMessage As String, ByRef canUpdate As Boolean, ByRef updateSteps As Integer) Implements IOrderEngine.CheckForQuoteDbUpdates
        On Error GoTo ErrHandler

        updateRequired = False
        updateMessage = String.Empty
        canUpdate = True

        ' Unlike the customer check there is no sharing test, because the quotes connection is
        ' always checked; the customer check skips a shared connection so it is not checked twice.
        Select Case True
            Case TypeOf mrQuotesDbConnection Is CAccessDbConnection
                Using DBUpdater As New AccessQuoteDatabaseUpdater(mrQuotesDbConnection)
                    DBUpdater.CheckForUpdates(updateRequired, updateMessage, canUpdate, updateSteps)
                End Using

            Case TypeOf mrQuotesDbConnection Is CSqlDbConnection
                canUpdate = False
                If GetDbVersion(mrQuotesDbConnection) < 564 Then
                    updateRequired = True
                    updateMessage = My.Resources.I18nModDBUpdater.TheDatabaseNeedsToBeUpdatedManually
                End If
        End Select

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.CheckForQuoteDbUpdates(updateRequired,updateMessage,canUpdate,updateSteps)", New Object() {updateRequired, updateMessage, canUpdate, updateSteps}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Public Function GetCustomerDbUpdater() As IDatabaseUpdater Implements IOrderEngine.GetCustomerDbUpdater
        On Error GoTo ErrHandler

        ' Always builds the Access updater, whatever the connection type; the updater is not
        ' disposed here and belongs to the caller.
        Return New AccessCustomerDatabaseUpdater(mrCustomerDbConnection)

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.GetCustomerDbUpdater", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function GetQuoteDbUpdater() As IDatabaseUpdater Implements IOrderEngine.GetQuoteDbUpdater
        On Error GoTo ErrHandler

        ' Same as GetCustomerDbUpdater but for the quotes connection; the caller disposes the
        ' returned updater.
        Return New AccessQuoteDatabaseUpdater(mrQuotesDbConnection)

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.GetQuoteDbUpdater", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Public Sub Refresh() Implements IOrderEngine.Refresh
        On Error GoTo ErrHandler

        'Refresh State Collection, Zip Codes Collection, Salesmen Collection
        gcolCopiedDetails.Clear()
        ' Same order as a quotes DB switch: copied details are cleared, quote commands and
        ' collections are rebuilt, then customer commands and collection, even when both share one
        ' connection.
        g_rDBDriver.RefreshQuotesDbCommands()
        Me.RefreshQuoteDbObjects()

        'Refresh Customer Collection
        g_rDBDriver.RefreshCustomerDbCommands()
        Me.RefreshCustomerDbObjects()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MIDEVIOOrderEngine.Refresh", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
End Class
