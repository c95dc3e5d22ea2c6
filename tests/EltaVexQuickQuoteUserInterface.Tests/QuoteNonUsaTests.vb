Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UserInterface.Tests.CatalogDataTests
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports Xunit

''' <summary>The quote window outside the USA (MIDEVIO.INI's NonUSA=1): FQuote_NU and its header, and the USA's header where both do the same job.</summary>
Public Class QuoteNonUsaTests

    <Fact>
    Public Sub ANonUsaQuoteIsEnteredSavedAndOpenedAgain()
        Using session As New ProgramSession(ini:="[Company Info]" & vbCrLf & "NonUSA=1" & vbCrLf)
            Dim unexpected As New List(Of String)
            Dim quoteWindow As Form = NewQuote(session, "_NU")
            Drive(ItemSteps("Casement Window", "CS2436").ToList(), {"FItem"}, unexpected)
            Find(Of ToolStrip)(quoteWindow, "uxProductGroupsToolBar").Items("W").PerformClick()
            ' The header lists none of the construction-type window's types: one of its own is chosen.
            WhenShown("FQuoteHeader_NU",
                      Sub(header)
                          Find(Of ComboBox)(header, "uxConstructionTypeComboBox").SelectedIndex = 0
                          Find(Of Button)(header, "uxOkButton").PerformClick()
                      End Sub)
            MenuItem(session, quoteWindow, "uxViewHeaderMenuItem").PerformClick()
            Dim quote As IQuote = CType(Member(quoteWindow, "m_quote"), IQuote)
            Dim lines As DataRow() = SavedLines(session, quoteWindow)
            MenuItem(session, quoteWindow, "uxQuoteCloseMenuItem").PerformClick()
            Assert.True(quoteWindow.IsDisposed)
            Assert.Empty(unexpected)

            ' File > Open on it in the quote list: the line and net total as the database holds them.
            ReportJobTests.SelectInList(session, quote)
            QuoteListTests.ClickMenu(QuoteListTests.QuoteList(session), "uxFileOpenMenuItem")
            Dim opened As Form = session.Main.MdiChildren.Single(Function(f) f.GetType().Name = "FQuote_NU")
            ' Its work after loading is over before the session ends (its timer outlives the window).
            Assert.True(WaitFor(Function() CBool(Member(opened, "m_formLoaded"))))
            Assert.Equal({"CS2436"}, Find(Of ListView)(opened, "uxLineItemsListView").Items.Cast(Of ListViewItem)().Select(Function(row) row.SubItems(2).Text))
            Assert.Equal(I18nFunctions.ConvertToCurrency(CDbl(lines(0)("QtyNetPrice"))), Find(Of TextBox)(opened, "uxNetTotalTextBox").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ANewSalesRepWhoseNameBeginsAnotherRepsIsAdded()
        Using session As New ProgramSession(ini:="[Company Info]" & vbCrLf & "NonUSA=1" & vbCrLf)
            Dim quoteWindow As Form = NewQuote(session, "_NU")
            Dim salesman As ComboBox = Find(Of ComboBox)(quoteWindow, "uxSalesmanComboBox")
            ' Each name typed into the box, then the box left.
            For Each name As String In {"Pat Morgan", "Pat"}
                salesman.Text = name
                Raise(salesman, "OnValidating", New ComponentModel.CancelEventArgs())
            Next
            Assert.True(session.OrderEngine.Salesmen.Contains("Pat Morgan"))
            Assert.True(session.OrderEngine.Salesmen.Contains("Pat"))
            Assert.Equal("Pat", salesman.Text)
        End Using
    End Sub

    ''' <summary>
    ''' OK in the header (the USA's or this one) after an earlier OK there saved GST 5 with no
    ''' second tax as the customer's default (she had PST 7, entered in the customer list): the
    ''' default holds a blank second tax at 0. Tax 1 retyped as 5 and the reference changed, the
    ''' quote is saved.
    ''' </summary>
    <Theory>
    <InlineData("FQuoteHeader", "")>
    <InlineData("FQuoteHeader_NU", "[Company Info]" & vbCrLf & "NonUSA=1" & vbCrLf)>
    Public Sub AHeaderWithABlankSecondTaxRateIsSaved(window As String, ini As String)
        Using session As New ProgramSession(ini:=ini)
            Dim unexpected As New List(Of String)
            Drive(New List(Of Func(Of Action)) From {
                      Function() If(Shown("FCustomerList") Is Nothing, Nothing, Sub() Find(Of Button)(Shown("FCustomerList"), "cmdNew").PerformClick()),
                      Function()
                          Dim edit As Form = Shown("FCustomerEdit")
                          If edit Is Nothing Then Return Nothing
                          Return Sub()
                                     Find(Of TextBox)(edit, "uxNameTextBox").Text = "Ann Smith"
                                     Find(Of TextBox)(edit, "uxTax1DescriptionTextBox").Text = "PST"
                                     Find(Of TextBox)(edit, "uxTax1RateTextBox").Text = "7"
                                     Find(Of Button)(edit, "uxOkButton").PerformClick()
                                 End Sub
                      End Function,
                      Function() If(Shown("FCustomerEdit") IsNot Nothing, Nothing, Sub() Find(Of Button)(Shown("FCustomerList"), "cmdClose").PerformClick())},
                  {"FCustomerList", "FCustomerEdit"}, unexpected)
            QuoteListTests.ClickMenu(QuoteListTests.QuoteList(session), "uxViewCustomersMenuItem")
            Dim quote As IQuote = EnumJobTests.QuoteWithTwoCasements(session)
            ReportJobTests.SelectInList(session, quote)
            QuoteListTests.ClickMenu(QuoteListTests.QuoteList(session), "uxFileOpenMenuItem")
            Dim opened As Form = session.Main.MdiChildren.Single(Function(f) f.GetType().Name = window.Replace("Header", ""))
            Assert.True(WaitFor(Function() CBool(Member(opened, "m_formLoaded"))))

            ' First OK: GST 5, tax 2 left blank, Yes to saving them as her default.
            Dim asked As String = Nothing
            Drive(New List(Of Func(Of Action)) From {
                      Function()
                          Dim header As Form = Shown(window)
                          If header Is Nothing Then Return Nothing
                          Return Sub()
                                     Find(Of TextBox)(header, "uxTaxDescription1TextBox").Text = "GST"
                                     Find(Of TextBox)(header, "uxTaxRate1TextBox").Text = "5.0000"
                                     Find(Of Button)(header, "uxOkButton").PerformClick()
                                 End Sub
                      End Function,
                      Function()
                          Dim box As Form = Shown("MessageBoxForm")
                          If box Is Nothing Then Return Nothing
                          asked = MessageText(box)
                          Return Sub() box.DialogResult = DialogResult.Yes
                      End Function}, {window, "MessageBoxForm"}, unexpected)
            MenuItem(session, opened, "uxViewHeaderMenuItem").PerformClick()
            Assert.Equal("Do you want to save the current taxes as the default" & vbNewLine & "for Ann Smith?", asked)

            ' Second OK: tax 1 retyped, so that tax 2 is compared with the stored blank one.
            Drive(New List(Of Func(Of Action)) From {
                      Function()
                          Dim header As Form = Shown(window)
                          If header Is Nothing Then Return Nothing
                          Return Sub()
                                     Find(Of TextBox)(header, "uxTaxRate1TextBox").Text = "5"
                                     Find(Of TextBox)(header, "uxReferenceTextBox").Text = "Bath"
                                     Find(Of Button)(header, "uxOkButton").PerformClick()
                                 End Sub
                      End Function}, {window}, unexpected)
            MenuItem(session, opened, "uxViewHeaderMenuItem").PerformClick()
            Assert.Empty(unexpected)
            Using connection As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & session.Settings.MIDEVIOOrderEngineMDB),
                  command As New System.Data.OleDb.OleDbCommand("SELECT TaxDescr1 FROM Quote WHERE QuoteNumber = ? AND Reference = ?", connection)
                command.Parameters.AddWithValue("QuoteNumber", quote.QuoteNumber)
                command.Parameters.AddWithValue("Reference", "Bath")
                connection.Open()
                Assert.Equal("GST", CStr(command.ExecuteScalar()))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A new replacement order on a machine whose culture puts the day first (en-GB): credit card,
    ''' expiry month 3 of next year in the header (the USA's or this one), OK. The order keeps the
    ''' expiry, the last day of that month.
    ''' </summary>
    <Theory>
    <InlineData("FQuoteHeader", "")>
    <InlineData("FQuoteHeader_NU", "[Company Info]" & vbCrLf & "NonUSA=1" & vbCrLf)>
    Public Sub ACardExpiryIsKeptUnderADayFirstCulture(window As String, ini As String)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Using session As New ProgramSession(ini:=ini)
                Dim suffix As String = window.Replace("FQuoteHeader", "")
                WhenConstructionTypeAsked(suffix)
                MenuItem(session, QuoteListTests.QuoteList(session), "uxFileNewReplacementOrderMenuItem").PerformClick()
                Dim order As Form = Nothing
                Assert.True(WaitFor(Function()
                                        order = session.Main.MdiChildren.FirstOrDefault(Function(f) f.GetType().Name = "FQuote" & suffix)
                                        Return order IsNot Nothing AndAlso CBool(Member(order, "m_formLoaded"))
                                    End Function))
                WhenShown(window, Sub(header)
                                      Find(Of ComboBox)(header, "uxPaymentTypeComboBox").SelectedIndex = 0
                                      Find(Of ComboBox)(header, "uxCardExpirationDateMonthComboBox").SelectedIndex = 2
                                      Find(Of ComboBox)(header, "uxCardExpirationDateYearComboBox").SelectedIndex = 1
                                      Find(Of Button)(header, "uxOkButton").PerformClick()
                                  End Sub)
                MenuItem(session, order, "uxViewHeaderMenuItem").PerformClick()
                Assert.Equal(New Date(Now.Year + 1, 3, 31), CType(Member(order, "m_quote"), IQuote).Payments.CardExpiryDate)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

End Class
