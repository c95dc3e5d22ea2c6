' Checks three things through the program's own helpers. The first is the wording
' QuoteFunctions.GetUIString picks for a message and a selection type. The second is a round trip
' of export plug-in properties through the settings string. The third is how HttpRequest
' classifies a web service answer. The settings test makes its own temporary home and restores
' XDG_CONFIG_HOME in a Finally block, even when an assertion fails. Serve starts a local HTTP
' listener that answers a single request on a background thread, so each PostData call needs its
' own Serve call.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports Xunit

''' <summary>
''' The prompts that GetUIString words, the configured export plug-in's properties as the options
''' screen saves them, and the web service requests that pricing and ordering send.
''' </summary>
Public Class UIManagerTests

    <Fact>
    Public Sub PromptsFollowTheSelectionTypeTheScreensPass()
        ' The open-quotes screen passes its own names for the selection types.
        Assert.Equal("Archive items", QuoteFunctions.GetUIString(EQuoteMessages.Archive, EQuoteSelectionTypes.SelectionTypeMixed))
        ' Orders and MultipleOrders give the same delete prompt.
        Assert.Equal(QuoteFunctions.GetUIString(EQuoteMessages.Delete, EQuoteSelectionTypes.Orders),
                     QuoteFunctions.GetUIString(EQuoteMessages.Delete, EQuoteSelectionTypes.MultipleOrders))
        ' The discount prompt gets its line break in place of {0}.
        Dim discounts As String = QuoteFunctions.GetUIString(EQuoteMessages.DiscountsHaveChanged, EQuoteSelectionTypes.Quote)
        Assert.Contains(Environment.NewLine, discounts)
        Assert.DoesNotContain("{0}", discounts)
        ' A message that the selection type has no text for gives an empty string.
        Assert.Equal(String.Empty, QuoteFunctions.GetUIString(EQuoteMessages.NoConvertNonJWOnly, EQuoteSelectionTypes.Order))
    End Sub

    <Fact>
    Public Sub TheConfiguredExportPlugInGetsBackThePropertiesItWrote()
        Dim home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Directory.CreateDirectory(home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", home)
        ' Finally restores the variable and deletes the folder even when an assertion fails.
        Try
            Dim configuration As New JwMidevioConfig()
            ' Only the customer number is written; this test never touches a database.
            File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"), "[Company Info]" & vbLf & "CustNum=C1001" & vbLf)
            Dim settings As New JwMidevioSettings()
            settings.InitializeObject(configuration)
            ' Properties travel through QQContainer.Settings.CustomExportProviderData, so settings
            ' must be in the container before the first write.
            QQContainer.AddSettingsObject(settings)
            ' StringDictionary keys are case-insensitive, so the lookups below by "ExportFolder"
            ' and "Customer" find the written entries.
            Dim written As New StringDictionary()
            written.Add("ExportFolder", "/srv/export")
            written.Add("Customer", "C1001")

            QQContainer.Settings.CustomExportProviderData = CustomExportFunctions.SerializeProviderProperties(written)
            Dim read As StringDictionary = CustomExportFunctions.GetSelectedExportProviderProperties()

            ' Exactly the two written keys come back, with no extra entries.
            Assert.Equal(2, read.Count)
            Assert.Equal("/srv/export", read("ExportFolder"))
            Assert.Equal("C1001", read("Customer"))
            ' A value with accents comes back as it was written.
            written("ExportFolder") = "/srv/Café Müller"
            QQContainer.Settings.CustomExportProviderData = CustomExportFunctions.SerializeProviderProperties(written)
            Assert.Equal("/srv/Café Müller", CustomExportFunctions.GetSelectedExportProviderProperties()("ExportFolder"))
            ' Nothing configured gives no properties.
            QQContainer.Settings.CustomExportProviderData = CustomExportFunctions.SerializeProviderProperties(New StringDictionary())
            Assert.Equal(0, CustomExportFunctions.GetSelectedExportProviderProperties().Count)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", oldConfigHome)
            Directory.Delete(home, True)
        End Try
    End Sub

    ''' <summary>Answers one POST with the given content type and body; returns the URL.</summary>
    Private Shared Function Serve(contentType As String, body As String, received As StringBuilder) As String
        Dim port As Integer
        ' Port 0 asks the system for a free port, which is read and released so HttpListener can
        ' use it.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' HttpListener prefixes must end with a slash, hence the trailing "/service/".
        Dim url As String = String.Format("http://localhost:{0}/service/", port)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(url)
        listener.Start()
        ' GetContext blocks for the one request. The worker appends its body to received, answers,
        ' then stops the listener, so each URL serves one POST.
        Dim worker As New Thread(Sub()
                                     Dim context As HttpListenerContext = listener.GetContext()
                                     Using reader As New StreamReader(context.Request.InputStream)
                                         received.Append(reader.ReadToEnd())
                                     End Using
                                     Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
                                     ' Without keep-alive the client does not try to reuse a
                                     ' connection to a listener that has already stopped.
                                     context.Response.KeepAlive = False
                                     context.Response.ContentType = contentType
                                     ' The length is the UTF-8 byte count, not the character
                                     ' count; "déjà" is 4 characters but 6 bytes.
                                     context.Response.ContentLength64 = bytes.Length
                                     context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                                     context.Response.Close()
                                     listener.Stop()
                                 End Sub)
        ' A background thread does not keep the test process alive if no request ever arrives.
        worker.IsBackground = True
        worker.Start()
        Return url
    End Function

    <Fact>
    Public Sub AServiceAnswerIsJudgedByItsContentTypeAndText()
        ' received is shared by all four calls, so it is checked only after the first, when it
        ' holds just "HDR|1".
        Dim received As New StringBuilder()
        Dim request As New HttpRequest()

        ' An XML answer is returned as its text and marks the request Complete.
        Assert.Equal("<prices/>", request.PostData(String.Empty, String.Empty, Serve("text/xml; charset=utf-8", "<prices/>", received), "HDR|1"))
        Assert.Equal("HDR|1", received.ToString())
        Assert.Equal(EHttpRequestStatus.Complete, request.RequestStatus)

        ' HTML content that is plain text, not markup, still counts as Complete.
        request.PostData(String.Empty, String.Empty, Serve("text/html", "OK order taken", received), "x")
        Assert.Equal(EHttpRequestStatus.Complete, request.RequestStatus)

        ' An HTML body made of markup is marked InvalidData, with the matching status message.
        request.PostData(String.Empty, String.Empty, Serve("text/html", "<html>error</html>", received), "x")
        Assert.Equal(EHttpRequestStatus.InvalidData, request.RequestStatus)
        Assert.Equal(HttpRequestStatusMessages.InvalidData, request.RequestStatusDescription)

        ' An empty XML body returns an empty string and sets NoDataReturned instead of Complete.
        Dim answer As String = request.PostData(String.Empty, String.Empty, Serve("text/xml", String.Empty, received), "x")
        Assert.Equal("", answer)
        Assert.Equal(EHttpRequestStatus.NoDataReturned, request.RequestStatus)
    End Sub

    <Fact>
    Public Sub TheCommercialProjectServicesJsonAnswerKeepsItsAccents()
        Dim received As New StringBuilder()
        ' The content type declares UTF-8, and the JSON body holds accented characters.
        Dim answer As String = New HttpRequest().PostCPTData(Serve("application/json; charset=utf-8", "{""message"":""Projet déjà approuvé""}", received), "{}")

        ' The answer equals the body served, accents intact, so the response is decoded as UTF-8.
        Assert.Equal("{""message"":""Projet déjà approuvé""}", answer)
    End Sub

End Class
