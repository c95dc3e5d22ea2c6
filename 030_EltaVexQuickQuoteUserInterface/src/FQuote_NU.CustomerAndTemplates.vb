Imports ICatalog = EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog
Imports ICatalogManager = EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalogManager
Imports IEntity = EltaVex.QuickQuote.Interfaces.CatalogManager.IEntity
Imports IGeneric = EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric
Imports ILineItem = EltaVex.QuickQuote.Interfaces.Attributer.ILineItem
Imports IOrderEngine = EltaVex.QuickQuote.Interfaces.OrderEngine.IOrderEngine
Imports IPriceVersion = EltaVex.QuickQuote.Interfaces.CatalogManager.IPriceVersion
Imports IProductLine = EltaVex.QuickQuote.Interfaces.OrderEngine.IProductLine
Imports IProgressIndicator = EltaVex.QuickQuote.Interfaces.IProgressIndicator
Imports IQuote = EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote
Imports IQuoteNotes = EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteNotes
Imports IQuoteSettings = EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettings
Imports IDetail = EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail
Imports ICustomer = EltaVex.QuickQuote.Interfaces.OrderEngine.ICustomer
Imports ITaxRate = EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRate
Imports ISalesman = EltaVex.QuickQuote.Interfaces.OrderEngine.ISalesman
Imports IDiscount = EltaVex.QuickQuote.Interfaces.IDiscount
Imports ISettings = EltaVex.QuickQuote.Interfaces.ISettings
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31
Imports CustomControls.TaskDialog
Imports Guid = System.Guid

Partial Friend Class FQuote_NU
    Inherits Form

#Region "Fields"

    ' This will keep the active quote

    ' Current Item Template

    ' The active catalog

    ' The key in this dictionary is the Detail object
    ' The value is the corresponding ILineItem object

    ' The OrderEngine object

#End Region

