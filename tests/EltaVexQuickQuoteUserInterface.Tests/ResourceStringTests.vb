' Each test drives FMain's quote list through its menus the way a user would, and answers every
' dialog with a WhenShown handler that is registered before the click that opens it. SaveInto and
' FileNameBox fill in the file dialog. SelectNewQuote saves a quote with one hand-priced line and
' selects it in the list. WhenPrintShown gets past the error window that appears when no printer
' is installed. The mail tests point QQ_MAIL_DIR at a temporary folder and clear it in Finally, so
' later tests run without it.
Imports System.IO
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports EltaVex.QuickQuote.UserInterface.Tests.QuoteListTests
Imports Xunit

''' <summary>
''' The jobs whose resource texts are file-dialog filters or are joined with a value, started from
''' FMain's quote list as a user starts them; and every resource key used as a filter.
''' </summary>
Public Class ResourceStringTests

    ''' <summary>
    ''' Saves under the suggested file name into the folder: types the path into the file dialog
    ''' (Mono's CommonDialog form) and clicks Save. Returns the path.
    ''' </summary>
    Private Shared Function SaveInto(dialog As Form, folder As String) As String
        ' FileNameBox waits until the dialog shows its suggested name, so only the folder part is
        ' replaced: a suggestion of "Quotes.bak" becomes folder\Quotes.bak.
        Dim name As ComboBox = FileNameBox(dialog)
        name.Text = Path.Combine(folder, Path.GetFileName(name.Text))
        Dim saved As String = name.Text
        ' The path is read before the click because the Save click closes the dialog.
        ButtonWithText(dialog, "Save").PerformClick()
        Return saved
    End Function

    ''' <summary>The file dialog's box of the file name, once it shows the suggested name.</summary>
    Friend Shared Function FileNameBox(dialog As Form) As ComboBox
        Dim name As ComboBox = Nothing
        ' If the name box never appears within the wait, name stays Nothing, and callers then fail
        ' on a Nothing path instead of a timeout here.
        WaitFor(Function()
                    Dim controls As New List(Of Control)({dialog})
                    ' A breadth-first walk: controls grows while it is read by index, and the loop
                    ' stops once the index catches up with the count, so every nested control is
                    ' visited; Integer.MaxValue is only an upper bound.
                    For i As Integer = 0 To Integer.MaxValue
                        If i = controls.Count Then Exit For
                        controls.AddRange(controls(i).Controls.Cast(Of Control)())
                    Next
                    ' Only plain ComboBox instances qualify. A text with an extension and no '*'
                    ' picks the file-name box over the file-type box, whose patterns such as
                    ' "*.pdf" also have extensions.
                    name = controls.Where(Function(c) c.GetType() Is GetType(ComboBox)).Cast(Of ComboBox)().FirstOrDefault(Function(c) Path.HasExtension(c.Text) AndAlso Not c.Text.Contains("*"))
                    Return name IsNot Nothing
                End Function, 10)
        Return name
    End Function

    ''' <summary>A quote with one line of the user's own (as the quote window's non-catalog item adds it), shown selected in the list after View > Refresh.</summary>
    Private Shared Function SelectNewQuote(session As ProgramSession) As String
        Dim quote As IQuote = session.OrderEngine.Quotes.Add(SoldName:="Ann Smith", Reference:="Porch")
        quote.Save()
        ' A line outside the catalog: no product line and no discount are passed, and the detail
        ' is added to the quote before its fields are set.
        Dim detail As IDetail = quote.Details.NewDetail(String.Empty, 0, 1, 0, session.CatalogManager.Catalogs.Item(0).CatalogConfig.CatalogID, String.Empty, Nothing, Nothing, "Z", String.Empty, String.Empty)
        quote.Details.Add(detail)
        detail.Generic = "Own item"
        detail.PrintDetails = {"Porch door", String.Empty}
        detail.Quantity = 1
        ' All four prices are set by hand to 250 for a quantity of 1, and PriceValid marks the
        ' line as priced without going through PriceItem.
        detail.BaseNetPrice = 250D
        detail.BaseListPrice = 250D
        detail.QtyNetPrice = 250D
        detail.QtyListPrice = 250D
        detail.PriceValid = True
        detail.Save()
        Dim list As Form = QuoteList(session)
        ClickMenu(list, "uxViewRefreshMenuItem")
        ' A click on its row: selected, then the mouse button comes up.
        Dim quotes As ListView = Find(Of ListView)(list, "uxQuotesListView")
        Dim row As ListViewItem = quotes.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = quote.QuoteNumber)
        row.Selected = True
        ' OnMouseUp is protected, so it is invoked through reflection with a left click two pixels
        ' inside the row's bounds. This gives the list the same mouse-up that a real click on the
        ' selected row raises.
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(quotes, {New MouseEventArgs(MouseButtons.Left, 1, row.Bounds.X + 2, row.Bounds.Y + 2, 0)})
        Return quote.QuoteNumber
    End Function

    ''' <summary>
    ''' Runs action on FPrint once it shows. With no printer installed, FPrint's paper-size check
    ''' first shows the error window, whose Continue goes on to FPrint.
    ''' </summary>
    Private Shared Sub WhenPrintShown(action As Action(Of Form))
        ' With a printer installed, FPrint opens directly; otherwise the FException handler first
        ' arms the FPrint handler and then clicks Continue.
        If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
            WhenShown("FPrint", action)
        Else
            WhenShown("FException", Sub(problem)
                                        WhenShown("FPrint", action)
                                        Find(Of Button)(problem, "uxContinueButton").PerformClick()
                                    End Sub)
        End If
    End Sub

    <Fact>
    Public Sub ABackupOfTheQuotesDatabaseWritesItsFile()
        Using session As New ProgramSession()
            Dim folder As String = Directory.CreateDirectory(Path.Combine(session.Home, "Backups")).FullName
            Dim backup As String = Nothing
            Dim message As String = Nothing
            ' The message-box handler is nested so that it is armed before SaveInto clicks Save.
            ' Its text is kept only as the failure message if no backup file appears.
            WhenShown("DialogForm", Sub(dialog)
                                        WhenShown("MessageBoxForm", Sub(box)
                                                                        message = MessageText(box)
                                                                        box.DialogResult = DialogResult.OK
                                                                    End Sub)
                                        backup = SaveInto(dialog, folder)
                                    End Sub)

            ClickMenu(QuoteList(session), "uxToolsDatabaseBackupMenuItem")

            Assert.True(backup IsNot Nothing AndAlso File.Exists(backup), message)
            Assert.True(New FileInfo(backup).Length > 0)
        End Using
    End Sub

    <Fact>
    Public Sub FPrintsExportPdfWritesAPdfOnThePaperChosen()
        Using session As New ProgramSession()
            SelectNewQuote(session)
            Dim pdf As String = Nothing
            WhenPrintShown(Sub(print)
                               Dim paper As ComboBox = Find(Of ComboBox)(print, "uxPaperSizeComboBox")
                               ' With no printer, the paper check shows the error window again.
                               If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0 Then WhenShown("FException", Sub(problem) Find(Of Button)(problem, "uxContinueButton").PerformClick())
                               ' Each paper item exposes a Value property, which is compared with
                               ' PaperKind.A4. Single fails if there is no A4 item, or more than
                               ' one.
                               paper.SelectedItem = paper.Items.Cast(Of Object)().Single(Function(i) CInt(i.GetType().GetProperty("Value").GetValue(i)) = System.Drawing.Printing.PaperKind.A4)
                               WhenShown("DialogForm", Sub(dialog) pdf = SaveInto(dialog, session.Settings.ExportFolder))
                               Find(Of Button)(print, "uxExportPdfButton").PerformClick()
                           End Sub)

            ClickMenu(QuoteList(session), "uxFilePrintMenuItem")

            Assert.True(pdf IsNot Nothing AndAlso File.Exists(pdf))
            Assert.StartsWith("%PDF", File.ReadAllText(pdf))
            ' A4 measures about 595.3 by 841.9 points, so the regex accepts a width of 595 with or
            ' without decimals and a height beginning 841 or 842.
            Assert.Matches("/MediaBox\[0 0 595(\.\d+)? 84[12]", File.ReadAllText(pdf))
        End Using
    End Sub

    <Fact>
    Public Sub TheReportEmailsSubjectHoldsTheQuoteNumberAfterASpace()
        ' A fresh random folder receives the mail, so the single-file check below sees only this
        ' test's message. Finally clears the variable and deletes the folder even when an
        ' assertion fails.
        Dim mail As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(mail)
        Environment.SetEnvironmentVariable("QQ_MAIL_DIR", mail)
        Try
            Using session As New ProgramSession()
                Dim quoteNumber As String = SelectNewQuote(session)
                WhenPrintShown(Sub(print) Find(Of Button)(print, "uxEmailPdfButton").PerformClick())

                ClickMenu(QuoteList(session), "uxFilePrintMenuItem")

                ' First throws if the message has no "Subject: " line. Single fails if the export
                ' left no message, or several.
                Dim subject As String = File.ReadAllLines(Directory.GetFiles(mail).Single()).First(Function(l) l.StartsWith("Subject: "))
                Assert.EndsWith(" " & quoteNumber, subject)
            End Using
        Finally
            Environment.SetEnvironmentVariable("QQ_MAIL_DIR", Nothing)
            Directory.Delete(mail, True)
        End Try
    End Sub

    <Fact>
    Public Sub TheExportWizardsEmailSubjectKeepsTheQuoteNumbersApart()
        Dim mail As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(mail)
        Environment.SetEnvironmentVariable("QQ_MAIL_DIR", mail)
        Try
            Using session As New ProgramSession()
                ' Two separate quotes give two distinct numbers, both of which must appear in the
                ' one subject.
                Dim quotes As IQuote() = {EnumJobTests.QuoteWithTwoCasements(session), EnumJobTests.QuoteWithTwoCasements(session)}
                ReportJobTests.SelectInList(session, quotes)
                WhenShown("FExportWizard", Sub(wizard)
                                               Find(Of RadioButton)(wizard, "uxExportToEmailRadioButton").PerformClick()
                                               Find(Of Button)(wizard, "uxExportButton").PerformClick()
                                               ' The handler waits up to 20 for the message before
                                               ' closing the wizard, so the mail is written before
                                               ' the test reads the folder.
                                               WaitFor(Function() Directory.GetFiles(mail).Length > 0, 20)
                                               Find(Of Button)(wizard, "uxCloseButton").PerformClick()
                                           End Sub)
                ClickMenu(QuoteList(session), "uxFileExportMenuItem")

                Dim subject As String = File.ReadAllLines(Directory.GetFiles(mail).Single()).First(Function(l) l.StartsWith("Subject: "))
                ' Each number must follow a space, so numbers joined with no separator fail.
                Assert.All(quotes, Sub(quote) Assert.Contains(" " & quote.QuoteNumber, subject))
            End Using
        Finally
            Environment.SetEnvironmentVariable("QQ_MAIL_DIR", Nothing)
            Directory.Delete(mail, True)
        End Try
    End Sub

    ''' <summary>Every resource text that the code hands to a file dialog as its filter (the keys named …Filter), its placeholders filled.</summary>
    <Fact>
    Public Sub EveryFilterResourceIsAFilterThatAFileDialogAccepts()
        ' Every string property ending in "Filter" on the assembly's My.Resources classes is
        ' collected. Its text is formatted with three copies of "Quick Quote", which fill
        ' placeholders {0} to {2}.
        Dim filters = From type In GetType(UserInterface.FMain).Assembly.GetTypes()
                      Where type.Namespace IsNot Nothing AndAlso type.Namespace.EndsWith(".My.Resources")
                      From key In type.GetProperties(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                      Where key.Name.EndsWith("Filter") AndAlso key.PropertyType Is GetType(String)
                      Select key.Name, Text = String.Format(CStr(key.GetValue(Nothing)), "Quick Quote", "Quick Quote", "Quick Quote")

        ' A lower bound of 15 keeps the test from passing vacuously if the query stops finding
        ' resources.
        Assert.True(filters.Count() >= 15)
        Using dialog As New SaveFileDialog()
            For Each resource In filters
                ' SaveFileDialog.Filter throws ArgumentException on a malformed filter, such as an
                ' odd number of '|'-separated parts. Reading the value back also checks that it
                ' was stored unchanged, and the resource name is the failure message.
                dialog.Filter = resource.Text
                Assert.True(dialog.Filter = resource.Text, resource.Name)
            Next
        End Using
    End Sub

End Class
