' Checks a list of quotes for problems that block export and gathers them into one QuoteListErrors
' result. GetExportErrors walks the quotes, optionally drives a progress indicator, and keeps the
' QuoteErrorList only for quotes that produced something. GetQuoteErrors classifies each quote
' into one DocumentKinds value. Pick then uses that value to choose among four wordings of every
' message, so the text names a quote, order, replacement order or service order. Catalog
' availability is read from the shared QQContainer catalog manager.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports R = EltaVex.QuickQuote.My.Resources.I18nMidevioQuoteErrors

''' <summary>
''' Finds what keeps the quotes of a list from being exported: a quote without line items, a
''' catalog that is not installed or enabled, a line priced at zero, a line that needs an
''' engineering drawing without a drawing number.
''' </summary>
Public NotInheritable Class QuoteErrorFunctions

    ''' <summary>
    ''' The private constructor keeps the class from being created; every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Decides only which of the four message wordings Pick returns; the checks themselves are the
    ''' same for every kind.
    ''' </summary>
    Private Enum DocumentKinds
        Quote
        Order
        ReplacementOrder
        ServiceOrder
    End Enum

    ''' <summary>
    ''' Returns an empty result for a Nothing list. The indicator is initialized and shown only if
    ''' it has not been initialized yet, but it is advanced and closed whenever it is given, so a
    ''' caller-initialized indicator gets closed here too.
    ''' </summary>
    Public Shared Function GetExportErrors(quotes As List(Of IQuote), progressIndicator As IProgressIndicator) As IQuoteListErrors
        Dim errors As New QuoteListErrors()
        If quotes Is Nothing Then Return errors
        If progressIndicator IsNot Nothing AndAlso Not progressIndicator.HasBeenInitialized Then
            progressIndicator.InitializeObject(R.CheckingQuotesForErrors, quotes.Count)
            progressIndicator.Value = 0
            progressIndicator.Show()
        End If
        For Each quote As IQuote In quotes
            Dim quoteErrors As QuoteErrorList = GetQuoteErrors(quote)
            ' A quote with no messages and no detail errors is left out, so QuoteErrors holds only
            ' failing quotes.
            If quoteErrors.ErrorMessages.Count > 0 OrElse quoteErrors.DetailErrors.Count > 0 Then errors.QuoteErrors.Add(quoteErrors)
            If progressIndicator IsNot Nothing Then progressIndicator.Value += 1
        Next
        If progressIndicator IsNot Nothing Then progressIndicator.Close()
        Return errors
    End Function

    Private Shared Function GetQuoteErrors(quote As IQuote) As QuoteErrorList
        Dim result As New QuoteErrorList(quote)
        ' Service case wins over replacement order, which wins over quote, and anything else
        ' counts as an order. For example, a quote flagged both IsServiceCase and IsQuote gets the
        ' service order wording.
        Dim kind As DocumentKinds = If(quote.IsServiceCase, DocumentKinds.ServiceOrder, If(quote.IsReplacementOrder, DocumentKinds.ReplacementOrder, If(quote.IsQuote, DocumentKinds.Quote, DocumentKinds.Order)))
        ' With no details there is nothing else to check, so this returns one message without
        ' looking at catalogs, prices or drawings.
        If quote.Details.Count = 0 Then
            result.ErrorMessages.Add(Pick(kind, R.ThisQuoteDoesNotContainAnyLineItemsTheQuoteCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem, R.ThisOrderDoesNotContainAnyLineItemsTheOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem,
                                          R.ThisReplacementOrderDoesNotContainAnyLineItemsTheReplacementOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem, R.ThisServiceOrderDoesNotContainAnyLineItemsTheServiceOrderCannotBeTransferredToELTAVEXUntilItHasAtLeastOnePricedLineItem))
            Return result
        End If
        Dim catalogs As ICatalogCollection = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
        ' Each catalog id is checked once per quote. Three lines from the same missing catalog
        ' give one message, while two different missing catalogs give two messages with the same
        ' text.
        Dim checkedCatalogs As New List(Of Guid)
        For Each detail As IDetail In quote.Details
            ' Lines of item type "Z" (any case) skip every check below: catalog, price and
            ' drawing.
            If String.Equals(detail.ItemType, "Z", StringComparison.OrdinalIgnoreCase) Then Continue For
            If Not checkedCatalogs.Contains(detail.CatalogID) Then
                checkedCatalogs.Add(detail.CatalogID)
                ' OrElse stops before the indexer when the catalog is absent, so catalogs(id) is
                ' read only for an installed catalog.
                If Not catalogs.Contains(detail.CatalogID) OrElse Not catalogs(detail.CatalogID).Enabled Then
                    result.ErrorMessages.Add(Pick(kind, R.TheCatalogUsedToCreateThisQuoteIsNotInstalledOrIsUnavailable, R.TheCatalogUsedToCreateThisOrderIsNotInstalledOrIsUnavailable,
                                                  R.TheCatalogUsedToCreateThisReplacementOrderIsNotInstalledOrIsUnavailable, R.TheCatalogUsedToCreateThisServiceOrderIsNotInstalledOrIsUnavailable))
                End If
            End If
            ' Mull sub-lines may carry a zero price; every other line with a zero QtyNetPrice adds
            ' a detail error tied to that line.
            If detail.QtyNetPrice = 0 AndAlso Not detail.IsMullSubline Then
                result.AddDetailError(detail, Pick(kind, R.OneOfTheLineItemsHasAPriceOfZeroTheQuoteCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice, R.OneOfTheLineItemsHasAPriceOfZeroTheOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice,
                                                   R.OneOfTheLineItemsHasAPriceOfZeroTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice, R.OneOfTheLineItemsHasAPriceOfZeroTheServiceOrderCannotBeTransferredToELTAVEXUntilAllLineItemsHaveAPrice))
            End If
            ' A Nothing or empty drawing number both count as missing; the line number fills the
            ' {0} placeholder of the message.
            If detail.DrawingRequired AndAlso String.IsNullOrEmpty(detail.DrawingNumber) Then
                result.AddDetailError(detail, String.Format(Pick(kind, R.LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheQuoteCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified, R.LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified,
                                                                 R.LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheReplacementOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified, R.LineItem_0_RequiresAnEngineeringDrawingButNoDrawingNumberWasEnteredTheServiceOrderCannotBeTransferredToELTAVEXUntilAllRequiredDrawingNumbersAreSpecified), detail.LineNumber))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Order is the Case Else branch, so it also covers any kind not listed.
    ''' </summary>
    Private Shared Function Pick(kind As DocumentKinds, quoteText As String, orderText As String, replacementOrderText As String, serviceOrderText As String) As String
        Select Case kind
            Case DocumentKinds.Quote : Return quoteText
            Case DocumentKinds.ReplacementOrder : Return replacementOrderText
            Case DocumentKinds.ServiceOrder : Return serviceOrderText
            Case Else : Return orderText
        End Select
    End Function

    ''' <summary>
    ''' Nothing in GetExportErrors adds to MismatchedSuppliersErrors, so here HasErrors depends on
    ''' QuoteErrors alone.
    ''' </summary>
    Private NotInheritable Class QuoteListErrors
        Implements IQuoteListErrors

        Private ReadOnly m_mismatchedSuppliersErrors As New List(Of IMismatchedSuppliersError)
        Private ReadOnly m_quoteErrors As New List(Of IQuoteErrors)

        Public ReadOnly Property MismatchedSuppliersErrors As List(Of IMismatchedSuppliersError) Implements IQuoteListErrors.MismatchedSuppliersErrors
            Get
                Return m_mismatchedSuppliersErrors
            End Get
        End Property

        Public ReadOnly Property QuoteErrors As List(Of IQuoteErrors) Implements IQuoteListErrors.QuoteErrors
            Get
                Return m_quoteErrors
            End Get
        End Property

        Public ReadOnly Property HasErrors As Boolean Implements IQuoteListErrors.HasErrors
            Get
                Return m_mismatchedSuppliersErrors.Count > 0 OrElse m_quoteErrors.Count > 0
            End Get
        End Property
    End Class

End Class
