' Drives the Change All presenter through a view that only records what it is handed, then checks
' both what the view showed and what a fresh session reads from the database. RecordingView keeps
' the attribute list, the from and to value lists, the three prices and the close result in public
' fields. Its remaining view calls do nothing, and the progress and new-quote hooks return Nothing
' and False. The test uses the NewQuote, AddCasement and Reload helpers of the same partial class.
' It calls the presenter's handlers in screen order: load, catalog, attribute, from value, to
' value, change all, accept.
Imports System.Windows.Forms
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Views.ChangeAll
Imports EltaVex.QuickQuote.Presenters.ChangeAllScreen
Imports Xunit

''' <summary>
''' The Change All screen's presenter (029) on a saved quote of the stand-in catalog, as the quote
''' screen opens it: the quote and its detail-to-line-item map, with a view that records what the
''' presenter shows.
''' </summary>
Partial Public Class CatalogQuoteTests

    Private Class RecordingView
        Implements IChangeAllView
        ''' <summary>
        ''' The test indexes this by the name "Color" right after selecting the catalog, so that
        ''' entry must be present by then.
        ''' </summary>
        Public Attributes As IMassChangeAttributeDescriptionCollection
        Public FromValues, ToValues As List(Of String)
        Public OriginalPrice, NewPrice, Difference As Double
        ''' <summary>
        ''' Starts at None, so a presenter that never closes the view fails the check against OK.
        ''' </summary>
        Public Result As DialogResult = DialogResult.None

        Private Sub PopulateAttributesThatCanChangeList(attributes As IMassChangeAttributeDescriptionCollection) Implements IChangeAllView.PopulateAttributesThatCanChangeList
            Me.Attributes = attributes
        End Sub
        Private Sub PopulateFromValueList(values As List(Of String)) Implements IChangeAllView.PopulateFromValueList
            FromValues = values
        End Sub
        Private Sub PopulateToValueList(values As List(Of String)) Implements IChangeAllView.PopulateToValueList
            ToValues = values
        End Sub
        Private Sub ShowOriginalPrice(price As Double) Implements IChangeAllView.ShowOriginalPrice
            OriginalPrice = price
        End Sub
        Private Sub ShowNewPrice(price As Double) Implements IChangeAllView.ShowNewPrice
            NewPrice = price
        End Sub
        Private Sub ShowPriceDifference(difference As Double) Implements IChangeAllView.ShowPriceDifference
            Me.Difference = difference
        End Sub
        Private Sub CloseView(result As DialogResult) Implements IChangeAllView.CloseView
            Me.Result = result
        End Sub
        Private Function GetProgressIndicator(type As ProgressTypes) As Interfaces.IProgressIndicator Implements IChangeAllView.GetProgressIndicator
            Return Nothing
        End Function
        ''' <summary>
        ''' Always declines and leaves the ByRef values untouched; the test accepts the changes on
        ''' the same quote instead.
        ''' </summary>
        Private Function TryGetNewQuoteInfo(quote As IQuote, ByRef newQuoteNumber As String, ByRef oldItemIdToNewItemIdMapping As Dictionary(Of Integer, Integer)) As Boolean Implements IChangeAllView.TryGetNewQuoteInfo
            Return False
        End Function
        ''' <summary>
        ''' One empty method implements every enable, disable, show and hide call, since the test
        ''' checks none of them.
        ''' </summary>
        Private Sub NoOp() Implements IChangeAllView.DisableView, IChangeAllView.EnableView, IChangeAllView.DisableChange, IChangeAllView.EnableChange,
                IChangeAllView.DisablePrint, IChangeAllView.EnablePrint, IChangeAllView.DisablePrintPreview, IChangeAllView.EnablePrintPreview,
                IChangeAllView.DisableAcceptChanges, IChangeAllView.EnableAcceptChanges, IChangeAllView.DisableSaveChangesToNewQuote,
                IChangeAllView.EnableSaveChangesToNewQuote, IChangeAllView.HideNewPrice, IChangeAllView.HidePriceDifference,
                IChangeAllView.HideToValueList, IChangeAllView.ShowToValueList, IChangeAllView.HideToValueText, IChangeAllView.ShowToValueText
        End Sub
        Private Sub ShowCatalogList(quote As IQuote, catalogs As IEnumerable(Of ICatalog)) Implements IChangeAllView.ShowCatalogList
        End Sub
        Private Sub SelectCatalog(catalog As ICatalog) Implements IChangeAllView.SelectCatalog
        End Sub
        Private Sub ShowData(items As IEnumerable(Of ILineData)) Implements IChangeAllView.ShowData
        End Sub
        Private Sub ShowMessageToUser(caption As String, message As String) Implements IChangeAllView.ShowMessageToUser
        End Sub
        ''' <summary>
        ''' One empty method serves both printing and print preview.
        ''' </summary>
        Private Sub PrintData(quote As IQuote, items As IEnumerable(Of ILineData), originalPrice As Double, newPrice As Double, priceDifference As Double) Implements IChangeAllView.PrintData, IChangeAllView.PrintPreviewData
        End Sub
        Private Sub ShowDebugView(quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem)) Implements IChangeAllView.ShowDebugView
        End Sub
        Private Sub SetCaption(quoteNumber As String) Implements IChangeAllView.SetCaption
        End Sub
    End Class

    <Fact>
    Public Sub AColorChangedOnBothLinesIsPricedAndSavedWithTheQuote()
        Dim quote As IQuote = NewQuote()
        ' Both lines are the same bronze casement, so a change from BRZ touches each of them.
        AddCasement(quote, "BRZ")
        AddCasement(quote, "BRZ")
        ' Totals are brought up to date and saved before the presenter reads the original price.
        quote.UpdatePrice()
        quote.Save()
        Dim lineItems As New Dictionary(Of IDetail, ILineItem)
        ' Fills the detail-to-line-item map that the presenter works on, as the quote screen
        ' passes it.
        QuoteFunctions.PopulateLineItemToDetailMap(quote, lineItems)
        Dim view As New RecordingView()
        Dim presenter As New Presenter(view, quote, lineItems, m_catalog)

        presenter.OnLoad()
        presenter.OnCatalogSelectionChanged(m_catalog)
        presenter.OnAttributeToChangeChanged(view.Attributes("Color"))
        Assert.Contains("BRZ", view.FromValues)
        ' The to-list offers the display name "White", while the saved response string carries the
        ' code WHT.
        Assert.Contains("White", view.ToValues)
        presenter.OnFromValueChanged("BRZ")
        presenter.OnToValueChanged("White")
        ' Reprices the matching lines with the new color; OnAcceptChanges then saves the quote and
        ' closes the view.
        presenter.OnChangeAll()
        presenter.OnAcceptChanges()

        ' The original price is two bronze casements at 404 each, 808 in all.
        Assert.Equal(808.0, view.OriginalPrice)
        ' Two white casements at 359 each make 718, and the difference is 718 − 808 = −90.
        Assert.Equal(718.0, view.NewPrice)
        Assert.Equal(-90.0, view.Difference)
        Assert.Equal(DialogResult.OK, view.Result)
        ' A new session reads the quote back, proving that the new total and colors were saved and
        ' not only shown.
        quote = Reload(quote.QuoteNumber)
        Assert.Equal(718.0, quote.NetTotal)
        Assert.All(quote.Details, Sub(d) Assert.Contains("COLOR=WHT", d.ResponseString))
    End Sub

End Class
