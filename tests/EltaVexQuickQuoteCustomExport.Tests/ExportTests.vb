' Builds, once for the export collection, the program state the export screen works on, then
' drives single plug-ins against it. The ExportFixture constructor copies a fresh quotes database,
' writes Catalogs.ini and MIDEVIO.INI, and registers the settings, catalog manager and order
' engine in QQContainer. It then updates the database, saves a two-line order, reloads it and
' writes its ETX files, and starts a local web host, reached as the default web proxy, and a
' Python FTP server, reached through registered URI prefixes. Provider loads a plug-in, Export
' runs the export screen's calls, Answering clicks through dialogs, and Received reads what the
' order entry took.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.CustomExport
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports Xunit

''' <summary>
''' The program as the export screen finds it: the quotes database (a fresh copy of
''' build/app/qqdata.proto) with one saved order from the stand-in catalog, its ETX file written by
''' the QqeExporter, the plug-ins in CustomExport\ beside the program, and on this machine the web
''' host stand-in, reached through the web proxy as QuickQuote.exe.config names it, and an FTP
''' server, reached through WebRequest's prefix setting.
''' </summary>
Public Class ExportFixture
    Implements IDisposable

    ''' <summary>
    ''' Holds the database copy, the web host's folder and the FTP root; Dispose deletes it.
    ''' </summary>
    Public ReadOnly Home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The test's base folder, which holds Catalogs.ini, the CustomExport plug-ins and
    ''' ftpserver.py.
    ''' </summary>
    Public ReadOnly ProgramFolder As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly WebHostFolder As String = Path.Combine(Home, "webhost")
    ''' <summary>
    ''' The web host writes the orders its order entry takes here, and Received reads them back.
    ''' </summary>
    Public ReadOnly Orders As String = Path.Combine(WebHostFolder, "orders")
    Public ReadOnly FtpRoot As String = Path.Combine(Home, "ftp")
    Public ReadOnly FtpPort As Integer = FreePort()
    ''' <summary>
    ''' The saved order as the quote list reloads it; this is what the fixture's Export exports.
    ''' </summary>
    Public ReadOnly Quote As Interfaces.OrderEngine.IQuote
    Public ReadOnly EtxFiles As List(Of String)
    Private ReadOnly m_service As WebHost.Server
    Private ReadOnly m_ftp As Process
    Private ReadOnly m_engine As Interfaces.OrderEngine.IOrderEngine

    Public Sub New()
        Directory.CreateDirectory(Home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Home)
        Dim app As String = ProgramFolder
        ' Walks up from the program folder until an ancestor holds build/app/qqdata.proto, so that
        ' file must exist somewhere above.
        Do Until File.Exists(Path.Combine(app, "build", "app", "qqdata.proto"))
            ' TrimEnd drops a trailing separator, which BaseDirectory can carry, so
            ' GetDirectoryName yields the parent rather than the same folder.
            app = Path.GetDirectoryName(app.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        app = Path.Combine(app, "build", "app")
        Dim quotesDb As String = Path.Combine(Home, "qqdata.mdb")
        ' Each run starts from an unchanged copy of the prototype; File.Copy would fail on an
        ' existing file, which the fresh random home rules out.
        File.Copy(Path.Combine(app, "qqdata.proto"), quotesDb)
        File.WriteAllText(Path.Combine(ProgramFolder, "Catalogs.ini"), "[Catalogs]" & vbLf & "QQSI=1" & vbLf & "[QQSI]" & vbLf &
                          "AssemblyPath=" & Path.Combine(app, "QQSICatalogNET.dll") & vbLf & "DataPath=" & Path.Combine(app, "QQSI", "QQSI.mdb") & vbLf &
                          "DrawingsPath=" & Path.Combine(app, "QQSI", "Drawings") & vbLf)
        Dim configuration As New JwMidevioConfig()
        ' Sets the customer number that later tests expect in file names and the blocked list, and
        ' points the order engine at the copied database.
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"),
                          "[Company Info]" & vbLf & "CustNum=051797" & vbLf & "[Databases]" & vbLf & "MIDEVIOOrderEngineMDB=" & quotesDb & vbLf)
        ' The configuration is registered too, because the plug-in tests read the temp folder
        ' through QQContainer.Configuration.
        QQContainer.AddConfigObject(configuration)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
        Dim catalogManager As Interfaces.CatalogManager.ICatalogManager = New CatalogManager.CatalogManager(New CatalogManagerInitializationContext(settings))
        catalogManager.InitializeObject(settings, Nothing)
        QQContainer.AddCatalogManagerObject(catalogManager)
        ' The order engine is registered in QQContainer before its databases are opened.
        m_engine = New OrderEngine.MIDEVIOOrderEngine()
        QQContainer.AddOrderEngineObject(m_engine)
        m_engine.OpenDatabases()
        ' UpdateAsync works in the background, and either completion or an error sets the event.
        ' The wait gives up after two minutes, and the constructor goes on in every case.
        Using updater As Interfaces.OrderEngine.IDatabaseUpdater = m_engine.GetQuoteDbUpdater(), done As New Threading.ManualResetEvent(False)
            AddHandler updater.StatusCompleted, Sub(sender, e) done.Set()
            AddHandler updater.StatusError, Sub(sender, e) done.Set()
            updater.UpdateAsync()
            done.WaitOne(TimeSpan.FromMinutes(2))
        End Using

        Dim catalog As Interfaces.CatalogManager.ICatalog = catalogManager.Catalogs(0)
        ' The first entity of the first catalog is used for the quote settings and both details.
        Dim entity As String = catalog.Entities(0).EntityID
        Dim order As Interfaces.OrderEngine.IQuote = m_engine.Quotes.Add(SoldName:="Ann Smith", SoldAddress:="1 Main St", SoldCity:="Springfield", SoldState:="IL", SoldZip:="62701", Reference:="Kitchen")
        order.Status = "O"
        order.Comments = "Call before delivery"
        order.QuoteSettings.Add(catalog.CatalogConfig.CatalogID, String.Empty, entity, String.Empty, 0, 0, 0, 0, String.Empty)
        For lineNumber As Integer = 1 To 2
            Dim detail As Interfaces.OrderEngine.IDetail = order.Details.NewDetail(String.Empty, 0, lineNumber, 0, catalog.CatalogConfig.CatalogID, entity, Nothing, Nothing,
                                                                                     "Z", If(lineNumber = 1, "Door", "Window"), "G" & lineNumber)
            detail.Quantity = lineNumber
            detail.QtyListPrice = 100 * lineNumber
            detail.BaseListPrice = 100
            order.Details.Add(detail)
        Next
        order.Save()
        ' The export screen exports the quotes as the quote list loads them.
        m_engine.Quotes.LoadQuotes()
        ' The reloaded copy, looked up by quote number, is the one every provider exports.
        Quote = m_engine.Quotes(order.QuoteNumber)
        ' The export screen writes the ETX files into the temp folder for the providers that need them.
        EtxFiles = New UIManager.QuoteExport.QqeExporter({Quote}).ExportToEtxFiles(configuration.ApplicationTempFolder, False, False)

        ' The stand-ins on this machine, where the code's addresses lead.
        Dim servicePort As Integer = FreePort()
        ' Serves WebHostFolder on a free local port.
        m_service = New WebHost.Server(servicePort, WebHostFolder)
        ' Every WebRequest without a proxy of its own now goes to the local web host, which
        ' answers for the hosts the code calls.
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", servicePort)
        ' The xa folder must exist for the upload that one test reads back from FtpRoot/xa.
        Directory.CreateDirectory(Path.Combine(FtpRoot, "xa"))
        ' The FTP server is a Python script that takes its port and root as arguments; the paths
        ' are quoted in case they contain spaces.
        m_ftp = Process.Start("/usr/bin/python3", String.Format("""{0}"" {1} ""{2}""", Path.Combine(ProgramFolder, "ftpserver.py"), FtpPort, FtpRoot))
        ' Requests under each prefix are redirected to the local FTP port, with their paths kept,
        ' through Redirect.
        For Each prefix As String In {"ftp://ftp.example/", "ftp://ftp.orders.example/"}
            WebRequest.RegisterPrefix(prefix, New Redirect("ftp://127.0.0.1:" & FtpPort))
        Next
        ' Polls the FTP port every 200 ms until a connection succeeds; after 20 seconds the When
        ' filter stops catching, and the SocketException fails the fixture.
        Dim deadline As Date = Now.AddSeconds(20)
        Do
            Try
                Using client As New Sockets.TcpClient("127.0.0.1", FtpPort)
                End Using
                Exit Do
            Catch ex As Sockets.SocketException When Now < deadline
                Threading.Thread.Sleep(200)
            End Try
        Loop
    End Sub

    Private Shared Function FreePort() As Integer
        ' Port 0 asks the system for any free port, and the listener is stopped again once its
        ' number has been read.
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    ''' <summary>Sends the requests for one of the code's hosts to the stand-in on this machine.</summary>
    Private NotInheritable Class Redirect
        Implements IWebRequestCreate
        Private ReadOnly m_target As String
        Public Sub New(target As String)
            m_target = target
        End Sub
        Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
            ' Keeps the request's path and query but replaces scheme, host and port with the
            ' target's, so /file.txt under a registered prefix goes to the same path on the local
            ' FTP port.
            Return WebRequest.CreateDefault(New Uri(m_target & uri.PathAndQuery))
        End Function
    End Class

    ''' <summary>Creates the plug-in as the export screen does, through 023's loader.</summary>
    Public Function Provider(name As String, typeName As String) As IExportProvider
        ' Loads QuickQuote.CustomExport.<name>.dll from CustomExport, and typeName picks the
        ' provider class within it.
        Return UIManager.CustomExportFunctions.CreateExportProvider(Path.Combine(ProgramFolder, "CustomExport", "QuickQuote.CustomExport." & name & ".dll"), typeName)
    End Function

    ''' <summary>
    ''' Drives the plug-in as the export screen does (029 RunCustomExportProviderExportMethod) after
    ''' it read its saved properties; returns what EndQuote and EndExport answered.
    ''' </summary>
    Public Function Export(provider As IExportProvider, Optional saved As StringDictionary = Nothing) As ExportResultTypes()
        ' The saved properties are read first; when none are given, an empty dictionary is passed
        ' instead of Nothing.
        provider.ReadProperties(If(saved, New StringDictionary()))
        If provider.ExportProviderType = ExportProviderTypes.Custom AndAlso provider.IsEtxFileNeeded Then
            ' Passes a copy, so a provider that changes its list leaves the fixture's EtxFiles
            ' intact.
            provider.EtxFileNames = New List(Of String)(EtxFiles)
            ' The second ReadProperties adds the FTP server name and mail address on top of the
            ' properties read before.
            provider.ReadProperties(New StringDictionary From {{"JWFTPServerName", String.Empty}, {"JWEmailAddress", "orders@example.test"}})
        End If
        provider.StartExport(QQContainer.Settings.CustNum)
        provider.StartQuote(Quote)
        ' Providers of this type get each ETX file together with the host details of the entity
        ' that file names.
        If provider.ExportProviderType = ExportProviderTypes.EltaVexProductSystems Then
            For Each etxFile As String In EtxFiles
                Dim catalogId As Guid, key As String = Nothing
                ' The catalog ID and entity key come back from the ETX file through ByRef
                ' arguments.
                UIManager.QuoteFunctions.GetEntityFromEtxFile(etxFile, catalogId, key)
                Dim entity As Interfaces.CatalogManager.IEntity = QQContainer.CatalogManager.Catalogs(catalogId).Entities(key)
                ' The port is passed as 0, and the proxy comes from the settings.
                provider.AddEtxFileForJwExport(etxFile, entity.HostIP, 0, entity.HostPath, entity.HostUserID, entity.HostPassword, QQContainer.Settings.ProxyServer)
            Next
        End If
        For Each detail As Interfaces.OrderEngine.IDetail In Quote.Details
            provider.StartLineItem(detail)
            provider.EndLineItem()
        Next
        ' Both results are returned, so a test can tell a failed quote from a failed export, as
        ' the failed upload test does.
        Dim quoteResult As ExportResultTypes = provider.EndQuote()
        Return {quoteResult, provider.EndExport()}
    End Function

    ''' <summary>Answers the dialogs that the job shows with the given button, as a user would; shown gets their texts.</summary>
    Public Shared Function Answering(Of T)(reply As String, job As Func(Of T), Optional folder As String = Nothing, Optional shown As List(Of String) = Nothing) As T
        ' Uses the same timer approach as SavingAs: ticks every 200 ms are handled while the job's
        ' modal dialogs pump messages.
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           Dim controls As List(Of Control) = Descendants(form)
                                           ' Mono's folder browser is found by its tree's type
                                           ' name, and its dialog comes from the tree's private
                                           ' parentDialog field.
                                           Dim tree As Control = controls.FirstOrDefault(Function(c) c.GetType().Name = "FolderBrowserTreeView")
                                           If tree IsNot Nothing Then
                                               ' Mono's folder browser: the folder is chosen as a click in its tree chooses it.
                                               Dim dialog As Object = tree.GetType().GetField("parentDialog", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(tree)
                                               ' Nothing is set when the caller gives no folder.
                                               DirectCast(dialog, FolderBrowserDialog).SelectedPath = folder
                                           End If
                                           ' Texts are compared with & removed, so an access-key
                                           ' marker as in &Yes still matches Yes.
                                           Dim button As Button = controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = reply)
                                           If button Is Nothing Then Continue For
                                           ' The answered form's label texts are collected before
                                           ' the click closes it; shown may be Nothing, in which
                                           ' case nothing is collected.
                                           shown?.AddRange(controls.OfType(Of Label)().Select(Function(l) l.Text))
                                           button.PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            Return job()
        End Using
    End Function

    ''' <summary>
    ''' Depth-first: each child is followed by all of its own descendants.
    ''' </summary>
    Private Shared Function Descendants(parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each child As Control In parent.Controls
            all.Add(child)
            all.AddRange(Descendants(child))
        Next
        Return all
    End Function

    ''' <summary>The orders that the order entry of the web host stand-in has taken.</summary>
    Public Function Received() As String()
        ' With no orders folder the web host has taken no order, so an empty array keeps the
        ' before-and-after counts comparable.
        If Not Directory.Exists(Orders) Then Return {}
        Return Directory.GetFiles(Orders).Select(Function(f) File.ReadAllText(f)).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The FTP process, web host and order engine are stopped before the files they used are
        ' removed.
        m_ftp.Kill()
        m_service.Dispose()
        DirectCast(m_engine, IDisposable).Dispose()
        EtxFiles.ForEach(AddressOf File.Delete)
        File.Delete(Path.Combine(ProgramFolder, "Catalogs.ini"))
        ' The ini written by the line-records test is removed here, because the plug-in folder is
        ' shared by the whole collection.
        File.Delete(Path.Combine(ProgramFolder, "CustomExport", "DALTETECExportLib.ini"))
        Directory.Delete(Home, True)
    End Sub
End Class

''' <summary>The export tests share one program, its quotes and its stand-ins.</summary>
<CollectionDefinition("export")>
Public Class ExportCollection
    Implements ICollectionFixture(Of ExportFixture)
End Class

''' <summary>
''' xUnit creates one ExportFixture for every class in this collection before the first test and
''' disposes it after the last. It runs those tests one at a time, so all of them share the same
''' quote and servers.
''' </summary>
<Collection("export")>
Public Class ExportTests

    Private ReadOnly m As ExportFixture

    Public Sub New(fixture As ExportFixture)
        m = fixture
    End Sub

    <Fact>
    Public Sub WeldeRioCopiesTheEtxFilesUnderTheVendorCodeAndSendsThemToTheOrderEntry()
        ' The folder reaches the plug-in as the saved DalverenExportPath property.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(m.Home, "welderio")).FullName
        Dim sent As Integer = m.Received().Length

        Dim results As ExportResultTypes() = m.Export(m.Provider("WeldeRio", "EltaVex.QuickQuote.CustomExport.WeldeRio.SW84ExportProvider"),
                                                    New StringDictionary From {{"DalverenExportPath", folder}})

        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Successful}, results)
        Dim etx As String = File.ReadAllText(m.EtxFiles.Single())
        ' The copy is named with the configured customer number and an underscore in front of the
        ' ETX file name, and its text must match the ETX.
        Assert.Equal(etx, File.ReadAllText(Path.Combine(folder, "051797_" & Path.GetFileName(m.EtxFiles.Single()))))
        Assert.Equal(sent + 1, m.Received().Length)
        ' The order entry received the same ETX text.
        Assert.Contains(etx, m.Received())
    End Sub

    <Fact>
    Public Sub ABlockedCustomersOrderIsNotSentToTheOrderEntry()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(m.Home, "blocked")).FullName
        Dim blocked As String = Path.Combine(m.WebHostFolder, "blocked.txt")
        ' A blocked-list line for the configured customer number, with its message, placed in the
        ' web host's folder.
        File.WriteAllText(blocked, "051797|2024-03-01|Orders are on hold: please call the credit desk." & vbLf)
        Dim sent As Integer = m.Received().Length
        Dim shown As New List(Of String)

        Try
            ' OK dismisses the message the plug-in shows, and shown collects its text; the results
            ' are not checked.
            ExportFixture.Answering("OK", Function() m.Export(m.Provider("WeldeRio", "EltaVex.QuickQuote.CustomExport.WeldeRio.SW84ExportProvider"),
                                                              New StringDictionary From {{"DalverenExportPath", folder}}), shown:=shown)
        Finally
            ' Removed in Finally, so the customer is not left blocked for later tests.
            File.Delete(blocked)
        End Try

        Assert.Equal(sent, m.Received().Length)
        Assert.Contains("The file could not be sent to EltaVex.", shown)
    End Sub

    <Fact>
    Public Sub ElneTecCopiesTheEtxFilesIntoTheFolderChosenForTheQuote()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(m.Home, "elnetec")).FullName

        ' The folder argument becomes the folder browser's selection before OK is clicked.
        Dim results As ExportResultTypes() = ExportFixture.Answering("OK", Function() m.Export(m.Provider("ElneTec", "EltaVex.QuickQuote.CustomExport.ElneTec.ExportProvider")), folder)

        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Successful}, results)
        ' The copy's name puts the quote number and an underscore in front of the ETX file name.
        Assert.Equal(File.ReadAllText(m.EtxFiles.Single()), File.ReadAllText(Path.Combine(folder, m.Quote.QuoteNumber & "_" & Path.GetFileName(m.EtxFiles.Single()))))
    End Sub

    <Fact>
    Public Sub JWDesignCenterUploadsTheMergedEtxToTheCustomersFolder()
        Dim results As ExportResultTypes() = m.Export(m.Provider("JWDesignCenter", "EltaVex.QuickQuote.CustomExport.JWDesignCenter.ExportProvider"))

        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Successful}, results)
        Dim name As String = Path.GetFileName(m.EtxFiles.Single())
        ' The upload lands in FtpRoot/xa under the ETX name with its first character replaced by
        ' X.
        Dim uploaded As String = File.ReadAllText(Path.Combine(m.FtpRoot, "xa", "X" & name.Substring(1)))
        Dim etx As String = File.ReadAllText(m.EtxFiles.Single())
        ' The upload holds the ETX up to its own EOF record, followed by a fresh EOF record with
        ' count 1.
        Assert.StartsWith(etx.Substring(0, etx.IndexOf("EOF|")), uploaded)
        Assert.EndsWith("EOF|End of File Export|1|" & Environment.NewLine, uploaded)
    End Sub

    <Fact>
    Public Sub JWDesignCenterIsOfferedOnlyToTheCustomersItServes()
        ' Lists the names of the providers offered to a given customer number.
        Dim names = Function(customer As String) UIManager.CustomExportFunctions.GetCustomExportProviderInfoList(customer).Select(Function(p) p.Name).ToList()

        ' The offer is expected for 51797, the configured number without its leading zero, but not
        ' for 051798, which gets another provider.
        Assert.Contains("EltaVex Design Center", names("51797"))
        Assert.DoesNotContain("EltaVex Design Center", names("051798"))
        Assert.Contains("Talmelio", names("051798"))
    End Sub

    <Fact>
    Public Sub TalmelioUploadsTheOrderHeaderThenSendsTheEtxToTheOrderEntry()
        Dim sent As Integer = m.Received().Length

        Dim results As ExportResultTypes() = m.Export(m.Provider("Talmelio", "EltaVex.QuickQuote.CustomExport.Talmelio.ExportProvider"))

        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Successful}, results)
        ' The header record alone: quick-add (Z) lines, from another maker, get no D record.
        Dim header As String() = File.ReadAllLines(Path.Combine(m.FtpRoot, m.Quote.QuoteNumber & ".txt")).Single().Split("~"c)
        ' The header fields are split on ~; the first two are the quote number and the record type
        ' H.
        Assert.Equal({m.Quote.QuoteNumber, "H"}, header.Take(2))
        Assert.Equal("Call before delivery", header(6))
        ' No customer discount: its field stays empty, so the later fields keep their places.
        Assert.Equal({"", "1", m.Quote.QuoteDate.ToString("MMddyy")}, header.Skip(7).Take(3))
        ' Exactly one order reached the web host.
        Assert.Equal(sent + 1, m.Received().Length)
    End Sub

    <Fact>
    Public Sub TalmelioReportsAFailedUploadAndSendsNothingToTheOrderEntry()
        ' The order server refuses the file: a folder stands where it would be written.
        Dim target As String = Path.Combine(m.FtpRoot, m.Quote.QuoteNumber & ".txt")
        ' Any file an earlier test uploaded is removed, so the folder can take its place.
        File.Delete(target)
        Directory.CreateDirectory(target)
        Dim sent As Integer = m.Received().Length
        Dim results As ExportResultTypes()

        Try
            results = m.Export(m.Provider("Talmelio", "EltaVex.QuickQuote.CustomExport.Talmelio.ExportProvider"))
        Finally
            ' Removed in Finally, so later uploads to this name can succeed.
            Directory.Delete(target)
        End Try

        ' EndQuote still succeeds; the failure shows up in EndExport, and no order reaches the web
        ' host.
        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Failed}, results)
        Assert.Equal(sent, m.Received().Length)
    End Sub

    <Fact>
    Public Sub DaltetecUploadsTheLineRecordsToTheDealerThenSendsTheEtxWhenTheUserAgrees()
        ' Points the plug-in's FTP upload at the local server, with fixed credentials.
        File.WriteAllText(Path.Combine(m.ProgramFolder, "CustomExport", "DALTETECExportLib.ini"),
                          "[DALTETECExportFTP]" & vbLf & "Server=127.0.0.1" & vbLf & "Port=" & m.FtpPort & vbLf & "User=dealer" & vbLf & "Password=dealer" & vbLf)
        Dim sent As Integer = m.Received().Length

        ' Yes agrees to send the ETX after the upload.
        Dim results As ExportResultTypes() = ExportFixture.Answering("Yes", Function() m.Export(m.Provider("DALTETEC", "EltaVex.QuickQuote.CustomExport.DALTETEC.DALTETECExportProvider")))

        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Successful}, results)
        Dim records As String() = File.ReadAllLines(Path.Combine(m.FtpRoot, "daltetec.txt"))
        Assert.Equal({"L,1,N,", "L,2,N,"}, records.Where(Function(r) r.StartsWith("L,")).Select(Function(r) r.Substring(0, 6)))
        Assert.Equal(2, records.Count(Function(r) r.StartsWith("J,")))
        Assert.Equal(sent + 1, m.Received().Length)
    End Sub
End Class
