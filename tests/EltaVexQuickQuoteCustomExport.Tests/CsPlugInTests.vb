' Runs plug-ins loaded from CustomExport over saved orders and answers the dialogs they show
' through a WinForms timer. CatalogOrder builds and prices an order from the first catalog that
' the shared ExportFixture loaded. Export writes that order's ETX files and drives the provider
' through the export screen's call sequence, while SavingAs and ExportFixture.Answering click
' through the save and message dialogs during the export. The tests then read back CSV files,
' files on the local FTP server, orders the web host received, or mail written to a folder.
Imports System.IO
Imports System.Collections.Specialized
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.CustomExport
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports Xunit

''' <summary>
''' The C# plug-ins (007, 026, 028) on the saved order, driven as the export screen drives them.
''' Their save dialogs (Mono's file dialog, under Xvfb) are answered with a file name.
''' </summary>
<Collection("export")>
Public Class CsPlugInTests

    ''' <summary>
    ''' The fixture shared by the export collection: one program, quotes database, web host and FTP
    ''' server for every test in it.
    ''' </summary>
    Private ReadOnly m As ExportFixture
    ''' <summary>
    ''' The ETX files that Export wrote for the latest order, kept so the mail test can match the
    ''' attachment's name.
    ''' </summary>
    Private m_etxFiles As List(Of String)

    Public Sub New(fixture As ExportFixture)
        m = fixture
    End Sub

    ''' <summary>
    ''' A saved order with one line, two casements of the stand-in catalog (book code CS2436), made as
    ''' the item screen makes a line: a detail of the product group, a line item priced on it, saved to it.
    ''' </summary>
    Private Shared Function CatalogOrder(status As String) As Interfaces.OrderEngine.IQuote
        ' Registers the default attributer engine in QQContainer before any line item is created
        ' or priced.
        QQContainer.AddAttributerEngineObject(Attributer.MIDEVIOEngine.Default)
        ' The first catalog that the fixture's manager loaded from its Catalogs.ini.
        Dim catalog As Interfaces.CatalogManager.ICatalog = QQContainer.CatalogManager.Catalogs(0)
        Dim catalogId As Guid = catalog.CatalogConfig.CatalogID
        Dim order As Interfaces.OrderEngine.IQuote = QQContainer.OrderEngine.Quotes.Add(SoldName:="Bob ""Bud"" Jones", SoldAddress:="2 Oak Ave", SoldCity:="Peoria", SoldState:="IL",
                                                                                         SoldZip:="61602", SoldPhone:="(309) 555-0142", ShipName:="Bob Jones", ShipAddress:="2 Oak Ave",
                                                                                         ShipCity:="Peoria", ShipState:="IL", ShipZip:="61602", Comments:="Back door", CustomerPO:="PO-42")
        order.Status = status
        ' Ties the order to the catalog and entity SI; the other arguments stay empty or zero.
        order.QuoteSettings.Add(catalogId, String.Empty, "SI", String.Empty, 0, 0, 0, 0, String.Empty)
        Dim group As Interfaces.CatalogManager.IProductGroup = catalog.FindProductGroup("W", "CSMT")
        ' The discount is keyed by the group's product line and the catalog, and then holds the
        ' customer's percentage.
        Dim discount As New Core.Discount(group.ProductLineID, catalogId)
        ' The customer's discount of 10% on the product line, as the quote header sets it.
        discount.Add("1", 10)
        ' A top-level detail (empty parent key) for the product group, with the discount attached;
        ' it must be in Details before the line item is saved to it.
        Dim detail As Interfaces.OrderEngine.IDetail = order.Details.NewDetail(String.Empty, 0, 1, 0, catalogId, "SI", group.ProductLine, discount, group.ProductGroupID, String.Empty, String.Empty)
        order.Details.Add(detail)
        ' The line item comes from book code CS2436 and is bound to the detail through its
        ' ItemKey.
        Dim item As Interfaces.Attributer.ILineItem = UIManager.QuoteFunctions.CreateLineItem(catalog, "SI", String.Empty, String.Empty, False, QQContainer.Settings.CustNum, String.Empty,
                                                                                             detail.ItemKey, "Casement Window", String.Empty, String.Empty, String.Empty, "CS2436")
        item.SetAttribute("COLOR", "BRZ", "test")
        item.SetAttribute("GLASS", "LOE", "test")
        item.SetAttribute("HANDING", "Left", "test")
        item.Quantity = 2
        ' All attributes are checked once the three are set, before the discount properties are
        ' applied and the item is priced.
        item.CheckAllAttributes(True)
        ' Copied from the detail and order before PriceIt, so the price takes the customer's
        ' discount into account.
        UIManager.QuoteFunctions.SetLineItemDiscountProperties(item, detail, order)
        ' On failure, the assertion message shows the PricingErrors text.
        Assert.True(item.PriceIt(), item.PricingErrors)
        ' Writes the priced item back into the detail; order.Save then stores the whole order.
        UIManager.QuoteFunctions.SaveLineItemToDetail(item, order)
        order.Save()
        Return order
    End Function

    ''' <summary>Drives the plug-in over the order as the export screen does; returns EndQuote's and EndExport's results.</summary>
    Private Function Export(provider As IExportProvider, order As Interfaces.OrderEngine.IQuote) As ExportResultTypes()
        ' Only custom providers that need ETX files get them, written fresh from this order into
        ' the temp folder rather than taken from the fixture.
        If provider.ExportProviderType = ExportProviderTypes.Custom AndAlso provider.IsEtxFileNeeded Then
            m_etxFiles = New UIManager.QuoteExport.QqeExporter({order}).ExportToEtxFiles(QQContainer.Configuration.ApplicationTempFolder, False, False)
            provider.EtxFileNames = m_etxFiles
            ' Read after the file names are set; the mail address here is the one the mail test
            ' later finds in the message.
            provider.ReadProperties(New StringDictionary From {{"JWFTPServerName", String.Empty}, {"JWEmailAddress", "orders@example.test"}})
        End If
        ' Same order of calls as the fixture's Export: StartExport, StartQuote, a StartLineItem
        ' and EndLineItem pair per detail, then EndQuote and EndExport. Unlike it, no saved
        ' properties are read first and no ETX files are handed over per entity.
        provider.StartExport(QQContainer.Settings.CustNum)
        provider.StartQuote(order)
        For Each detail As Interfaces.OrderEngine.IDetail In order.Details
            provider.StartLineItem(detail)
            provider.EndLineItem()
        Next
        Return {provider.EndQuote(), provider.EndExport()}
    End Function

    ''' <summary>Types the file name into the save dialog that the job shows, and saves.</summary>
    Private Shared Function SavingAs(Of T)(fileName As String, job As Func(Of T)) As T
        ' Mono's file dialogs remember their folder and recent names across runs (~/.mono/mwf_config): forgotten here.
        GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig").GetMethod("RemoveClass").Invoke(Nothing, {"FileDialog"})
        ' A WinForms timer ticks on the UI thread, and its ticks are handled while the modal save
        ' dialog runs its message loop, so the dialog can be answered while job() is blocked
        ' inside it.
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       ' The open forms are copied to a list first, because
                                       ' clicking Save closes a form and changes
                                       ' Application.OpenForms.
                                       For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           Dim controls As New List(Of Control)({form})
                                           ' A breadth-first walk: controls grows as each
                                           ' control's children are appended, and the loop ends
                                           ' when the index reaches the list's length.
                                           For i As Integer = 0 To Integer.MaxValue
                                               If i = controls.Count Then Exit For
                                               controls.AddRange(controls(i).Controls.Cast(Of Control)())
                                           Next
                                           ' The save dialog is recognised by a combo box holding
                                           ' a .csv name; forms without one are skipped until a
                                           ' later tick.
                                           Dim name As ComboBox = controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.Text.EndsWith(".csv"))
                                           If name Is Nothing Then Continue For
                                           name.Text = fileName
                                           ' First throws if the form has no Save button.
                                           controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            ' The timer keeps ticking until job returns, and the Using block then disposes it.
            Return job()
        End Using
    End Function

    <Fact>
    Public Sub ZendevioWritesOneCsvRowALineOfTheOrder()
        Dim csv As String = Path.Combine(m.Home, "zendevio.csv")

        ' The fixture's quote has two quick-add lines with quantities 1 and 2 at base price 100,
        ' which the two rows show.
        Dim results As ExportResultTypes() = SavingAs(csv, Function() m.Export(m.Provider("Zendevio", "EltaVex.QuickQuote.CustomExport.Zendevio.ExportProvider")))

        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Successful}, results)
        ' Rows in line order, the stand-in item XFIG where a line has no item number, the order's comment on the first row only.
        Assert.Equal({"1,XFIG,,,100,EA,1,0,,""Call before delivery"",,,", "2,XFIG,,,100,EA,2,0,,,,,"}, File.ReadAllLines(csv))

        ' A mulled line whose sub-line has no price of its own: the sub-line is not exported, and the order is.
        Dim order As Interfaces.OrderEngine.IQuote = QQContainer.OrderEngine.Quotes.Add(SoldName:="Ann Smith")
        order.Status = "O"
        Dim catalogId As Guid = QQContainer.CatalogManager.Catalogs(0).CatalogConfig.CatalogID
        ' A top-level mull detail in quick-add group Z, with no product line or discount.
        Dim mull As Interfaces.OrderEngine.IDetail = order.Details.NewDetail(String.Empty, 0, 1, 0, catalogId, "SI", Nothing, Nothing, "Z", "Mulled Unit", "G1")
        mull.IsMull = True
        ' Only the mull gets a price; its row shows the 100.
        mull.BaseListPrice = 100
        order.Details.Add(mull)
        ' The sub-line's parent key is the mull's ItemKey, and no price is set on it.
        order.Details.Add(order.Details.NewDetail(mull.ItemKey, 1, 1, 1, catalogId, "SI", Nothing, Nothing, "Z", "Casement Window", "G2"))
        order.Save()
        Dim mullCsv As String = Path.Combine(m.Home, "zendevio-mull.csv")

        ' This time the class's own Export writes fresh ETX files for the new order.
        results = SavingAs(mullCsv, Function() Export(m.Provider("Zendevio", "EltaVex.QuickQuote.CustomExport.Zendevio.ExportProvider"), order))

        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Successful}, results)
        Assert.Equal({"1,XFIG,,,100,EA,1,0,,,,,"}, File.ReadAllLines(mullCsv))
    End Sub

    <Fact>
    Public Sub MelnezaUploadsTheSummitFileThenSendsTheEtxWhenTheUserAgrees()
        ' Points the plug-in's FTP upload at the local server's port, with fixed credentials.
        File.WriteAllText(Path.Combine(m.ProgramFolder, "CustomExport", "SW84ExportLib.ini"),
                          "[SW84ExportFTP]" & vbLf & "Server=127.0.0.1" & vbLf & "Port=" & m.FtpPort & vbLf & "User=dealer" & vbLf & "Password=dealer" & vbLf)
        Dim order As Interfaces.OrderEngine.IQuote = CatalogOrder("O")
        ' Counted before the export, so the assertion can check that exactly one order is added.
        Dim sent As Integer = m.Received().Length

        ' Answering Yes agrees to send the ETX after the upload.
        Dim results As ExportResultTypes() = ExportFixture.Answering("Yes", Function() Export(m.Provider("MELNEZA", "EltaVex.QuickQuote.CustomExport.MELNEZA.SW84ExportProvider"), order))

        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Successful}, results)
        ' Split on CRLF with empty entries dropped, so a trailing line break adds no record.
        Dim records As String() = File.ReadAllText(Path.Combine(m.FtpRoot, "summit.pxt")).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(3, records.Length)
        ' Compared with the order's header, the name's double quotes come out as single quotes,
        ' and the phone number keeps only its digits.
        Assert.StartsWith("1,""Bob 'Bud' Jones"",""2 Oak Ave"",""Peoria"",""IL"",""61602"",""3095550142"",", records(0))
        Assert.StartsWith("2,,,"""",""PO-42"",", records(1))
        ' The line record shows 404.00 and quantity 2, a description built from the chosen colour,
        ' glass and handing, and the book code CS2436.
        Assert.Equal("3,88425,""24 36 Bronze Low-E Glass Left Hand 24 x 36 "",404.00,1.00,0.00,2,""WNCO"",""404.00"",""CS2436"",""Casement Window"",""""", records(2))
        Assert.Equal(sent + 1, m.Received().Length)
        ' The received ETX carries the order's quote number in its end-of-order record.
        Assert.Contains(m.Received(), Function(etx) etx.Contains("EOQ|End of Order/Quote|" & order.QuoteNumber & "|"))
    End Sub

    <Fact>
    Public Sub MelnezaMailsTheEtxWhenSendingByFtpIsOff()
        ' SendViaFTP=0 switches the upload off, so the ETX goes out by mail instead.
        File.WriteAllText(Path.Combine(m.ProgramFolder, "CustomExport", "SW84ExportLib.ini"),
                          "[SW84Export]" & vbLf & "SendViaFTP=0" & vbLf)
        Dim order As Interfaces.OrderEngine.IQuote = CatalogOrder("O")
        Dim mail As String = Directory.CreateDirectory(Path.Combine(m.Home, "mail")).FullName
        ' Set only around the export and reset in Finally, so other tests in the collection are
        ' unaffected; the assertions read the .eml file written to this folder.
        Environment.SetEnvironmentVariable("QQ_MAIL_DIR", mail)
        Dim sent As Integer = m.Received().Length

        Try
            ExportFixture.Answering("Yes", Function() Export(m.Provider("MELNEZA", "EltaVex.QuickQuote.CustomExport.MELNEZA.SW84ExportProvider"), order))
        Finally
            Environment.SetEnvironmentVariable("QQ_MAIL_DIR", Nothing)
        End Try

        ' No order reaches the web host, and Single fails unless exactly one message was written.
        Assert.Equal(sent, m.Received().Length)
        Dim message As String = File.ReadAllText(Directory.GetFiles(mail, "*.eml").Single())
        Assert.Contains("orders@example.test", message)
        ' The attachment is named after the ETX file this class's Export wrote, which is why
        ' m_etxFiles is kept.
        Assert.Contains("filename=""" & Path.GetFileName(m_etxFiles.Single()) & """", message)
    End Sub

    <Fact>
    Public Sub PelvavioWritesTheQuoteWithEachLineRepricedAsAnOrder()
        ' Status Q makes it a quote, unlike the orders (status O) of the other tests.
        Dim order As Interfaces.OrderEngine.IQuote = CatalogOrder("Q")
        Dim csv As String = Path.Combine(m.Home, "pelvavio.csv")

        Dim results As ExportResultTypes() = SavingAs(csv, Function() Export(m.Provider("PELVAVIO", "EltaVex.QuickQuote.CustomExport.PELVAVIO.ExportProvider"), order))

        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Successful}, results)
        Dim rows As String() = File.ReadAllLines(csv)
        ' Two rows, the quote header and then its one line. In the line, the quote price is 404
        ' less the customer's 10%, 404 × 0.9 = 363.6, beside the quantity 2.
        Assert.Equal(2, rows.Length)
        Assert.StartsWith("""" & order.QuoteNumber & """,", rows(0))
        Assert.EndsWith(",""Bob Jones"",""2 Oak Ave"",""Peoria"",""IL"",""61602"",""Back door""", rows(0))
        ' The quote's price (less the customer's 10%) beside the price as an order.
        Assert.EndsWith(",""61602"",""24 36 Bronze Low-E Glass Left Hand 24 x 36"",""2"",""363.6"",""404""", rows(1))
    End Sub

End Class
