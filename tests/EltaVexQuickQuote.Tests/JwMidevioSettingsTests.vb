' Each test points XDG_CONFIG_HOME at a fresh temp folder, so JwMidevioConfig's application data
' folder resolves beneath it. It writes MIDEVIO.INI there, or leaves it absent, and builds
' settings through Start. Several tests call Start two or three times on the same configuration,
' and each call stands for a new session. Values saved through one instance are then read back by
' a fresh one. The environment variable is process-wide, so these tests rely on the assembly-level
' CollectionBehavior in HuntERR31Tests.vb that turns off parallel runs.
Imports System.IO
Imports EltaVex.QuickQuote.Interfaces
Imports Xunit

''' <summary>
''' The settings as the start builds them: a JwMidevioConfig, then JwMidevioSettings initialized
''' from it, reading MIDEVIO.INI in the application data folder.
''' </summary>
Public Class JwMidevioSettingsTests
    Implements IDisposable

    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Field initializers run before the constructor body, so this captures the variable's value
    ''' from before the test changes it, and Dispose restores exactly that.
    ''' </summary>
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

    Public Sub New()
        Directory.CreateDirectory(m_home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        Directory.Delete(m_home, True)
    End Sub

    ''' <summary>
    ''' Builds settings in the order the start uses: a new JwMidevioSettings, then InitializeObject
    ''' with the configuration. Each call returns a separate instance, which is how the tests
    ''' imitate a restart.
    ''' </summary>
    Private Shared Function Start(ByVal configuration As JwMidevioConfig) As ISettings
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        Return settings
    End Function

    <Fact>
    Public Sub SettingsAreReadFromMidevioIniInTheApplicationDataFolder()
        Dim configuration As New JwMidevioConfig()
        ' The file uses LF line endings. Section 2 has a TaxRate2 but no TaxDescr2, which is the
        ' case checked by the last two assertions.
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"),
                          "[Company Info]" & vbLf & "Company=Acme Windows" & vbLf &
                          "[Discounts and Tax]" & vbLf & "TaxRate1=5.5" & vbLf & "TaxDescr1=State Tax" & vbLf & "TaxRate2=1.25" & vbLf)

        Dim settings As ISettings = Start(configuration)

        ' This shows the folder was derived from XDG_CONFIG_HOME, so the INI written above is the
        ' one the settings read.
        Assert.StartsWith(m_home, configuration.ApplicationDataFolder)
        Assert.Equal("Acme Windows", settings.Company)
        Assert.Equal(5.5, settings.TaxRate(1))
        Assert.Equal("State Tax", settings.TaxDescription(1))
        ' A rate without a description is shown as sales tax.
        Assert.Equal(1.25, settings.TaxRate(2))
        Assert.Equal("Sales Tax", settings.TaxDescription(2))
    End Sub

    <Fact>
    Public Sub AFilterSavedInOneSessionIsReadInTheNext()
        Dim configuration As New JwMidevioConfig()
        Dim iniPath As String = Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI")
        ' No MIDEVIO.INI is written first, so this session starts with no stored filters.
        Dim first As ISettings = Start(configuration)
        ' With no filters stored the Custom filter is created.
        Dim custom As IFilter = first.Filters("Custom")
        custom.Customer = "Smith"
        ' VB date literals are always month first, whatever the current culture, so this value
        ' does not depend on the machine's culture.
        custom.FromDate = #3/4/2024#
        custom.BuildingType = OrderEngine.BuildingTypes.Residential
        ' Save is called explicitly with the INI path. Only then can the next Start read the
        ' filter back.
        first.Filters.Save(iniPath)

        Dim again As IFilter = Start(configuration).Filters("Custom")

        Assert.Equal("Smith", again.Customer)
        Assert.Equal(#3/4/2024#, again.FromDate)
        Assert.Equal(OrderEngine.BuildingTypes.Residential, again.BuildingType)
    End Sub

    <Fact>
    Public Sub AFilterWhoseConstructionTypeAloneChangedIsSaved()
        Dim configuration As New JwMidevioConfig()
        Dim iniPath As String = Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI")
        ' The first session saves only the customer. The second session changes only the
        ' construction type and saves again.
        Dim first As ISettings = Start(configuration)
        first.Filters("Custom").Customer = "Smith"
        first.Filters.Save(iniPath)

        Dim second As ISettings = Start(configuration)
        second.Filters("Custom").ConstructionType = OrderEngine.ConstructionTypes.NewConstruction
        second.Filters.Save(iniPath)

        Dim again As IFilter = Start(configuration).Filters("Custom")

        ' The customer from the first save survives, so the second save merged its one change into
        ' the stored filter rather than replacing it.
        Assert.Equal("Smith", again.Customer)
        Assert.Equal(OrderEngine.ConstructionTypes.NewConstruction, again.ConstructionType)
    End Sub

    <Fact>
    Public Sub TheAutomaticUpdateDownloadTurnedOffStaysOffAfterARestart()
        Dim configuration As New JwMidevioConfig()
        Dim first As ISettings = Start(configuration)
        ' With no INI present, the automatic download defaults to True.
        Assert.True(first.AutoDownloadUpdates)
        first.AutoDownloadUpdates = False

        ' No Save is called here. The new instance can read False only if assigning the property
        ' already wrote it to the INI.
        Assert.False(Start(configuration).AutoDownloadUpdates)
    End Sub

    <Fact>
    Public Sub WritingNoKeyRemovesTheWholeSectionAndLeavesTheOthers()
        Dim configuration As New JwMidevioConfig()
        Dim iniPath As String = Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI")
        File.WriteAllText(iniPath, "[Company Info]" & vbLf & "Company=Acme Windows" & vbLf & "[SessionState]" & vbLf & "Open=J00001" & vbLf & "[Print]" & vbLf & "Copies=2" & vbLf)
        Dim settings As ISettings = Start(configuration)

        ' A Nothing value removes just that key. The check below shows the key is gone before the
        ' section is removed.
        settings.WriteProgramSetting("SessionState", "Open", Nothing)
        Assert.DoesNotContain("Open=", File.ReadAllText(iniPath))
        ' A Nothing key removes the whole [SessionState] section. The surrounding sections and
        ' their keys stay as they were.
        settings.WriteProgramSetting("SessionState", Nothing, Nothing)

        Dim ini As String = File.ReadAllText(iniPath)
        Assert.DoesNotContain("[SessionState]", ini)
        Assert.Contains("Company=Acme Windows", ini)
        Assert.Contains("Copies=2", ini)
    End Sub

End Class
