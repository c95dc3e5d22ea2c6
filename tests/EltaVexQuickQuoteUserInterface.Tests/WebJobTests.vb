Imports System.IO
Imports System.Drawing
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports Xunit

''' <summary>
''' The program's web jobs from FMain, against the web host stand-in at the proxy address
''' (session.WebHost): an order sent from the quote list's Export through the export wizard by the
''' dealer's custom export, and the registration that the reminder at the start opens.
''' </summary>
Public Class WebJobTests

    ''' <summary>
    ''' An order of two casements of the stand-in catalog, a residential new construction, as the
    ''' quote and item screens save it.
    ''' </summary>
    Private Shared Function SaveOrder(session As ProgramSession) As IQuote
        Dim catalog As ICatalog = session.CatalogManager.Catalogs(0)
        Dim catalogId As Guid = catalog.CatalogConfig.CatalogID
        Dim order As IQuote = session.OrderEngine.Quotes.Add(SoldName:="Ann Smith", Reference:="Kitchen")
        order.Status = "O"
        order.ConstructionType = OrderEngine.ConstructionTypes.NewConstruction
        order.QuoteProject.BuildingType = OrderEngine.BuildingTypes.Residential
        order.Save()
        For Each color As String In {"BRZ", "WHT"}
            Dim generic As IGeneric = catalog.FindGeneric("CSMT")
            Dim discount As New Core.Discount(generic.ProductLine.ProductLineID, catalogId)
            discount.CopyObject(order.Discounts(catalogId).GetCustomerDiscounts(catalogId)(generic.ProductLine.ProductLineID))
            Dim detail As IDetail = order.Details.NewDetail(String.Empty, 0, order.Details.LastLineNumber() + 1, 0, catalogId, "SI",
                                                            generic.ProductLine, discount, generic.ProductGroupID, String.Empty, String.Empty)
            Dim lineItem As ILineItem = UIManager.QuoteFunctions.CreateLineItem(catalog, "SI", "STD", String.Empty, True, session.Settings.CustNum, String.Empty, detail.ItemKey,
                                                                                generic.Description, String.Empty, String.Empty, String.Empty, String.Empty)
            For Each value As String() In {({"WIDTH", "24"}), ({"HEIGHT", "36"}), ({"COLOR", color}), ({"GLASS", "LOE"}), ({"HANDING", "Left"})}
                lineItem.SetAttribute(value(0), value(1), "test")
            Next
            lineItem.CheckAllAttributes(True)
            Assert.True(UIManager.QuoteFunctions.PriceItem(lineItem, detail, True, True, True, False, True, False), lineItem.PricingErrors)
            order.Details.Add(detail)
            UIManager.QuoteFunctions.SaveThisLineItem(lineItem, detail)
        Next
        order.Save()
        Return order
    End Function

    ''' <summary>The quote list's menu item of that name (merged into FMain's menu while the list is active).</summary>
    Friend Shared Function MenuItem(session As ProgramSession, name As String) As ToolStripItem
        Dim list As Form = session.Main.MdiChildren.Single(Function(f) f.GetType().Name = "FOpenQuotes")
        Return CatalogDataTests.MenuItem(session, list, name)
    End Function

    ''' <summary>
    ''' The dealer's custom export as Options (ROE transfer) saves it when the plug-in is chosen from
    ''' the program's CustomExport folder: DORVIMEX (027), which sends the ETX to the order entry
    ''' when the user agrees, with nothing to configure (it uploads to the dealer's FTP server only
    ''' when its INI names one). Options' OK itself validates the customer number against the
    ''' licence, which refuses it behind the licence check.
    ''' </summary>
    Private Shared Sub UseCustomExport(session As ProgramSession)
        session.Settings.UseCustomExportMethod = True
        session.Settings.CustomExportProviderName = "DORVIMEX"
        session.Settings.CustomExportProviderPath = Path.Combine(session.App, "CustomExport", "QuickQuote.CustomExport.DALTETEC.dll")
        session.Settings.CustomExportProviderType = "EltaVex.QuickQuote.CustomExport.DALTETEC.DALTETECExportProvider"
    End Sub

    ''' <summary>
    ''' Refreshes the quote list, selects the order's row and exports it through the custom export:
    ''' answer takes the provider's question whether to send the file to EltaVex. Returns the
    ''' wizard's status of the order when the export is done, and closes the wizard.
    ''' </summary>
    Private Shared Function ExportFromList(session As ProgramSession, order As IQuote, answer As Action(Of Form)) As String
        Dim list As Form = session.Main.MdiChildren.Single(Function(f) f.GetType().Name = "FOpenQuotes")
        MenuItem(session, "uxViewRefreshMenuItem").PerformClick()
        Find(Of ListView)(list, "uxQuotesListView").Items("#" & order.QuoteNumber).Selected = True
        Dim status As String = Nothing
        Dim done As Action(Of Form) = Nothing
        done = Sub(wizard)
                   ' The view is disabled while the export runs.
                   If Not Find(Of TableLayoutPanel)(wizard, "uxTableLayoutPanel").Enabled Then
                       WhenShown("FExportWizard", done)
                       Return
                   End If
                   Dim row As DataGridViewRow = Find(Of DataGridView)(wizard, "uxQuotesDataGridView").Rows(0)
                   status = CStr(row.Cells(row.Cells.Count - 1).FormattedValue)
                   Find(Of Button)(wizard, "uxCloseButton").PerformClick()
               End Sub
        WhenShown("FExportWizard",
                  Sub(wizard)
                      WhenShown("Yes",
                                Sub(ask)
                                    WhenShown("FExportWizard", done)
                                    answer(ask)
                                End Sub)
                      Find(Of RadioButton)(wizard, "uxExportToCustomRadioButton").PerformClick()
                      Find(Of Button)(wizard, "uxExportButton").PerformClick()
                  End Sub)
        MenuItem(session, "uxFileExportMenuItem").PerformClick()
        Return status
    End Function

    ''' <summary>The orders that the stand-in's order entry took.</summary>
    Private Shared Function Orders(session As ProgramSession) As String()
        Dim folder As String = Path.Combine(session.WebHostFolder, "orders")
        Return If(Directory.Exists(folder), Directory.GetFiles(folder).Select(AddressOf File.ReadAllText).ToArray(), {})
    End Function

    <Fact>
    Public Sub AnOrderOfTwoItemsIsSentFromTheQuoteListToTheOrderEntry()
        Using session As New ProgramSession()
            Dim order As IQuote = SaveOrder(session)
            UseCustomExport(session)

            Dim status As String = ExportFromList(session, order, Sub(ask) ButtonWithText(ask, "Yes").PerformClick())

            Assert.Equal("Exported", status)
            Dim records As String() = Orders(session).Single().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.StartsWith("FHD|||" & session.Settings.CustNum & "|", records(0))
            Assert.Contains("|" & order.QuoteNumber & "|", records.Single(Function(r) r.StartsWith("HDR|")))
            Assert.Equal({"COLOR=BRZ", "COLOR=WHT"}, records.Where(Function(r) r.StartsWith("DRS|")).Select(Function(r) r.Split(","c).Single(Function(f) f.StartsWith("COLOR="))))
        End Using
    End Sub

    <Fact>
    Public Sub ABlockedCustomersOrderIsRefusedWithTheBlockMessage()
        Using session As New ProgramSession()
            Dim order As IQuote = SaveOrder(session)
            UseCustomExport(session)
            File.WriteAllText(Path.Combine(session.WebHostFolder, "blocked.txt"), session.Settings.CustNum & "|2024-03-01|Orders are on hold: please call the credit desk." & vbLf)
            Dim shown As String = Nothing
            Dim refused As Action(Of Form) = Nothing
            refused = Sub(message)
                          Dim texts As New List(Of String)
                          Dim pending As New Queue(Of Control)({message})
                          Do While pending.Count > 0
                              Dim control As Control = pending.Dequeue()
                              If TypeOf control Is Label Then texts.Add(control.Text)
                              control.Controls.Cast(Of Control)().ToList().ForEach(AddressOf pending.Enqueue)
                          Loop
                          ' The question whether to send may show a moment longer; the refusal follows it.
                          If texts.Contains("Would you like to send the file to EltaVex?") Then
                              WhenShown("No", refused)
                              Return
                          End If
                          shown = String.Join(" ", texts)
                          ButtonWithText(message, "No").PerformClick()
                      End Sub

            ExportFromList(session, order,
                           Sub(ask)
                               WhenShown("No", refused)
                               ButtonWithText(ask, "Yes").PerformClick()
                           End Sub)

            Assert.Contains("Sending the file to EltaVex failed.", shown)
            Assert.Contains("Orders are on hold: please call the credit desk.", File.ReadAllText(Path.Combine(session.Home, "Northwind", "Quick Quote 2", "QuickQuote.exe.log")))
            Assert.Empty(Orders(session))
        End Using
    End Sub

    <Theory>
    <InlineData("Harbor Windows")>
    <InlineData("Harbor & Sons Windows")>
    Public Sub TheReminderAtTheStartSendsTheRegistration(dealer As String)
        Dim status As String = Nothing
        Dim sent As Action(Of Form) = Nothing
        sent = Sub(window)
                   ' The answer colours the status: green when the service took it, red otherwise.
                   Dim label As Label = Find(Of Label)(window, "uxStatusLabel")
                   If label.ForeColor <> Color.Green AndAlso label.ForeColor <> Color.Red Then
                       WhenShown("FRegistrationInfo", sent)
                       Return
                   End If
                   status = label.Text
                   Find(Of Button)(window, "uxCloseButton").PerformClick()
               End Sub
        Dim register As Action(Of Form) =
            Sub(window)
                Find(Of TextBox)(window, "uxDealerNameTextBox").Text = dealer
                Find(Of TextBox)(window, "uxUserNameTextBox").Text = "Ann Lee"
                Find(Of TextBox)(window, "uxEmailAddressTextBox").Text = "ann@harbor.example"
                Find(Of TextBox)(window, "uxConfirmEmailAddressTextBox").Text = "ann@harbor.example"
                Find(Of TextBox)(window, "uxTitleTextBox").Text = "Sales"
                WhenShown("FRegistrationInfo", sent)
                Find(Of Button)(window, "uxOkButton").PerformClick()
            End Sub

        Using session As New ProgramSession(register:=register)
            Assert.Equal("Your registration information has been sent successfully.", status)
            Assert.True(session.Settings.IsRegistered)
            Dim registration As XElement = XDocument.Load(Directory.GetFiles(Path.Combine(session.WebHostFolder, "registrations")).Single()).Root.Element("registration")
            Assert.Equal({dealer, "Ann Lee", "ann@harbor.example", "Sales", session.Settings.RegistrationId},
                         {"dealername", "username", "email", "title", "id"}.Select(Function(name) CStr(registration.Attribute(name))))
        End Using
    End Sub

End Class
