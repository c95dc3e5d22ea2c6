' Builds and exports reports against a real program session. The constructor copies the quotes
' database template into a random temporary home and points XDG_CONFIG_HOME there. Start then
' registers the configuration, settings, catalog manager, drawing manager and order engine in
' QQContainer and opens the databases. SavedQuote upgrades the database and saves a one-line
' quote. It then closes that engine and starts a second session to read the quote back, so the
' reports work on data that has passed through the database. Dispose closes the engine before it
' deletes the files that engine had open.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text
Imports System.Threading
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports EltaVex.QuickQuote.Reports
Imports Xunit

''' <summary>
''' The reports as the print form builds them: the container holds the configuration, the
''' settings, the catalog manager, the order engine on a fresh quotes database and the drawing
''' manager, as the start puts them there.
''' </summary>
Public Class ReportTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random folder under the temp path, so tests do not share a
    ''' quotes database.
    ''' </summary>
    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Captured before the constructor changes it, so Dispose can put back the old value. That
    ''' includes Nothing when the variable was unset.
    ''' </summary>
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly m_quotesDb As String = Path.Combine(m_home, "qqdata.mdb")
    ''' <summary>
    ''' This file lies beside the assembly that holds CatalogManagerInitializationContext, not under
    ''' m_home. The recursive delete of the home therefore does not reach it, and Dispose removes it
    ''' on its own.
    ''' </summary>
    Private ReadOnly m_catalogsIni As String = Path.Combine(Path.GetDirectoryName(GetType(CatalogManagerInitializationContext).Assembly.Location), "Catalogs.ini")
    ''' <summary>
    ''' SavedQuote calls Start twice, so this ends up holding the second session's engine, the one
    ''' Dispose closes.
    ''' </summary>
    Private m_engine As IOrderEngine

    Public Sub New()
        Directory.CreateDirectory(m_home)
        ' Points the per-user configuration home at the temporary folder for the whole test;
        ' Dispose restores the old value.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binaries' folder until one holds build/app/qqdata.proto. The test
        ' requires that file to exist in some ancestor folder.
        Do Until File.Exists(Path.Combine(folder, "build", "app", "qqdata.proto"))
            ' TrimEnd drops a trailing separator so that GetDirectoryName returns the parent
            ' rather than the same folder. For example, "/repo/bin/Debug/" becomes
            ' "/repo/bin/Debug" and then "/repo/bin".
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' File.Copy without overwrite would fail on an existing target; the freshly created random
        ' home rules that out.
        File.Copy(Path.Combine(folder, "build", "app", "qqdata.proto"), m_quotesDb)
        ' The catalog stand-in, listed beside the program as the build lays it out.
        File.Copy(Path.Combine(folder, "build", "app", "Catalogs.ini"), m_catalogsIni, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The engine is Nothing when a test never calls Start, as in the warranty report test.
        If m_engine IsNot Nothing Then DirectCast(m_engine, IDisposable).Dispose()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        File.Delete(m_catalogsIni)
        ' The recursive delete removes the copied database and any PDFs the tests wrote into the
        ' home.
        Directory.Delete(m_home, True)
    End Sub

    Private Function Start() As IOrderEngine
        Dim configuration As New JwMidevioConfig()
        ' The [Databases] entry names the per-test copy, so the engine opens that file rather than
        ' any other quotes database.
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"),
                          "[Databases]" & vbLf & "MIDEVIOOrderEngineMDB=" & m_quotesDb & vbLf)
        QQContainer.AddConfigObject(configuration)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
        Dim catalogManager As Interfaces.CatalogManager.ICatalogManager = New CatalogManager.CatalogManager(New CatalogManagerInitializationContext(settings))
        catalogManager.InitializeObject(settings, Nothing)
        QQContainer.AddCatalogManagerObject(catalogManager)
        QQContainer.AddBLDrawManager(New Drawing.DrawingManager())
        ' Kept in the field so Dispose can close whichever engine was started last.
        m_engine = New OrderEngine.MIDEVIOOrderEngine()
        QQContainer.AddOrderEngineObject(m_engine)
        ' The engine is added to the container before its databases are opened.
        m_engine.OpenDatabases()
        Return m_engine
    End Function

    ''' <summary>A quote saved with one line of the catalog, read back in a new session.</summary>
    Private Function SavedQuote(Optional itemType As String = "Z") As IQuote
        Dim engine As IOrderEngine = Start()
        ' The update runs asynchronously, and both the completed and the error handler release the
        ' wait. The assertion fails only when neither event fires within two minutes, so an update
        ' error does not stop the test here.
        Using done As New ManualResetEvent(False), updater As IDatabaseUpdater = engine.GetQuoteDbUpdater()
            AddHandler updater.StatusCompleted, Sub(sender, e) done.Set()
            AddHandler updater.StatusError, Sub(sender, e) done.Set()
            updater.UpdateAsync()
            Assert.True(done.WaitOne(TimeSpan.FromMinutes(2)))
        End Using
        Dim quote As IQuote = engine.Quotes.Add(SoldName:="Ann Smith", SoldAddress:="1 Main St", SoldCity:="Springfield",
                                                SoldState:="IL", SoldZip:="62701", Reference:="Kitchen")
        ' Uses the first catalog the manager loaded, so at least one must be listed.
        Dim catalogId As Guid = QQContainer.CatalogManager.Catalogs(0).CatalogConfig.CatalogID
        ' The third argument is the line number, 1 here; itemType defaults to "Z", and the export
        ' error test passes "S".
        Dim detail As IDetail = quote.Details.NewDetail(String.Empty, 0, 1, 0, catalogId, "E1", Nothing, Nothing, itemType, "Door", "G1")
        detail.Quantity = 2
        detail.QtyListPrice = 100
        ' This location text is what the PDF test later searches for in the file.
        detail.BLLocation = "Back porch"
        quote.Details.Add(detail)
        quote.Save()
        ' Read while the first session is still open; it is the key for finding the quote in the
        ' next session.
        Dim quoteNumber As String = quote.QuoteNumber
        ' Closes the first engine before Start opens the same database file again.
        DirectCast(engine, IDisposable).Dispose()
        Dim quotes As IQuoteCollection = Start().Quotes
        ' Loads the saved quotes so that the lookup by number can find the quote written above.
        quotes.LoadQuotes()
        Return quotes(quoteNumber)
    End Function

    <Fact>
    Public Sub TheQuotePrintoutOfASavedQuoteIsRenderedToPdf()
        Dim quote As IQuote = SavedQuote()
        Dim pdf As String = Path.Combine(m_home, quote.QuoteNumber & ".PDF")

        Dim builder As New PrintQuoteReportBuilder(Nothing, quote, quote.Details.ToList(), PictureScaleMeasurementTypes.PictureScaleMeasurement_English,
                                                   PictureScaleTypes.Fit, PriceDisplayTypes.BothListNetPrice, False, False, False, False,
                                                   True, False, False, False, False, False, False, PaperKind.Letter, False, PictureLocationTypes.SeparateLine)
        ' One tiny blank bitmap serves as both logo images. It is disposed right after
        ' InitializeDataSource returns, before the export.
        Using logo As New System.Drawing.Bitmap(8, 8)
            ' Progress is the do-nothing indicator below; both string lists are empty.
            builder.InitializeDataSource(quote, New Progress(), logo, logo, New List(Of String), New List(Of String), Nothing)
        End Using
        builder.ExportToPdf(pdf)

        Assert.True(File.Exists(pdf))
        ' Decodes each byte as one character, so the file's header and any text stored
        ' uncompressed can be matched as plain strings.
        Dim text As String = Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(pdf))
        Assert.StartsWith("%PDF", text)
        Assert.Contains(quote.QuoteNumber, text)
        Assert.Contains("Back porch", text)
    End Sub

    <Fact>
    Public Sub TheExportErrorReportShowsTheNumberOfTheLineWithErrors()
        ' A catalog line priced at zero keeps the quote from being exported.
        Dim errors As IQuoteListErrors = QuoteErrorFunctions.GetExportErrors(New List(Of IQuote) From {SavedQuote("S")}, Nothing)
        Dim builder As New QuoteErrorsSubReportBuilder()

        builder.InitializeDataSource(errors.QuoteErrors)

        ' Single requires exactly one error row. Its LineNo is "1" because SavedQuote gives its
        ' only detail line number 1.
        Assert.Equal("1", DirectCast(builder.DataSource.Value, DataTable).Rows.Cast(Of DataRow)().Single()("LineNo"))
    End Sub

    <Fact>
    Public Sub AReportWithoutItsDataSourceFailsThroughTheErrorChain()
        Dim pdf As String = Path.Combine(m_home, "warranty.pdf")
        Dim builder As New WarrantyReportBuilder(PaperKind.Letter)

        ' InitializeDataSource is never called, so the export fails. Its message names the dataset
        ' table it lacked.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() builder.ExportToPdf(pdf))

        Assert.Contains("ReportsDataset_tblWarranty", ex.Message)
        ' The failure happens before any PDF file is left behind.
        Assert.False(File.Exists(pdf))
    End Sub

    ''' <summary>The progress form's part: the builder reports its steps here.</summary>
    Private NotInheritable Class Progress
        Implements IProgressIndicator
        Public Property Caption As String Implements IProgressIndicator.Caption
        ''' <summary>
        ''' A read-only auto property that is never assigned, so it stays False.
        ''' </summary>
        Public ReadOnly Property HasBeenInitialized As Boolean Implements IProgressIndicator.HasBeenInitialized
        Public Property Value As Integer Implements IProgressIndicator.Value
        Public Property MaximumValue As Integer Implements IProgressIndicator.MaximumValue
        Public Sub Close() Implements IProgressIndicator.Close
        End Sub
        ''' <summary>
        ''' Keeps the caption and maximum the builder passes in; Show and Close do nothing.
        ''' </summary>
        Public Sub InitializeObject(caption As String, maxValue As Integer) Implements IProgressIndicator.InitializeObject
            Me.Caption = caption
            MaximumValue = maxValue
        End Sub
        Public Sub Show() Implements IProgressIndicator.Show
        End Sub
    End Class

End Class
