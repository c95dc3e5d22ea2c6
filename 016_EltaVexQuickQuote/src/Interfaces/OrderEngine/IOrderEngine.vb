' Declares the top-level engine that exposes the application's data collections (quotes,
' customers, salesmen, countries, states, zip codes) and the two database connections behind them.
' It also switches, validates, opens and updates those databases. The collections are read-only
' properties, so a caller cannot replace one through this interface and reaches records through
' the engine. Several checks return their results through ByRef parameters instead of return
' values.
Namespace Interfaces.OrderEngine
    Public Interface IOrderEngine

        ReadOnly Property CountOfCopiedLineItems As Integer

        ReadOnly Property Countries As ICountryCollection

        ReadOnly Property CustomerDbConnection As IJwDbConnection

        ReadOnly Property Customers As ICustomerCollection

        ReadOnly Property EXEName As String

        ReadOnly Property InstallPath As String

        ReadOnly Property Quotes As IQuoteCollection

        ReadOnly Property QuotesDbConnection As IJwDbConnection

        ReadOnly Property Salesmen As ISalesmanCollection

        ReadOnly Property States As IStateCollection

        ReadOnly Property Version As System.Version

        ReadOnly Property ZipCodes As IZipCodeCollection

        Function ChangeCustomerDbToQuoteDb() As Integer

        Function ChangeToNewAccessCustomerDb(NewCustomerDbPath As String) As Integer

        Function ChangeToNewAccessQuotesDb(NewQuotesDbPath As String) As Integer

        ''' <summary>
        ''' UserName and Password default to Nothing, so they can be left out, for example when
        ''' UseWindowsAuth is True.
        ''' </summary>
        Function ChangeToNewSqlQuotesDb(ServerName As String, DbName As String, UseWindowsAuth As Boolean, Optional UserName As String = Nothing, Optional Password As String = Nothing) As Integer

        Function CreateOperationLog() As IOperationLog

        Function GetOperationLogList(Optional FilterQuote As String = Nothing) As IOperationLogList

        Function IsValidAccessCustomerDatabase(dbPath As String) As Boolean

        Function IsValidAccessQuotesDatabase(dbPath As String) As Boolean

        ''' <summary>
        ''' ErrorCode and ErrorDescription are optional ByRef outputs. A caller that wants failure
        ''' details passes variables to receive them; one that omits them gets only the Boolean. An
        ''' omitted ErrorCode starts at ConnectionFailureTypes.None.
        ''' </summary>
        Function IsValidSqlQuotesDatabase(ServerName As String,
                                          DbName As String,
                                          UseWindowsAuth As Boolean,
                                          Optional UserName As String = Nothing,
                                          Optional Password As String = Nothing,
                                          Optional ByRef ErrorCode As ConnectionFailureTypes = ConnectionFailureTypes.None,
                                          Optional ByRef ErrorDescription As String = Nothing) As Boolean

        Function SoldToCustomersList() As String()

        Sub OpenDatabases()

        Function CheckIfDatabasesAreValid(ByRef errorDescription As String) As Boolean

        ''' <summary>
        ''' All four parameters are ByRef outputs and the Sub returns nothing, so callers declare
        ''' variables and read them after the call. CheckForQuoteDbUpdates has the same shape.
        ''' </summary>
        Sub CheckForCustomerDbUpdates(ByRef updateRequired As Boolean, ByRef updateMessage As String, ByRef canUpdate As Boolean, ByRef updateSteps As Integer)

        Sub CheckForQuoteDbUpdates(ByRef updateRequired As Boolean, ByRef updateMessage As String, ByRef canUpdate As Boolean, ByRef updateSteps As Integer)

        Function GetQuoteDbUpdater() As IDatabaseUpdater

        Function GetCustomerDbUpdater() As IDatabaseUpdater

        Sub CacheCopiedDetails()

        Sub RestoreCopiedDetails()

        Sub Refresh()

    End Interface

End Namespace
