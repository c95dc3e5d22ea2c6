' Builds the catalog manager as program start does and checks what it loads and enables when no
' licence grants anything. The constructor sends NLog output to memory, points the per-user
' configuration folder at a fresh temporary home, and writes a Catalogs.ini beside the program.
' Start then writes MIDEVIO.INI, builds and registers the settings, and builds, initializes and
' registers the manager in QQContainer. StartWithTheStandInCatalog rewrites Catalogs.ini before
' calling Start, so its tests load the catalog laid out in build/app instead. Dispose releases the
' manager and removes what the constructor created.
Imports System.IO
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports DataCategoryTypes = EltaVex.QuickQuote.Interfaces.ProductCatalogs.DataCategoryTypes
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports NLog
Imports NLog.Targets
Imports Xunit

''' <summary>
''' The catalog manager as the start builds it: the settings from MIDEVIO.INI, a
''' CatalogManagerInitializationContext that reads Catalogs.ini beside the program, then
''' InitializeObject, which loads the listed catalogs and enables those that the licence grants.
''' No test has a licence: the catalogs stay disabled, and the lists are read from the loaded one.
''' </summary>
Public Class CatalogManagerTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh random folder per test instance; xUnit builds a new instance for each test, so no
    ''' test sees another's files.
    ''' </summary>
    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Kept so Dispose can restore the variable; it is Nothing when the variable was unset, and
    ''' setting Nothing removes it again.
    ''' </summary>
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    ''' <summary>
    ''' The folder of the assembly holding CatalogManagerInitializationContext, where that context
    ''' looks for Catalogs.ini.
    ''' </summary>
    Private ReadOnly m_programFolder As String = Path.GetDirectoryName(GetType(CatalogManagerInitializationContext).Assembly.Location)
    ''' <summary>
    ''' Collects each log message as plain text, so tests can assert on what the manager logged.
    ''' </summary>
    Private ReadOnly m_log As New MemoryTarget() With {.Layout = "${message}"}
    ''' <summary>
    ''' Set by Start and released in Dispose; it stays Nothing in a test that never starts the
    ''' manager.
    ''' </summary>
    Private m_manager As ICatalogManager

    Public Sub New()
        Directory.CreateDirectory(m_home)
        ' On Mono the per-user application data folder follows XDG_CONFIG_HOME, so files the
        ' configuration keeps there land under the temporary home.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
        Dim config As New Config.LoggingConfiguration()
        config.AddRuleForAllLevels(m_log)
        ' Replaces NLog's global configuration with one rule that sends every level to m_log.
        LogManager.Configuration = config
        ' One enabled catalog, whose assembly is not there.
        File.WriteAllText(Path.Combine(m_programFolder, "Catalogs.ini"), "[Catalogs]" & vbLf & "Sample=1" & vbLf & "[Sample]" & vbLf &
                          "AssemblyPath=" & Path.Combine(m_home, "Sample", "SampleCatalog.dll") & vbLf &
                          "DataPath=" & Path.Combine(m_home, "Sample", "sample.mdb") & vbLf)
    End Sub

    ''' <summary>
    ''' The manager is disposed before its Catalogs.ini is deleted and the temporary home removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_manager IsNot Nothing Then DirectCast(m_manager, IDisposable).Dispose()
        File.Delete(Path.Combine(m_programFolder, "Catalogs.ini"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        ' The recursive delete takes everything the test and the program wrote under the temporary
        ' home.
        Directory.Delete(m_home, True)
    End Sub

    ''' <summary>
    ''' The order follows program start: MIDEVIO.INI must exist before the settings read it, and the
    ''' settings must be registered before the manager is built and initialized from them.
    ''' </summary>
    Private Function Start(ByVal midevioIni As String) As ICatalogManager
        Dim configuration As New JwMidevioConfig()
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"), midevioIni)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
        ' Kept in m_manager, so Dispose releases it even when an assertion fails.
        m_manager = New EltaVex.QuickQuote.CatalogManager.CatalogManager(New CatalogManagerInitializationContext(settings))
        m_manager.InitializeObject(settings, Nothing)
        QQContainer.AddCatalogManagerObject(m_manager)
        Return m_manager
    End Function

    ''' <summary>
    ''' Starts with the stand-in catalog (stubs/Catalog) listed, as the build lays it into build/app.
    ''' </summary>
    Private Function StartWithTheStandInCatalog() As ICatalog
        ' Four levels up from the program folder, then build/app, where the build lays out the
        ' catalog assembly and its data.
        Dim app As String = Path.GetFullPath(Path.Combine(m_programFolder, "..", "..", "..", "..", "build", "app"))
        ' Overwrites the Catalogs.ini the constructor wrote, so only this catalog is listed.
        File.WriteAllText(Path.Combine(m_programFolder, "Catalogs.ini"), "[Catalogs]" & vbLf & "QQSI=1" & vbLf & "[QQSI]" & vbLf &
                          "AssemblyPath=" & Path.Combine(app, "QQSICatalogNET.dll") & vbLf &
                          "DataPath=" & Path.Combine(app, "QQSI", "QQSI.mdb") & vbLf &
                          "DrawingsPath=" & Path.Combine(app, "QQSI", "Drawings") & vbLf)
        ' Catalogs(0) is the one listed catalog: its assembly exists, so it loads, but without a
        ' licence it stays disabled.
        Return Start("[Company Info]" & vbLf & "CustNum=C1001" & vbLf).Catalogs(0)
    End Function

    <Fact>
    Public Sub WithoutALicenceTheManagerStartsAndEnablesNoCatalog()
        Dim manager As ICatalogManager = Start("[Company Info]" & vbLf & "CustNum=C1001" & vbLf)

        ' Zero, because the listed catalog's assembly does not exist under the temporary home: a
        ' catalog that fails to load leaves no entry.
        Assert.Equal(0, manager.Catalogs.Count)
        Assert.Empty(manager.GetCatalogsByQuoteType(False, False))
        Assert.False(manager.License.IsLicenseValid())
        ' Even the customer number that MIDEVIO.INI sets is refused without a licence.
        Assert.False(manager.License.IsCustomerNumberValid("C1001"))
        ' The enabling step still runs and logs, with nothing to enable.
        Assert.Contains(m_log.Logs, Function(line) line.Contains("Enabling catalogs per license data"))
    End Sub

    <Fact>
    Public Sub ALicenceFileThatHoldsNoLicenceGrantsNothing()
        Dim licenceFile As String = Path.Combine(m_home, "license.lic")
        File.WriteAllText(licenceFile, "this is not a licence")

        ' The [License] entry names the licence file that the settings read.
        Dim manager As ICatalogManager = Start("[Company Info]" & vbLf & "CustNum=C1001" & vbLf &
                                               "[License]" & vbLf & "License=" & licenceFile & vbLf)

        Assert.False(manager.License.IsLicenseValid())
        Assert.False(manager.License.IsCatalogValid("C1001", "sample"))
        ' The file's data is kept in the settings, as the licence data to read at the next start.
        Assert.Equal(Base64.FileToBase64(licenceFile), QQContainer.Settings.LicenseData)
    End Sub

    <Fact>
    Public Sub AListedCatalogIsLoadedButStaysDisabledWithoutALicence()
        Dim catalog As ICatalog = StartWithTheStandInCatalog()

        Assert.Equal(1, m_manager.Catalogs.Count)
        ' Loaded, so counted, but disabled, and therefore left out of GetCatalogsByQuoteType's
        ' result.
        Assert.False(catalog.Enabled)
        Assert.Empty(m_manager.GetCatalogsByQuoteType(False, False))
        Assert.Contains(m_log.Logs, Function(line) line.Contains("Product Catalog: " & catalog.CatalogConfig.CatalogName))
    End Sub

    <Fact>
    Public Sub TheProductTreeComesFromTheCatalogsData()
        Dim catalog As ICatalog = StartWithTheStandInCatalog()

        ' Assert.Single fails unless exactly one product line exists, and returns it for the
        ' checks below.
        Dim line As IProductLine = Assert.Single(catalog.ProductLines)
        Assert.Equal("SIW", line.ProductLineID)
        ' Group IDs in this order; the collection is also indexed by ID, as ProductGroups("W")
        ' shows.
        Assert.Equal({"F", "W", "D", "A", "M"}, line.ProductGroups.Select(Function(group) group.ProductGroupID))
        Assert.Equal({"CSMT", "DHNG"}, line.ProductGroups("W").Generics.Select(Function(generic) generic.GenericItemID))
        Assert.Equal("Double-Hung Window", catalog.FindGeneric("DHNG").Description)
        Assert.Equal("SI", Assert.Single(catalog.Entities).EntityID)
        ' A line is also found by its description, in any case.
        Assert.Same(line, catalog.ProductLines("stand-in windows and doors"))
    End Sub

    <Fact>
    Public Sub TheBookCodesOfAGenericComeInTheirSortOrder()
        Dim catalog As ICatalog = StartWithTheStandInCatalog()

        Dim list As IBookCodeList = catalog.GetBookCodeListByGenericItemID(EltaVex.QuickQuote.Attributer.OperatingModes.QuickQuote, "SI", "CSMT", "STD")
        Dim codes As New List(Of String)
        ' Read moves to the next book code and returns False after the last; BookCode and
        ' ResponseString describe the current one.
        Do While list.Read()
            codes.Add(list.BookCode & " " & list.ResponseString)
        Loop

        ' CS2436 comes before CS3048, the order the data sorts them in.
        Assert.Equal({"CS2436 WIDTH=24,HEIGHT=36", "CS3048 WIDTH=30,HEIGHT=48"}, codes)
    End Sub

    <Fact>
    Public Sub ACustomerWithoutPriceVersionsOfTheirOwnGetsTheVersionForAll()
        Dim catalog As ICatalog = StartWithTheStandInCatalog()

        Assert.Equal("STD", catalog.GetCurrentPriceVersionByCustomerNumber("SI", "C1001").VersionCode)
    End Sub

    <Fact>
    Public Sub ClearingACacheCategoryRebuildsItsList()
        Dim catalog As ICatalog = StartWithTheStandInCatalog()
        ' Held to compare instances: the same instance means the cached list was kept, a new one
        ' means it was rebuilt.
        Dim lines As IProductLineCollection = catalog.ProductLines

        ' Clearing a different category leaves the cached product line list in place.
        catalog.CacheManager.ClearCache(DataCategoryTypes.Entity)
        Assert.Same(lines, catalog.ProductLines)
        catalog.CacheManager.ClearCache(DataCategoryTypes.ProductLine)
        Assert.NotSame(lines, catalog.ProductLines)
    End Sub

End Class