#Region " Methods "

    ''' <summary>
    ''' Copies the chosen customer onto the quote, or only the typed name when the key is empty or
    ''' finds no customer. It may reprice every line, so the quote ends up marked dirty whatever
    ''' branch runs.
    ''' </summary>
    Private Sub UpdateQuoteWithCustomerInfo(ByVal quote As IQuote, ByVal customerName As String, Optional ByVal customerKey As String = Nothing)
        On Error GoTo ErrorHandler

        Dim catalog As ICatalog
        Dim selectedCustomer As ICustomer = Nothing
        Dim msg As String
        Dim discountsChanged As Boolean = False

        ' A key that finds no customer leaves selectedCustomer as Nothing and takes the
        ' new-customer branch below.
        If Not String.IsNullOrEmpty(customerKey) Then selectedCustomer = m_orderEngine.Customers.Item(customerKey)
        If selectedCustomer IsNot Nothing Then

            With quote.SoldTo
                .Address = selectedCustomer.Address
                .CellPhone = selectedCustomer.CellPhone
                .City = selectedCustomer.City
                .Contact = selectedCustomer.Contact
                .Country = selectedCustomer.Country
                .Fax = selectedCustomer.Fax
                .Footer = selectedCustomer.Footer
                .Name = selectedCustomer.Name
                .Phone = selectedCustomer.Phone
                .State = selectedCustomer.State
                .Zip = selectedCustomer.Zip
                .PriceLevel = selectedCustomer.PriceLevel
                ' In order-center mode the quote keeps its existing EndCustomerID.
                ' UpdatePriceVersions reads that field to choose price versions.
                If m_catalogManager.License.OrderCenterMode = False Then .EndCustomerID = selectedCustomer.EndCustomerID
                .ItemID = selectedCustomer.ItemID
                .Dirty = True
            End With

            ' Taxes are replaced, not merged. A customer with no tax rates leaves the quote with
            ' none.
            quote.Taxes.Clear()
            For Each tax As ITaxRate In selectedCustomer.Taxes
                quote.Taxes.Add(tax.Description, tax.Rate)
            Next

            quote.AccrueTax2ToTax1 = selectedCustomer.AccrueTax2ToTax1

            ' Hidden catalogs are skipped, so their quote discounts stay as they were.
            For Each catalog In m_catalogManager.Catalogs
                If catalog.Visible Then
                    Dim catalogID As Guid = catalog.CatalogConfig.CatalogID
                    Dim quoteDiscounts As Dictionary(Of String, IDiscount) = quote.Discounts(catalogID).GetCustomerDiscounts(catalogID)
                    Dim customerDiscounts As Dictionary(Of String, IDiscount) = selectedCustomer.Discounts(catalogID)
                    Dim key As String
                    If Not quoteDiscounts.Equals(customerDiscounts) Then
                        ' Discounts differ
                        For Each key In quoteDiscounts.Keys
                            ' Only keys present on both sides are copied. A customer discount with
                            ' no matching quote key is not added, and quote keys the customer
                            ' lacks keep their values.
                            If customerDiscounts.ContainsKey(key) Then
                                ' same key, make the discounts match
                                quoteDiscounts.Item(key).CopyObject(customerDiscounts.Item(key))
                            End If
                        Next
                        ' Discounts have changed, ask the user if they want to update line item discounts
                        discountsChanged = True
                    End If
                End If
            Next

        Else
            With quote.SoldTo
                .Name = customerName
                .Dirty = True
            End With

            ' A customer typed in by name carries no taxes, so the quote's taxes are emptied.
            quote.Taxes.Clear()
            ' no discounts to change since this is a new customer
            discountsChanged = False
        End If

        ' m_cusNameChangedInfo set to True stops the price-version refresh for this update.
        If m_cusNameChangedInfo = False Then
            UpdatePriceVersions()
        End If

        ' The prompt appears only when there are lines to change. An empty quote takes the new
        ' discounts without asking.
        If discountsChanged AndAlso quote.Details.Count > 0 Then
            msg = QuoteFunctions.GetUIString(UIManager.Enumerations.EQuoteMessages.UpdateLineItemDiscounts, quote)
            If MsgBoxResult.Yes = TaskDialog.Show(msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.I18nFQuote.UpdateLineItemDiscounts) Then

                ' Go thru any line items and update the discounts.
                QuoteFunctions.UpdateLineItemDiscounts(quote, UIManager.Enumerations.ELineItemDiscountChangeModes.AllLineItemsUseQuoteLevelDiscounts)

                ' Has to reprice the whole quote if we get this far
                quote.UpdatePrice()

                ' Discounts are pushed to the lines before UpdatePrice so the new total uses them.
                ' The list is then rebuilt from the repriced quote.
                RefreshLineItems(Nothing, True)

            End If
        End If

        quote.Dirty = True

        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that failed, so the handler
        ' can loop until the error clears.
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.UpdateQuoteWithCustomerInfo(quote,customerName,customerKey)", New Object() {quote, customerName, customerKey}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' This implementation will update the price versions associated with active catalogs.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdatePriceVersions()
        Dim currentCustomerID As String = String.Empty
        Dim currentPriceVersionCode As String
        Dim selectedPriceVersion As IPriceVersion

        currentPriceVersionCode = String.Empty
        selectedPriceVersion = Nothing

        ' The quote's end customer wins. Without one, the number from program settings is used.
        If Not String.IsNullOrEmpty(Quote.SoldTo.EndCustomerID) Then
            ' There is a selected customer
            currentCustomerID = Quote.SoldTo.EndCustomerID
        Else
            currentCustomerID = MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum
        End If

        ' Each catalog's settings are checked on their own. Catalogs the manager has not loaded
        ' are skipped and keep their stored version.
        For Each qs As IQuoteSettings In m_quote.QuoteSettings
            ' Get the current price version code
            currentPriceVersionCode = qs.PriceVersion

            If m_catalogManager.Catalogs.Contains(qs.CatalogID) Then

                selectedPriceVersion = m_catalogManager.Catalogs.Item(qs.CatalogID).GetCurrentPriceVersionByCustomerNumber(qs.Entity, String.Empty, currentCustomerID, True)

                ' The version changes only when a current one is found and its code differs.
                ' Finding none never clears the stored code.
                If (selectedPriceVersion IsNot Nothing) AndAlso (Not currentPriceVersionCode.Equals(selectedPriceVersion.VersionCode)) Then
                    ' the current price version code is different from the selected one
                    ' update the current price version
                    qs.PriceVersion = selectedPriceVersion.VersionCode
                End If
            End If
        Next

        ' Runs even when nothing changed.
        RefreshStatusBar()
    End Sub

    ''' <summary>
    ''' Returns an empty string when the catalog is not loaded or no price version is found.
    ''' </summary>
    Private Function getPriceVersionsDescription(ByVal catalogID As Guid) As String
        Dim currentCustomerID As String = String.Empty
        Dim currentEntity As IEntity = m_activeCatalog.Entities.Item(m_quoteSettings.Entity)
        Dim selectedPriceVersion As IPriceVersion
        selectedPriceVersion = Nothing

        If Not String.IsNullOrEmpty(Quote.SoldTo.EndCustomerID) Then
            ' There is a selected customer
            currentCustomerID = Quote.SoldTo.EndCustomerID
        Else
            currentCustomerID = MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum
        End If

        If m_catalogManager.Catalogs.Contains(catalogID) Then
            ' Unlike UpdatePriceVersions, this passes the quote's stored version code and the
            ' active catalog's entity.
            selectedPriceVersion = m_catalogManager.Catalogs.Item(catalogID).GetCurrentPriceVersionByCustomerNumber(currentEntity.EntityID.ToString, m_quote.QuoteSettings.Item(catalogID).PriceVersion, currentCustomerID, True)
        End If

        If selectedPriceVersion IsNot Nothing Then
            Return selectedPriceVersion.Description
        End If

        Return String.Empty
    End Function

    Private Function GetDetailKey(ByVal listViewKey As String) As String
        On Error GoTo ErrorHandler

        ' Mid is 1-based, so this drops the first character of the list key. For example, "K0012"
        ' becomes "0012" before formatting.
        Return StringFunctions.FormatItemKey(Mid(listViewKey, 2))

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.GetDetailKey(listViewKey)", listViewKey, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Keeps a four-slot recent list in program settings, most recent first, with MRU1..MRU4 and
    ''' MRUTAG1..MRUTAG4 written as pairs.
    ''' </summary>
    Private Sub AddToMRUList(ByVal caption As String, ByVal tag As String)
        On Error GoTo ErrorHandler

        Dim mru As New List(Of String)
        Dim count As Integer
        Dim mrutag As New List(Of String)
        Dim i As Integer

        For i = 0 To 3
            mru.Add(m_settings.ReadProgramSetting("FOpenQuotes", String.Format("MRU{0}", i + 1)))
            mrutag.Add(m_settings.ReadProgramSetting("FOpenQuotes", String.Format("MRUTAG{0}", i + 1)))
        Next

        ' 3 means "not found". The shift below then drops slot 3 and moves the others down.
        count = 3
        ' Only slots 0 to 2 are searched. A match in slot 3 gives the same result as no match,
        ' because that slot is overwritten by the full shift anyway. Matching ignores case and
        ' surrounding spaces.
        For i = 0 To mru.Count - 2
            If String.Equals(Trim(mru(i)), Trim(caption), StringComparison.OrdinalIgnoreCase) Then
                count = i
                Exit For
            End If
        Next
        ' Slots above the match move down one and overwrite it. With A,B,C,D and caption C, count
        ' is 2 and the list becomes C,A,B,D. A new caption E gives E,A,B,C.
        For i = count To 1 Step -1
            mru(i) = mru(i - 1)
            mrutag(i) = mrutag(i - 1)
        Next
        mru(0) = Trim(caption)
        ' The caption is stored trimmed, the tag as given.
        mrutag(0) = tag
        For i = 0 To 3
            m_settings.WriteProgramSetting("FOpenQuotes", String.Format("MRU{0}", i + 1), mru(i))
            m_settings.WriteProgramSetting("FOpenQuotes", String.Format("MRUTAG{0}", i + 1), mrutag(i))
        Next i

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.AddToMRUList(caption,tag)", New Object() {caption, tag}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub uxSalesmanComboBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxSalesmanComboBox.Validating
        On Error GoTo ErrorHandler

        Dim salesmanName As String
        salesmanName = Trim(uxSalesmanComboBox.Text)

        If Not String.IsNullOrEmpty(salesmanName) Then
            ' The limit is checked on the trimmed name, so surrounding spaces do not count toward
            ' the 20.
            If Len(salesmanName) > 20 Then
                TaskDialog.Show(My.Resources.I18nFQuote.PleaseLimitTheNameTo20CharactersOrLess, MsgBoxStyle.OkOnly, My.Resources.I18nFQuote.SalesReps)
                e.Cancel = True
                uxSalesmanComboBox.Focus()
            Else
                ' FindStringExact matches the first entry equal to the trimmed name, ignoring case.
                ' Typing a prefix of an existing rep still adds a new rep.
                Dim index As Integer = uxSalesmanComboBox.FindStringExact(salesmanName)
                If -1 = index Then
                    ' index is always -1 here. It goes to Add unchanged, and the new entry's list
                    ' position is the current item count.
                    Dim salesman As ISalesman = m_orderEngine.Salesmen.Add(index, salesmanName)
                    uxSalesmanComboBox.Items.Add(New MySalesmanData(salesman, uxSalesmanComboBox.Items.Count))
                End If
                ' The box shows the trimmed name whether it was added or already listed.
                uxSalesmanComboBox.Text = salesmanName
            End If
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.uxSalesmanComboBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub EditItemProperties()
        On Error GoTo ErrorHandler

        ' Properties edit exactly one line. Zero or several selected lines only show the message.
        If uxLineItemsListView.SelectedItems.Count <> 1 Then
            TaskDialog.Show(My.Resources.I18nFQuote.PleaseSelectTheItemWhoseProperiesYouWantToEdit, MsgBoxStyle.OkOnly)
        Else

            Dim key As String
            Dim detail As IDetail

            key = GetDetailKey(uxLineItemsListView.SelectedItems.Item(0).Name)
            detail = m_quote.Details(key)

            Using frm As New FLineItemProperties(MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs.Item(detail.CatalogID), m_quote, m_lineItems, detail, True, False, detail.UsesCustomPricing)
                If frm.ShowDialog(Me) = DialogResult.OK Then

                    ' Only custom-priced lines flagged with BaseListPrice are repriced here. All
                    ' other lines keep their stored price until UpdatePrice below.
                    If detail.UsesCustomPricing AndAlso detail.BaseListPrice Then
                        ' need to reprice the line item by calling reprice line items
                        Dim detailsList As New List(Of IDetail)
                        detailsList.Add(detail)

                        QuoteFunctions.RepriceDetails(m_quote, detailsList, m_lineItems, False, True, True, Nothing, False)
                    End If

                    ' The line is saved before the quote is repriced and saved. Replacement orders
                    ' also store their additional charges before that.
                    detail.Save()

                    If m_quote.IsReplacementOrder Then
                        QuoteFunctions.SaveAdditionalCharges(m_quote)
                    End If

                    ' The entry stays in the map with a Nothing value. RefreshItemTemplate skips
                    ' entries like this.
                    m_lineItems(detail) = Nothing
                    m_quote.UpdatePrice()
                    m_quote.Dirty = True
                    m_quote.Save()
                    RefreshLineItems(Nothing, True)
                    RefreshScreen()
                    SetCommentsIcon(m_quote)
                End If
            End Using
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.EditItemProperties", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub PasteLineItems()
        On Error GoTo ErrorHandler

        Dim canPasteDetails As Boolean = False
        ' Only Yes and PasteAsText allow a paste. Every other result leaves the quote untouched.
        Select Case m_quote.CanPasteDetails()
            Case OrderEngine.EPasteInfo.Yes, OrderEngine.EPasteInfo.PasteAsText
                canPasteDetails = True
        End Select


        If canPasteDetails Then
            Me.Cursor = Cursors.WaitCursor

            ' Only the newly pasted details are repriced below, not the whole quote.
            Dim details As List(Of IDetail) = m_quote.PasteDetails()

            ' Set _lineItems so that we can reprice
            QuoteFunctions.RefreshLineItemToDetailMap(m_quote, m_lineItems)

            ' Repricing the line item as needed once the items are pasted
            If m_quote.RepriceQuote = True Then
                ' Refreshes the list before repricing so the pasted lines are shown while the
                ' progress form runs.
                RefreshLineItems(Nothing, True)

                ' Similar to LoadQuoteInfo
                Using progressForm As New FProgress(Me.ParentForm)
                    QuoteFunctions.RepriceDetails(m_quote, details, m_lineItems, True, True, True, progressForm, False)
                End Using
            End If

            RefreshLineItems(Nothing, True)
            RefreshScreen()

            Me.Cursor = Cursors.Default
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ' The handler resets the cursor because the normal path's reset is skipped on error.
        Me.Cursor = Cursors.Default
        ErrorIn("FQuote.PasteLineItems", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Populates the list of configured templates for the current catalog.
    ''' </summary>
    ''' <remarks>If there is a currently selected template, it will try to reselect that item after
    ''' repopulating the list.  If the previously selected item is no longer valid, the "No Template"
    ''' item will be selected.</remarks>
    Private Sub PopulateItemTemplateList()
        On Error GoTo ErrorHandler

        ' Reselection order: the combo's current template, then the key saved in quote settings,
        ' then none.
        Dim lastTemplateItemKey As String = String.Empty

        ' Saving the currently selected template item, if available
        If uxItemTemplateComboBox.SelectedItem IsNot Nothing Then
            Dim detail As IDetail
            detail = CType(uxItemTemplateComboBox.SelectedItem, MyTemplateData).Template
            If detail IsNot Nothing Then lastTemplateItemKey = detail.ItemKey
        ElseIf Not String.IsNullOrEmpty(m_quoteSettings.TemplateItemKey) Then
            lastTemplateItemKey = m_quoteSettings.TemplateItemKey
        Else
            lastTemplateItemKey = String.Empty
        End If

        uxItemTemplateComboBox.BeginUpdate()

        ' Clear the list and add the "no template" item.
        uxItemTemplateComboBox.Items.Clear()
        ' Index 0 is always the "no template" entry, and its Template is Nothing.
        uxItemTemplateComboBox.Items.Add(New MyTemplateData(Nothing))

        ' First, add the Item Templates (which have to match the current catalog and be an actual item, not a generic)
        If m_itemTemplates IsNot Nothing Then
            For Each itemTemplate As IDetail In m_itemTemplates.Details
                ' Check each item template:
                '   An item template will be added to the list only if it matches both the current catalog *and* the current generic code

                If itemTemplate.CatalogID = m_activeCatalog.CatalogConfig.CatalogID Then
                    ' Generic codes are compared ignoring case.
                    If String.Equals(itemTemplate.GenericCode, m_activeCatalog.DefaultGeneric.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
                        uxItemTemplateComboBox.Items.Add(New MyTemplateData(itemTemplate))
                    End If
                End If
            Next
        End If

        If Not String.IsNullOrEmpty(lastTemplateItemKey) AndAlso uxItemTemplateComboBox.Items.Count > 1 Then
            Dim index As Integer
            ' Starts at 1 because the entry at index 0 has no Template to read ItemKey from.
            For index = 1 To uxItemTemplateComboBox.Items.Count - 1
                If CType(uxItemTemplateComboBox.Items(index), MyTemplateData).Template.ItemKey = lastTemplateItemKey Then
                    uxItemTemplateComboBox.SelectedIndex = index
                    Exit For
                End If
            Next
        End If

        ' If we haven't selected anything yet, select the first item.
        If uxItemTemplateComboBox.SelectedIndex < 0 Then uxItemTemplateComboBox.SelectedIndex = 0

        uxItemTemplateComboBox.EndUpdate()

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.PopulateItemTemplateList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Refresh the item template object in our _lineitems list
    ''' </summary>
    Private Sub RefreshItemTemplate()
        On Error GoTo ErrorHandler

        ' Without a default generic, the map is left as it is.
        Dim itemTemplateGeneric As IGeneric = m_activeCatalog.DefaultGeneric

        If itemTemplateGeneric IsNot Nothing Then

            ' First, remove all of the line items for the generic code
            Dim itemTemplatesToPurge As New List(Of IDetail)
            ' Matches are collected first and removed afterwards, because a Dictionary cannot be
            ' changed while it is being enumerated.
            For Each kvp As KeyValuePair(Of IDetail, ILineItem) In m_lineItems
                ' Templates are found by generic description, ignoring case. Entries with a
                ' Nothing value are never purged.
                If kvp.Value IsNot Nothing AndAlso
                        String.Equals(kvp.Value.GenericDescription, itemTemplateGeneric.Description, StringComparison.OrdinalIgnoreCase) Then
                    itemTemplatesToPurge.Add(kvp.Key)
                End If
            Next
            For Each detail As IDetail In itemTemplatesToPurge
                m_lineItems.Remove(detail)
            Next

            ' Now, add the selected item template, if it exists (can be "nothing" if a blank item template is selected for this catalog)
            If uxItemTemplateComboBox.SelectedItem IsNot Nothing Then
                Dim itemTemplateDetail As IDetail = CType(uxItemTemplateComboBox.SelectedItem, MyTemplateData).Template
                If itemTemplateDetail IsNot Nothing Then
                    Dim itemTemplateEntity As IEntity = m_activeCatalog.Entities.Item(m_quoteSettings.Entity)
                    ' The template line item is keyed by its template detail, so each refresh
                    ' replaces it.
                    Dim la As ILineItem = QuoteFunctions.CreateTemplate(m_activeCatalog, itemTemplateEntity, itemTemplateDetail.ItemKey, m_activeCatalog.DefaultGeneric, itemTemplateDetail.ResponseString)
                    la.CheckAllAttributes()
                    m_lineItems(itemTemplateDetail) = la
                End If
            End If
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.RefreshItemTemplate", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Enables item commands from the list selection. The menu bar, context menu and toolbar all
    ''' take the same flags.
    ''' </summary>
    Private Sub CheckItemMenu()
        On Error GoTo ErrorHandler

        Dim bCanDelete As Boolean
        Dim bCanMoveDown As Boolean
        Dim bCanMoveUp As Boolean
        Dim bCanOpen As Boolean
        Dim bCanPrint As Boolean
        Dim bHasSelected As Boolean
        Dim bCanCopy As Boolean
        Dim lSelectedItemCount As Integer  ' keep track of how many items are selected
        Dim lUnknownItemCount As Integer ' keep track of how many items are of an unknown line type
        Dim item As ListViewItem
        Dim lCtr As Integer

        bHasSelected = False
        bCanMoveDown = False
        bCanMoveUp = False
        lSelectedItemCount = 0
        bCanDelete = False
        bCanPrint = False
        bCanOpen = False
        lUnknownItemCount = 0
        bCanCopy = False

        If uxLineItemsListView.Items.Count > 0 Then
            lSelectedItemCount = uxLineItemsListView.SelectedItems.Count
            ' Need to count how many of the selected items are unknown line types (IE: from migration)
            ' If any of them are, then we need to disable everything. (IE: they must be removed before they work on anything)
            For lCtr = 0 To lSelectedItemCount - 1
                item = uxLineItemsListView.SelectedItems.Item(lCtr)
                If item.ImageKey = "unknown" Then
                    lUnknownItemCount = lUnknownItemCount + 1
                End If
            Next
            ' A nonzero count is read as True. With any unknown line selected, only delete and
            ' move stay enabled, whatever the selection size.
            If lUnknownItemCount Then
                ' At least one of the ones we want to work on is of unknown type
                ' So force everything to not display in edit mode
                bCanDelete = True
                bCanOpen = False
                bCanPrint = False
                bCanMoveDown = True
                bCanMoveUp = True
                bCanCopy = False   ' don't want the user copying junk
            Else

                ' None of items are unknown types, we can work on things
                If lSelectedItemCount = 1 Then
                    bCanDelete = True
                    bCanPrint = True
                    bCanOpen = True
                    bCanMoveDown = True
                    bCanMoveUp = True
                    bHasSelected = True
                    bCanCopy = True
                ElseIf lSelectedItemCount > 1 Then
                    bCanDelete = True
                    bCanPrint = True
                    bCanOpen = False
                    bCanMoveDown = False
                    bCanMoveUp = False
                    bHasSelected = False
                    bCanCopy = True
                Else
                    bCanDelete = False
                    bCanMoveDown = False
                    bCanPrint = False
                    bCanOpen = False
                    bHasSelected = False
                    bCanMoveUp = False
                    bCanCopy = False
                End If
            End If

        Else
            bCanDelete = False
            bCanPrint = False
            bCanOpen = False
            bCanMoveDown = False
            bHasSelected = False
            bCanMoveUp = False
            bCanCopy = False
        End If


        ' Can print also if this is a re-submit replacement
        If m_quote.IsReplacementOrder AndAlso Not String.IsNullOrEmpty(m_quote.QuoteNotes.Notes) Then
            bCanPrint = True
        End If

        ' Was disabling moves on the grid before, shouldn't we be able to move within just the grid?
        If bCanMoveDown Or bCanMoveUp Then
            If uxLineItemsListView.SelectedItems.Count = 1 Then
                If bCanMoveDown AndAlso uxLineItemsListView.SelectedItems(0).Index = uxLineItemsListView.Items.Count - 1 Then bCanMoveDown = False
                If bCanMoveUp AndAlso uxLineItemsListView.SelectedItems(0).Index = 0 Then bCanMoveUp = False
            End If
        End If

        ' Opens
        uxItemOpenMenuItem.Enabled = bCanOpen
        ' Clone, Properties and DXF export share the open rule, so they need exactly one known
        ' line selected.
        uxItemCloneMenuItem.Enabled = bCanOpen

        ' Copy
        uxItemCopyLineItemsMenuItem.Enabled = bCanCopy
        ' Zero or one selected uses the singular caption.
        If lSelectedItemCount <= 1 Then
            uxItemCopyLineItemsMenuItem.Text = My.Resources.I18nFQuote.CopyLineItem
        Else
            uxItemCopyLineItemsMenuItem.Text = My.Resources.I18nFQuote.CopyLineItems
        End If
        uxContextCopyLineItemsMenuItem.Enabled = uxItemCopyLineItemsMenuItem.Enabled
        uxContextCopyLineItemsMenuItem.Text = uxItemCopyLineItemsMenuItem.Text

        'Paste
        uxItemPasteLineItemsMenuItem.Enabled = Not m_quote.CanPasteDetails() = OrderEngine.EPasteInfo.No

        If m_orderEngine.CountOfCopiedLineItems <= 1 Then
            uxItemPasteLineItemsMenuItem.Text = My.Resources.I18nFQuote.PasteLineItem
        Else
            uxItemPasteLineItemsMenuItem.Text = My.Resources.I18nFQuote.PasteLineItems
        End If

        uxContextPasteLineItemsMenuItem.Enabled = uxItemPasteLineItemsMenuItem.Enabled
        uxContextPasteLineItemsMenuItem.Text = uxItemPasteLineItemsMenuItem.Text

        ' Delete
        uxItemDeleteMenuItem.Enabled = bCanDelete

        ' Print
        uxItemPrintMenuItem.Enabled = bCanPrint

        ' MoveUp
        uxItemMoveUpMenuItem.Enabled = bCanMoveUp

        ' MoveDown
        uxItemMoveDownMenuItem.Enabled = bCanMoveDown

        ' Properties
        uxItemPropertiesMenuItem.Enabled = bCanOpen

        ' Export DXF
        uxItemExportDxfMenuItem.Enabled = bCanOpen

        ' Delete
        uxContextDeleteMenuItem.Enabled = bCanDelete
        ' Print
        uxContextPrintMenuItem.Enabled = bCanPrint
        ' MoveUp
        uxContextMoveLineItemUpMenuItem.Enabled = bCanMoveUp
        ' MoveDown
        uxContextMoveLineItemDownMenuItem.Enabled = bCanMoveDown
        ' Properties
        uxContextPropertiesMenuItem.Enabled = bCanOpen
        ' DXF
        uxContextExportDxfMenuItem.Enabled = bCanOpen

        ' Button bar
        ' And 1 selected
        uxToolBarOpenButton.Enabled = bCanOpen
        uxToolBarCloneButton.Enabled = bCanOpen
        uxToolBarDeleteButton.Enabled = bCanDelete

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.CheckItemMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

End Class
