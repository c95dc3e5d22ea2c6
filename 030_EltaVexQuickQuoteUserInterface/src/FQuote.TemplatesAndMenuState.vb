' Holds the quote form's helpers for the recent-quotes list, the salesman box, line-item property
' editing, pasting line items, the item-template dropdown and enabling or hiding menu and toolbar
' commands. The Check*Menu methods read the line-item list view and m_quote and only set Enabled,
' Visible or Text on controls. The template pair works in order: PopulateItemTemplateList rebuilds
' the dropdown, then RefreshItemTemplate swaps the matching entry in the shared m_lineItems map
' from detail to line item. Editing and pasting change m_quote and m_lineItems first, then call
' RefreshLineItems and RefreshScreen.
Imports System.ComponentModel
Imports CustomControls.TaskDialog
Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.PriceModifierManager
Imports EltaVex.QuickQuote.QQApplication
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.UI

Partial Friend Class FQuote
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

#Region " MRU List "
    ''' <summary>
    ''' Keeps four recent-quote captions and their tags in program settings MRU1..MRU4 and
    ''' MRUTAG1..MRUTAG4, moving caption to the top and shifting older entries down so nothing is
    ''' duplicated.
    ''' </summary>
    Private Sub AddToMRUList(ByVal caption As String, ByVal tag As String)

        ' If ErrMustStop returns True, Resume runs the failing statement again; otherwise ErrorIn
        ' receives the method name and its arguments.
        On Error GoTo error_trap

        Dim sarrMRUFiles As New List(Of String)
        Dim sarrMRUTags As New List(Of String)
        Dim slPos As Int32, slHighestPos As Int32

        ' Reads all four slots first so the shift below works on an in-memory copy; the two lists
        ' stay index-aligned throughout.
        For slPos = 0 To 3
            sarrMRUFiles.Add(m_settings.ReadProgramSetting("FOpenQuotes", String.Format("MRU{0}", slPos + 1)))
            sarrMRUTags.Add(m_settings.ReadProgramSetting("FOpenQuotes", String.Format("MRUTAG{0}", slPos + 1)))
        Next

        slHighestPos = 3

        ' Only slots 0 to 2 are searched; a match in slot 3 and no match both leave slHighestPos
        ' at 3, so the entry in slot 3 is overwritten and lost.
        For slPos = 0 To sarrMRUFiles.Count - 2 'check highest item in MRU
            If String.Equals(Trim(sarrMRUFiles(slPos)), Trim(caption), StringComparison.OrdinalIgnoreCase) Then
                slHighestPos = slPos
                Exit For
            End If
        Next slPos

        ' Example: caption found at slot 2 gives slot 2 = old 1 and slot 1 = old 0, then slot 0
        ' takes the new caption; slot 3 is untouched.
        For slPos = slHighestPos To 1 Step -1 ' bubble the rest down
            sarrMRUFiles(slPos) = sarrMRUFiles(slPos - 1)
            sarrMRUTags(slPos) = sarrMRUTags(slPos - 1)
        Next slPos

        ' The caption is stored trimmed, matching the trimmed, case-insensitive comparison above.
        sarrMRUFiles(0) = Trim(caption) ' insert the latest quote at the top
        sarrMRUTags(0) = tag

        ' All four pairs are written back, including the ones the shift did not change.
        For slPos = 0 To 3 'save our findings again
            m_settings.WriteProgramSetting("FOpenQuotes", String.Format("MRU{0}", slPos + 1), sarrMRUFiles(slPos))
            m_settings.WriteProgramSetting("FOpenQuotes", String.Format("MRUTAG{0}", slPos + 1), sarrMRUTags(slPos))
        Next

        Exit Sub

error_trap:

        If ErrMustStop() Then Resume
        ErrorIn("FQuote.AddToMRUList(caption,tag)", New Object() {caption, tag})

    End Sub

#End Region

#Region " Salesman "
    ''' <summary>
    ''' On leaving the salesman box, rejects names over 20 characters and adds any name not already
    ''' in the list to both the order engine and the combo box.
    ''' </summary>
    Private Sub uxSalesmanComboBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxSalesmanComboBox.Validating

        On Error GoTo error_trap

        Dim ssSalesman As String = Trim(uxSalesmanComboBox.Text)
        Dim lslngPosition As Int32
        Dim salesman As ISalesman

        If Not String.IsNullOrEmpty(ssSalesman) Then
            ' Cancelling the Validating event keeps focus in the box until the name is shortened.
            If Len(ssSalesman) > 20 Then
                TaskDialog.Show(My.Resources.I18nFQuote.PleaseLimitTheNameTo20CharactersOrLess, MsgBoxStyle.OkOnly, My.Resources.I18nFQuote.SalesReps)
                e.Cancel = True
                uxSalesmanComboBox.Focus()
                Exit Sub
            End If

            ' FindStringExact matches the whole trimmed name and ignores case, so a typed name
            ' that only begins an existing entry is still added.
            lslngPosition = uxSalesmanComboBox.FindStringExact(ssSalesman)
            If lslngPosition = -1 Then
                ' lslngPosition is always -1 here, so -1 is what Salesmen.Add receives as its
                ' first argument.
                salesman = m_orderEngine.Salesmen.Add(lslngPosition, ssSalesman)
                ' The new entry's second argument is the item count before the add, which equals
                ' the index it takes in the list.
                uxSalesmanComboBox.Items.Add(New MySalesmanData(salesman, uxSalesmanComboBox.Items.Count))
            End If
            ' Writing back the trimmed text removes any spaces the user typed around the name.
            uxSalesmanComboBox.Text = ssSalesman
        End If

        Exit Sub

error_trap:

        If ErrMustStop() Then Resume
        ' EA_NORERAISE is passed and HandleError follows, so this handler reports the error
        ' without the plain ErrorIn call the other methods use.
        ErrorIn("FQuote.uxSalesmanComboBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError()

    End Sub
#End Region

#Region " Item Properties "
    ''' <summary>
    ''' Edit the properties of the currently selected line item.
    ''' </summary>
    Private Sub EditItemProperties()

        On Error GoTo error_trap

        ' Works only with exactly one selected row; zero or several rows show a message and
        ' return.
        If Me.uxLineItemsListView.SelectedItems.Count <> 1 Then
            TaskDialog.Show(My.Resources.I18nFQuote.PleaseSelectTheItemWhoseProperiesYouWantToEdit, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim ssDetailKey As String
        Dim dtl As IDetail
        ' The list view item's Name is turned into the key of the matching detail in
        ' m_quote.Details.
        ssDetailKey = GetDetailKey(Me.uxLineItemsListView.SelectedItems(0).Name)
        dtl = m_quote.Details(ssDetailKey)

        Using scForm As New FLineItemProperties(MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(dtl.CatalogID), m_quote, m_lineItems, dtl, True, False, dtl.UsesCustomPricing)
            If scForm.ShowDialog(Me) = DialogResult.OK Then
                ' Repricing runs only for custom-priced details with a nonzero base list price; a
                ' zero price skips it.
                If (dtl.UsesCustomPricing AndAlso dtl.BaseListPrice <> 0.0) Then
                    Dim scDetails As New List(Of IDetail)
                    scDetails.Add(dtl)

                    'oddly, a call to RepriceDetails with every detail in m_quote.Details messes things up, but this works.
                    RepriceDetails(m_quote, scDetails, m_lineItems, False, False, True, Nothing, False)
                End If

                ' The detail is saved before the quote so the quote's UpdatePrice and Save see the
                ' edited values.
                dtl.Save()

                If m_quote.IsReplacementOrder Then
                    SaveAdditionalCharges(m_quote)
                End If

                ' Setting the map entry to Nothing clears the cached line item for this detail
                ' while keeping its key.
                m_lineItems(dtl) = Nothing
                m_quote.UpdatePrice()
                m_quote.Dirty = True
                m_quote.Save()
                RefreshLineItems()
                RefreshScreen()
                SetCommentsIcon(m_quote)
            End If
        End Using

        Exit Sub

error_trap:

        If ErrMustStop() Then Resume
        ErrorIn("FQuote.EditItemProperties")

    End Sub
#End Region

#Region " Paste Line Items "

    ''' <summary>
    ''' Pastes the copied line items into the quote when CanPasteDetails allows it, then optionally
    ''' reprices them.
    ''' </summary>
    Private Sub PasteLineItems()

        On Error GoTo error_trap

        Dim PasteStatus As EPasteInfo
        Dim DoPaste As Boolean = False
        Dim details As List(Of IDetail)

        PasteStatus = m_quote.CanPasteDetails()
        ' Only DifferentCatalog and Ok lead to a paste; any other status returns without a
        ' message.
        Select Case PasteStatus
            Case EPasteInfo.DifferentCatalog
                DoPaste = True
            Case EPasteInfo.Ok
                DoPaste = True
        End Select

        If DoPaste Then
            Cursor = Cursors.WaitCursor

            details = m_quote.PasteDetails()

            ' The detail-to-line-item map is rebuilt before repricing so RepriceDetails can find
            ' line items for the newly pasted details.
            RefreshLineItemToDetailMap(m_quote, m_lineItems)
            ' When the quote reprices, the list is refreshed before the progress dialog opens and
            ' again after it closes.
            If m_quote.RepriceQuote Then
                RefreshLineItems()
                Using scForm As New FProgress(ParentForm)
                    RepriceDetails(m_quote, details, m_lineItems, True, True, True, scForm, False)
                End Using
            End If
            RefreshLineItems() 'refresh everything now
            RefreshScreen()
            Cursor = Cursors.Default
        End If

        Exit Sub

error_trap:
        If ErrMustStop() Then Resume
        ' The wait cursor is reset here as well, since an error skips the normal reset above.
        Cursor = Cursors.Default
        ErrorIn("FQuote.PasteLineItems")

    End Sub


#End Region

#Region " Item Template "

    ''' <summary>
    ''' Rebuilds the template dropdown from m_itemTemplates and tries to keep the previously chosen
    ''' template selected by item key.
    ''' </summary>
    Private Sub PopulateItemTemplateList()

        On Error GoTo error_trap

        Dim ssItemKey As String = String.Empty
        Dim template As IDetail
        Dim index As Int32

        ' get current item
        If uxItemTemplateComboBox.SelectedItem IsNot Nothing Then
            ' The key comes from the current selection first, then from
            ' m_quoteSettings.TemplateItemKey, so the saved choice applies only when nothing is
            ' selected yet.
            template = CType(uxItemTemplateComboBox.SelectedItem, MyTemplateData).Template
            If template IsNot Nothing Then ssItemKey = template.ItemKey
        ElseIf Not String.IsNullOrEmpty(m_quoteSettings.TemplateItemKey) Then
            ssItemKey = m_quoteSettings.TemplateItemKey
        Else
            ssItemKey = String.Empty
        End If

        ' reload list
        uxItemTemplateComboBox.BeginUpdate()
        uxItemTemplateComboBox.Items.Clear()
        ' Index 0 is always an entry with no template, which gives the user a way to choose no
        ' template.
        uxItemTemplateComboBox.Items.Add(New MyTemplateData(Nothing))

        If m_itemTemplates IsNot Nothing Then
            For Each template In m_itemTemplates.Details
                ' A template is listed only if it belongs to the active catalog and its generic
                ' code matches the catalog's default generic, compared without case;
                ' m_activeCatalog must be set.
                If template.CatalogID = m_activeCatalog.CatalogConfig.CatalogID AndAlso String.Equals(template.GenericCode, m_activeCatalog.DefaultGeneric.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
                    uxItemTemplateComboBox.Items.Add(New MyTemplateData(template))
                End If
            Next
        End If

        ' re-select old value
        If Not String.IsNullOrEmpty(ssItemKey) AndAlso uxItemTemplateComboBox.Items.Count > 1 Then
            ' The search starts at 1 because entry 0 has no template, and reading its ItemKey
            ' would fail.
            For index = 1 To uxItemTemplateComboBox.Items.Count - 1
                If CType(uxItemTemplateComboBox.Items(index), MyTemplateData).Template.ItemKey = ssItemKey Then
                    uxItemTemplateComboBox.SelectedIndex = index
                    Exit For
                End If
            Next
        End If

        ' if no selection, select first item in dropdown
        If uxItemTemplateComboBox.SelectedIndex < 0 Then
            ' Clearing the items leaves no selection, so when no key matched, the empty entry at
            ' index 0 is selected.
            uxItemTemplateComboBox.SelectedIndex = 0
        End If

        uxItemTemplateComboBox.EndUpdate()

        Exit Sub

error_trap:

        If ErrMustStop() Then Resume
        ErrorIn("FQuote.PopulateItemTemplateList")

    End Sub

    ''' <summary>
    ''' Refreshes the item template.
    ''' </summary>
    Private Sub RefreshItemTemplate()

        On Error GoTo error_trap

        Dim detail As IDetail
        Dim entity As IEntity
        Dim lineItem As ILineItem

        ' Without a default generic no template entries can be identified, so the map is left as
        ' it is.
        Dim generic As IGeneric = m_activeCatalog.DefaultGeneric
        If generic Is Nothing Then Exit Sub

        ' find all template line items
        Dim list As New List(Of IDetail)
        ' Template line items are found by their generic description matching the default
        ' generic's, compared without case; entries whose line item is Nothing are skipped.
        For Each pair As KeyValuePair(Of IDetail, ILineItem) In m_lineItems
            If pair.Value IsNot Nothing AndAlso String.Equals(pair.Value.GenericDescription, generic.Description, StringComparison.OrdinalIgnoreCase) Then
                list.Add(pair.Key)
            End If
        Next

        ' delete all template line items
        For Each detail In list
            ' Keys are gathered first and removed afterwards because removing from the dictionary
            ' while enumerating it would throw.
            m_lineItems.Remove(detail)
        Next

        ' add current template line item
        If uxItemTemplateComboBox.SelectedItem IsNot Nothing Then
            detail = CType(uxItemTemplateComboBox.SelectedItem, MyTemplateData).Template
            If detail IsNot Nothing Then
                entity = m_activeCatalog.Entities(m_quoteSettings.Entity)
                ' Builds a fresh line item for the chosen template using the entity from the quote
                ' settings and the template's stored responses, and keys it by the template
                ' detail.
                lineItem = CreateTemplate(m_activeCatalog, entity, detail.ItemKey, m_activeCatalog.DefaultGeneric, detail.ResponseString)
                lineItem.CheckAllAttributes()
                m_lineItems(detail) = lineItem
            End If
        End If

        Exit Sub

error_trap:

        If ErrMustStop() Then Resume
        ErrorIn("FQuote.RefreshItemTemplate")

    End Sub

#End Region

#Region " Menu Methods "
    ''' <summary>
    ''' Sets the enabled state and singular or plural captions of line-item commands on the Item
    ''' menu, context menu and toolbar from the current selection.
    ''' </summary>
    Private Sub CheckItemMenu()

        On Error GoTo error_trap

        Dim lbooAllowDeleteItem As Boolean = False
        Dim lbooHaveSelection As Boolean
        Dim lbooAllowMoveUp As Boolean = False
        Dim lbooAllowMoveDown As Boolean = False
        Dim larsLineItem As ListViewItem
        Dim lbooAllowProperties As Boolean
        Dim lbooAllowPrint As Boolean
        Dim lbooAllowCopy As Boolean
        Dim lintSelectedItemCount As Integer = 0
        Dim lintOrphanCount As Integer

        lbooHaveSelection = False
        lbooAllowPrint = False
        lbooAllowProperties = False
        lbooAllowCopy = False
        lintOrphanCount = 0
        larsLineItem = Nothing

        If uxLineItemsListView.Items.Count > 0 Then
            lintSelectedItemCount = uxLineItemsListView.SelectedItems.Count

            For lintIndex As Integer = 0 To lintSelectedItemCount - 1
                larsLineItem = Me.uxLineItemsListView.SelectedItems(lintIndex)
                ' Rows whose image key is "unknown" are counted as orphans; one orphan in the
                ' selection changes every rule below.
                If larsLineItem.ImageKey = "unknown" Then lintOrphanCount += 1
            Next

            ' With any orphan selected, only delete and moving stay possible; properties, print
            ' and copy are off.
            If lintOrphanCount <> 0 Then
                lbooHaveSelection = True
                lbooAllowProperties = False
                lbooAllowPrint = False
                lbooAllowDeleteItem = False
                lbooAllowMoveDown = True
                lbooAllowMoveUp = True
            ElseIf lintSelectedItemCount = 1 Then
                lbooHaveSelection = True
                lbooAllowPrint = True
                lbooAllowProperties = True
                lbooAllowDeleteItem = True
                lbooAllowMoveDown = True
                lbooAllowMoveUp = True
                lbooAllowCopy = True
            ElseIf lintSelectedItemCount > 1 Then
                lbooHaveSelection = True
                lbooAllowPrint = True
                lbooAllowProperties = False
                lbooAllowDeleteItem = False
                lbooAllowMoveDown = False
                lbooAllowMoveUp = False
                lbooAllowCopy = True
            Else
                lbooHaveSelection = False
                lbooAllowDeleteItem = False
                lbooAllowPrint = False
                lbooAllowProperties = False
                lbooAllowMoveDown = False
                lbooAllowMoveUp = False
                lbooAllowCopy = False
            End If
        Else
            ' nothing selected and nothing to select so disable all the items
            lbooHaveSelection = False
            lbooAllowPrint = False
            lbooAllowProperties = False
            lbooAllowDeleteItem = False
            lbooAllowMoveDown = False
            lbooAllowMoveUp = False
            lbooAllowCopy = False
        End If

        ' A replacement order with notes allows printing even when no row is selected.
        If m_quote.IsReplacementOrder Then
            If Not String.IsNullOrEmpty(m_quote.QuoteNotes.Notes) Then
                lbooAllowPrint = True
            End If
        End If

        If lbooAllowMoveDown OrElse lbooAllowMoveUp Then
            ' Moving is limited only for a single selection; example: one row at index 0 of 5
            ' turns off Move Up and keeps Move Down.
            If uxLineItemsListView.SelectedItems.Count = 1 Then
                If lbooAllowMoveDown = True Then
                    If uxLineItemsListView.SelectedItems(0).Index() = (uxLineItemsListView.Items.Count() - 1) Then
                        lbooAllowMoveDown = False
                    End If
                End If
                If lbooAllowMoveUp = True Then
                    If uxLineItemsListView.SelectedItems(0).Index() = 0 Then
                        lbooAllowMoveUp = False
                    End If
                End If
            End If

        End If

        'add non-dynamic items to items list here
        uxItemOpenMenuItem.Enabled = lbooAllowProperties
        ' Open, Clone, Properties and Export DXF all share lbooAllowProperties, which is true only
        ' for a single non-orphan row.
        uxItemCloneMenuItem.Enabled = lbooAllowProperties
        uxItemCopyLineItemsMenuItem.Enabled = lbooAllowCopy
        If lintSelectedItemCount <= 1 Then
            uxItemCopyLineItemsMenuItem.Text = My.Resources.I18nFQuote.CopyLineItem
        Else
            uxItemCopyLineItemsMenuItem.Text = My.Resources.I18nFQuote.CopyLineItems
        End If
        uxContextCopyLineItemsMenuItem.Enabled = uxItemCopyLineItemsMenuItem.Enabled
        uxContextCopyLineItemsMenuItem.Text = uxItemCopyLineItemsMenuItem.Text

        ' Paste is enabled for every status except ExistingCollision, and the caption follows how
        ' many line items the order engine holds copied.
        uxItemPasteLineItemsMenuItem.Enabled = (m_quote.CanPasteDetails() <> EPasteInfo.ExistingCollision)
        If m_orderEngine.CountOfCopiedLineItems <= 1 Then
            uxItemPasteLineItemsMenuItem.Text = My.Resources.I18nFQuote.PasteLineItem
        Else
            uxItemPasteLineItemsMenuItem.Text = My.Resources.I18nFQuote.PasteLineItems
        End If
        uxContextPasteLineItemsMenuItem.Enabled = uxItemPasteLineItemsMenuItem.Enabled
        uxContextPasteLineItemsMenuItem.Text = uxItemPasteLineItemsMenuItem.Text

        ' The Delete commands follow lbooHaveSelection, which is true for any non-empty selection,
        ' orphans included.
        uxItemDeleteMenuItem.Enabled = lbooHaveSelection
        uxItemPrintMenuItem.Enabled = lbooAllowPrint
        uxItemMoveUpMenuItem.Enabled = lbooAllowMoveUp
        uxItemMoveDownMenuItem.Enabled = lbooAllowMoveDown
        uxItemPropertiesMenuItem.Enabled = lbooAllowProperties
        uxItemExportDxfMenuItem.Enabled = lbooAllowProperties

        uxContextDeleteMenuItem.Enabled = lbooHaveSelection
        uxContextPrintMenuItem.Enabled = lbooAllowPrint
        uxContextMoveLineItemUpMenuItem.Enabled = lbooAllowMoveUp
        uxContextMoveLineItemDownMenuItem.Enabled = lbooAllowMoveDown
        uxContextPropertiesMenuItem.Enabled = lbooAllowProperties
        uxContextExportDxfMenuItem.Enabled = lbooAllowProperties

        uxToolBarOpenButton.Enabled = lbooAllowProperties

        uxToolBarCloneButton.Enabled = lbooAllowProperties

        uxToolBarDeleteButton.Enabled = lbooHaveSelection
        Exit Sub

error_trap:

        If ErrMustStop() Then Resume
        ErrorIn("FQuote.CheckItemMenu")

    End Sub

    ''' <summary>
    ''' Sets the quote-level export, preview, print, reprice, send, import and custom-pricing
    ''' commands from the quote's details and validation state.
    ''' </summary>
    Private Sub CheckQuoteMenu()

        On Error GoTo error_trap

        Dim lbooAllowPreview As Boolean = False
        Dim lbooAllowReprice As Boolean = False
        Dim lbooAllowValidation As Boolean
        Dim lbooAllowRetrieveCustomPricing As Boolean = False
        Dim ldetDetail As IDetail = Nothing
        Dim lbooAllowReplacementImport As Boolean = False
        Dim lbooNoCatalogsOnQuote As Boolean = False
        Dim larrQuotes As New List(Of IQuote)

        lbooAllowValidation = True

        lbooNoCatalogsOnQuote = False

        lbooAllowReprice = (uxLineItemsListView.Items.Count > 0)

        larrQuotes.Add(m_quote)
        ' Export and the ETX send options depend on the shared export validation run on a list
        ' holding only this quote.
        lbooAllowValidation = QuoteExport.ValidationFunctions.QuotesAreValidForExport(larrQuotes)

        For Each ldetDetail In m_quote.Details
            If ldetDetail.UsesCustomPricing Then lbooAllowRetrieveCustomPricing = True
            ' The flag becomes true once any detail lacks a catalog and then stays true, so one
            ' such detail is enough to block preview and send.
            If lbooNoCatalogsOnQuote = False Then lbooNoCatalogsOnQuote = (ldetDetail.Catalog Is Nothing)
        Next

        If m_quote.IsReplacementOrder Then
            ' Import stays enabled only if every detail is an accessory, has item type "Z" or has
            ' a symbol; a replacement order with no details leaves it off.
            For Each ldetDetail In m_quote.Details
                lbooAllowReplacementImport = True
                If (ldetDetail.IsAccessory = False AndAlso
                    String.Equals(ldetDetail.ItemType, "Z", StringComparison.OrdinalIgnoreCase) = False AndAlso
                    String.IsNullOrEmpty(ldetDetail.Symbol)) Then
                    lbooAllowReplacementImport = False
                    Exit For
                End If
            Next
        End If

        ' Preview and print need line items, a service case, or a replacement order with notes,
        ' and also need every detail to have a catalog.
        If lbooAllowReprice OrElse m_quote.IsServiceCase OrElse (m_quote.IsReplacementOrder AndAlso Not String.IsNullOrEmpty(m_quote.QuoteNotes.Notes)) Then
            If Not lbooNoCatalogsOnQuote Then lbooAllowPreview = True
        End If

        uxQuoteExportMenuItem.Enabled = lbooAllowValidation
        uxQuotePreviewMenuItem.Enabled = lbooAllowPreview
        uxQuotePrintMenuItem.Enabled = lbooAllowPreview
        uxQuoteRepriceMenuItem.Enabled = lbooAllowReprice
        uxQuoteRetrieveCustomPricingMenuItem.Enabled = lbooAllowRetrieveCustomPricing
        uxQuoteImportMenuItem.Enabled = lbooAllowReplacementImport

        uxToolBarPrintButton.Enabled = lbooAllowPreview
        uxToolBarPreviewButton.Enabled = lbooAllowPreview
        uxToolBarImportButton.Enabled = lbooAllowReplacementImport

        uxToolBarExportButton.Enabled = lbooAllowValidation

        ' Send needs either validation or line items, and is blocked by any detail without a
        ' catalog.
        uxToolBarSendButton.Enabled = ((lbooAllowValidation OrElse lbooAllowReprice) AndAlso Not lbooNoCatalogsOnQuote)

        'subitems of the Send toolbar drop down
        If uxToolBarSendButton.DropDownItems.Count > 0 Then
            ' Entries 0, 1 and 2 get the reprice, validation, validation flags, the same pattern
            ' as the three Send menu items below; this assumes at least three entries exist
            ' whenever there are any.
            uxToolBarSendButton.DropDownItems(0).Enabled = lbooAllowReprice
            uxToolBarSendButton.DropDownItems(1).Enabled = lbooAllowValidation
            uxToolBarSendButton.DropDownItems(2).Enabled = lbooAllowValidation
        End If

        uxQuoteSendPdfMenuItem.Enabled = lbooAllowReprice
        uxQuoteSendEtxMenuItem.Enabled = lbooAllowValidation
        uxQuoteSendPdfEtxMenuItem.Enabled = lbooAllowValidation

        ' Unlike the toolbar Send button, the Send menu item does not check for details without
        ' catalogs.
        uxQuoteSendMenuItem.Enabled = (lbooAllowValidation OrElse lbooAllowReprice)

        Exit Sub

error_trap:

        If ErrMustStop() Then Resume
        ErrorIn("FQuote.CheckQuoteMenu")

    End Sub

    ''' <summary>
    ''' Enables tools commands by line-item count, whether the quote is an order, and whether every
    ''' detail has a catalog.
    ''' </summary>
    Private Sub CheckToolsMenu()

        On Error GoTo error_trap

        Dim ldetDetail As IDetail
        Dim lbooAllowCheckErrors As Boolean
        Dim lbooAllowChangeAll As Boolean = False
        Dim lbooAllowSummaryCostReport As Boolean = False
        Dim lbooAllowSummaryCheckingReport As Boolean = False

        lbooAllowCheckErrors = True

        ' Zero rows turn off reports, Change All and error checking; one row allows all but Change
        ' All; two or more allow all three.
        If uxLineItemsListView.Items.Count = 0 Then
            lbooAllowSummaryCheckingReport = False
            lbooAllowChangeAll = False
            lbooAllowCheckErrors = False
        ElseIf uxLineItemsListView.Items.Count < 2 Then
            lbooAllowSummaryCheckingReport = True
            lbooAllowChangeAll = False
            lbooAllowCheckErrors = True
        Else
            lbooAllowSummaryCheckingReport = True
            lbooAllowChangeAll = True
            lbooAllowCheckErrors = True
        End If
        ' The cost report is offered for quotes but never for orders.
        lbooAllowSummaryCostReport = Not m_quote.IsOrder

        For Each ldetDetail In m_quote.Details
            ' One detail without a catalog turns off both reports and error checking, but leaves
            ' Change All as the row count set it.
            If ldetDetail.Catalog Is Nothing Then
                lbooAllowSummaryCostReport = False
                lbooAllowSummaryCheckingReport = False
                lbooAllowCheckErrors = False
                Exit For
            End If
        Next

        uxToolsItemTemplatesMenuItem.Enabled = True
        uxToolsChangeAllMenuItem.Enabled = lbooAllowChangeAll
        uxToolsOptionsMenuItem.Enabled = True
        uxToolsSummaryCheckingReportMenuItem.Enabled = lbooAllowSummaryCheckingReport
        uxToolsSummaryCostReportMenuItem.Enabled = lbooAllowSummaryCostReport
        uxToolsCheckErrorsMenuItem.Enabled = lbooAllowCheckErrors

        uxToolBarChangeAllButton.Enabled = lbooAllowChangeAll

        Exit Sub

error_trap:

        If ErrMustStop() Then Resume
        ErrorIn("FQuote.CheckToolsMenu")

    End Sub

    ''' <summary>
    ''' Discounts are shown for non-service quotes and for charged service cases, and hidden for
    ''' uncharged service cases.
    ''' </summary>
    Private Sub CheckViewMenu()
        On Error GoTo error_trap

        If Not m_quote.IsServiceCase OrElse m_quote.ServiceCase.IsChargedService Then
            uxViewDiscountsMenuItem.Visible = True
            uxToolBarDiscountsButton.Visible = True
        Else
            uxViewDiscountsMenuItem.Visible = False
            uxToolBarDiscountsButton.Visible = False
        End If

        Exit Sub
error_trap:

        If ErrMustStop() Then Resume
        ErrorIn("FQuote.CheckViewMenu")
    End Sub

#End Region

    ''' <summary>
    ''' Shows the catalog label only when a catalog is active and lays out the deposit area for
    ''' replacement orders or hides it otherwise.
    ''' </summary>
    Private Sub AdjustToolbarUI()

        On Error GoTo error_trap

        Dim sliTop As Integer = uxProductGroupsToolBar.Bottom + 1

        If m_activeCatalog Is Nothing Then
            uxCatalogNameLabel.Visible = False
        Else
            uxCatalogNameLabel.Visible = True
        End If

        If m_quote.IsReplacementOrder Then
            ' Height is the distance from the OK button's top to the deposit box's top, less the
            ' gap between the deposit box and the list total; example: tops 100 and 180, deposit
            ' bottom 200, list total top 206 give 80 - 6 = 74.
            uxOkButton.Height = (uxDepositAmountTextBox.Top - uxOkButton.Top) - (uxListTotalTextBox.Top - uxDepositAmountTextBox.Bottom)
            ' The installation materials button is sized to match the OK button.
            uxInstallationMaterialsButton.Height = uxOkButton.Height
        Else
            uxDepositAmountTextBox.Visible = False
            uxDepositAmountLabel.Visible = False
        End If

        Exit Sub

error_trap:

        If ErrMustStop() Then Resume
        ErrorIn("FQuote.AdjustToolbarUI")

    End Sub

    Private Sub SelectCustomer(ByVal iiItemID As Int32)

        On Error GoTo error_trap

        ' Searches linearly for the customer by ItemID; no match leaves the current selection
        ' unchanged, and every item must be MyCustomerData or the cast fails into the error trap.
        For liIndex As Int32 = 0 To uxSoldToCustomerNameComboBox.Items.Count - 1
            If CType(uxSoldToCustomerNameComboBox.Items(liIndex), MyCustomerData).Customer.ItemID = iiItemID Then
                uxSoldToCustomerNameComboBox.SelectedIndex = liIndex
                Exit For
            End If
        Next liIndex

        Exit Sub

error_trap:

        If ErrMustStop() Then Resume
        ErrorIn("FQuote.SelectCustomer(iiItemID)", iiItemID)

    End Sub

    ''' <summary>
    ''' Gets a quantity of items which will display in the box on the quotes tab
    ''' </summary>
    Private Function GetUnitQuantity() As String

        On Error GoTo error_trap

        Dim lintUnitQty As Integer = 0
        Dim lstrReturn As String

        For Each ldtlLoopDetail As IDetail In m_quote.Details
            ' Only details with MullLineNumber 0 are counted; example: quantities 2 and 3 at zero
            ' plus 4 on a nonzero line give 5.
            If ldtlLoopDetail.MullLineNumber = 0 Then
                lintUnitQty += ldtlLoopDetail.Quantity
            End If
        Next

        ' Exactly 1 uses the singular resource; any other total, 0 included, is formatted into the
        ' plural text.
        If lintUnitQty = 1 Then
            lstrReturn = My.Resources.I18nFQuote.OneUnit
        Else
            lstrReturn = String.Format(My.Resources.I18nFQuote.NUnits, lintUnitQty)
        End If

        Return lstrReturn

error_trap:

        If ErrMustStop() Then Resume
        ErrorIn("FQuote.GetUnitQuantity")
    End Function

End Class
