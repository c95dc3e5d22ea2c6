Imports System.Windows.Forms
Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.ProductGroup
Imports EltaVex.QuickQuote.Interfaces.Views.ChangeAll
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Utilities.Logging
Imports NLog
''' <summary>
''' Presenter used with the change all screen.
''' </summary>
Namespace ChangeAllScreen
    ''' <summary>
    ''' Drives the change all screen. Edits go to a clone of the quote, and the original quote's
    ''' details are only replaced in OnAcceptChanges. OnCancelChanges and OnSaveChangesToNewQuote
    ''' reload the original. The caller's quote and line item map must be left alone until the view
    ''' closes.
    ''' </summary>
    Public Class Presenter
        ''' <summary>
        ''' Our logger reference
        ''' </summary>
        Dim m_logger As Logger = LogManager.GetCurrentClassLogger

        Dim m_catalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
        ''' <summary>
        ''' The view the presenter will work with.
        ''' </summary>
        Dim m_view As IChangeAllView = Nothing
        ''' <summary>
        ''' This is the interface for the actual quote object we will be changing attributes on
        ''' </summary>
        Dim m_quote As IQuote
        ''' <summary>
        ''' This is our copy of the original quote we will adjust
        ''' </summary>
        Dim m_changeAllQuote As IQuote
        ''' <summary>
        ''' The caller's detail to line item map. It is rebuilt from m_quote on cancel, accept and
        ''' save to new quote. On accept its entries are then pointed at the line items edited here.
        ''' </summary>
        Dim m_lineitems As Dictionary(Of IDetail, ILineItem)
        ''' <summary>
        ''' This holds a list of all the catalogs that supports the items in the quote
        ''' </summary>
        Dim m_catalogs As New List(Of ICatalog)
        ''' <summary>
        ''' This is the current selected catalog being used in the screen
        ''' </summary>
        Dim m_selectedCatalog As ICatalog = Nothing
        ''' <summary>
        ''' This is the current attribute type we want to change
        ''' </summary>
        Dim m_selectedAttributeToChange As IMassChangeAttributeDescription = Nothing
        ''' <summary>
        ''' This is the current value we want to change from
        ''' </summary>
        Dim m_selectedFromValue As String = String.Empty
        ''' <summary>
        ''' This is the current value we want to change to
        ''' </summary>
        Dim m_selectedToValue As String = String.Empty
        ''' <summary>
        ''' The original price of the quote
        ''' </summary>
        Dim m_originalPrice As Double = 0.0#
        ''' <summary>
        ''' Our interface used to make our mass change calls
        ''' </summary>
        Dim m_massChange As IMassChange = Nothing
        ''' <summary>
        ''' Both lists hold the same LineData objects. The concrete list is used for presenter
        ''' calls, and the interface list is handed to the view for display and printing. Add to
        ''' both or neither.
        ''' </summary>
        Dim m_itemsImpl As New List(Of LineData)
        Dim m_items As New List(Of ILineData)
        ''' <summary>
        ''' This will create an instance of our presenter and attach it to the view.
        ''' IMPORTANT NOTE: The presenter assumes ownership of the quote and changes
        ''' made by the presenter should not be interacted with outside the presenter
        ''' until the presenter exits
        ''' </summary>
        Sub New(view As IChangeAllView, quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem), initialCatalog As ICatalog)

            m_view = view
            m_quote = quote
            ' The clone receives every change. Many parts of the API read the live quote directly,
            ' so editing m_quote would change the quote straight away.
            m_changeAllQuote = quote.Clone
            m_lineitems = lineitems
            m_selectedCatalog = initialCatalog
            m_massChange = MyQuickQuoteContainerProperty.QQContainer.Attributer.GetMassChangeDriver
        End Sub
        ''' <summary>
        ''' This will prepare our UI state to make changes happen
        ''' </summary>
        Public Sub OnLoad()
            Try
                m_view.DisableView()
                m_view.SetCaption(m_quote.QuoteNumber)
                'Get a progress indicator
                Dim progress As IProgressIndicator = m_view.GetProgressIndicator(ProgressTypes.SetupChangeAllScreen)
                If progress IsNot Nothing Then
                    ' The maximum is the detail count, so each detail should step the bar once.
                    ' Skipped and already mapped items step it here. A newly built line item gets
                    ' the indicator passed to CreateLineItemFromDetail.
                    progress.MaximumValue = m_quote.Details.Count
                    progress.Show()
                End If
                'Clear our supported catalogs list
                m_catalogs.Clear()

                'At this point, the m_quote object no longer contains the quote we plan to change.
                'given the nature of the api we are using, if we did
                'our change on m_quote (which is actually the original quote data) we would
                'instantly change the quote because there is a lot of code that turns around
                'and reads what has happen in the api directly
                'So we cloned the quote at the start of the process so now we move forward
                'with our changeAllQuote object until we get ready to save things back to our
                'original quote
                For Each detailitem As IDetail In m_changeAllQuote.Details
                    'Check for any item that represent NJID
                    Dim SkipItem As Boolean = False
                    ' Skipped details get no LineData and cannot be changed. They still count
                    ' toward the original total, except mull sublines. GetNewPrice likewise counts
                    ' only details whose MullLineNumber is 0, so both totals should cover the same
                    ' details.
                    If detailitem.Catalog Is Nothing Then SkipItem = True
                    If detailitem.IsNonEltaVexItem = True Then SkipItem = True
                    If ProductGroups.IsPlaceholder(detailitem) Then SkipItem = True
                    If detailitem.IsAccessory = True Then SkipItem = True
                    If detailitem.IsMullSubline = True Then SkipItem = True
                    If SkipItem = True Then
                        If progress IsNot Nothing Then
                            progress.Value += 1
                        End If
                        'Add the detail net price to the price
                        If Not detailitem.IsMullSubline Then m_originalPrice += detailitem.QtyNetPrice
                    Else
                        'See if we have a lineitem already
                        Dim lineitem As ILineItem = Nothing
                        ' A detail that has no entry, or whose entry is Nothing, gets a new line
                        ' item built from the clone.
                        If m_lineitems.TryGetValue(detailitem, lineitem) = False OrElse lineitem Is Nothing Then
                            lineitem = QuoteFunctions.CreateLineItemFromDetail(m_changeAllQuote, m_lineitems, detailitem, progress)
                        Else
                            If progress IsNot Nothing Then
                                progress.Value += 1
                            End If
                        End If
                        'We need to save a copy of the lineitem so we can restore later
                        lineitem = lineitem.Copy(detailitem.ItemKey)

                        'Re-price the line item so we know what it cost
                        Dim currentDetailPrice As Double = detailitem.QtyNetPrice

                        ' Discount properties and the attribute check run before PriceItem so the
                        ' price reflects them. A mull needs its drawing info before it is priced.
                        QuoteFunctions.SetLineItemDiscountProperties(lineitem, detailitem, m_changeAllQuote)
                        lineitem.CheckAllAttributes(True)

                        'need to create the drawing for our lineitem here
                        If lineitem.IsMull AndAlso lineitem.DrawingInfo.LineItemGraph Is Nothing Then
                            DrawingFunctions.SetLineitemDrawingInfo(lineitem)
                        End If

                        QuoteFunctions.PriceItem(lineitem, detailitem, False, True, False, False, True, False)

                        If lineitem.NetExtPrice <> currentDetailPrice Then
                            For Each priceInfo As IPriceDriverInfo In lineitem.PriceDriverList
                            Next
                        End If
                        'Add the line item price to the total since we know the quote price will be the same
                        m_originalPrice += lineitem.NetExtPrice

                        ' A top level line has no parent and is labelled with its line number.
                        ' PopulateSubLineData fills the SubLines that the save and refresh
                        ' routines walk recursively.
                        Dim linedata As New LineData(Nothing, m_changeAllQuote, detailitem, lineitem, detailitem.LineNumber.ToString)
                        linedata.PopulateSubLineData()
                        m_itemsImpl.Add(linedata)
                        m_items.Add(linedata)

                        'Check if we support a new catalog
                        If Not m_catalogs.Contains(detailitem.Catalog) Then m_catalogs.Add(detailitem.Catalog)
                    End If
                Next

                'Add our CCC to the price
                m_originalPrice += m_changeAllQuote.CustomColourChargeTotal
                'Close our progress indicator
                If progress IsNot Nothing Then
                    progress.Close()
                    progress = Nothing
                End If
                ' New price, difference, print and save stay disabled until OnChangeAll has run.
                m_view.ShowCatalogList(m_changeAllQuote, m_catalogs)
                'Select our catalog
                m_view.SelectCatalog(m_selectedCatalog)
                m_view.ShowOriginalPrice(m_originalPrice)
                'Hide our pricing
                m_view.HideNewPrice()
                m_view.HidePriceDifference()
                m_view.DisablePrint()
                m_view.DisablePrintPreview()
                m_view.DisableAcceptChanges()
                m_view.DisableSaveChangesToNewQuote()

            Catch ex As Exception
                Throw
            Finally
                m_view.EnableView()
            End Try
        End Sub
        ''' <summary>
        ''' Set the catalog used for the screen
        ''' </summary>
        Public Sub OnCatalogSelectionChanged(selectedCatalog As Interfaces.CatalogManager.ICatalog)
            ' RefreshViewData and the filter below dereference CatalogConfig, so the selected
            ' catalog must not be Nothing here.
            m_selectedCatalog = selectedCatalog
            RefreshViewData()
            'get a list of items that can be changed
            Dim list As New List(Of LineData)((From v In m_itemsImpl Where v.Detail.CatalogID = m_selectedCatalog.CatalogConfig.CatalogID))
            'convert it to an ilineitem list
            Dim lineitemList As New List(Of ILineItem)
            For Each a As LineData In list
                lineitemList.Add(a.LineItem)
            Next
            'Populate our attribute list
            m_view.PopulateAttributesThatCanChangeList(m_massChange.GetAttributesThatCanChange(m_selectedCatalog, lineitemList))
            'Update our change state
            RefreshChangeState()
        End Sub
        ''' <summary>
        ''' This will return a list of line items currently being changed based on the supplied parameters
        ''' </summary>
        ''' <param name="catalogItemsOnly">If true, only items part of the selected catalog will be included in the return data.</param>
        ''' <param name="includedItemsOnly">If true, only items with the include in change all property set to true will be included.</param>
        Private Function GetLineItemsBeingChanged(catalogItemsOnly As Boolean, includedItemsOnly As Boolean) As List(Of ILineItem)
            Dim result As New List(Of ILineItem)
            For Each linedata As LineData In m_itemsImpl
                ' An item is skipped only when a filter is on and the item fails it. For example,
                ' (True, False) returns every item of the selected catalog whatever its include
                ' flag.
                If ((Not catalogItemsOnly) OrElse (linedata.Detail.Catalog Is m_selectedCatalog)) <> True Then
                    Continue For
                End If

                If ((Not includedItemsOnly) OrElse (linedata.IncludeInChangeAll)) <> True Then
                    Continue For
                End If

                'Add our line item if it passed our checks
                result.Add(linedata.LineItem)
            Next
            Return result
        End Function
        ''' <summary>
        ''' Called when the user wants to change an attribute type to change
        ''' </summary>
        Public Sub OnAttributeToChangeChanged(attributeToChange As IMassChangeAttributeDescription)
            Try
                m_view.DisableView()
                'Save the selected change attribute
                m_selectedAttributeToChange = attributeToChange
                'Get a list of items affected based on catalog
                Dim lineitemList As List(Of ILineItem) = GetLineItemsBeingChanged(True, False)
                ' From values come from every item in the catalog, including items the user has
                ' excluded.
                m_view.PopulateFromValueList(m_massChange.GetFromValues(lineitemList, m_selectedAttributeToChange))
                ' Boolean, enum and list attributes pick the new value from a list. All other
                ' types take free text.
                Select Case attributeToChange.AttributeTypeValue
                    Case AttributeTypeValues.ATTRIBUTE_BOOLEAN, AttributeTypeValues.ATTRIBUTE_ENUM, AttributeTypeValues.ATTRIBUTE_LIST
                        m_view.HideToValueText()
                        m_view.ShowToValueList()

                        m_view.PopulateToValueList(m_massChange.GetToValues(lineitemList, m_selectedAttributeToChange))
                    Case Else
                        m_view.HideToValueList()
                        m_view.ShowToValueText()
                End Select
                'Capture our current attribute values
                For Each linedata As LineData In (From v In m_itemsImpl Where v.Detail.CatalogID = m_selectedCatalog.CatalogConfig.CatalogID)
                    linedata.CaptureCurrentAttributeValues(m_selectedAttributeToChange)
                Next
                RefreshChangedAttributes()
                RefreshViewData()
                RefreshChangeState()
            Finally
                m_view.EnableView()
            End Try
        End Sub
        ''' <summary>
        ''' Sets the from value we want to change from.
        ''' </summary>
        Public Sub OnFromValueChanged(fromValue As String)
            m_selectedFromValue = fromValue
            'Update our enabled state
            RefreshChangeState()
        End Sub

        ''' <summary>
        ''' Sets the to value we want to change to.
        ''' </summary>
        Public Sub OnToValueChanged(toValue As String)
            m_selectedToValue = toValue
            'Update our enabled state
            RefreshChangeState()
        End Sub

        Private Sub RefreshChangedAttributes()
            ' Loop for each line item
            For Each linedata As LineData In (From v In m_itemsImpl Where v.Detail.CatalogID = m_selectedCatalog.CatalogConfig.CatalogID)
                linedata.RefreshChangedAttributes()
            Next
        End Sub

        ''' <summary>
        ''' Change is enabled only when catalog, attribute, from value and to value are all set. A
        ''' blank or whitespace value counts as unset.
        ''' </summary>
        Private Sub RefreshChangeState()
            If m_selectedCatalog Is Nothing Then
                m_view.DisableChange()
            ElseIf m_selectedAttributeToChange Is Nothing Then
                m_view.DisableChange()
            ElseIf String.IsNullOrWhiteSpace(m_selectedFromValue) Then
                m_view.DisableChange()
            ElseIf String.IsNullOrWhiteSpace(m_selectedToValue) Then
                m_view.DisableChange()
            Else
                m_view.EnableChange()
            End If
        End Sub

        Private Sub RefreshViewData()
            m_view.ShowData((From v In m_items Where v.Detail.CatalogID = m_selectedCatalog.CatalogConfig.CatalogID))
        End Sub

        Public Sub OnClose()
            ' Results and previous values are cleared on every item in every catalog, not just the
            ' selected one.
            Dim lineitemList As List(Of ILineItem) = GetLineItemsBeingChanged(False, False)
            'Clear our previous and current value data
            m_massChange.ClearResults(lineitemList)
            m_massChange.ClearPreviousValues(lineitemList)
        End Sub

        ''' <summary>
        ''' Sums the top level details plus the custom colour charge. For example, details of 500
        ''' and 300, plus a mull subline that is skipped, plus a charge of 25, gives 825. The charge
        ''' is read after CustomColourCheck, because that call sets the total including any
        ''' discount. Only OnAcceptChanges passes True to hide the dialog.
        ''' </summary>
        Private Function GetNewPrice(quote As IQuote, suppressCCCDialog As Boolean) As Double
            Dim result As Double = 0.0#
            ' Add up the individual detail prices
            For Each detailitem As IDetail In quote.Details
                If detailitem.MullLineNumber = 0 Then
                    result += detailitem.QtyNetPrice
                End If
            Next

            'need to call the cccinfo function to make sure that
            'we include any discount in the pricing
            QuoteFunctions.CustomColourCheck(quote, suppressCCCDialog)

            'Add our CCC to the price
            result += quote.CustomColourChargeTotal

            Return result
        End Function

        Private Function GetNewPrice(quote As IQuote) As Double
            'Call our function without suppressing our CCC form
            Return GetNewPrice(quote, False)
        End Function

        Public Sub OnChangeAll()
            Dim message As String
            'This should make the necessary changes
            Try
                m_view.DisableView()


                ' This query is deferred, so Count and the loop below each evaluate it against the
                ' current m_selectedCatalog.
                Dim workingList As IEnumerable(Of LineData) = (From v In m_itemsImpl Where v.Detail.Catalog Is m_selectedCatalog)
                'Get a progress indicator
                Dim progress As IProgressIndicator = m_view.GetProgressIndicator(ProgressTypes.ChangingItems)
                If progress IsNot Nothing Then
                    progress.MaximumValue = workingList.Count
                    progress.Show()
                End If
                'Change our attributes
                For Each lineitem As LineData In workingList
                    lineitem.ChangeAll(m_selectedAttributeToChange, m_selectedFromValue, m_selectedToValue)
                    If progress IsNot Nothing Then
                        progress.Value += 1
                    End If
                Next
                If progress IsNot Nothing Then
                    progress.Close()
                    progress = Nothing
                End If

                'Re-price our ChangeAllQuote
                Dim newPrice As Double = GetNewPrice(m_changeAllQuote)
                m_view.ShowNewPrice(newPrice)
                ' A positive value means the change raised the price. For example, an original of
                ' 1200 and a new price of 1250 gives 50.
                m_view.ShowPriceDifference(newPrice - m_originalPrice)
                'Get our new attribute values
                m_view.PopulateFromValueList(m_massChange.GetFromValues(GetLineItemsBeingChanged(True, True), m_selectedAttributeToChange))
                'Update our view
                RefreshViewData()
                m_view.EnablePrintPreview()
                m_view.EnablePrint()
                m_view.EnableAcceptChanges()
                m_view.EnableSaveChangesToNewQuote()
                'See if we need to display a message to the user
                message = String.Empty
                Dim title As String = String.Empty
                ' The catalog's special rules may supply a message for this attribute and value
                ' pair. Nothing is shown when they return False.
                If m_selectedCatalog.SpecialRules.TryGetMassChangeMessage(m_selectedAttributeToChange.AttributeDescription, m_selectedFromValue, m_selectedToValue, message, title) = True Then
                    'Show our message
                    m_view.ShowMessageToUser(message, title)
                End If
            Catch ex As Exception
                ' The exception is logged and then rethrown to the caller.
                m_logger.ErrorException(String.Empty, ex)
                Throw
            Finally
                m_view.EnableView()
            End Try
        End Sub
        Public Sub OnPrintResults()
            Try
                m_view.DisableView()
                Dim newPrice As Double = GetNewPrice(m_changeAllQuote)
                m_view.PrintData(m_changeAllQuote, m_items, m_originalPrice, newPrice, newPrice - m_originalPrice)
            Catch ex As Exception
                m_logger.ErrorException(String.Empty, ex)
                Throw
            Finally
                m_view.EnableView()
            End Try
        End Sub
        Public Sub OnPrintPreviewResults()
            Try
                m_view.DisableView()
                Dim newPrice As Double = GetNewPrice(m_changeAllQuote)
                m_view.PrintPreviewData(m_changeAllQuote, m_items, m_originalPrice, newPrice, newPrice - m_originalPrice)
            Catch ex As Exception
                m_logger.ErrorException(String.Empty, ex)
                Throw
            Finally
                m_view.EnableView()
            End Try
        End Sub
        ''' <summary>
        ''' The clone is discarded. The original quote's details are reloaded, and the map and price
        ''' are rebuilt from them.
        ''' </summary>
        Public Sub OnCancelChanges()
            'Restore our original quote pricing.  This could be partially done already since the screen can
            'manipulate the original quote.
            ' We need to reload our original detail collection and reload our prices, then close our dialog.
            'Reload our details
            m_quote.Details.Reload()
            QuoteFunctions.PopulateLineItemToDetailMap(m_quote, m_lineitems)
            m_quote.UpdatePrice()
            m_view.CloseView(DialogResult.Cancel)
        End Sub
        ''' <summary>
        ''' Writes the line item back into its detail, then does the same for each subline in depth
        ''' order.
        ''' </summary>
        Private Sub SaveChanges(item As LineData)
            QuoteFunctions.SaveThisLineItem(item.LineItem, item.Detail)
            If item.SubLines IsNot Nothing Then
                For Each subline As LineData In item.SubLines
                    SaveChanges(subline)
                Next
            End If
        End Sub
        ''' <summary>
        ''' The steps run in a fixed order. Line items are saved into the clone's details first, and
        ''' the clone's details are then copied and pasted over the original's. Pricing, saving and
        ''' rebuilding the map happen last.
        ''' </summary>
        Public Sub OnAcceptChanges()
            'We need to save the line items first
            Dim accepted As Boolean = False
            Try
                'Disable our view
                m_view.DisableView()
                'Save the line item properties that we changed
                For Each linedata As LineData In m_itemsImpl
                    SaveChanges(linedata)
                Next
                'Backup our current detail collection so we can restore them later if needed
                MyQuickQuoteContainerProperty.QQContainer.OrderEngine.CacheCopiedDetails()

                'Copy our change quote detail into memory
                Dim changeIDs As List(Of String) = (From x As IDetail In m_changeAllQuote.Details Select x.ItemKey).ToList
                'Copy everything from our quote detail list from the change quote
                m_changeAllQuote.CopyDetails(changeIDs)
                'remove all of our items from our original collection
                'since we changed in place, removing them now from our
                'original quote will avoid duplications
                For Each detailitem As IDetail In m_quote.Details
                    m_quote.Details.Remove(detailitem)
                Next
                'Paste our new detail collection onto the original quote
                'this should contain the modified data
                m_quote.PasteDetails()

                'Get our detail data setup so we can do some cross pricing operations
                m_quote.Details.Flush()

                'The following call will check the  CCC price and adjust the pricing accordingly
                'without this call, we would never have an actual CCC charge
                'NOTE: We suppress the CCC change form from displaying
                'If this gets changed, the CCC form will direct users
                'into another screen to fix colors they haven't done
                'yet, which we don't want to do in the change all scenario
                'since a change all form is dedicated to attribute changes
                'which will include color in the scenario
                GetNewPrice(m_quote, True)
                'Update our quote price
                m_quote.UpdatePrice()

                'Save our original quote with the change all data
                m_quote.Save()

                'Update our lineitem to detail map to include our new data
                QuoteFunctions.PopulateLineItemToDetailMap(m_quote, m_lineitems)

                'Restore our line item data
                For Each linedata As LineData In m_itemsImpl
                    ' Once the map has been rebuilt, its entries are replaced with the line items
                    ' edited here, including sublines.
                    RefreshLineItem(linedata)
                Next
                'Restore our detail data
                MyQuickQuoteContainerProperty.QQContainer.OrderEngine.RestoreCopiedDetails()
                accepted = True
            Catch ex As Exception
                m_logger.ErrorException(String.Empty, ex)
                Throw
            Finally
                'renable the view
                m_view.EnableView()
                'Close our view
                If accepted = True Then
                    m_view.CloseView(DialogResult.OK)
                End If
            End Try
        End Sub
        Private Sub RefreshLineItem(line As LineData)
            ' The indexer adds the key or replaces it, so a detail missing from the map is added.
            m_lineitems(line.Detail) = line.LineItem
            If line.SubLines IsNot Nothing Then
                For Each subline As LineData In line.SubLines
                    RefreshLineItem(subline)
                Next
            End If
        End Sub
        Private Sub SaveLineDataToNewQuote(item As LineData, newQuote As IQuote, oldItemIdToNewItemIdMapping As Dictionary(Of Integer, Integer))
            ' The mapping must hold the item id of every line and subline. A missing id throws
            ' KeyNotFoundException.
            Dim newDetail As IDetail = newQuote.Details.FindByItemId(oldItemIdToNewItemIdMapping(item.Detail.GetItemId))
            If newDetail IsNot Nothing Then
                ' When an order is saved as a plain quote, net prices are set back to list prices,
                ' both per detail here and for the quote total below.
                If m_quote.IsOrder AndAlso newQuote.IsOrder = False Then
                    newDetail.BaseNetPrice = item.Detail.BaseListPrice
                    newDetail.QtyNetPrice = item.Detail.QtyListPrice
                End If
            End If
            QuoteFunctions.SaveThisLineItem(item.LineItem, newDetail)
            If item.SubLines IsNot Nothing Then
                For Each subline As LineData In item.SubLines
                    SaveLineDataToNewQuote(subline, newQuote, oldItemIdToNewItemIdMapping)
                Next
            End If
        End Sub
        Public Sub OnSaveChangesToNewQuote()
            'Save our new quote number
            Dim result As Boolean = False
            Dim progress As IProgressIndicator = Nothing
            Try
                m_view.DisableView()
                Dim newQuoteNumber As String = String.Empty
                Dim newQuoteDictionary As Dictionary(Of Integer, Integer) = Nothing
                ' When TryGetNewQuoteInfo returns False, or no number is given, nothing is saved
                ' and the screen stays open.
                If m_view.TryGetNewQuoteInfo(m_changeAllQuote, newQuoteNumber, newQuoteDictionary) Then
                    If Not String.IsNullOrEmpty(newQuoteNumber) Then
                        'We are changing our quote here to make the quote number change
                        Dim newQuote As IQuote = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes(newQuoteNumber)

                        'Save the changes to the quote
                        progress = m_view.GetProgressIndicator(ProgressTypes.ChangingItems)
                        If progress IsNot Nothing Then
                            ' The bar counts top level items only. Sublines are saved within their
                            ' parent's step.
                            progress.MaximumValue = m_itemsImpl.Count
                            progress.Show()
                        End If
                        For Each linedata As LineData In m_itemsImpl
                            SaveLineDataToNewQuote(linedata, newQuote, newQuoteDictionary)
                            If progress IsNot Nothing Then
                                progress.Value += 1
                            End If
                        Next
                        newQuote.Details.Flush()
                        newQuote.UpdatePrice()
                        'If we had do a change on an order then copy to a new quote we do not want to save as order
                        'we want to save as a quote
                        If m_quote.IsOrder AndAlso newQuote.IsOrder = False Then
                            newQuote.NetTotal = newQuote.ListTotal
                        End If
                        newQuote.Save()
                        If progress IsNot Nothing Then
                            progress.Close()
                            progress = Nothing
                        End If

                        result = True
                        'We don't need to save anything, but we need to reset our quote details so we stop counting our moved items
                        m_quote.Details.Reload()
                        QuoteFunctions.PopulateLineItemToDetailMap(m_quote, m_lineitems)
                        m_quote.UpdatePrice()
                    End If
                End If
            Catch ex As Exception
                m_logger.ErrorException(String.Empty, ex)
                Throw
            Finally
                'renable the view
                m_view.EnableView()
                'Close our view
                If progress IsNot Nothing Then
                    progress.Close()
                End If
                If result = True Then
                    m_view.CloseView(DialogResult.OK)
                End If
            End Try
        End Sub
        Private Sub AddDataToLineItemDictionary(item As LineData, dict As Dictionary(Of IDetail, ILineItem))
            If item IsNot Nothing AndAlso dict IsNot Nothing Then
                ' Dictionary.Add throws ArgumentException if the same detail appears twice in the
                ' tree.
                dict.Add(item.Detail, item.LineItem)
                If item.SubLines IsNot Nothing Then
                    For Each subline As LineData In item.SubLines
                        AddDataToLineItemDictionary(subline, dict)
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' The debug view gets the clone, plus a map built from the line items edited here rather
        ''' than the caller's map.
        ''' </summary>
        Public Sub OnShowDebugView()
            'Build our dictionary
            Dim dict As New Dictionary(Of IDetail, ILineItem)
            For Each item As LineData In m_items
                AddDataToLineItemDictionary(item, dict)
            Next
            m_view.ShowDebugView(m_changeAllQuote, dict)
        End Sub
    End Class
End Namespace
