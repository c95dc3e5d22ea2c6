Imports System.IO
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports Xunit

''' <summary>
''' The attributer test that the switch T runs (QuickQuote.exe T TSF=source TDF=destination), begun
''' behind the licence check: the container holds the settings, the catalog manager over the
''' stand-in catalog and the attributer, as the start puts them there in test mode.
''' </summary>
Public Class AttributerTestRunTests
    Implements IDisposable

    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly m_catalogsIni As String = Path.Combine(Path.GetDirectoryName(GetType(CatalogManagerInitializationContext).Assembly.Location), "Catalogs.ini")

    Public Sub New()
        Directory.CreateDirectory(m_home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
        File.Copy(Path.Combine(StartTests.ProgramFolder(), "Catalogs.ini"), m_catalogsIni, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        File.Delete(m_catalogsIni)
        Directory.Delete(m_home, True)
    End Sub

    <Fact>
    Public Sub TheTestOfTwoLineItemsWritesTheDestinationFile()
        Dim configuration As New JwMidevioConfig()
        QQContainer.AddConfigObject(configuration)
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"), "[Company Info]" & vbLf & "CustNum=C1001" & vbLf)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
        Dim manager As Interfaces.CatalogManager.ICatalogManager = New CatalogManager.CatalogManager(New CatalogManagerInitializationContext(settings))
        manager.InitializeObject(settings, Nothing)
        QQContainer.AddCatalogManagerObject(manager)
        QQContainer.AddAttributerEngineObject(Attributer.MIDEVIOEngine.Default)
        Dim source As String = Path.Combine(m_home, "items.txt")
        Dim destination As String = Path.Combine(m_home, "results.txt")
        ' A casement window lists at 185 plus 2.50 a united inch: the first price is right, the
        ' second is not.
        File.WriteAllText(source, "5a1d0c3e-7b2f-4e61-9c0a-51ca7a109001;STD;C1001" & vbCrLf &
                                  "L1^CSMT^ENTITY=SI,WIDTH=24,HEIGHT=36,COLOR=WHT,GLASS=CLR,HANDING=Left^^335^^" & vbCrLf &
                                  "L2^CSMT^ENTITY=SI,WIDTH=30,HEIGHT=48,COLOR=WHT,GLASS=CLR,HANDING=Left^^999^^" & vbCrLf)

        QQContainer.Attributer.RunAttributerTest(source, destination, False, False, False, True, False)

        Dim result As String = File.ReadAllText(destination)
        Assert.DoesNotContain("L1^", result)
        Assert.Contains("L2^CSMT^ENTITY=SI,WIDTH=30,HEIGHT=48,COLOR=WHT,GLASS=CLR,HANDING=Left^^999^^", result)
        Assert.Matches("Generated Price: +\D*380\.00", result)
        Assert.Contains("' 1/2 (50.00%) lines were tested without issues.", result)
    End Sub

End Class
