' Opens, clones, copies and reorders the quote's line items, and emails the customer, for the line
' items selected in uxLineItemsListView. Opening a line checks its catalog, item type and mull
' flag to pick the edit dialog. Cloning pastes copies of one detail and can then move them up
' beside the original. Sending builds QQE and/or PDF attachments and uses the same address rule as
' the plain email: the quote's SoldTo address first, then the order engine's customer record. All
' the routines except SendQuote report errors through HuntERR31 and share m_quote, m_orderEngine
' and the list view.
Imports System.IO
Imports EltaVex.CustomControls
Imports EltaVex.CustomControls.TaskDialog
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Helpers
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.My.Resources
Imports EltaVex.QuickQuote.UserInterface.My.Resources

Partial Friend Class FQuote
    Inherits Form

    Implements IMdiChildToolStrip

#Region " Construction "

#Region " Constructor Arguments and CTR "

#End Region

#End Region

#Region " Events "

#End Region

#Region " Properties "

#Region " Private Properties "

#End Region

#End Region

#Region " Procedures and Functions "

#Region " Subs "

    ''' <summary>
    ''' Opens the single selected line in an edit dialog. SaveQuoteInfo runs first, even when
    ''' nothing is selected, so that state is stored before the detail is read. With zero or several
    ''' items selected the key stays Nothing and only the cursor changes.
    ''' </summary>
    Private Sub DisplayCurrentlySelectedLineItem()
        On Error GoTo ErrorHandler

        Dim selectedItemName As String = Nothing
        Dim detail As Interfaces.OrderEngine.IDetail = Nothing
        Dim message As String = String.Empty
        Dim mullValid As [Boolean] = False
        Dim catalog As Interfaces.CatalogManager.ICatalog = Nothing
        Dim generic As Interfaces.CatalogManager.IGeneric = Nothing
        Dim entity As Interfaces.CatalogManager.IEntity = Nothing
        Dim listItem As ListViewItem = Nothing

        Cursor = Cursors.WaitCursor
        SaveQuoteInfo()

        ' GetDetailKey turns the list item's Name into the key used to index m_quote.Details.
        If uxLineItemsListView.SelectedItems.Count = 1 Then selectedItemName = GetDetailKey(uxLineItemsListView.SelectedItems(0).Name)

        If Not String.IsNullOrEmpty(selectedItemName) Then
            detail = m_quote.Details(selectedItemName)
            catalog = m_catalogManager.Catalogs.Item(detail.CatalogID)
            ' The entity is looked up only when the catalog exists and the detail names an entity
            ' the catalog holds; otherwise it stays Nothing and is caught by the "no longer
            ' available" branch below.
            If Not catalog Is Nothing AndAlso Not String.IsNullOrEmpty(detail.Entity) AndAlso catalog.Entities.ContainsKey(detail.Entity) Then entity = catalog.Entities.Item(detail.Entity)
            ' The checks run in this order: missing catalog, disabled catalog, type "Z", missing
            ' entity, and then the normal item path. So a "Z" line opens in FNonJwItem even when
            ' its entity is gone.
            If catalog Is Nothing Then
                Call TaskDialog.Show(I18nFQuote.ThisLineItemCannotBeOpenedBecauseItsCatalogIsNotAvailable, MsgBoxStyle.Exclamation)
            ElseIf Not catalog.Enabled Then
                message = String.Format(I18nFQuote.ThisLineItemCannotBeOpenedBecauseThe_0_CatalogIsNotEnabledByYourLicenseFile, catalog.CatalogConfig.CatalogName)
                Call TaskDialog.Show(message, MsgBoxStyle.Exclamation)
            ElseIf detail.ItemType = "Z" Then
                Using nonJwItemForm = New FNonJwItem()
                    nonJwItemForm.InitializeObject(m_quote, detail, detail.CatalogID)
                    nonJwItemForm.ShowDialog(Me)
                End Using

                ' FNonJwItem gets no event handlers, so repricing, saving and refreshing the list
                ' happen here once it closes.
                m_quote.UpdatePrice()
                m_quote.Save()

                RefreshLineItems(Nothing, True)
                RefreshScreen()
            ElseIf entity Is Nothing Then
                message = String.Format(I18nFQuote.ThisLineItemCannotBeOpenedBecauseEntityIsNoLongerAvailable, detail.Entity)
                Call TaskDialog.Show(message, MsgBoxStyle.Exclamation)
                ' The list and screen are redrawn after the message even though nothing was
                ' changed.
                RefreshLineItems(Nothing, True)
                RefreshScreen()
            Else
                ' The item template is refreshed before either item form is built from
                ' m_lineItems.
                RefreshItemTemplate()
                If detail.IsMull Then
                    mullValid = True

                    'Still need to see if the individual sublines are valid
                    mullValid = ValidSublines(catalog, detail)

                    ' When ValidSublines fails, no form opens and no message is shown.
                    If mullValid Then
                        Using f As New FItemMull(catalog, m_quote, detail.ItemType, m_lineItems, detail)
                            ' The handlers are attached only for the time the modal dialog is open
                            ' and are removed before the Using block disposes the form, so this
                            ' FQuote is not left subscribed to a dead form.
                            AddHandler f.ShowUserWarning, AddressOf OnFItemShowUserWarning
                            AddHandler f.FormClosed, AddressOf OnFItemFormClosed
                            AddHandler f.Resize, AddressOf OnFItemResize

                            f.ShowDialog(Me)

                            RemoveHandler f.ShowUserWarning, AddressOf OnFItemShowUserWarning
                            RemoveHandler f.FormClosed, AddressOf OnFItemFormClosed
                            RemoveHandler f.Resize, AddressOf OnFItemResize
                        End Using
                    End If

                Else
                    mullValid = True

                    If mullValid Then
                        ' A plain line needs a generic matching its GenericCode, because FItem is
                        ' built from that generic's ProductGroupID. Without one, the problem
                        ' message with the line number is shown.
                        generic = catalog.FindGeneric(detail.GenericCode)
                        mullValid = (Not generic Is Nothing)
                    End If

                    If mullValid Then
                        Using f As New FItem(catalog, m_quote, generic.ProductGroupID, m_lineItems, detail)
                            ' Unlike FItemMull, FItem also raises RefreshQuoteScreen, so it gets
                            ' one more handler.
                            AddHandler f.RefreshQuoteScreen, AddressOf OnFItemRefreshQuoteScreen
                            AddHandler f.ShowUserWarning, AddressOf OnFItemShowUserWarning
                            AddHandler f.FormClosed, AddressOf OnFItemFormClosed
                            AddHandler f.Resize, AddressOf OnFItemResize

                            f.ShowDialog(Me)

                            RemoveHandler f.RefreshQuoteScreen, AddressOf OnFItemRefreshQuoteScreen
                            RemoveHandler f.ShowUserWarning, AddressOf OnFItemShowUserWarning
                            RemoveHandler f.FormClosed, AddressOf OnFItemFormClosed
                            RemoveHandler f.Resize, AddressOf OnFItemResize
                        End Using
                    Else
                        Call TaskDialog.Show(String.Format(I18nFQuote.ThereIsAProblemWithLineItem, detail.LineNumber, vbCrLf), MsgBoxStyle.Exclamation, I18nFQuote.ProblemWithLineItem)
                    End If
                End If
            End If
        End If

        Cursor = Cursors.Default

        Exit Sub
ErrorHandler:
        ' When HuntERR31 says the error must stop, Resume retries the failing statement. Otherwise
        ' the cursor is reset and the error is logged under this method's name.
        If HuntERR31.ErrMustStop Then Resume
        Cursor = Cursors.Default
        HuntERR31.ErrorIn("FQuote.DisplayCurrentlySelectedLineItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Clones the single selected line as many times as the options dialog asks, either leaving the
    ''' copies at the end of the quote or moving them to sit just below the original.
    ''' </summary>
    Private Sub CloneCurrentlySelectedLineItem()
        On Error GoTo ErrorHandler

        Dim detailKey As String = String.Empty
        Dim detail As Interfaces.OrderEngine.IDetail
        Dim catalogID As Guid
        Dim mullValid As Boolean
        Dim catalog As Interfaces.CatalogManager.ICatalog
        Dim quoteSettings As Interfaces.OrderEngine.IQuoteSettings
        Dim numberOfClonedLines As Integer
        Dim lastLineNumber As Integer
        Dim addToEndOfQuote As [Boolean]

        If uxLineItemsListView.SelectedItems.Count = 1 Then detailKey = GetDetailKey(uxLineItemsListView.SelectedItems(0).Name)

        If Not String.IsNullOrEmpty(detailKey) Then
            detail = m_quote.Details(detailKey)
            catalogID = detail.CatalogID
            If catalogID = m_activeCatalog.CatalogConfig.CatalogID Then
                catalog = m_activeCatalog
                quoteSettings = m_quoteSettings
            Else
                catalog = m_catalogManager.Catalogs(catalogID)
                quoteSettings = m_quote.QuoteSettings(catalogID)
            End If

            mullValid = False
            numberOfClonedLines = 0
            addToEndOfQuote = False

            Using cliFrm As New FLineItemCloneOptions()
                ' mullValid here only records that the user pressed OK. On cancel the count stays
                ' 0 and nothing is cloned.
                If cliFrm.ShowDialog(Me) = DialogResult.OK Then
                    mullValid = True
                    numberOfClonedLines = cliFrm.NumberOfLinesToAdd
                    addToEndOfQuote = cliFrm.AddToEndOfQuote
                End If
            End Using

            If mullValid Then
                Cursor = Cursors.WaitCursor
                EnableForm(False)

                Dim selectedDetails As New List(Of String)
                selectedDetails.Add(detailKey)

                For i As Integer = 1 To numberOfClonedLines
                    RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs(String.Format(I18nFQuote.Cloning_0_X, i), String.Empty, String.Empty, String.Empty, String.Empty))

                    m_quote.CopyDetails(selectedDetails)

                    Dim pasteDetail = m_quote.PasteDetails()(0)
                    lastLineNumber = pasteDetail.LineNumber
                Next

                ' The line-item-to-detail map is rebuilt so the new pasted details are included
                ' before the list is redrawn or reordered.
                Call QuoteFunctions.RefreshLineItemToDetailMap(m_quote, m_lineItems)

                If Not addToEndOfQuote Then
                    'Load the screen with the new sort order, this forces the colours to get checked
                    RefreshLineItems(Nothing, True)
                    ' startPos is the position just after the selected row. lastLineNumber -
                    ' numberOfClonedLines is the last line that existed before pasting. In the
                    ' example that gives 3 and 10, so only lines above 10 are moved.
                    MoveLineItemsUpList(uxLineItemsListView.SelectedItems(0).Index + 1, (lastLineNumber - numberOfClonedLines))
                End If

                ' The custom colour check, the replacement-order charges, the price update and the
                ' save all run after any reordering, so they see the final order.
                QuoteFunctions.CustomColourCheck(m_quote)

                If m_quote.IsReplacementOrder Then
                    QuoteFunctions.SaveAdditionalCharges(m_quote)
                End If

                m_quote.UpdatePrice()
                m_quote.Save()

                ' The drawing manager is reset for this quote after the save, before the list is
                ' reloaded.
                MyQuickQuoteContainerProperty.QQContainer.BLDrawManager.Reset(m_quote)

                'Load the screen with the new sort order, this forces the colours to get checked for the pasted lines
                RefreshLineItems(Nothing, True)
                RefreshScreen()
            End If
        End If

        ' The form is re-enabled on both the cloned and the cancelled path.
        EnableForm(True)
        Cursor = Cursors.Default

        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        Cursor = Cursors.Default
        HuntERR31.ErrorIn("FQuote.CloneCurrentlySelectedLineItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Moves each list row numbered above lastLineNumber up so that it lands at startPos, and the
    ''' next such row lands one place lower. item.Text is read from the list view, which is not
    ''' reloaded until the end, so each copy keeps its pasted number.
    ''' </summary>
    Private Sub MoveLineItemsUpList(startPos As Integer, lastLineNumber As Integer)
        On Error GoTo ErrorHandler
        Dim i As Integer = 0

        For i = 0 To (uxLineItemsListView.Items.Count - 1)
            Dim item As ListViewItem = uxLineItemsListView.Items(i)
            Dim lineNum As Integer = CInt(item.Text)
            If lineNum > lastLineNumber Then
                Dim newPos As Integer = (startPos - lineNum) + 1
                If newPos < 0 Then
                    For j As Integer = 0 To (Math.Abs(newPos) - 1)
                        m_quote.Details.MoveLineItem(lineNum - j, -1)
                    Next
                End If

                startPos = startPos + 1
            End If
        Next i

        ' The queued moves are flushed before the list is reloaded from the quote.
        m_quote.Details.Flush()

        RefreshLineItems(Nothing, True)

        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FQuote.MoveLineItemsUpList(startPos,lastLineNumber)", New Object() {startPos, lastLineNumber}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Puts the keys of every selected row on the quote's copy list, in selection order. The first
    ''' character of each row Name is dropped to form the key. An empty selection passes an empty
    ''' list.
    ''' </summary>
    Private Sub CopySelectedLineItems()
        On Error GoTo ErrorHandler

        Dim copyList As New List(Of String)
        Dim itemDetail As ListViewItem

        For Each itemDetail In uxLineItemsListView.SelectedItems
            copyList.Add(Mid(itemDetail.Name, 2))
        Next
        m_quote.CopyDetails(copyList)

        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FQuote.CopySelectedLineItems", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Opens an email to the sold-to customer with a subject built from the word for order or quote
    ''' and the quote number. The quote's own SoldTo address wins, and the order engine customer
    ''' with the same key is used only when that address is empty.
    ''' </summary>
    Private Sub SendCustomerAnEMail()
        On Error GoTo ErrorHandler

        Dim orderEngineCustomer As Interfaces.OrderEngine.ICustomer = Nothing
        Dim toAddr As String = Nothing
        Dim customer As Interfaces.OrderEngine.ICustomer = m_quote.SoldTo

        If m_orderEngine.Customers.Contains(customer.Key) Then
            orderEngineCustomer = m_orderEngine.Customers(customer.Key)
        End If

        If customer IsNot Nothing Then
            toAddr = customer.EMailAddress
        End If

        If String.IsNullOrEmpty(toAddr) AndAlso orderEngineCustomer IsNot Nothing Then
            toAddr = orderEngineCustomer.EMailAddress
        End If

        Dim msg As String
        If m_quote.IsOrder Then
            msg = I18nFQuote.Order
        Else
            msg = I18nFQuote.Quote
        End If

        Call EmailFunctions.SendEmail(toAddr, String.Format(I18nFQuote.ReYour_0_1_, msg, m_quote.QuoteNumber), String.Empty)

        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FQuote.SendCustomerAnEMail", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the attachments for the chosen send option and then opens an email with them. ETX
    ''' adds only the QQE file, PDF adds only the report, and PDFETX adds both. Any other value
    ''' sends with no attachments. With no error handler here, failures reach the caller.
    ''' </summary>
    Private Sub SendQuote(ByVal quote As Interfaces.OrderEngine.IQuote, ByVal sendMethod As SendMenuItems)
        Dim filePaths As New List(Of String)
        Select Case sendMethod
            Case SendMenuItems.SendETX
                filePaths.Add(BuildQuoteQQE())

            Case SendMenuItems.SendPDF
                ' Only details with a positive line number go into the PDF.
                Dim details As List(Of Interfaces.OrderEngine.IDetail) = quote.Details.Where(Function(d) d.LineNumber > 0).ToList()
                Dim fileName As String = ReportFunctions.ExportToPdf(Me, quote, details, m_settings.PictureScaleMeasurementType, m_settings.PictureScaleType, m_settings.PriceOptions, m_settings.MullSubPictures, m_settings.MullSubPrices, m_settings.LineItemPictures, Interfaces.Settings.QuoteLineOptionsType.Bold = m_settings.LineOptions, m_settings.MullSubs, m_settings.PrintSummaryOnly, m_settings.PrintComponentPrices, False, False, False, m_settings.PrintPerformanceData, False, FormFunctions.ShowPrintBuilderAgreement(quote), System.Drawing.Printing.PaperKind.Custom, True, PictureLocationTypes.Right, Nothing, Me)

                ' The PDF is attached only when the export returned a name and the file exists, so
                ' a failed or cancelled export still sends the email without it.
                If Not String.IsNullOrEmpty(fileName) AndAlso IO.File.Exists(fileName) Then filePaths.Add(fileName)

            Case SendMenuItems.SendPDFETX
                filePaths.Add(BuildQuoteQQE())
                Dim details As List(Of Interfaces.OrderEngine.IDetail) = quote.Details.Where(Function(d) d.LineNumber > 0).ToList()
                Dim fileName As String = ReportFunctions.ExportToPdf(Me, quote, details, m_settings.PictureScaleMeasurementType, m_settings.PictureScaleType, m_settings.PriceOptions, m_settings.MullSubPictures, m_settings.MullSubPrices, m_settings.LineItemPictures, Interfaces.Settings.QuoteLineOptionsType.Bold = m_settings.LineOptions, m_settings.MullSubs, m_settings.PrintSummaryOnly, m_settings.PrintComponentPrices, False, False, False, m_settings.PrintPerformanceData, False, FormFunctions.ShowPrintBuilderAgreement(quote), System.Drawing.Printing.PaperKind.Custom, True, PictureLocationTypes.Right, Nothing, Me)

                If Not String.IsNullOrEmpty(fileName) AndAlso IO.File.Exists(fileName) Then filePaths.Add(fileName)

        End Select

        Dim customer As Interfaces.OrderEngine.ICustomer = Nothing
        ' Unlike SendCustomerAnEMail, an empty SoldTo key skips the customer lookup entirely.
        If Not String.IsNullOrEmpty(quote.SoldTo.Key) AndAlso m_orderEngine.Customers.Contains(quote.SoldTo.Key) Then customer = m_orderEngine.Customers(quote.SoldTo.Key)

        Dim toAddr As String = Nothing
        Dim soldTo As Interfaces.OrderEngine.ICustomer = quote.SoldTo

        If soldTo IsNot Nothing Then toAddr = soldTo.EMailAddress

        If String.IsNullOrEmpty(toAddr) AndAlso customer IsNot Nothing Then toAddr = customer.EMailAddress

        Dim msg As String
        If quote.IsOrder Then
            msg = I18nFQuote.Order
        Else
            msg = I18nFQuote.Quote
        End If

        EmailFunctions.SendEmail(toAddr, String.Format(I18nFQuote.ReYour_0_1_, msg, quote.QuoteNumber), filePaths)

    End Sub

    ''' <summary>
    ''' Rebuilds the sold-to combo box from the order engine customers whose SoldToID is 0. It then
    ''' tries to keep what the user had: the previous selection is chosen again by its ItemID, or,
    ''' with no selection, the text typed before the clear is put back.
    ''' </summary>
    Private Sub PopulateSoldToCustomerComboBox()
        On Error GoTo ErrorHandler

        Dim myData As MyCustomerData = Nothing
        Dim text = uxSoldToCustomerNameComboBox.Text

        If uxSoldToCustomerNameComboBox.SelectedItem IsNot Nothing Then
            myData = CType(uxSoldToCustomerNameComboBox.SelectedItem, MyCustomerData)
        End If

        ' BeginUpdate and EndUpdate wrap the clear and refill so the combo box does not repaint
        ' for each added item.
        uxSoldToCustomerNameComboBox.BeginUpdate()
        uxSoldToCustomerNameComboBox.Items.Clear()

        For Each itmCustomer As Interfaces.OrderEngine.ICustomer In m_orderEngine.Customers
            If itmCustomer.SoldToID = 0 Then
                uxSoldToCustomerNameComboBox.Items.Add(New MyCustomerData(itmCustomer))
            End If
        Next

        If myData IsNot Nothing Then
            SelectCustomer(myData.Customer.ItemID)
        Else
            uxSoldToCustomerNameComboBox.Text = text
        End If

        ' The drop-down width is set from the refilled items while updates are still suspended.
        ControlFunctions.SetComboBoxDropDownWidth(uxSoldToCustomerNameComboBox)

        uxSoldToCustomerNameComboBox.EndUpdate()

        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("FQuote.PopulateSoldToCustomerComboBox", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#End Region

End Class
