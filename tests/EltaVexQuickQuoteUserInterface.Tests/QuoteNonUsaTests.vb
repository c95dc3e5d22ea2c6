Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UserInterface.Tests.CatalogDataTests
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports Xunit

''' <summary>The quote window outside the USA (MIDEVIO.INI's NonUSA=1): FQuote_NU and its header.</summary>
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

End Class
