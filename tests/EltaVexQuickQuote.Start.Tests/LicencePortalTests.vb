Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports Xunit

''' <summary>
''' With no licence the setup wizard of the start asks the licence portal, through the web proxy
''' where the web host stand-in listens: the refusal reaches the wizard, and the start goes
''' no further.
''' </summary>
Public Class LicencePortalTests
    Implements IDisposable

    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly m_catalogsIni As String = Path.Combine(Path.GetDirectoryName(GetType(CatalogManagerInitializationContext).Assembly.Location), "Catalogs.ini")
    Private ReadOnly m_server As Process

    Public Sub New()
        Directory.CreateDirectory(m_home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
        File.Copy(Path.Combine(StartTests.ProgramFolder(), "Catalogs.ini"), m_catalogsIni, True)
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", port)
        m_server = Process.Start(New ProcessStartInfo("mono", "WebHost.exe " & port) With {.UseShellExecute = False, .WorkingDirectory = StartTests.ProgramFolder()})
        ' The stand-in listens once it has made its certificate.
        Do
            Try
                Using client As New Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As Sockets.SocketException When Not m_server.HasExited
                Threading.Thread.Sleep(200)
            End Try
        Loop
        ' Mono keeps the certificate store that the process used first (an earlier test's session):
        ' the stand-in's authority is trusted there too, as the stand-in trusts it in its own.
        Mono.Security.X509.X509StoreManager.NewCurrentUser.TrustedRoot.Import(New Mono.Security.X509.X509Certificate(File.ReadAllBytes(Path.Combine(m_home, "WebHost", "ca.cer"))))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_server.Kill()
        m_server.WaitForExit()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        File.Delete(m_catalogsIni)
        Directory.Delete(m_home, True)
    End Sub

    <Fact>
    Public Sub ThePortalsRefusalReachesTheWizardAndTheStartStops()
        Dim configuration As New JwMidevioConfig()
        QQContainer.AddConfigObject(configuration)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
        Dim manager As Interfaces.CatalogManager.ICatalogManager = New CatalogManager.CatalogManager(New CatalogManagerInitializationContext(settings))
        manager.InitializeObject(settings, Nothing)
        QQContainer.AddCatalogManagerObject(manager)
        ' Welcome, Next to the licence source (the portal), Next to the portal's page, ask it, wait.
        Dim status As String = String.Empty
        Dim nextEnabled As Boolean = True
        Dim tick As Integer = 0
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim wizard As Form = Application.OpenForms.OfType(Of UserInterface.FSetup)().FirstOrDefault()
                                   If wizard Is Nothing OrElse Not wizard.Visible Then Return
                                   Dim find = Function(name As String) wizard.Controls.Find(name, True)(0)
                                   tick += 1
                                   If tick <= 2 Then
                                       CType(find("uxNavigationNextButton"), Button).PerformClick()
                                   ElseIf tick = 3 Then
                                       find("uxUserNameTextBox").Text = "dealer"
                                       CType(find("uxGetLicenseFromPortalButton"), Button).PerformClick()
                                   Else
                                       status = find("uxPortalStatusLabel").Text
                                       nextEnabled = find("uxNavigationNextButton").Enabled
                                       If status.Contains("(403)") OrElse tick > 600 Then
                                           timer.Stop()
                                           wizard.Close()
                                       End If
                                   End If
                               End Sub
        timer.Start()

        Assert.False(New UserInterface.FSetup().RunWizard())
        timer.Dispose()
        Assert.Contains("(403) Forbidden", status)
        Assert.False(nextEnabled)
    End Sub

End Class
