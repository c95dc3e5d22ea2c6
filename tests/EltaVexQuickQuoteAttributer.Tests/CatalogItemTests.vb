Imports System.IO
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports Xunit

''' <summary>
''' Items of the stand-in catalog (stubs/Catalog, laid into build/app by the build), configured
''' by the attributer as the item screen does. No catalog is licensed, so the test begins behind
''' the licence check: it hands the loaded catalog to the attributer itself.
''' </summary>
Public Class CatalogItemTests
    Implements IDisposable

    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    ''' <summary>
    ''' The manager's initialization context reads Catalogs.ini from beside its own assembly, so the
    ''' build's copy is placed there for the test's lifetime.
    ''' </summary>
    Private ReadOnly m_catalogsIni As String = Path.Combine(Path.GetDirectoryName(GetType(CatalogManagerInitializationContext).Assembly.Location), "Catalogs.ini")
    Private ReadOnly m_manager As ICatalogManager
    Private ReadOnly m_catalog As ICatalog

    Public Sub New()
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        ' Same upward search as StartTests.ProgramFolder, but it stops at the folder whose
        ' build/app holds Catalogs.ini.
        Do Until File.Exists(Path.Combine(folder, "build", "app", "Catalogs.ini"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        File.Copy(Path.Combine(folder, "build", "app", "Catalogs.ini"), m_catalogsIni, True)
        Directory.CreateDirectory(m_home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
        Dim configuration As New JwMidevioConfig()
        ' The customer number written here matches the C1001 given to NewLineItemByGeneric and to
        ' the test script's header.
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"), "[Company Info]" & vbLf & "CustNum=C1001" & vbLf)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
        m_manager = New Global.EltaVex.QuickQuote.CatalogManager.CatalogManager(New CatalogManagerInitializationContext(settings))
        m_manager.InitializeObject(settings, Nothing)
        QQContainer.AddCatalogManagerObject(m_manager)
        QQContainer.AddAttributerEngineObject(MIDEVIOEngine.Default)
        ' The tests assume the manager loaded at least one catalog; Item(0) is the first.
        m_catalog = m_manager.Catalogs.Item(0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DirectCast(m_manager, IDisposable).Dispose()
        File.Delete(m_catalogsIni)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        Directory.Delete(m_home, True)
    End Sub

    ''' <summary>A casement of the given size, bronze with Low-E glass, checked as the item screen does.</summary>
    Private Function Casement(width As String, height As String, Optional glass As String = "LOE") As ILineItem
        Dim engine As IAttributerEngine = MIDEVIOEngine.Default
        ' The item is made from the generic named Casement Window for customer C1001, with no
        ' parent line and an empty position. CheckAllAttributes runs only after all five
        ' attributes are set, so the checks see the whole configuration at once.
        Dim item As ILineItem = engine.NewLineItemByGeneric(m_catalog, "SI", "STD", "", True, "C1001", "", "1", "Casement Window",
                                                            Nothing, Nothing, "", 0, 0, New AttributerSettings(True, True, True, OperatingModes.QuickQuote))
        item.SetAttribute("WIDTH", width, "test")
        item.SetAttribute("HEIGHT", height, "test")
        item.SetAttribute("COLOR", "BRZ", "test")
        item.SetAttribute("GLASS", glass, "test")
        item.SetAttribute("HANDING", "Left", "test")
        item.CheckAllAttributes(True)
        Return item
    End Function

    <Fact>
    Public Sub ACasementFromItsGenericIsPricedDescribedAndDrawn()
        Dim item As ILineItem = Casement("24", "36")

        ' PricingErrors is passed as the assert's message, so a failed pricing shows why.
        Assert.True(item.PriceIt(), item.PricingErrors)
        Assert.Equal(404.0, item.ListUnitPrice)
        ' The description lists each attribute's text, as the quote's line shows it.
        Assert.Equal("24 36 Bronze Low-E Glass Left Hand 24 x 36", item.GetLongDescription().Trim())
        Assert.Equal("CSMT.DXF", item.GetDrawingName())
        ' The drawing's elements are in the root element's namespace, so each lookup joins that
        ' namespace to the local name. A bare name would find no element.
        Dim drawing As XElement = XElement.Parse(item.DrawingXML)
        Dim ns As XNamespace = drawing.Name.Namespace
        Assert.Equal("rectangle-1w-1h", drawing.Element(ns + "drawingClass").Value)
        Assert.Equal(24.0, CDbl(drawing.Element(ns + "width")))
        Assert.Equal(36.0, CDbl(drawing.Element(ns + "height")))
    End Sub

    <Fact>
    Public Sub ASizeLargerThanTheGenericAllowsIsRefusedAndNotPriced()
        Dim item As ILineItem = Casement("36", "72")

        Dim height As IAttribute = item.MIDEVIOAttributes("HEIGHT")
        Assert.False(height.IsValid)
        ' 36 × 72 = 2592 square inches, and 2592 / 144 = 18.0 sq ft, which is over the 15.0 sq ft
        ' limit. The error is reported on HEIGHT.
        Assert.Equal("A 36 x 72 unit is 18.0 sq ft; the largest Casement Window is 15.0 sq ft.", height.ErrorMessage)
        Assert.False(item.PriceIt())
    End Sub

    <Fact>
    Public Sub AGlassThatTheColorRulesOutIsDroppedAndTheUnitIsNotPriced()
        ' Bronze frames take no obscure glass (the catalog's exclusion rule on GLASS).
        Dim item As ILineItem = Casement("24", "36", "OBS")

        Dim glass As IAttribute = item.MIDEVIOAttributes("GLASS")
        ' The colour disables the OBS option, so the value set earlier is cleared to empty. An
        ' empty GLASS is invalid, and the item cannot be priced.
        Assert.False(glass.MIDEVIOOptions("OBS").IsEnabled)
        Assert.True(glass.MIDEVIOOptions("LOE").IsEnabled)
        Assert.Equal(String.Empty, glass.Value)
        Assert.False(glass.IsValid)
        Assert.False(item.PriceIt())
    End Sub

    <Fact>
    Public Sub AMullFormulaSetsAnAttributeOfTheSubLineAtItsPosition()
        Dim engine As IAttributerEngine = MIDEVIOEngine.Default
        Dim settings As New AttributerSettings(True, True, True, OperatingModes.QuickQuote)
        Dim mull As ILineItem = engine.NewLineItemByGeneric(m_catalog, "SI", "STD", "", True, "C1001", "", "1", "Mulled Unit", Nothing, Nothing, "", 0, 0, settings)
        ' The casement is created as a sub-line of the mull at position A1, which is the position
        ' the formula below addresses.
        Dim casement As ILineItem = engine.NewLineItemByGeneric(m_catalog, "SI", "STD", "", True, "C1001", "", "1", "Casement Window", Nothing, mull, "A1", 0, 0, settings)

        ' The formula stores COLOR for position A1. After the sub-line's checks it shows up as the
        ' option's text, Tan, on the casement, and the mull gets no attribute of its own under the
        ' A1^COLOR name.
        DotPFunctions.SetMullAss(mull, "A1", "COLOR", "TAN")
        casement.CheckAllAttributes(True)

        Assert.Equal("Tan", casement.MIDEVIOAttributes("COLOR").Value)
        Assert.False(mull.MIDEVIOAttributes.Contains("A1^COLOR"))
    End Sub

    <Fact>
    Public Sub TheEnergyLabelLookupFindsItsRowsUnderACultureWithADecimalComma()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The de-DE culture writes 0.5 as 0,5. The lookup must still find its one row, with label
        ' 101, under that culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim labels As Interfaces.Model.IJShgcVltList = m_catalog.DataManager.GetJShgcVlt("NFRC", "CSMT", "LOE", "", 0.5)

            Assert.Equal(101, Assert.Single(labels).LabelNumber)
        Finally
            ' The thread's culture is restored in Finally, so later tests on the same thread are
            ' not run under de-DE even when the assert fails.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub APrefixAskedAgainInOtherLetterCaseFindsTheSameRules()
        ' The upper-case query runs first, so the lower-case query repeats the same prefix. Both
        ' must return the same three rules.
        Assert.Equal(3, m_catalog.DataManager.GetGenRefListByBegins("MAXAREA-").Count)

        Assert.Equal(3, m_catalog.DataManager.GetGenRefListByBegins("maxarea-").Count)
    End Sub

    <Fact>
    Public Sub AnAttributerTestReportBeginsWithTheScriptsHeaderSoItsLinesCanBeRunAgain()
        Dim script As String = Path.Combine(m_home, "script.txt")
        Dim report As String = Path.Combine(m_home, "report.txt")
        ' The header line holds three semicolon-separated fields, the last of them the customer.
        ' The item line uses ^ separators and gives 404 as its expected price.
        File.WriteAllText(script, "5a1d0c3e-7b2f-4e61-9c0a-51ca7a109001;PV1;C1001" & vbCrLf &
                                  "IT1^CSMT^W=24,H=36^^404^Casement^Casement Window" & vbCrLf)

        Dim engine As IAttributerEngine = MIDEVIOEngine.Default
        engine.RunAttributerTest(script, report, True, True, True, True, False)

        ' The report's first line is the script's header, unchanged, so the report can be fed back
        ' in as a script.
        Assert.Equal("5a1d0c3e-7b2f-4e61-9c0a-51ca7a109001;PV1;C1001", File.ReadAllLines(report)(0))
    End Sub

End Class
