' Feeds ETX files of pipe-separated records to ImportManager and checks what it lists for each
' quote and which files it refuses. The constructor builds one session on a copied quotes
' database, and MIDEVIO.INI there gives the customer number C1001 that each file's FHD record also
' carries. Dispose closes the engine and removes the temporary home. Hdr and Det build a header
' and a detail record with only the fields the tests read back filled in. Each quote ends with an
' EOQ record and each file with EOF. The last test checks one contact record without any file.
Imports System.IO
Imports EltaVex.QuickQuote
Imports Xunit

''' <summary>
''' Importing quotes from an ETX file, with the order engine and the catalog manager as the start
''' builds them. No catalog is licensed here, so a quote's catalog is never installed.
''' </summary>
Public Class ImportTests
    Implements IDisposable

    ''' <summary>
    ''' A random folder per test instance keeps the imports and the database copy apart from other
    ''' tests.
    ''' </summary>
    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private m_engine As Interfaces.OrderEngine.IOrderEngine

    Public Sub New()
        Directory.CreateDirectory(m_home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the binaries' folder until build/app/qqdata.proto is found in an ancestor.
        Do Until File.Exists(Path.Combine(folder, "build", "app", "qqdata.proto"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim quotesDb As String = Path.Combine(m_home, "qqdata.mdb")
        File.Copy(Path.Combine(folder, "build", "app", "qqdata.proto"), quotesDb)
        Dim configuration As New JwMidevioConfig()
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"),
                          "[Company Info]" & vbLf & "CustNum=C1001" & vbLf & "[Databases]" & vbLf & "MIDEVIOOrderEngineMDB=" & quotesDb & vbLf)
        QQContainer.AddConfigObject(configuration)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
        Dim catalogManager As Interfaces.CatalogManager.ICatalogManager = New Global.EltaVex.QuickQuote.CatalogManager.CatalogManager(New CatalogManagerInitializationContext(settings))
        catalogManager.InitializeObject(settings, Nothing)
        QQContainer.AddCatalogManagerObject(catalogManager)
        m_engine = New Global.EltaVex.QuickQuote.OrderEngine.MIDEVIOOrderEngine()
        QQContainer.AddOrderEngineObject(m_engine)
        m_engine.OpenDatabases()
    End Sub

    ''' <summary>
    ''' No Catalogs.ini is copied here, so there is nothing beside the assembly to delete.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        DirectCast(m_engine, IDisposable).Dispose()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        Directory.Delete(m_home, True)
    End Sub

    Private Function Hdr(quoteNumber As String) As String
        ' Declaring index 68 gives 69 elements, so the record has 69 fields. Elements left Nothing
        ' are joined as empty strings.
        Dim fields(68) As String
        ' Index 6 carries the quote number and 17 the "O" that is read back as "Order". Index 11
        ' holds a total and index 20 the customer name that the first test reads back.
        fields(0) = "HDR" : fields(1) = "WW" : fields(2) = "1.5" : fields(6) = quoteNumber : fields(11) = "120.50"
        fields(17) = "O" : fields(20) = "Ann Builder" : fields(36) = "Back porch" : fields(44) = "5a1d0c3e-7b2f-4e61-9c0a-51ca7a109001" : fields(45) = "PV1"
        Return String.Join("|", fields.Select(Function(f) If(f, String.Empty)))
    End Function

    Private Function Det(lineNumber As String) As String
        ' Index 40 gives 41 fields. Index 2 holds the line number that the tests read back from
        ' Details.
        Dim fields(40) As String
        fields(0) = "DET" : fields(1) = "7" : fields(2) = lineNumber : fields(21) = "0"
        fields(31) = "{5a1d0c3e-7b2f-4e61-9c0a-51ca7a109001}" : fields(32) = "WW"
        Return String.Join("|", fields.Select(Function(f) If(f, String.Empty)))
    End Function

    <Fact>
    Public Sub AQuoteFromACatalogThatIsNotInstalledIsListedWithItsError()
        Dim etxFile As String = Path.Combine(m_home, "orders.etx")
        ' In both quotes here, the last EOQ field equals the number of DET lines the quote has: 1
        ' for Q100, 0 for Q101.
        File.WriteAllLines(etxFile, {"FHD|File Header||C1001", Hdr("Q100"), Det("1"), "EOQ|End of Order/Quote|Q100|1",
                                     Hdr("Q101"), "EOQ|End of Order/Quote|Q101|0", "EOF"})
        Dim importer As New ImportManager()

        importer.AddImportFile(etxFile)

        Assert.Empty(importer.InvalidFiles)
        Assert.Equal({"Q100", "Q101"}, importer.QuoteList.Select(Function(q) q.QuoteNumber))
        Dim quote As ImportManager.QuoteData = importer.QuoteList(0)
        ' No catalog is licensed, so the quote's catalog is not installed. The quote is still
        ' listed, with the InvalidEntity state and an error naming WW.
        Assert.Equal(ImportManager.ImportStates.InvalidEntity, quote.ImportState)
        Assert.Equal("This quote was created with a catalog that is not installed (WW).", quote.Errors)
        ' The "O" at index 17 of the header is reported as "Order".
        Assert.Equal("Order", quote.GetQuoteTypeText())
        Assert.Equal("Ann Builder", quote.CustomerName)
        Assert.Equal("1", quote.Details.Single().LineNumber)
    End Sub

    <Fact>
    Public Sub AQuoteInTwoFilesIsListedForEachFileWithItsOwnLines()
        Dim etxFiles As String() = {Path.Combine(m_home, "first.etx"), Path.Combine(m_home, "second.etx")}
        Dim importer As New ImportManager()

        For Each etxFile As String In etxFiles
            ' Both files hold the same quote Q100 with one detail line each.
            File.WriteAllLines(etxFile, {"FHD|File Header||C1001", Hdr("Q100"), Det("1"), "EOQ|End of Order/Quote|Q100|1", "EOF"})
            importer.AddImportFile(etxFile)
        Next

        Assert.Empty(importer.InvalidFiles)
        ' The importer lists one entry per file instead of merging them under the one quote
        ' number.
        Assert.Equal({"Q100", "Q100"}, importer.QuoteList.Select(Function(q) q.QuoteNumber))
        Assert.All(importer.QuoteList, Sub(q) Assert.Equal("1", q.Details.Single().LineNumber))
    End Sub

    <Fact>
    Public Sub AFileWithoutItsEndRecordIsRefused()
        Dim etxFile As String = Path.Combine(m_home, "cut.etx")
        ' The quote itself is closed by EOQ, but the file has no EOF record.
        File.WriteAllLines(etxFile, {"FHD|File Header||C1001", Hdr("Q100"), "EOQ|End of Order/Quote|Q100|0"})
        Dim importer As New ImportManager()

        importer.AddImportFile(etxFile)

        ' The whole file is refused and none of its quotes is listed.
        Assert.Equal({etxFile}, importer.InvalidFiles)
        Assert.Empty(importer.QuoteList)
    End Sub

    <Fact>
    Public Sub AContactInNevadaIsSuggestedItsOwnState()
        Dim record As New ImportContactRecord(1, {"Ann Builder", "Ann", "1 Main St", "Reno", "Nevada", "89501", "USA", "555-0100", "", "ann@example.com", ""})

        ' With True, the full state name given in the record is returned as its two-letter code.
        Assert.Equal("NV", record.State(True))
    End Sub

End Class
