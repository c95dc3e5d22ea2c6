''' <summary>
''' Tools > Convert to Order in FMain's quote list: FConvertToOrder, or FConvertToOrder_NU outside
''' the USA (MIDEVIO.INI's NonUSA=1), on a quote of two casements that the list shows.
''' </summary>
Public Class ConvertToOrderTests

    <Xunit.Theory>
    <Xunit.InlineData("FConvertToOrder", "")>
    <Xunit.InlineData("FConvertToOrder_NU", "[Company Info]" & vbCrLf & "NonUSA=1" & vbCrLf)>
    Public Sub AGridClickDuringTheRunLetsNoSecondConvertMakeASecondOrder(window As String, ini As String)
        Using session As New ProgramSession(ini:=ini)
            Dim quote As Interfaces.OrderEngine.IQuote = EnumJobTests.QuoteWithTwoCasements(session)
            ReportJobTests.SelectInList(session, quote)
            Dim midRun As Boolean = False
            ProgramSession.WhenShown(window,
                Sub(convert)
                    Dim grid As DataGridView = ProgramSession.Find(Of DataGridView)(convert, "uxDataGridView")
                    Dim convertButton As Button = ProgramSession.Find(Of Button)(convert, "uxConvertButton")
                    ' Queued as the user's clicks are: the run's progress steps take them in turn.
                    convert.BeginInvoke(Sub()
                                            midRun = Not CBool(CatalogDataTests.Member(convert, "m_convertHasBeenRun"))
                                            CatalogDataTests.Raise(grid, "OnClick", EventArgs.Empty)
                                            If convertButton.Enabled Then convertButton.PerformClick()
                                        End Sub)
                    convertButton.PerformClick()
                    ProgramSession.Find(Of Button)(convert, "uxCancelButton").PerformClick()
                End Sub)
            QuoteListTests.ClickMenu(QuoteListTests.QuoteList(session), "uxToolsConvertToOrderMenuItem")
            Xunit.Assert.True(midRun)
            session.OrderEngine.Quotes.LoadQuotes()
            Xunit.Assert.Single(session.OrderEngine.Quotes.Where(Function(q) Not q.IsQuote))
        End Using
    End Sub

End Class
