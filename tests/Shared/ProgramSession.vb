Imports System.IO
Imports System.Reflection
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty

''' <summary>
''' The program as StartUp.InitializeContainer (012) builds it and MyApplication_Startup goes on to
''' FMain, on a fresh user folder, the setup wizard aside: the session begins behind the licence
''' check, with what a finished wizard leaves (the quotes database copied from its template, the
''' folders, customer number and station ID set) and the installed stand-in catalog enabled as a
''' licence that permits it enables it. The start's own steps run through StartUp itself.
''' Windows that the start or a test opens are answered with WhenShown.
''' </summary>
Public Class ProgramSession
    Implements IDisposable

    Public ReadOnly Home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly App As String
    Public ReadOnly Settings As Interfaces.ISettings
    Public ReadOnly CatalogManager As ICatalogManager
    Public ReadOnly OrderEngine As IOrderEngine
    Public Main As Form
    ''' <summary>The web host stand-in (stubs/WebHost) and its folder: orders, blocked.txt, prices.txt …</summary>
    Public ReadOnly WebHost As Global.WebHost.Server
    Public ReadOnly WebHostFolder As String = Path.Combine(Home, "webhost")
    ''' <summary>What the start steps returned (False: the start stopped).</summary>
    Public Started As Boolean
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly m_oldRegistry As String = Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH")
    Private ReadOnly m_catalogsIni As String = Path.Combine(Path.GetDirectoryName(GetType(CatalogManagerInitializationContext).Assembly.Location), "Catalogs.ini")
    Private ReadOnly m_startUp As Type

    ''' <param name="login">Answers the login window that the start shows.</param>
    ''' <param name="showMain">Goes on past the start to the registration reminder and FMain.</param>
    ''' <param name="register">Answers the registration window that the reminder opens.</param>
    ''' <param name="ini">The user's MIDEVIO.INI as it stands before the start reads it.</param>
    Public Sub New(Optional login As Action(Of Form) = Nothing, Optional register As Action(Of Form) = Nothing, Optional showMain As Boolean = True, Optional ini As String = Nothing)
        Dim folder As String = Path.GetDirectoryName(GetType(ProgramSession).Assembly.Location)
        Do Until File.Exists(Path.Combine(folder, "build", "app", "QuickQuote.exe"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        App = Path.Combine(folder, "build", "app")
        m_startUp = Assembly.LoadFrom(Path.Combine(App, "QuickQuote.exe")).GetType("EltaVex.QuickQuote.StartUp")
        Directory.CreateDirectory(Home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Home)
        ' Mono's file dialogs remember their folder and recent names across runs (~/.mono/mwf_config).
        GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig").GetMethod("RemoveClass").Invoke(Nothing, {"FileDialog"})
        File.Copy(Path.Combine(App, "Catalogs.ini"), m_catalogsIni, True)

        ' The web hosts that the program calls, through the proxy that QuickQuote.exe.config names:
        ' the stand-in, here on a port of its own; the process-wide settings of InitializeContainer,
        ' but for its idle time of 0, on which Mono's connection scheduler of each session's proxy
        ' keeps spinning (three cores after a few sessions, so that later tests time out).
        Dim port As Integer = FreePort()
        WebHost = New Global.WebHost.Server(port, WebHostFolder)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("127.0.0.1", port)
        Net.ServicePointManager.MaxServicePointIdleTime = 5000
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
        Net.ServicePointManager.ServerCertificateValidationCallback = CType([Delegate].CreateDelegate(GetType(Net.Security.RemoteCertificateValidationCallback), m_startUp.GetMethod("AcceptAllCertifications")), Net.Security.RemoteCertificateValidationCallback)

        Dim configuration As New JwMidevioConfig()
        If ini IsNot Nothing Then File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"), ini)
        QQContainer.AddConfigObject(configuration)
        Dim midevio As New JwMidevioSettings()
        midevio.InitializeObject(configuration)
        Settings = midevio
        QQContainer.AddSettingsObject(Settings)
        ' The program's logging (build/app/NLog.config), into the file that the program writes.
        Dim program As Assembly = m_startUp.Assembly
        NLog.Config.ConfigurationItemFactory.Default.LayoutRenderers.RegisterDefinition("QuickQuoteAppDataFolder", program.GetType("EltaVex.QuickQuote.AppDataFolderNLogLayout"))
        NLog.LogManager.Configuration = New NLog.Config.XmlLoggingConfiguration(Path.Combine(App, "NLog.config"))
        CType(NLog.LogManager.Configuration.FindTargetByName("file"), NLog.Targets.FileTarget).FileName = Path.Combine(configuration.ApplicationDataFolder, "QuickQuote.exe.log")
        NLog.LogManager.ReconfigExistingLoggers()
        QuickQuoteLogFunctions.EnableLogging(ErrorLoggingLevel.Info)
        m_startUp.GetField("mLogger", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, NLog.LogManager.GetLogger("EltaVex.QuickQuote.StartUp"))
        CatalogManager = New Global.EltaVex.QuickQuote.CatalogManager.CatalogManager(New CatalogManagerInitializationContext(midevio))
        CatalogManager.InitializeObject(Settings, Nothing)
        QQContainer.AddCatalogManagerObject(CatalogManager)
        OrderEngine = New Global.EltaVex.QuickQuote.OrderEngine.MIDEVIOOrderEngine()
        QQContainer.AddOrderEngineObject(OrderEngine)

        ' Behind the licence check: what the finished setup wizard leaves, and the catalogs enabled
        ' as CatalogManager.EnableCatalogs enables the ones that a licence permits.
        Dim quotesDb As String = Path.Combine(configuration.ApplicationDataFolder, "qqdata.mdb")
        File.Copy(Path.Combine(App, "qqdata.proto"), quotesDb, True)
        Settings.MIDEVIOOrderEngineMDB = quotesDb
        For Each name As String In {"Archive", "Export", "Import"}
            Directory.CreateDirectory(Path.Combine(Home, name))
        Next
        Settings.ArchiveFolder = Path.Combine(Home, "Archive")
        Settings.ExportFolder = Path.Combine(Home, "Export")
        Settings.ImportFolder = Path.Combine(Home, "Import")
        Settings.CustNum = "C1001"
        Settings.SiteID = "ST1"
        ' The installer's key, where the updater that the program starts finds the install folder:
        ' in Mono's registry of the session (MONO_REGISTRY_PATH, read by the processes it starts).
        Dim installKey As String = Path.Combine(Home, "registry", "LocalMachine", "software", "wow6432node", "eltavex", "quick quote 2")
        Directory.CreateDirectory(installKey)
        File.WriteAllText(Path.Combine(installKey, "values.xml"), New XElement("values", New XElement("value", New XAttribute("name", "InstallPath"), New XAttribute("type", "string"), App)).ToString())
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Home, "registry"))
        For Each catalog As ICatalog In CatalogManager.Catalogs
            catalog.GetType().GetProperty("Enabled", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(catalog, True)
            CallByName(catalog, "InitializeProductLines", CallType.Method, CatalogManager.License)
            catalog.InitializeDiscounts(False, CatalogManager.License)
            catalog.CatalogSettings.Visible = True
        Next

        ' The start's steps after the wizard, in InitializeContainer's order. A new quotes database
        ' is brought up to date as a user does: Update, then Continue.
        Dim updating As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler updating.Tick,
            Sub()
                For Each window As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType().Name = "FUpdateDatabase").ToList()
                    If Find(Of Button)(window, "uxUpdateButton").Visible AndAlso Not Find(Of ProgressBar)(window, "uxProgressBar").Visible Then
                        Find(Of Button)(window, "uxUpdateButton").PerformClick()
                    ElseIf Not Find(Of Button)(window, "uxUpdateButton").Visible AndAlso Find(Of Button)(window, "uxCloseButton").Enabled Then
                        Find(Of Button)(window, "uxCloseButton").PerformClick()
                    End If
                Next
            End Sub
        updating.Start()
        WhenShown("FLogin", If(login, Sub(window)
                                          window.Controls.Find("uxUserNameComboBox", True)(0).Text = "Tester"
                                          CType(window.Controls.Find("uxOkButton", True)(0), Button).PerformClick()
                                      End Sub))
        Started = CBool(StartStep("InitializeOrderEngine", False, False, OrderEngine)) AndAlso
                  CBool(StartStep("InitializeDrawingManager", configuration, CatalogManager)) AndAlso
                  CBool(StartStep("UpdateDataBases")) AndAlso
                  CBool(StartStep("ValidateCatalogManager", False, CatalogManager, Settings, Nothing, Nothing)) AndAlso
                  CBool(StartStep("InitializeAttributer", False, False, Settings))
        If Started Then
            StartStep("ValidateSiteID", Settings, configuration)
            StartStep("ValidateEntity", CatalogManager, configuration)
        End If
        updating.Dispose()
        Settings.WriteProgramSetting("SessionState", Nothing, Nothing)
        If Not (Started AndAlso showMain) Then Return

        ' MyApplication_Startup: the registration reminder (Continue opens the registration
        ' window), then FMain as the main form.
        WhenShown("Continue", Sub(task) ButtonWithText(task, "Continue").PerformClick())
        WhenShown("FRegistrationInfo", If(register, Sub(window) Find(Of Button)(window, "uxCloseButton").PerformClick()))
        Using reminder As New UserInterface.FRegistrationInfo
            If reminder.ShowUserRegistration(False) Then reminder.ShowDialog()
        End Using
        Main = New UserInterface.FMain
        Main.Show()
        Application.DoEvents()
    End Sub

    Private Function StartStep(name As String, ParamArray arguments As Object()) As Object
        Try
            Return m_startUp.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, arguments)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            open.Dispose()
        Next
        DirectCast(OrderEngine, IDisposable).Dispose()
        WebHost.Dispose()
        DirectCast(CatalogManager, IDisposable).Dispose()
        File.Delete(m_catalogsIni)
        NLog.LogManager.Configuration = Nothing
        ' The updaters that the program started, ended by their process ids, and what they leave:
        ' the copy in the temp folder and, when ended so, the pipe of their single instance (Mono's
        ' Visual Basic run-time: CoreFxPipe_<user><module version id, its first ten digits>).
        For Each updater As Process In Updaters()
            Try
                updater.Kill()
            Catch ex As ComponentModel.Win32Exception
            End Try
            updater.WaitForExit()
        Next
        File.Delete(Path.Combine(Path.GetTempPath(), "CoreFxPipe_" & Environment.UserName & Assembly.LoadFrom(Path.Combine(App, "QQAutoUpdate.exe")).ManifestModule.ModuleVersionId.ToString("N").Substring(0, 10)))
        Dim copy As String = Path.Combine(Path.GetTempPath(), "QQAutoUpdate")
        If Directory.Exists(copy) Then Directory.Delete(copy, True)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", m_oldRegistry)
        Directory.Delete(Home, True)
    End Sub

    ''' <summary>A port of this machine that nothing listens on.</summary>
    Public Shared Function FreePort() As Integer
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>The updaters (QQAutoUpdate.exe) that the program started from this process.</summary>
    Public Shared Function Updaters() As Process()
        Dim own As Integer = Process.GetCurrentProcess().Id
        Return Process.GetProcesses().Where(
            Function(running)
                Try
                    Dim stat As String = File.ReadAllText($"/proc/{running.Id}/stat")
                    Return CInt(stat.Substring(stat.LastIndexOf(")"c) + 2).Split(" "c)(1)) = own AndAlso File.ReadAllText($"/proc/{running.Id}/cmdline").Contains("QQAutoUpdate.exe")
                Catch ex As IOException
                    Return False
                End Try
            End Function).ToArray()
    End Function

    ''' <summary>
    ''' Runs answer on the window of the given type name (or with a button of that text) as soon as
    ''' it is the last one shown, from the message loop that is running then (a dialog's own).
    ''' </summary>
    Public Shared Sub WhenShown(typeOrButton As String, answer As Action(Of Form))
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim open As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                If open IsNot Nothing AndAlso (open.GetType().Name = typeOrButton OrElse ButtonWithText(open, typeOrButton) IsNot Nothing) Then
                    timer.Stop()
                    timer.Dispose()
                    answer(open)
                End If
            End Sub
        timer.Start()
    End Sub

    Public Shared Function ButtonWithText(parent As Control, text As String) As Button
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text = text Then Return CType(child, Button)
            Dim inner As Button = ButtonWithText(child, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Public Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).First(), T)
    End Function

    ''' <summary>The text that a message box shows (Mono's message box paints it itself).</summary>
    Public Shared Function MessageText(box As Form) As String
        Dim field As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field Is Nothing, box.Text, CStr(field.GetValue(box)))
    End Function

    ''' <summary>Pumps the message loop until the condition holds or the time is up.</summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 60) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function
End Class
