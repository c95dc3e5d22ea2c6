Option Strict On
Option Explicit On

Imports System.IO
Imports System.Xml
Imports Microsoft.Win32
Imports NLog
Imports NLog.Config

Namespace My
    
    Partial Friend Class MyApplication
        
        Private m_applicationIsRunningAsAdmin As Boolean? = Nothing
        Private m_autoUpdateController As QQAutoUpdateController
        Private m_catalogs As Dictionary(Of Guid, String) = Nothing
        Private m_userQQDirectory As String = String.Empty
        Private m_custNum As String = String.Empty
        Private m_catalogXml As XElement = Nothing

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = My.Forms.NotifyIconHost
        End Sub

        Private Shared m_logger As Logger = Nothing
        ReadOnly Property ApplicationIsRunningAsAdmin As Boolean
            Get
                If Not m_applicationIsRunningAsAdmin.HasValue Then
                    Dim identity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent
                    Dim principal As New System.Security.Principal.WindowsPrincipal(identity)
                    m_applicationIsRunningAsAdmin = principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
                End If

                Return m_applicationIsRunningAsAdmin.Value
            End Get
        End Property

        ReadOnly Property Catalogs() As Dictionary(Of Guid, String)
            Get
                Return Me.m_catalogs
            End Get
        End Property

        ReadOnly Property CustNum() As String
            Get
                Return Me.m_custNum
            End Get
        End Property

        ReadOnly Property UpdateFolder() As String
            Get
                If File.Exists(String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), m_userQQDirectory, "MIDEVIO.INI")) Then
                    Return IniReader.ReadIniString("Transfer", "UpdateFolder", String.Empty, String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), m_userQQDirectory, "MIDEVIO.INI"))
                Else
                    Return String.Empty
                End If
            End Get
        End Property
        Private m_updateFolder As String = Nothing

        ReadOnly Property CatalogXml() As XElement
            Get
                Return m_catalogXml
            End Get
        End Property

        ReadOnly Property NotifyIcon() As NotifyIconHost
            Get
                Return CType(Me.MainForm, NotifyIconHost)
            End Get
        End Property

        ReadOnly Property Language() As String
            Get
                If File.Exists(String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), m_userQQDirectory, "MIDEVIO.INI")) Then
                    Return IniReader.ReadIniString("UserInfo", "UICultureName", String.Empty, String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), m_userQQDirectory, "MIDEVIO.INI"))
                Else
                    Return Me.Culture.Name
                End If
            End Get
        End Property

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
            m_logger.Trace("Autoupdater shutdown")
        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ConfigurationItemFactory.Default.LayoutRenderers.RegisterDefinition("QuickQuoteAppDataFolder", GetType(AppDataFolderNLogLayout))
            ConfigurationItemFactory.Default.LayoutRenderers.RegisterDefinition("AutoUpdaterAppDataFolder", GetType(AppDataFolderNLogLayout))
            m_logger = LogManager.GetCurrentClassLogger

            m_logger.Trace("Autoupdater starting")

            Dim clp As New CommandLineParser(e.CommandLine)

            If clp.InvalidParametersFound Then
                m_logger.Trace("Invalid parameters found")
                e.Cancel = True
                Return
            Else
                m_userQQDirectory = "\Northwind\Quick Quote 2\"
            End If


            Const strResourceName As String = "catalogs.xml"
            Dim resFileName As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & "." & strResourceName

            Using fs As IO.Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("EltaVex.QuickQuote.QQAutoUpdater" & "." & strResourceName)
                Dim reader As XmlReader = XmlReader.Create(fs)
                m_catalogXml = XElement.Load(reader)
            End Using

            m_catalogs = New Dictionary(Of Guid, String)

            GetInstalledCatalogs()
            Me.MainForm = My.Forms.NotifyIconHost
            ' The clean command closes the form while it is made: the application then ends
            ' without showing it.
            If Me.MainForm.IsDisposed Then
                e.Cancel = True
                Return
            End If
            m_autoUpdateController = New QQAutoUpdateController(Me.MainForm)

        End Sub

        Private Sub GetInstalledCatalogs()
            Dim cd As CatalogData = Nothing
            Const regSubFolder As String = "\ELTAVEX\Quick Quote 2"
            Const regSubFolderWOW As String = "\Wow6432Node\ELTAVEX\Quick Quote 2"
            Dim regFolder As String = String.Empty
            Dim installFolder As String = String.Empty


            '' HKEY_LOCAL_MACHINE\Software\Wow6432Node\ELTAVEX\Quick Quote 2
            Dim catalogEntityName As String = String.Empty

            If Registry.GetValue("HKEY_LOCAL_MACHINE\Software" & regSubFolderWOW, "InstallPath", String.Empty) IsNot Nothing Then
                regFolder = "HKEY_LOCAL_MACHINE\Software" & regSubFolderWOW
            Else
                regFolder = "HKEY_LOCAL_MACHINE\Software" & regSubFolder
            End If

            m_logger.Trace("GetInstalledCatalogs:Begin checking for catalogs")
            For Each f As String In Directory.GetFiles(Registry.GetValue(regFolder, "InstallPath", String.Empty).ToString, "QQ??CatalogNET.dll", SearchOption.AllDirectories)
                cd = New CatalogData
                cd.FilePath = f
                Dim asmGuid As Guid = cd.AssemblyGuid

                Dim catEle As XElement = My.Application.CatalogXml.Elements("catalog").FirstOrDefault(Function(ele)
                                                                                                         Return String.Equals(ele.Attribute("assemblyguid").Value, asmGuid.ToString, StringComparison.OrdinalIgnoreCase)
                                                                                                     End Function)
                If catEle IsNot Nothing Then
                    If Not m_catalogs.Keys.Contains(asmGuid) Then
                        m_catalogs.Add(asmGuid, cd.Version.ToString)
                        m_logger.Trace("GetInstalledCatalogs::Added catalog " & f & " with version [" & cd.Version.ToString & "]")
                    End If
                Else
                    Dim fileName As String = Path.GetFileName(f)
                    Dim entityName As String = fileName.Substring(2, 2)

                    catEle = My.Application.CatalogXml.Elements("catalog").FirstOrDefault(Function(ele)
                                                                                              Return String.Equals(ele.Attribute("entity").Value, entityName, StringComparison.OrdinalIgnoreCase)
                                                                                          End Function)
                    If catEle IsNot Nothing Then
                        Dim aguid As String = catEle.Attribute("assemblyguid").Value
                        If Not m_catalogs.Keys.Contains(New Guid(aguid)) Then
                            m_catalogs.Add(New Guid(aguid), cd.Version.ToString)
                            m_logger.Trace("GetInstalledCatalogs::Added catalog " & f & " with version [" & cd.Version.ToString & "]")
                        End If
                    Else
                        m_logger.Warn("Could not find: " & f & "'s information in catalogXml")
                    End If
                End If
            Next
            m_logger.Trace("GetInstalledCatalogs:End checking for catalogs")
        End Sub

        Private Sub GetIniCatalogs()
            m_logger.Trace("GetIniCatalogs:Begin checking for catalogs")

            If File.Exists(String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), m_userQQDirectory, "MIDEVIO.INI")) Then
                Dim catalogNames As ArrayList = IniReader.GetINISectionNames(String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), m_userQQDirectory, "MIDEVIO.INI"))
                Dim catalogGuid As Guid = Guid.Empty

                For Each catalogName As String In catalogNames
                    If Guid.TryParse(catalogName, catalogGuid) Then
                        m_logger.Trace("GetIniCatalogs::Checking catalog " & catalogGuid.ToString)
                        If Not m_catalogs.ContainsKey(catalogGuid) Then
                            m_catalogs.Add(catalogGuid, "0.0.0.0")
                        End If
                    End If
                Next
            End If
            m_logger.Trace("GetIniCatalogs:End checking for catalogs")
        End Sub

        Private Sub GetLicenseCatalogs()
            m_logger.Trace("GetLicenseCatalogs:Begin checking for catalogs")

            If File.Exists(String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), m_userQQDirectory, "MIDEVIO.INI")) Then
                Dim ld As String = IniReader.ReadIniString("License", "LicenseData", String.Empty, String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), m_userQQDirectory, "MIDEVIO.INI"))
                If Not String.IsNullOrEmpty(ld) Then
                    Dim catalogCode As String = Nothing
                    Dim productLineCode As String = Nothing
                    Dim decodedLicData As Byte() = System.Convert.FromBase64String(ld)
                    Dim decodedLicString As String = System.Text.ASCIIEncoding.ASCII.GetString(decodedLicData)
                    Dim licenseXml As XDocument = XDocument.Parse(decodedLicString)

                    Dim licenseElement As XElement = licenseXml.Element("license")
                    Dim catalogsEle As XElement = licenseElement.Element("catalogs")
                    Dim catalogs As IEnumerable(Of XElement) = From c In catalogsEle.Descendants("catalog") Select c
                    Dim catalogData As CatalogData = Nothing

                    Dim catalogEle As XElement = Nothing
                    Dim catalogGuid As Guid = Nothing
                    For Each cel As XElement In catalogs
                        catalogEle = m_catalogXml.Descendants("catalog").FirstOrDefault(Function(ele)
                                                                                            Return String.Equals(ele.Attribute("entity").Value, cel.Attribute("catalogCode").Value.ToUpper)
                                                                                        End Function)
                        If catalogEle IsNot Nothing Then
                            catalogGuid = New Guid(catalogEle.Attribute("assemblyguid").Value)
                            m_logger.Trace("GetLicenseCatalogs::Checking catalog " & catalogGuid.ToString)
                            If Not m_catalogs.ContainsKey(catalogGuid) Then
                                m_catalogs.Add(catalogGuid, "0.0.0.0")

                            End If
                        End If
                        catalogEle = Nothing
                    Next
                End If
            End If
            m_logger.Trace("GetLicenseCatalogs:End checking for catalogs")
        End Sub


        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            m_logger.FatalException("Unhandled exception in " & Me.Info.AssemblyName, e.Exception)
            e.ExitApplication = True
        End Sub
    End Class


End Namespace
