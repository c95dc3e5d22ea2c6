Imports System.IO
Imports System.Text
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports Xunit

''' <summary>
''' The reports of quotes with items of the stand-in catalog, from FMain's quote list. The items
''' are added through the order engine as the item screen adds them (new detail, line item,
''' PriceItem, save) before the quote list shows the quote.
''' </summary>
Public Class ReportJobTests

    ''' <summary>A quote of the stand-in catalog with a casement 30x48 and a double-hung 36x60.</summary>
    Private Shared Function QuoteWithTwoItems(session As ProgramSession, reference As String) As IQuote
        Dim catalog As ICatalog = session.CatalogManager.Catalogs(0)
        Dim catalogId As Guid = catalog.CatalogConfig.CatalogID
        Dim quote As IQuote = session.OrderEngine.Quotes.Add(SoldName:="Ann Smith", SoldAddress:="1 Main St", SoldCity:="Springfield", Reference:=reference)
        For Each item As String() In {({"CSMT", "30", "48", "HANDING", "Left"}), ({"DHNG", "36", "60", "GRILLE", "None"})}
            Dim generic As IGeneric = catalog.FindGeneric(item(0))
            Dim discount As New Core.Discount(generic.ProductLine.ProductLineID, catalogId)
            discount.CopyObject(quote.Discounts(catalogId).GetCustomerDiscounts(catalogId)(generic.ProductLine.ProductLineID))
            Dim detail As IDetail = quote.Details.NewDetail(String.Empty, 0, quote.Details.LastLineNumber() + 1, 0, catalogId, "SI",
                                                            generic.ProductLine, discount, generic.ProductGroupID, String.Empty, String.Empty)
            Dim lineItem As ILineItem = QuoteFunctions.CreateLineItem(catalog, "SI", "STD", String.Empty, True, session.Settings.CustNum, String.Empty, detail.ItemKey,
                                                                      generic.Description, String.Empty, String.Empty, String.Empty, String.Empty)
            For Each value As String() In {({"WIDTH", item(1)}), ({"HEIGHT", item(2)}), ({"COLOR", "WHT"}), ({"GLASS", "LOE"}), ({item(3), item(4)})}
                lineItem.SetAttribute(value(0), value(1), "test")
            Next
            lineItem.CheckAllAttributes(True)
            Assert.True(QuoteFunctions.PriceItem(lineItem, detail, True, True, True, False, True, False), lineItem.PricingErrors)
            quote.Details.Add(detail)
            QuoteFunctions.SaveThisLineItem(lineItem, detail)
        Next
        Return quote
    End Function

    ''' <summary>Refreshes the quote list and selects these quotes in it.</summary>
    Friend Shared Sub SelectInList(session As ProgramSession, ParamArray quotes As IQuote())
        MenuItem(session.Main, "uxViewRefreshMenuItem").PerformClick()
        Dim list As Form = session.Main.MdiChildren.Single(Function(f) f.GetType().Name = "FOpenQuotes")
        Dim rows As ListView = Find(Of ListView)(list, "uxQuotesListView")
        ' Mono's list view may drop a selection made while it is busy: selected until it holds them all.
        Assert.True(WaitFor(Function()
                                For Each row As ListViewItem In rows.Items
                                    row.Selected = quotes.Any(Function(q) row.Name.Contains(q.QuoteNumber))
                                    If row.Selected Then row.Focused = True
                                Next
                                Application.DoEvents()
                                Return rows.SelectedItems.Count = quotes.Length
                            End Function, 10))
    End Sub

    ''' <summary>An item of the window's menu and tool strips, by name.</summary>
    Private Shared Function MenuItem(window As Control, name As String) As ToolStripItem
        Dim items As IEnumerable(Of ToolStripItem) = window.Controls.OfType(Of ToolStrip)().SelectMany(Function(strip) strip.Items.Cast(Of ToolStripItem)())
        Do While items.Any()
            If items.Any(Function(item) item.Name = name) Then Return items.First(Function(item) item.Name = name)
            items = items.OfType(Of ToolStripDropDownItem)().SelectMany(Function(item) item.DropDownItems.Cast(Of ToolStripItem)()).ToList()
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs action on FPrint once it shows. With no printer installed, FPrint's paper-size check
    ''' shows the error window first; Continue goes on to FPrint.
    ''' </summary>
    Private Shared Sub WhenPrintShown(action As Action(Of Form))
        If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
            WhenShown("FPrint", action)
        Else
            WhenShown("FException",
                      Sub(problem)
                          WhenShown("FPrint", action)
                          Find(Of Button)(problem, "uxContinueButton").PerformClick()
                      End Sub)
        End If
    End Sub

    ''' <summary>The PDF file as text: the report stand-in writes its words uncompressed.</summary>
    Private Shared Function PdfText(path As String) As String
        Return Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(path))
    End Function

    <Fact>
    Public Sub TheQuoteReportExportedToPdfHoldsTheDescriptionAndPriceOfEachItem()
        Using session As New ProgramSession()
            Dim quote As IQuote = QuoteWithTwoItems(session, "Kitchen")
            SelectInList(session, quote)
            ' The quote has no construction type yet: the quote window asks for it first.
            CatalogDataTests.WhenConstructionTypeAsked()
            MenuItem(session.Main, "uxFileOpenMenuItem").PerformClick()
            Assert.True(WaitFor(Function() session.Main.MdiChildren.Any(Function(f) f.GetType().Name = "FQuote")))
            Dim pdf As String = Path.Combine(session.Settings.ExportFolder, quote.QuoteNumber & ".PDF")

            ' Print opens FPrint; its Export PDF asks where to save, offering the export folder.
            WhenPrintShown(Sub(print)
                               WhenShown("DialogForm", Sub(save) ButtonWithText(save, "Save").PerformClick())
                               Find(Of Button)(print, "uxExportPdfButton").PerformClick()
                           End Sub)
            MenuItem(session.Main, "uxQuotePrintMenuItem").PerformClick()

            Assert.True(File.Exists(pdf))
            Dim text As String = PdfText(pdf)
            ' Each line shows the item's description and its price (no discount applies).
            For Each detail As IDetail In quote.Details
                Assert.Contains(detail.LongDescription.Trim(), text)
                Assert.Contains(I18nFunctions.ConvertToCurrency(detail.BaseListPrice), text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheSummaryPdfOfTwoQuotesIsWrittenFromTheQuoteListAndKeptByTheirEmail()
        Using session As New ProgramSession()
            Dim quotes As IQuote() = {QuoteWithTwoItems(session, "Kitchen"), QuoteWithTwoItems(session, "Porch")}
            SelectInList(session, quotes)

            ' Print of several quotes opens FPrint; Export PDF with "summary PDF" ticked writes the
            ' summary and a PDF of each quote into the export folder.
            WhenPrintShown(Sub(print)
                               Find(Of CheckBox)(print, "uxSummaryPdfCheckBox").Checked = True
                               Find(Of Button)(print, "uxExportPdfButton").PerformClick()
                           End Sub)
            MenuItem(session.Main, "uxFilePrintMenuItem").PerformClick()

            Dim summary As String = Directory.GetFiles(session.Settings.ExportFolder, "Summary*.PDF").Single()
            Dim text As String = PdfText(summary)
            For Each quote As IQuote In quotes
                Assert.Contains(quote.QuoteNumber, text)
            Next

            ' E-mail of the same quotes then leaves the PDFs exported there.
            Dim mail As String = Directory.CreateDirectory(Path.Combine(session.Home, "mail")).FullName
            Environment.SetEnvironmentVariable("QQ_MAIL_DIR", mail)
            Try
                SelectInList(session, quotes)
                WhenPrintShown(Sub(print) Find(Of Button)(print, "uxEmailPdfButton").PerformClick())
                MenuItem(session.Main, "uxFilePrintMenuItem").PerformClick()
            Finally
                Environment.SetEnvironmentVariable("QQ_MAIL_DIR", Nothing)
            End Try
            Assert.Single(Directory.GetFiles(mail))
            Assert.All(quotes, Sub(quote) Assert.True(File.Exists(Path.Combine(session.Settings.ExportFolder, quote.QuoteNumber & ".PDF"))))
        End Using
    End Sub

End Class
