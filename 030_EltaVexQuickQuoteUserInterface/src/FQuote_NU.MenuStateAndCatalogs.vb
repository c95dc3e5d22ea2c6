' Keeps the quote form's menus, toolbar buttons, caption and catalog-dependent controls in step
' with the current quote (m_quote) and its active catalog. CheckQuoteMenu, CheckToolsMenu and
' CheckViewMenu work out enabled and visible flags from the line-item list view and the quote's
' details, then apply each flag to a menu item and its matching toolbar button. CreateCatalogMenus
' builds one catalog entry per catalog and stores the catalog Guid in its Tag.
' SelectNewActiveCatalog resolves a Guid into m_activeCatalog and m_quoteSettings and then calls
' UpdateCatalogUI, which reads those fields to tick the matching catalog entries and rebuild the
' New Item menus. Every routine sends runtime errors through the HuntERR31 handler at its end.
Option Strict On
Option Explicit On

Imports System.Collections.Specialized
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.QuoteExport

Partial Friend Class FQuote_NU
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

#Region "Private Fields"

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Recomputes the Quote menu, toolbar and Send drop-down states from the list view count and a
    ''' pass over m_quote.Details, so it must be called again whenever items, notes or catalogs
    ''' change.
    ''' </summary>
    Private Sub CheckQuoteMenu()
        On Error GoTo ErrorHandler

        ' Becomes True if at least one detail uses custom pricing, and controls only the Retrieve
        ' Custom Pricing item.
        Dim bEnableSyncroWithoutPrices As Boolean = False
        Dim lQuoteDetail As IDetail
        Dim bEnableExport As Boolean
        Dim bEnablePreview As Boolean
        Dim bEnableImport As Boolean
        bEnableExport = True
        bEnablePreview = False
        Dim bAreItemsInQuote As Boolean = False
        ' Despite the l prefix this is a Boolean. It turns True at the first detail with no
        ' catalog and stays True, because the check at the end of the loop only runs while it is
        ' still False.
        Dim lItemsWithoutCatalogs As Boolean = False
        lQuoteDetail = Nothing

        ' Are there items on the Quote?
        bAreItemsInQuote = (uxLineItemsListView.Items.Count > 0)

        ' QuotesAreValidForExport takes a list, so the single current quote is wrapped in a
        ' one-element list.
        Dim lQuotes As New List(Of IQuote)
        lQuotes.Add(m_quote)
        bEnableExport = QuoteExport.ValidationFunctions.QuotesAreValidForExport(lQuotes)

        ' Example: detail A uses custom pricing and has a catalog, and detail B has no catalog.
        ' Both flags end True, so custom pricing retrieval is enabled while preview, print and
        ' Send are disabled.
        For Each lQuoteDetail In m_quote.Details
            If lQuoteDetail.UsesCustomPricing Then
                bEnableSyncroWithoutPrices = True
            End If
            If lItemsWithoutCatalogs = False Then lItemsWithoutCatalogs = (lQuoteDetail.Catalog Is Nothing)
        Next lQuoteDetail

        ' Import is considered only for replacement orders; for other quotes bEnableImport keeps
        ' its default of False. It starts False so a replacement order with no details keeps
        ' import off. Each detail sets it True, and the first non-accessory detail whose ItemType
        ' is not "Z" (case-insensitive) and whose Symbol is empty switches it off and ends the
        ' scan.
        If m_quote.IsReplacementOrder Then
            bEnableImport = False
            For Each lQuoteDetail In m_quote.Details
                bEnableImport = True
                If lQuoteDetail.IsAccessory = False AndAlso (String.Equals(lQuoteDetail.ItemType, "Z", StringComparison.OrdinalIgnoreCase) = False) AndAlso String.IsNullOrEmpty(lQuoteDetail.Symbol) Then
                    bEnableImport = False
                    Exit For
                End If
            Next lQuoteDetail
        End If


        ' Preview and print need something to show: line items, a service case, or a replacement
        ' order with notes. Even then, any detail without a catalog keeps them disabled.
        If bAreItemsInQuote OrElse
           (m_quote.IsServiceCase = True) OrElse
           (m_quote.IsReplacementOrder AndAlso Not String.IsNullOrEmpty(m_quote.QuoteNotes.Notes)) Then

            If lItemsWithoutCatalogs = False Then bEnablePreview = True
        End If

        uxQuoteExportMenuItem.Enabled = bEnableExport
        uxQuotePreviewMenuItem.Enabled = bEnablePreview
        uxQuotePrintMenuItem.Enabled = bEnablePreview
        uxQuoteRepriceMenuItem.Enabled = bAreItemsInQuote
        uxQuoteRetrieveCustomPricingMenuItem.Enabled = bEnableSyncroWithoutPrices
        uxQuoteImportMenuItem.Enabled = bEnableImport

        uxToolBarPrintButton.Enabled = bEnablePreview
        uxToolBarPreviewButton.Enabled = bEnablePreview
        uxToolBarImportButton.Enabled = bEnableImport
        uxToolBarExportButton.Enabled = bEnableExport

        ' Send is enabled when either export or a PDF is possible, but never while a detail lacks
        ' a catalog.
        uxToolBarSendButton.Enabled = (bEnableExport OrElse bAreItemsInQuote) AndAlso Not lItemsWithoutCatalogs
        ' Drop-down entries 0, 1 and 2 get the same flags as the Pdf, Etx and Pdf+Etx menu items
        ' below, in that order. They are only touched when the drop-down has been populated.
        If uxToolBarSendButton.DropDownItems.Count > 0 Then
            uxToolBarSendButton.DropDownItems(0).Enabled = bAreItemsInQuote
            uxToolBarSendButton.DropDownItems(1).Enabled = bEnableExport
            uxToolBarSendButton.DropDownItems(2).Enabled = bEnableExport
        End If

        uxQuoteSendPdfMenuItem.Enabled = bAreItemsInQuote
        uxQuoteSendEtxMenuItem.Enabled = bEnableExport
        uxQuoteSendPdfEtxMenuItem.Enabled = bEnableExport
        uxQuoteSendMenuItem.Enabled = (bEnableExport OrElse bAreItemsInQuote)

        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that raised the error;
        ' otherwise the error is reported to HuntERR31.ErrorIn with the routine name.
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        Call HuntERR31.ErrorIn("FQuote.CheckQuoteMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Sets Tools menu states from the number of line items and from whether every detail has a
    ''' catalog.
    ''' </summary>
    Private Sub CheckToolsMenu()
        On Error GoTo ErrorHandler

        ' bEnableToolsChangeAll controls the Summary Checking Report item, while bBatchSync
        ' controls both the Change All menu item and the Change All toolbar button.
        Dim bEnableToolsChangeAll As Boolean
        Dim bBatchSync As Boolean
        Dim bEnableCheckErrors As Boolean = True
        Dim bEnableCostingReport As Boolean = False
        Dim lItemDetail As IDetail

        '  Are there multiple items on the Quote
        If uxLineItemsListView.Items.Count = 0 Then
            ' With 0 items everything is off. With exactly 1 item, checking and the summary report
            ' are allowed but batch Change All is not. With 2 or more items all three are on.
            bEnableToolsChangeAll = False
            bBatchSync = False
            bEnableCheckErrors = False
        ElseIf uxLineItemsListView.Items.Count < 2 Then
            bEnableToolsChangeAll = True
            bBatchSync = False
            bEnableCheckErrors = True
        Else
            bEnableToolsChangeAll = True
            bBatchSync = True
            bEnableCheckErrors = True
        End If

        'If the quote is saved, then disable costing on items without a catalog
        bEnableCostingReport = (m_quote.IsOrder = False)

        ' A single detail without a catalog turns off costing, the summary report and error
        ' checking, whatever the item count. Costing is also off whenever the quote is an order.
        For Each lItemDetail In m_quote.Details
            If lItemDetail.Catalog Is Nothing Then
                bEnableCostingReport = False
                bEnableToolsChangeAll = False
                bEnableCheckErrors = False
                Exit For
            End If
        Next

        ' Item templates and options stay enabled regardless of quote content.
        uxToolsItemTemplatesMenuItem.Enabled = True
        uxToolsChangeAllMenuItem.Enabled = bBatchSync
        uxToolsOptionsMenuItem.Enabled = True
        uxToolsSummaryCheckingReportMenuItem.Enabled = bEnableToolsChangeAll
        uxToolsSummaryCostReportMenuItem.Enabled = bEnableCostingReport
        uxToolsCheckErrorsMenuItem.Enabled = bEnableCheckErrors

        uxToolBarChangeAllButton.Enabled = bBatchSync

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        Call HuntERR31.ErrorIn("FQuote.CheckToolsMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' OrElse short-circuits, so ServiceCase is only read when IsServiceCase is True. Discounts are
    ''' hidden only for a service case that is not charged.
    ''' </summary>
    Private Sub CheckViewMenu()
        On Error GoTo ErrorHandler

        'Discounts are not shown on free service quotes
        If Not m_quote.IsServiceCase OrElse m_quote.ServiceCase.IsChargedService Then
            uxViewDiscountsMenuItem.Visible = True
            uxToolBarDiscountsButton.Visible = True
        Else
            uxViewDiscountsMenuItem.Visible = False
            uxToolBarDiscountsButton.Visible = False
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        Call HuntERR31.ErrorIn("FQuote.CheckViewMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Shows the catalog name label only when there is an active catalog, and adjusts the
    ''' deposit-related layout by quote type.
    ''' </summary>
    Private Sub AdjustToolbarUI()
        On Error GoTo ErrorHandler

        'Size and postion the ok/installation materials buttons
        Dim iItemsTop As Integer = (uxProductGroupsToolBar.Bottom + 1)
        If m_activeCatalog Is Nothing Then
            uxCatalogNameLabel.Visible = False
        Else
            uxCatalogNameLabel.Visible = True
        End If


        ' For replacement orders, the OK and installation-materials buttons are stretched to leave
        ' the same gap above the deposit box as lies between the deposit box and the list total.
        ' Example: OK top 100, deposit top 200, deposit bottom 220, list total top 226 gives a gap
        ' of 6 and a height of 94. For other quotes, the deposit controls are hidden instead.
        If m_quote.IsReplacementOrder Then
            uxOkButton.Height = uxDepositAmountTextBox.Top - uxOkButton.Top - (uxListTotalTextBox.Top - uxDepositAmountTextBox.Bottom)
            uxInstallationMaterialsButton.Height = uxOkButton.Height
        Else
            uxDepositAmountTextBox.Visible = False
            uxDepositAmountLabel.Visible = False
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        Call HuntERR31.ErrorIn("FQuote.AdjustToolbarUI", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Selects the first combo entry whose customer ItemID matches. If nothing matches, the current
    ''' selection stays as it was. Every entry must be a MyCustomerData, or the CType fails and
    ''' control goes to the error handler.
    ''' </summary>
    Private Sub SelectCustomer(ByVal iiItemID As Integer)
        On Error GoTo ErrorHandler

        Dim iOtherCounter As Integer

        ' Select the default Customer in the Combobox
        For iOtherCounter = 0 To (uxSoldToCustomerNameComboBox.Items.Count - 1)
            If CType(uxSoldToCustomerNameComboBox.Items(iOtherCounter), MyCustomerData).Customer.ItemID = iiItemID Then
                uxSoldToCustomerNameComboBox.SelectedIndex = iOtherCounter
                Exit For
            End If
        Next

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        Call HuntERR31.ErrorIn("FQuote.SelectCustomer(iiItemID)", iiItemID, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Builds the localized unit-count text from the summed quantities of top-level details.
    ''' </summary>
    Private Function GetUnitQuantity() As String
        On Error GoTo ErrorHandler

        Dim lItemDetail As IDetail
        Dim iQuantity As Integer = 0
        Dim lReturnValue As String

        For Each lItemDetail In m_quote.Details
            'count all top-level items (Mull pieces are not included for unit qty calc)
            If lItemDetail.MullLineNumber = 0 Then
                ' Example: top-level quantities 2 and 3 plus a mull piece of 1 give 5, which is
                ' formatted with NUnits. A total of exactly 1 uses OneUnit, and 0 still uses
                ' NUnits.
                iQuantity += lItemDetail.Quantity
            End If
        Next

        If iQuantity = 1 Then
            lReturnValue = My.Resources.I18nFQuote.OneUnit
        Else
            lReturnValue = String.Format(My.Resources.I18nFQuote.NUnits, iQuantity)
        End If

        Return lReturnValue

ErrorHandler:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        Call HuntERR31.ErrorIn("FQuote.GetUnitQuantity", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Rebuilds the Catalogs menu and its toolbar drop-down from the catalogs that match the
    ''' quote's service and replacement type.
    ''' </summary>
    Private Sub CreateCatalogMenus()
        On Error GoTo ErrorHandler

        Dim lCatalog As ICatalog
        Dim lCatalogID As Guid
        Dim lEntityID As String
        Dim lCatalogName As String
        Dim iCatalogCounter As Integer = 0
        Dim lNewItemSub As ToolStripItem

        ' Both lists are cleared first so that repeated calls do not duplicate entries.
        uxToolBarCatalogsButton.DropDownItems.Clear()
        uxCatalogsMenuItem.DropDownItems.Clear()

        For Each lCatalog In m_catalogManager.GetCatalogsByQuoteType(m_quote.IsServiceCase, m_quote.IsReplacementOrder)

            lCatalogID = lCatalog.CatalogConfig.CatalogID
            lCatalogName = lCatalog.CatalogConfig.CatalogName
            ' The entity suffix is added only for catalogs with more than one entity. The quote's
            ' per-catalog entity is used first, and the catalog default is used when that is empty
            ' or "CE". If the chosen entity is not among the catalog's entities, the plain name is
            ' kept and the miss is logged.
            If lCatalog.Entities.Count > 1 Then
                If m_quote.QuoteSettings.Contains(lCatalogID) = True Then
                    lEntityID = m_quote.QuoteSettings.Item(lCatalogID).Entity
                Else
                    lEntityID = Nothing
                End If

                If String.IsNullOrEmpty(lEntityID) OrElse String.Equals(lEntityID, "CE", StringComparison.OrdinalIgnoreCase) Then
                    lEntityID = lCatalog.CatalogSettings.Entity
                End If

                If Not String.IsNullOrEmpty(lEntityID) AndAlso lCatalog.Entities.ContainsKey(lEntityID) Then
                    lCatalogName = lCatalog.CatalogConfig.GetCatalogDisplayName(lEntityID)
                    lCatalogName = String.Format("{0} ({1})", lCatalogName, lCatalog.Entities(lEntityID).Description)
                Else
                    m_logger.Info(My.Resources.I18nFQuote.EntityId_0_CouldNotBeFoundOrWasEmpty, lEntityID)
                End If
            End If

            ' Doubling the ampersand makes the ToolStrip show a literal & instead of treating it
            ' as a mnemonic marker.
            lCatalogName = Replace(lCatalogName, "&", "&&")

            ' Both copies get the same text, catalog Guid Tag, icon and OnCatalogsItemClick
            ' handler. UpdateCatalogUI later compares the Tag with the active catalog to set the
            ' check marks.
            lNewItemSub = uxCatalogsMenuItem.DropDownItems.Add(lCatalogName)
            lNewItemSub.Tag = lCatalogID
            lNewItemSub.Image = lCatalog.CatalogConfig.SmallIcon.ToBitmap
            lNewItemSub.Visible = True
            AddHandler lNewItemSub.Click, AddressOf OnCatalogsItemClick

            lNewItemSub = uxToolBarCatalogsButton.DropDownItems.Add(lCatalogName)
            lNewItemSub.Tag = lCatalogID
            lNewItemSub.Image = lCatalog.CatalogConfig.SmallIcon.ToBitmap
            lNewItemSub.Visible = True
            AddHandler lNewItemSub.Click, AddressOf OnCatalogsItemClick

            iCatalogCounter += 1
        Next lCatalog

        ' With no catalogs, both controls stay visible but disabled. With exactly one, they are
        ' hidden along with their separator because there is nothing to choose. With two or more,
        ' they are left as they are.
        If iCatalogCounter < 1 Then
            uxCatalogsMenuItem.Enabled = False
            uxToolBarCatalogsButton.Enabled = False
        ElseIf iCatalogCounter < 2 Then
            uxCatalogsMenuItem.Visible = False
            uxToolBarCatalogsButton.Visible = False
            uxToolBarSeparator1.Visible = False
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        ' Passes the loop's current catalog ID, name and entity as error context.
        Call HuntERR31.ErrorIn("FQuote.CreateCatalogMenus", Nothing, EA_DEFAULT, Nothing, "catalogID,catalogName,entityID", New Object() {lCatalogID, lCatalogName, lEntityID}, Nothing)

    End Sub

    ''' <summary>
    ''' Returns False and leaves the active catalog unchanged when the manager has no catalog for
    ''' the ID; otherwise it switches catalogs and returns True.
    ''' </summary>
    Private Function SelectNewActiveCatalog(ByVal igCatalogID As Guid) As Boolean
        On Error GoTo ErrorHandler

        Dim lReturnValue As Boolean = False
        Dim lCatalog As ICatalog

        lCatalog = m_catalogManager.Catalogs(igCatalogID)
        If Not (lCatalog Is Nothing) Then
            ' m_activeCatalog and m_quoteSettings must be assigned before UpdateCatalogUI runs,
            ' because it reads the entity and price version from m_quoteSettings.
            m_activeCatalog = lCatalog

            'Set the quoteSettings for this catalogID
            m_quoteSettings = m_quote.QuoteSettings.Item(m_activeCatalog.CatalogConfig.CatalogID)

            ' Item templates are only offered for catalogs that have a DefaultGeneric, matching
            ' the template controls that UpdateCatalogUI shows or hides.
            If m_activeCatalog.DefaultGeneric Is Nothing Then
                m_itemTemplates = Nothing
            Else
                m_itemTemplates = m_orderEngine.Quotes.ItemTemplates
            End If

            UpdateCatalogUI()

            ' The price version is checked only once the form has loaded, so the initial catalog
            ' selection during load skips it.
            If m_formLoaded Then
                CheckPriceVersion()
            End If

            If m_activeCatalog.SpecialRules.EnableEgressCalculater() Then
                uxHelpEgressCalculatorMenuItem.Visible = True
                uxHelpSeparator4.Visible = True
            Else
                uxHelpEgressCalculatorMenuItem.Visible = False
                uxHelpSeparator4.Visible = False
            End If
            lReturnValue = True
        End If

        Return lReturnValue

ErrorHandler:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        Call HuntERR31.ErrorIn("FQuote.SelectNewActiveCatalog(igCatalogID)", igCatalogID, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Example: status "Open", number "N1" and an MDI parent Tag "T" give "[Open: N1] - T". The
    ''' same caption is then copied to the MDI parent.
    ''' </summary>
    Private Sub SetWindowCaption()
        On Error GoTo ErrorHandler

        Dim lStringBuilder As New System.Text.StringBuilder

        lStringBuilder.AppendFormat("[{0}: {1}]", m_quote.StatusDescription, m_quote.QuoteNumber)

        If MyBase.MdiParent IsNot Nothing AndAlso MyBase.MdiParent.Tag IsNot Nothing Then
            lStringBuilder.AppendFormat(" - {0}", MyBase.MdiParent.Tag)
        End If

        Text = lStringBuilder.ToString
        If (MyBase.MdiParent IsNot Nothing) Then MyBase.MdiParent.Text = MyBase.Text
        lStringBuilder = Nothing

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        Call HuntERR31.ErrorIn("FQuote.SetWindowCaption", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Refreshes everything that depends on the active catalog. Without a catalog, it only updates
    ''' the caption, product group toolbar and status bar, and disables New Item.
    ''' </summary>
    Private Sub UpdateCatalogUI()
        On Error GoTo ErrorHandler

        'Update the window caption
        SetWindowCaption()
        'Rebuild the Product Groups Tool Bar
        RefreshProductGroupToolBar()

        If m_activeCatalog Is Nothing Then
            uxItemNewMenuItem.Enabled = False 'No new items allowed without an active catalog
        Else
            Dim lCatalogID As Guid = m_activeCatalog.CatalogConfig.CatalogID
            Dim lProductGroup As IProductGroup
            Dim lProductLine As IProductLine
            Dim lMenuItem As ToolStripMenuItem
            Dim lMenuItem2 As ToolStripMenuItem
            Dim lNewItem As ToolStripItem
            Dim lNewItem2 As ToolStripItem
            Dim iCharCount As Integer
            Dim sWarrantyFileName As String
            Dim sWarrantyPath As String

            'Default all Catalog menu checkboxes to false
            For Each lMenuItem In uxCatalogsMenuItem.DropDownItems
                If lMenuItem.Tag Is Nothing Then
                    lMenuItem.Checked = False
                Else
                    lMenuItem.Checked = CType(lMenuItem.Tag, Guid).Equals(lCatalogID)
                End If
            Next

            For Each lMenuItem In uxToolBarCatalogsButton.DropDownItems
                If lMenuItem.Tag Is Nothing Then
                    lMenuItem.Checked = False
                Else
                    lMenuItem.Checked = CType(lMenuItem.Tag, Guid).Equals(lCatalogID)
                End If
            Next

            'Remove the current list of items and handlers 
            For Each lNewItem In uxItemNewMenuItem.DropDownItems
                RemoveHandler lNewItem.Click, AddressOf OnNewItemClick
            Next lNewItem

            uxItemNewMenuItem.DropDownItems.Clear()      'Clear the drop down list.

            For Each lNewItem2 In uxContextNewMenuItem.DropDownItems
                RemoveHandler lNewItem2.Click, AddressOf OnNewItemClick
            Next lNewItem2

            uxContextNewMenuItem.DropDownItems.Clear()

            ' The first ten visible product groups get Alt+1 through Alt+9 and then Alt+0; the
            ' eleventh group onward has no shortcut. The context-menu copy only shows the shortcut
            ' text and gets no ShortcutKeys, so each key combination is registered once.
            iCharCount = 1   'Reset character counter for use in creating Hotkeys for new item Menu

            Dim lCustomerNumber As String = ConfigurationFunctions.GetCustomerNumber()

            For Each lProductLine In m_activeCatalog.ProductLines
                If lProductLine.Visible Then
                    For Each lProductGroup In lProductLine.ProductGroups
                        ' Visibility depends on the customer number and on the entity and price
                        ' version in m_quoteSettings, so a price version change calls for this
                        ' menu to be rebuilt.
                        If lProductGroup.ShouldBeVisibleToUser(lCustomerNumber, m_quoteSettings.Entity, m_quoteSettings.PriceVersion) Then
                            'Add the Item New menu items for this group
                            lMenuItem = New Windows.Forms.ToolStripMenuItem
                            lMenuItem.Font = Font
                            lMenuItem.Text = lProductGroup.Description
                            lMenuItem.Tag = lProductGroup.ProductGroupID
                            lMenuItem.Visible = True

                            Select Case iCharCount
                                Case 1
                                    lMenuItem.ShortcutKeys = Keys.Alt Or Keys.D1
                                    lMenuItem.ShortcutKeyDisplayString = "Alt+1"
                                Case 2
                                    lMenuItem.ShortcutKeys = Keys.Alt Or Keys.D2
                                    lMenuItem.ShortcutKeyDisplayString = "Alt+2"
                                Case 3
                                    lMenuItem.ShortcutKeys = Keys.Alt Or Keys.D3
                                    lMenuItem.ShortcutKeyDisplayString = "Alt+3"
                                Case 4
                                    lMenuItem.ShortcutKeys = Keys.Alt Or Keys.D4
                                    lMenuItem.ShortcutKeyDisplayString = "Alt+4"
                                Case 5
                                    lMenuItem.ShortcutKeys = Keys.Alt Or Keys.D5
                                    lMenuItem.ShortcutKeyDisplayString = "Alt+5"
                                Case 6
                                    lMenuItem.ShortcutKeys = Keys.Alt Or Keys.D6
                                    lMenuItem.ShortcutKeyDisplayString = "Alt+6"
                                Case 7
                                    lMenuItem.ShortcutKeys = Keys.Alt Or Keys.D7
                                    lMenuItem.ShortcutKeyDisplayString = "Alt+7"
                                Case 8
                                    lMenuItem.ShortcutKeys = Keys.Alt Or Keys.D8
                                    lMenuItem.ShortcutKeyDisplayString = "Alt+8"
                                Case 9
                                    lMenuItem.ShortcutKeys = Keys.Alt Or Keys.D9
                                    lMenuItem.ShortcutKeyDisplayString = "Alt+9"
                                Case 10
                                    lMenuItem.ShortcutKeys = Keys.Alt Or Keys.D0
                                    lMenuItem.ShortcutKeyDisplayString = "Alt+0"
                            End Select

                            AddHandler lMenuItem.Click, AddressOf OnNewItemClick

                            uxItemNewMenuItem.DropDownItems.Add(lMenuItem)
                            lMenuItem2 = New Windows.Forms.ToolStripMenuItem

                            lMenuItem2.Font = Font
                            lMenuItem2.Text = lMenuItem.Text
                            lMenuItem2.Tag = lMenuItem.Tag
                            lMenuItem2.Visible = True
                            lMenuItem2.ShortcutKeyDisplayString = lMenuItem.ShortcutKeyDisplayString
                            AddHandler lMenuItem2.Click, AddressOf OnNewItemClick

                            uxContextNewMenuItem.DropDownItems.Add(lMenuItem2)

                            'Increment character counter.
                            iCharCount += 1
                        End If
                    Next lProductGroup
                End If
            Next lProductLine

            ' The product groups are followed by a separator and a non-catalog item. That item's
            ' Tag is String.Empty, while each product group item's Tag is its ProductGroupID,
            ' which lets OnNewItemClick tell them apart.
            uxItemNewMenuItem.DropDownItems.Add(New ToolStripSeparator)
            uxContextNewMenuItem.DropDownItems.Add(New ToolStripSeparator)

            lMenuItem = New ToolStripMenuItem
            lMenuItem.Text = "&Non-ELTAVEX Item"
            lMenuItem.Tag = String.Empty
            lMenuItem.Visible = True
            AddHandler lMenuItem.Click, AddressOf OnNewItemClick
            uxItemNewMenuItem.DropDownItems.Add(lMenuItem)

            lMenuItem2 = New ToolStripMenuItem
            lMenuItem2.Text = lMenuItem.Text
            lMenuItem2.Tag = lMenuItem.Tag
            lMenuItem2.Visible = True
            AddHandler lMenuItem2.Click, AddressOf OnNewItemClick
            uxContextNewMenuItem.DropDownItems.Add(lMenuItem2)


            'Check for a warranty file for the Help menu

            sWarrantyPath = m_activeCatalog.CatalogConfig.DataFolderName
            ' The warranty file is the catalog's data folder combined with CompanyEPCID followed
            ' by "Warranty.chm". The Help entry appears only if that file exists.
            sWarrantyFileName = System.IO.Path.Combine((sWarrantyPath), String.Format("{0}Warranty.chm", m_activeCatalog.CatalogConfig.CompanyEPCID))
            uxHelpWarrantyMenuItem.Visible = System.IO.File.Exists(sWarrantyFileName)

            'Catalog specific entries in Tools menu
            If m_activeCatalog.DefaultGeneric Is Nothing Then
                uxToolsItemTemplatesMenuItem.Visible = False
                uxItemTemplateLabel.Visible = False
                uxItemTemplateComboBox.Visible = False
            Else
                uxToolsItemTemplatesMenuItem.Visible = True
                uxItemTemplateLabel.Visible = True
                uxItemTemplateComboBox.Visible = True
            End If

            'initialize the Item Template Combo with the current item template when the catalog changes
            'Rebuild the list of Item Templates
            PopulateItemTemplateList()
        End If

        ' Runs for both the catalog and no-catalog paths.
        RefreshStatusBar()

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        Call HuntERR31.ErrorIn("FQuote.UpdateCatalogUI", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Returns True the first time a given message is seen and records it; later calls with the
    ''' same text return False, so each warning is shown once while m_userWarningMessages keeps its
    ''' entries.
    ''' </summary>
    Private Function CheckUserWarning(warningMessage As String) As Boolean
        If (Not m_userWarningMessages.ContainsKey(warningMessage)) Then

            m_userWarningMessages.Add(warningMessage, warningMessage)

            Return True

        End If

        Return False
    End Function

    ''' <summary>
    ''' Delegates to CheckPriceVersion, with this routine's own error context.
    ''' </summary>
    Private Sub RefreshPriceVersionList()
        On Error GoTo ErrorHandler

        CheckPriceVersion()

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        Call HuntERR31.ErrorIn("FQuote.RefreshPriceVersionList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Opens the price version dialog modally over the MDI parent. After it closes, the product
    ''' group toolbar, line items and screen are refreshed because the chosen version affects which
    ''' groups are visible and what line item properties show.
    ''' </summary>
    Private Sub uxPriceVersionButton_Click(sender As Object, e As EventArgs) Handles uxPriceVersionButton.Click
        On Error GoTo ErrorHandler

        If m_quote IsNot Nothing Then
            Using lPriceVersionSetupForm As New FQuotePriceVersionSetup()
                lPriceVersionSetupForm.InitializeObject(m_quote, m_lineItems)
                lPriceVersionSetupForm.ShowDialog(MdiParent)
            End Using

            RefreshProductGroupToolBar()    're-determine the product groups that are visible
            RefreshLineItems(Nothing, True) 're-display the effected lineitem properties
            RefreshScreen()
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then
            Resume
        End If
        ' This handler reports with EA_NORERAISE and then passes the error to
        ' ErrorFunctions.HandleError instead of raising it out of the Click event.
        Call HuntERR31.ErrorIn("FQuote.uxPriceVersionButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub
#End Region


End Class
