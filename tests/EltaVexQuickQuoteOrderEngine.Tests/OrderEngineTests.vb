' Each test builds the order engine over its own copy of the quotes database template, inside a
' throwaway configuration home that Dispose removes. The constructor copies the template first.
' Start then writes MIDEVIO.INI naming that copy and opens the databases, and Update runs the
' quotes database updater until it either completes or fails. Most tests call Update before
' touching quotes, so they work on the current schema. The XDG_CONFIG_HOME variable is
' process-wide state that is swapped in the constructor and restored in Dispose, and m_engine
' holds only the engine from the latest Start.
Imports System.IO
Imports System.Threading
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports Xunit

''' <summary>
''' The order engine as the start builds it: MIDEVIO.INI names a fresh copy of the quotes
''' database template, then the settings, the catalog manager and MIDEVIOOrderEngine go into the
''' container, the databases are opened and checked and the updater brings the quotes database to
''' the current version.
''' </summary>
Public Class OrderEngineTests
    Implements IDisposable

    ''' <summary>
    ''' A random folder name, so each test instance gets an empty configuration home of its own;
    ''' Dispose deletes it with all its contents.
    ''' </summary>
    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Saved so that Dispose can put the previous value back. If it was unset, setting Nothing
    ''' removes the variable again.
    ''' </summary>
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly m_quotesDb As String
    ''' <summary>
    ''' Only the most recent engine is kept here for Dispose, so a test that starts a second session
    ''' must dispose the first engine itself.
    ''' </summary>
    Private m_engine As IOrderEngine

    Public Sub New()
        Directory.CreateDirectory(m_home)
        ' This is set before any JwMidevioConfig is made below, so the folders they report are
        ' computed under the fresh home.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
        ' The program keeps its quotes database in its own folder, a path written with a backslash.
        m_quotesDb = Path.Combine(New JwMidevioConfig().ApplicationDataFolder, "qqdata.mdb")
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "build", "app", "qqdata.proto"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' No overwrite is needed, because the destination lies under the fresh random home.
        File.Copy(Path.Combine(folder, "build", "app", "qqdata.proto"), m_quotesDb)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_engine IsNot Nothing Then DirectCast(m_engine, IDisposable).Dispose()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        Directory.Delete(m_home, True)
    End Sub

    ''' <summary>
    ''' This rewrites MIDEVIO.INI on every call, so a second Start in the same test opens the same
    ''' quotes database. The order matters: configuration first, then settings built from it, then
    ''' the catalog manager from the settings, and finally the engine.
    ''' </summary>
    Private Function Start() As IOrderEngine
        Dim configuration As New JwMidevioConfig()
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"),
                          "[Databases]" & vbLf & "MIDEVIOOrderEngineMDB=" & m_quotesDb & vbLf)
        QQContainer.AddConfigObject(configuration)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
        Dim catalogManager As Interfaces.CatalogManager.ICatalogManager = New CatalogManager.CatalogManager(New CatalogManagerInitializationContext(settings))
        catalogManager.InitializeObject(settings, Nothing)
        QQContainer.AddCatalogManagerObject(catalogManager)
        m_engine = New MIDEVIOOrderEngine()
        QQContainer.AddOrderEngineObject(m_engine)
        m_engine.OpenDatabases()
        Return m_engine
    End Function

    ''' <summary>Runs the quotes database updater to its end, as the update form does.</summary>
    Private Shared Function Update(ByVal engine As IOrderEngine) As IDatabaseUpdaterStatusChangedEventArgs
        Dim result As IDatabaseUpdaterStatusChangedEventArgs = Nothing
        ' Both the wait event and the updater are disposed when the Using block ends, after the
        ' wait.
        Using done As New ManualResetEvent(False), updater As IDatabaseUpdater = engine.GetQuoteDbUpdater()
            ' The completion and error handlers both store their arguments and release the wait.
            ' The caller therefore learns the outcome from UpdateCompletedSuccessfully, not from
            ' which event fired.
            AddHandler updater.StatusCompleted, Sub(sender, e)
                                                    result = e
                                                    done.Set()
                                                End Sub
            AddHandler updater.StatusError, Sub(sender, e)
                                                result = e
                                                done.Set()
                                            End Sub
            updater.UpdateAsync()
            ' If neither event fires within two minutes, this assertion fails instead of returning
            ' Nothing.
            Assert.True(done.WaitOne(TimeSpan.FromMinutes(2)))
        End Using
        Return result
    End Function

    <Fact>
    Public Sub TheUpdaterTakesTheTemplateToTheCurrentVersion()
        Dim engine As IOrderEngine = Start()
        Dim message As String = Nothing
        ' On failure, the reason from the ByRef message becomes the assertion text.
        Assert.True(engine.CheckIfDatabasesAreValid(message), message)
        Dim updateRequired As Boolean, canUpdate As Boolean, steps As Integer
        ' The outputs come back ByRef. A fresh template copy must report that an update is both
        ' required and possible.
        engine.CheckForQuoteDbUpdates(updateRequired, message, canUpdate, steps)
        Assert.True(updateRequired)
        Assert.True(canUpdate)

        Dim result As IDatabaseUpdaterStatusChangedEventArgs = Update(engine)

        Assert.True(result.UpdateCompletedSuccessfully, result.StatusMessage)
        ' A second check after the update shows that no further update is required.
        engine.CheckForQuoteDbUpdates(updateRequired, message, canUpdate, steps)
        Assert.False(updateRequired, message)
    End Sub

    <Fact>
    Public Sub AQuoteWithACustomerAndTwoLineItemsIsSavedAndReadBack()
        Dim engine As IOrderEngine = Start()
        Assert.True(Update(engine).UpdateCompletedSuccessfully)

        Dim quote As IQuote = engine.Quotes.Add(SoldName:="Ann Smith", SoldAddress:="1 Main St", SoldCity:="Springfield",
                                                SoldState:="IL", SoldZip:="62701", Reference:="Kitchen")
        ' The number is kept so the quote can be looked up again in the second session.
        Dim quoteNumber As String = quote.QuoteNumber
        For lineNumber As Integer = 1 To 2
            ' Item type Z: another maker's item, which needs no catalog.
            Dim detail As IDetail = quote.Details.NewDetail(String.Empty, 0, lineNumber, 0, Guid.Empty, "E1", Nothing, Nothing,
                                                            "Z", "Door", "G" & lineNumber)
            detail.Quantity = lineNumber + 1
            detail.QtyListPrice = 100 * lineNumber
            quote.Details.Add(detail)
        Next
        quote.Save()
        ' A new session on the same database loads the quotes from it, as the open-quotes form does.
        DirectCast(engine, IDisposable).Dispose()
        ' Start stores the new engine in m_engine, so Dispose releases this second session.
        Dim quotes As IQuoteCollection = Start().Quotes
        quotes.LoadQuotes()
        Dim again As IQuote = quotes(quoteNumber)

        Assert.Equal("Ann Smith", again.SoldTo.Name)
        Assert.Equal("Springfield", again.SoldTo.City)
        Assert.Equal("Kitchen", again.Reference)
        Assert.Equal(2, again.Details.Count)
        ' The values are sorted because the order in which details load is not part of what is
        ' checked.
        Assert.Equal({2, 3}, again.Details.Select(Function(d) d.Quantity).OrderBy(Function(q) q))
        Assert.Equal({100.0, 200.0}, again.Details.Select(Function(d) d.QtyListPrice).OrderBy(Function(p) p))
    End Sub

    <Fact>
    Public Sub CompactingTheQuotesDatabaseWritesTheCompactedDatabase()
        Dim engine As IOrderEngine = Start()
        Assert.True(Update(engine).UpdateCompletedSuccessfully)
        engine.Quotes.Add(SoldName:="Ann Smith").Save()

        ' Single-user mode, as Tools > Compact takes it, then the compaction that shutdown runs.
        engine.QuotesDbConnection.DatabaseMode = DatabaseModeTypes.ProhibitConnections
        Assert.True(engine.QuotesDbConnection.Compact(False, 3))

        ' ChangeExtension swaps .mdb, so these are the working files beside the database; neither
        ' may remain after compaction.
        Assert.False(File.Exists(Path.ChangeExtension(m_quotesDb, ".tmp")))
        Assert.False(File.Exists(Path.ChangeExtension(m_quotesDb, ".bak")))
        engine.Quotes.LoadQuotes()
        Assert.Equal("Ann Smith", Assert.Single(engine.Quotes).SoldTo.Name)
    End Sub

    <Fact>
    Public Sub TheUpdaterKeepsThePrintDetailsThatFollowABlankOne()
        Dim engine As IOrderEngine = Start()
        ' A quote line as the older version kept it, its print details in the line's own columns,
        ' the second of them blank.
        Dim db As IJwDbConnection = engine.QuotesDbConnection
        ' The rows are written straight into the older layout before any update, with Detail02
        ' left empty between two filled details.
        Using insertQuote As IDbCommand = db.CreateCommand("INSERT INTO Quote(ItemID, QuoteNumber, Status, CatalogID, Entity, PriceVersion, SoldToPriceLevel) " &
                                                               "VALUES(1, 'Q1', 'Q', {guid {6F9619FF-8B86-D011-B42D-00C04FC964FF}}, 'E1', '1', 'A')"),
              insertLine As IDbCommand = db.CreateCommand("INSERT INTO LineItem(ItemID, QuoteItemID, Detail01, Detail02, Detail03) VALUES(1, 1, 'Oak', '', 'Brass handle')")
            db.ExecuteNonQuery(insertQuote)
            db.ExecuteNonQuery(insertLine)
        End Using

        Dim result As IDatabaseUpdaterStatusChangedEventArgs = Update(engine)

        Assert.True(result.UpdateCompletedSuccessfully, result.StatusMessage)
        Dim details As New List(Of String)
        Using query As IDbCommand = db.CreateCommand("SELECT Detail FROM LineItemPrintDetails WHERE ParentLineItemID = 1 ORDER BY DetailLineNumber"),
              reader As IDataReader = db.ExecuteReader(query)
            While reader.Read()
                details.Add(reader.GetString(0))
            End While
        End Using
        ' The updater moves the details into LineItemPrintDetails, skipping the blank one. The
        ' rows are read in DetailLineNumber order, so the details after the gap must still be
        ' present and in sequence.
        Assert.Equal({"Oak", "Brass handle"}, details)
    End Sub

    <Fact>
    Public Sub AQuoteNumberThatDoesNotExistIsNotFound()
        Dim engine As IOrderEngine = Start()
        Assert.True(Update(engine).UpdateCompletedSuccessfully)

        Assert.False(engine.Quotes.Contains("NOSUCH1"))
        ' For an unknown number, Contains answers False while the indexer throws
        ' KeyNotFoundException rather than returning Nothing.
        Assert.Throws(Of KeyNotFoundException)(Function() engine.Quotes("NOSUCH1"))
    End Sub

End Class
