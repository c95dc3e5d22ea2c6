Imports System.Data
Imports System.IO
Imports System.Threading
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports Xunit

''' <summary>
''' Quotes of the stand-in catalog (stubs/Catalog, laid into build/app) on a fresh copy of the
''' quotes database, with the catalog manager, the attributer and the order engine in the
''' container as the start puts them. No catalog is licensed: the tests begin behind the licence
''' check, adding items of the loaded catalog as the item screen does.
''' </summary>
Partial Public Class CatalogQuoteTests
    Implements IDisposable

    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly m_catalogsIni As String = Path.Combine(Path.GetDirectoryName(GetType(CatalogManagerInitializationContext).Assembly.Location), "Catalogs.ini")
    Private ReadOnly m_quotesDb As String = Path.Combine(m_home, "qqdata.mdb")
    Private ReadOnly m_app As String
    Private m_manager As ICatalogManager
    Private m_engine As IOrderEngine
    Private m_catalog As ICatalog

    Public Sub New()
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "build", "app", "qqdata.proto"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        m_app = Path.Combine(folder, "build", "app")
        Directory.CreateDirectory(m_home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
        File.Copy(Path.Combine(m_app, "qqdata.proto"), m_quotesDb)
        File.Copy(Path.Combine(m_app, "Catalogs.ini"), m_catalogsIni, True)
        Start()
        Using done As New ManualResetEvent(False), updater As IDatabaseUpdater = m_engine.GetQuoteDbUpdater()
            AddHandler updater.StatusCompleted, Sub(sender, e) done.Set()
            AddHandler updater.StatusError, Sub(sender, e) done.Set()
            updater.UpdateAsync()
            Assert.True(done.WaitOne(TimeSpan.FromMinutes(2)))
        End Using
    End Sub

    ''' <summary>A session of the program: settings, catalog manager, attributer, order engine.</summary>
    Private Sub Start()
        Dim configuration As New JwMidevioConfig()
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"),
                          "[Company Info]" & vbLf & "CustNum=C1001" & vbLf & "[Databases]" & vbLf & "MIDEVIOOrderEngineMDB=" & m_quotesDb & vbLf)
        QQContainer.AddConfigObject(configuration)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
        m_manager = New Global.EltaVex.QuickQuote.CatalogManager.CatalogManager(New CatalogManagerInitializationContext(settings))
        m_manager.InitializeObject(settings, Nothing)
        QQContainer.AddCatalogManagerObject(m_manager)
        QQContainer.AddAttributerEngineObject(Global.EltaVex.QuickQuote.Attributer.MIDEVIOEngine.Default)
        m_engine = New Global.EltaVex.QuickQuote.OrderEngine.MIDEVIOOrderEngine()
        QQContainer.AddOrderEngineObject(m_engine)
        m_engine.OpenDatabases()
        m_catalog = m_manager.Catalogs.Item(0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DirectCast(m_engine, IDisposable).Dispose()
        DirectCast(m_manager, IDisposable).Dispose()
        File.Delete(m_catalogsIni)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        Directory.Delete(m_home, True)
    End Sub

    ''' <summary>A new quote with the stand-in catalog's entity, price version and (no) customer discounts, as the quote header sets them.</summary>
    Private Function NewQuote() As IQuote
        Dim quote As IQuote = m_engine.Quotes.Add(SoldName:="Ann Smith", Reference:="Kitchen")
        Dim catalogId As Guid = m_catalog.CatalogConfig.CatalogID
        quote.QuoteSettings.Add(catalogId, String.Empty, "SI", "STD", 0, 0, 0, 0, String.Empty)
        quote.QuoteDiscountRepository.UpdateCustomerProductLineDiscounts(catalogId, "SIW", New Core.Discount("SIW", catalogId))
        quote.Save()
        Return quote
    End Function

    ''' <summary>Adds a casement to the quote as the item screen does: new detail, line item, PriceItem, save.</summary>
    Private Sub AddCasement(quote As IQuote, color As String)
        Dim catalogId As Guid = m_catalog.CatalogConfig.CatalogID
        Dim generic As IGeneric = m_catalog.FindGeneric("CSMT")
        Dim discount As New Core.Discount(generic.ProductLine.ProductLineID, catalogId)
        discount.CopyObject(quote.Discounts(catalogId).GetCustomerDiscounts(catalogId)(generic.ProductLine.ProductLineID))
        Dim detail As IDetail = quote.Details.NewDetail(String.Empty, 0, quote.Details.LastLineNumber() + 1, 0, catalogId, "SI",
                                                        generic.ProductLine, discount, generic.ProductGroupID, String.Empty, String.Empty)
        Dim lineItem As ILineItem = QuoteFunctions.CreateLineItem(m_catalog, "SI", "STD", String.Empty, True, "C1001", String.Empty, detail.ItemKey,
                                                                  generic.Description, String.Empty, String.Empty, String.Empty, String.Empty)
        For Each value As String() In {({"WIDTH", "24"}), ({"HEIGHT", "36"}), ({"COLOR", color}), ({"GLASS", "LOE"}), ({"HANDING", "Left"})}
            lineItem.SetAttribute(value(0), value(1), "test")
        Next
        lineItem.CheckAllAttributes(True)
        Assert.True(QuoteFunctions.PriceItem(lineItem, detail, True, True, True, False, True, False), lineItem.PricingErrors)
        quote.Details.Add(detail)
        QuoteFunctions.SaveThisLineItem(lineItem, detail)
    End Sub

    ''' <summary>The quote as a new session of the program reads it from the database.</summary>
    Private Function Reload(quoteNumber As String) As IQuote
        DirectCast(m_engine, IDisposable).Dispose()
        DirectCast(m_manager, IDisposable).Dispose()
        Start()
        m_engine.Quotes.LoadQuotes()
        Return m_engine.Quotes(quoteNumber)
    End Function

    <Fact>
    Public Sub AQuoteRepricedAsTheQuoteScreenDoesKeepsThePricesOfItsItems()
        Dim quote As IQuote = NewQuote()
        AddCasement(quote, "BRZ")
        AddCasement(quote, "WHT")

        ' The quote screen's repricing totals and saves the quote; the lines of a catalog that no
        ' licence enables keep the prices the item screen gave them.
        Assert.True(QuoteFunctions.RepriceQuote(quote, New Dictionary(Of IDetail, ILineItem), False, True, Nothing, False))

        Dim again As IQuote = Reload(quote.QuoteNumber)
        Assert.Equal({359.0, 404.0}, again.Details.Select(Function(d) d.QtyListPrice).OrderBy(Function(p) p))
        Assert.All(again.Details, Sub(d) Assert.True(d.PriceValid))
        Assert.Contains("COLOR=BRZ", again.Details.Single(Function(d) d.QtyListPrice = 404).ResponseString)
        Assert.Equal(763.0, again.NetTotal)
    End Sub

    <Fact>
    Public Sub TheRadiusLitesOfALineAreExportedAsTheImportReadsThem()
        Dim quote As IQuote = NewQuote()
        AddCasement(quote, "WHT")
        Dim detail As IDetail = quote.Details.Single()
        detail.BLRadiusLitesInfo = New Object(,) {{"1", "8"}, {"2", "9"}, {"3", "10"}, {"4", "11"}, {"5", "12"}, {"6", "13"}, {"7", "14"}}

        Dim dbl As String = New QuoteExport.DetailData(detail).GetEtxLines().Single(Function(line) line.StartsWith("DBL|"))

        ' The import reads eight fields per lite: its seven values, then one left empty.
        Assert.Equal("1:1,2,3,4,5,6,7,,8,9,10,11,12,13,14,", dbl.Split("|"c)(29))
    End Sub

    <Fact>
    Public Sub AnExportToEltaVexLeavesOutTheLinesOfAnotherManufacturersItem()
        Dim quote As IQuote = NewQuote()
        AddCasement(quote, "WHT")
        ' Another manufacturer's item, as the non-EltaVex item screen adds it.
        Dim other As IDetail = quote.Details.NewDetail(String.Empty, 0, quote.Details.LastLineNumber() + 1, 0, m_catalog.CatalogConfig.CatalogID, String.Empty, Nothing, Nothing, "Z", String.Empty, String.Empty)
        quote.Details.Add(other)
        other.PrintDetails = {"Door mat", String.Empty}
        other.BaseNetPrice = 12.5
        other.Discounts = m_catalog.CatalogSettings.Discounts.CopyRepository()
        other.PriceValid = True
        other.Save()

        Dim etx As String = Assert.Single(New QuoteExport.QqeExporter({quote}).ExportToEtxStrings(True))

        Dim det As String = Assert.Single(etx.Split({vbCrLf}, StringSplitOptions.None), Function(line) line.StartsWith("DET|"))
        Assert.Equal("1", det.Split("|"c)(2))
    End Sub

End Class
