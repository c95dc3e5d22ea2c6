' Tests drive the program's windows through ProgramSession, with the helpers from ProgramSession
' and QuoteListTests imported shared. Each test arms WhenShown for a window before the click that
' opens it, then polls with WaitFor, because windows may appear after the click returns.
' SavedTypes reads the quotes database directly, so assertions check what was stored rather than
' objects in memory. QuoteWithTwoCasements builds a priced, saved quote through the order engine
' and UIManager.QuoteFunctions without any window, and other test classes reuse it. The export
' test passes a file between two sessions, each with its own fresh database.
Imports System.IO
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports EltaVex.QuickQuote.UserInterface.Tests.QuoteListTests
Imports Xunit

''' <summary>
''' The jobs that rest on enum names meaning the members that the program stores and compares,
''' driven from FMain's windows on the program as the start builds it (ProgramSession).
''' </summary>
Public Class EnumJobTests

    <Fact>
    Public Sub ANewQuoteAsksForItsConstructionTypeWhenOptionsSaySo()
        Using session As New ProgramSession()
            Dim list As Form = QuoteList(session)
            ' The quote preference as Options keeps it (Options' OK waits for a customer number
            ' that a licence validates, which the tests' licence check never does).
            session.Settings.PromptForConstructionTypeOnCreate = True

            Dim asked As Boolean = False
            ' Index 0 in both combos is the choice that the quote screen later shows as new
            ' construction for a residence.
            WhenShown("FQuoteSetupConstructionType",
                      Sub(setup)
                          asked = True
                          Find(Of ComboBox)(setup, "uxBuildingTypeComboBox").SelectedIndex = 0
                          Find(Of ComboBox)(setup, "uxConstructionTypeComboBox").SelectedIndex = 0
                          Find(Of Button)(setup, "uxOkButton").PerformClick()
                      End Sub)
            ClickMenu(list, "uxFileNewQuoteMenuItem")
            ' The quote window may open after the menu click returns, so both conditions are
            ' polled together.
            Assert.True(WaitFor(Function() asked AndAlso session.Main.MdiChildren.Any(Function(f) f.GetType().Name = "FQuote")))

            ' The quote screen shows what was chosen: new construction for a residence.
            Dim quoteWindow As Form = session.Main.MdiChildren.Single(Function(f) f.GetType().Name = "FQuote")
            ' The quote's combo is filled asynchronously; reading Text before a selection exists
            ' would test an empty box.
            Assert.True(WaitFor(Function() Find(Of ComboBox)(quoteWindow, "uxConstructionTypeComboBox").SelectedItem IsNot Nothing))
            Assert.Equal("New construction", Find(Of ComboBox)(quoteWindow, "uxConstructionTypeComboBox").Text)
        End Using
    End Sub

    ''' <summary>The construction and building type of the quote as the quotes database holds them.</summary>
    Private Shared Function SavedTypes(session As ProgramSession, quoteNumber As String) As Integer()
        ' OleDb parameters are positional, so the single question mark takes the one value added
        ' below whatever its name. The inner join yields no row when the quote lacks a
        ' QuoteProject row, which the assertion reports.
        Using connection As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & session.Settings.MIDEVIOOrderEngineMDB),
              command As New System.Data.OleDb.OleDbCommand("SELECT Quote.ConstructionType, QuoteProject.BuildingType FROM Quote INNER JOIN QuoteProject ON QuoteProject.QuoteNum = Quote.QuoteNumber WHERE Quote.QuoteNumber = ?", connection)
            command.Parameters.AddWithValue("QuoteNumber", quoteNumber)
            connection.Open()
            Using reader As System.Data.IDataReader = command.ExecuteReader()
                Assert.True(reader.Read(), "The quote has no project row.")
                ' Returns construction type first, then building type, the order the tests compare
                ' against the enum values cast to Integer.
                Return {CInt(reader(0)), CInt(reader(1))}
            End Using
        End Using
    End Function

    <Fact>
    Public Sub TheHeaderKeepsTheQuotesTypesAndATypeChosenOnTheQuoteIsSavedAsItCloses()
        Using session As New ProgramSession()
            ' New construction for a residence, as the construction-type window answers.
            Dim quoteWindow As Form = CatalogDataTests.NewQuote(session)
            Dim quoteNumber As String = CType(CatalogDataTests.Member(quoteWindow, "m_quote"), IQuote).QuoteNumber
            ' The header's OK stores the quote, so the first check reads the types as the new
            ' quote saved them.
            WhenShown("FQuoteHeader",
                      Sub(header)
                          Find(Of TextBox)(header, "uxJobNameTextBox").Text = "Kitchen"
                          Find(Of Button)(header, "uxOkButton").PerformClick()
                      End Sub)
            CatalogDataTests.MenuItem(session, quoteWindow, "uxViewHeaderMenuItem").PerformClick()
            Assert.Equal({CInt(OrderEngine.ConstructionTypes.NewConstruction), CInt(OrderEngine.BuildingTypes.Residential)}, SavedTypes(session, quoteNumber))

            ' Replacement, chosen on the quote screen; the quote closed from its menu.
            Find(Of ComboBox)(quoteWindow, "uxConstructionTypeComboBox").SelectedIndex = 1
            ' Closing from the menu is what saves the changed construction type; the window is
            ' disposed before the database is read.
            CatalogDataTests.MenuItem(session, quoteWindow, "uxQuoteCloseMenuItem").PerformClick()
            Assert.True(quoteWindow.IsDisposed)
            ' Index 1 on the quote screen stored ReplacementAndRemodel, while the building type
            ' stays Residential.
            Assert.Equal({CInt(OrderEngine.ConstructionTypes.ReplacementAndRemodel), CInt(OrderEngine.BuildingTypes.Residential)}, SavedTypes(session, quoteNumber))
        End Using
    End Sub

    ''' <summary>
    ''' A quote of the stand-in catalog with two casements, a new construction for a residence,
    ''' made through the order engine as the quote and item screens make it (new detail, line item,
    ''' pricing, save), before the quote list shows it.
    ''' </summary>
    Friend Shared Function QuoteWithTwoCasements(session As ProgramSession) As IQuote
        ' The first catalog of the session; the generic CSMT and the attribute values below are
        ' looked up in it.
        Dim catalog As ICatalog = session.CatalogManager.Catalogs.Item(0)
        Dim catalogId As Guid = catalog.CatalogConfig.CatalogID
        Dim quote As IQuote = session.OrderEngine.Quotes.Add(SoldName:="Ann Smith", Reference:="Kitchen",
                                                            ConstructionType:=OrderEngine.ConstructionTypes.NewConstruction,
                                                            BuildingType:=OrderEngine.BuildingTypes.Residential)
        ' A discount for product line SIW is recorded on the quote and saved before any detail is
        ' added.
        quote.QuoteDiscountRepository.UpdateCustomerProductLineDiscounts(catalogId, "SIW", New Core.Discount("SIW", catalogId))
        quote.Save()
        Dim generic As IGeneric = catalog.FindGeneric("CSMT")
        For Each color As String In {"BRZ", "WHT"}
            ' Each item gets its own Discount copied from the customer discount of the generic's
            ' product line, so the two details share no discount object.
            Dim discount As New Core.Discount(generic.ProductLine.ProductLineID, catalogId)
            discount.CopyObject(quote.Discounts(catalogId).GetCustomerDiscounts(catalogId)(generic.ProductLine.ProductLineID))
            ' Each detail takes the line number one past the current last one, so the two
            ' casements get consecutive lines.
            Dim detail As IDetail = quote.Details.NewDetail(String.Empty, 0, quote.Details.LastLineNumber() + 1, 0, catalogId, "SI",
                                                            generic.ProductLine, discount, generic.ProductGroupID, String.Empty, String.Empty)
            Dim lineItem As ILineItem = UIManager.QuoteFunctions.CreateLineItem(catalog, "SI", "STD", String.Empty, True, "C1001", String.Empty, detail.ItemKey,
                                                                                 generic.Description, String.Empty, String.Empty, String.Empty, String.Empty)
            For Each value As String() In {({"WIDTH", "24"}), ({"HEIGHT", "36"}), ({"COLOR", color}), ({"GLASS", "LOE"}), ({"HANDING", "Left"})}
                lineItem.SetAttribute(value(0), value(1), "test")
            Next
            ' Checked only after all five attributes are set; a pricing failure puts PricingErrors
            ' in the assertion message.
            lineItem.CheckAllAttributes(True)
            Assert.True(UIManager.QuoteFunctions.PriceItem(lineItem, detail, True, True, True, False, True, False), lineItem.PricingErrors)
            ' The detail joins the quote before its line item is saved against it.
            quote.Details.Add(detail)
            UIManager.QuoteFunctions.SaveThisLineItem(lineItem, detail)
        Next
        ' Reprices the whole quote with an empty map of edited items, and must report success.
        Assert.True(UIManager.QuoteFunctions.RepriceQuote(quote, New Dictionary(Of IDetail, ILineItem), False, True, Nothing, False))
        Return quote
    End Function

    <Fact>
    Public Sub AQuoteExportedToAQqeFileIsImportedWithBothItems()
        ' Lives in the temp folder rather than a session folder, so it outlives the first session;
        ' Finally deletes it even when an assertion fails.
        Dim qqe As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".qqe")
        Dim quoteNumber As String
        Try
            Using session As New ProgramSession()
                quoteNumber = QuoteWithTwoCasements(session).QuoteNumber
                Dim list As Form = QuoteList(session)
                ' The quote was made through the engine, so the list shows it only after a
                ' refresh; rows are keyed "#" plus the quote number.
                ClickMenu(list, "uxViewRefreshMenuItem")
                Dim quotes As ListView = Find(Of ListView)(list, "uxQuotesListView")
                quotes.Items("#" & quoteNumber).Selected = True
                Dim status As String = Nothing
                WhenShown("FExportWizard",
                          Sub(wizard)
                              Find(Of RadioButton)(wizard, "uxExportToFileRadioButton").PerformClick()
                              Find(Of Button)(wizard, "uxExportButton").PerformClick()
                              ' The last cell of the first row holds the export status, shown as
                              ' the message if the export wrote no file or several.
                              status = Find(Of DataGridView)(wizard, "uxQuotesDataGridView").Rows(0).Cells.Cast(Of DataGridViewCell)().Last().FormattedValue.ToString()
                              Find(Of Button)(wizard, "uxCloseButton").PerformClick()
                          End Sub)
                ClickMenu(list, "uxFileExportMenuItem")
                Dim files As String() = Directory.GetFiles(session.Settings.ExportFolder, "*.qqe")
                Assert.True(files.Length = 1, status)
                ' Copied out so the second session, on a fresh quotes database, can import it.
                File.Copy(files(0), qqe)
            End Using

            ' A fresh quotes database reads the file back through the import wizard.
            Using session As New ProgramSession()
                Dim list As Form = QuoteList(session)
                WhenShown("FImportWizard",
                          Sub(wizard)
                              Find(Of Button)(wizard, "uxImportButton").PerformClick()
                              Find(Of Button)(wizard, "uxCancelButton").PerformClick()
                          End Sub)
                ' The file dropped on the quote list, as a user drops it from the file manager.
                Dim dropped As New DragEventArgs(New DataObject(DataFormats.FileDrop, {qqe}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
                Dim quotes As ListView = Find(Of ListView)(list, "uxQuotesListView")
                ' OnDragDrop is protected, so it is invoked by reflection to raise DragDrop as a
                ' real drop would.
                GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(quotes, {dropped})
                Assert.True(WaitFor(Function() quotes.Items.ContainsKey("#" & quoteNumber)))
                ' Reloaded so the engine's collection holds the imported quote before it is read
                ' by number.
                session.OrderEngine.Quotes.LoadQuotes()
                Dim quote As IQuote = session.OrderEngine.Quotes(quoteNumber)
                Assert.Equal(2, quote.Details.Count)
                Assert.Contains(quote.Details, Function(d) d.ResponseString.Contains("COLOR=BRZ"))
                Assert.Contains(quote.Details, Function(d) d.ResponseString.Contains("COLOR=WHT"))
            End Using
        Finally
            File.Delete(qqe)
        End Try
    End Sub

    <Fact>
    Public Sub AQuoteIsPreviewedFromThePrintWindowOnFreshSettings()
        Using session As New ProgramSession()
            Dim quoteNumber As String = QuoteWithTwoCasements(session).QuoteNumber
            Dim list As Form = QuoteList(session)
            ClickMenu(list, "uxViewRefreshMenuItem")
            Find(Of ListView)(list, "uxQuotesListView").Items("#" & quoteNumber).Selected = True
            Dim pages As String = Nothing
            Dim preview As Action(Of Form) =
                      Sub(print)
                          ' Armed inside the FPrint answer before the preview click, which blocks
                          ' until the viewer closes.
                          WhenShown("FReportViewerSRS",
                                    Sub(viewer)
                                        Dim report As Control = viewer.Controls.Find("uxReportViewer", True).Single()
                                        Dim count As ToolStripItem = report.Controls.OfType(Of ToolStrip)().Single().Items.OfType(Of ToolStripLabel)().Single()
                                        ' The result is not asserted here; an empty count fails
                                        ' the pattern check at the end.
                                        WaitFor(Function() count.Text <> String.Empty, 30)
                                        pages = count.Text
                                        viewer.Close()
                                        ' FPrint stays open after the viewer closes, so a new
                                        ' timer cancels it; otherwise the print menu click would
                                        ' not return.
                                        WhenShown("FPrint", Sub(again) Find(Of Button)(again, "uxCancelButton").PerformClick())
                                    End Sub)
                          Find(Of Button)(print, "uxPrintPreviewButton").PerformClick()
                      End Sub
            ' Which window appears first depends on whether any printer is installed.
            If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
                WhenShown("FPrint", preview)
            Else
                ' Without a printer, FPrint's paper check shows the error window first.
                WhenShown("FException",
                          Sub(problem)
                              ' Armed before Continue, so FPrint, which opens after the error
                              ' window, is answered.
                              WhenShown("FPrint", preview)
                              Find(Of Button)(problem, "uxContinueButton").PerformClick()
                          End Sub)
            End If
            ClickMenu(list, "uxFilePrintMenuItem")
            ' "1 page" and "12 pages" match; "0 pages" and an empty count do not.
            Assert.Matches("^[1-9][0-9]* pages?$", pages)
        End Using
    End Sub

End Class
