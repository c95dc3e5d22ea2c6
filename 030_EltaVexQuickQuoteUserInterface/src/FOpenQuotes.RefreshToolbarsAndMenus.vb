' Recomputes the enabled state, visibility and captions of the open-quotes window's toolbar
' buttons, File/Tools/context menu items and task-pane explorer bars from the catalog manager,
' settings, database connections and the current list selection. First it scans the catalogs for
' enabled and visible ones. Then it walks each selected list item, looks its quote up in m_quotes,
' and accumulates counts and flags. Those feed a handful of Boolean decisions (clone, archive,
' convert, delete, print, export, unlock), each applied to several controls at once. Captions come
' from a selection type derived from the per-kind counts. The explorer pane is rebuilt only while
' its panel is shown, and any exception is logged with context and rethrown.
Imports System.IO
Imports System.Text
Imports EltaVex.QuickQuote.Controls.ExplorerPane
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports EltaVex.QuickQuote.UIManager.QuoteExport.ValidationFunctions
Imports EltaVex.QuickQuote.UIManager.QuoteFunctions
Imports EltaVex.QuickQuote.UserInterface.ConfigurationFunctions

Partial Friend Class FOpenQuotes
    Inherits Form

    ''' <summary>
    ''' Takes no arguments and derives everything from current form state, so it has to be called
    ''' again after the selection, m_quotes, the catalogs or the settings change. Bars 0, 2 and 3
    ''' are cleared and refilled on every call, so repeated calls do not pile up duplicate items.
    ''' </summary>
    Private Sub RefreshToolbarsAndMenus()
        Dim licensed As Boolean
        Dim i As Integer
        Dim selectedItemCount As Integer
        Dim quote As IQuote = Nothing
        ' Becomes True when any detail of any selected quote has no catalog. It only ever blocks
        ' printing.
        Dim hasSingleRG As Boolean = False
        Dim firstCatalogSelected As ICatalog = Nothing
        Dim quotes As New List(Of IQuote)
        ' True when at least one visible catalog has a replacement order group. It controls
        ' whether the replacement-order menu items appear at all, and whether the per-detail
        ' catalog counting in the selection loop runs.
        Dim hasReplOrderGroup As Boolean = False
        Dim objectType As String = String.Empty
        Dim mailToSalesQuotes As Boolean = False
        Dim enableCreateReplacementOrder As Boolean = False

        Try
            '-----------------------------------------
            'license specific properties / constants
            '-----------------------------------------
            licensed = False
            ' Stops at the first enabled catalog. With no catalogs, or none enabled, licensed
            ' stays False, which disables the import wizard, the import button and the import menu
            ' item.
            For Each tmpCatalog As ICatalog In m_catalogManager.Catalogs
                If tmpCatalog.Enabled Then
                    licensed = True
                    Exit For
                End If
            Next
            uxToolsDatabaseCatalogImportWizardMenuItem.Enabled = licensed

            Dim catalog As ICatalog = Nothing

            ' This is simply the first catalog in the collection, whether or not it is enabled or
            ' visible. It is used later for the transfer license check and in the error log.
            If Me.m_catalogManager.Catalogs.Count > 0 Then
                firstCatalogSelected = Me.m_catalogManager.Catalogs(0)
            End If

            ' i ends up as the number of visible catalogs. It gates clone, archive, print and New,
            ' so with zero visible catalogs all of these are off. It is also logged as
            ' catalogCount.
            i = 0
            For Each catalog In Me.m_catalogManager.Catalogs
                If catalog.Visible Then
                    i = i + 1
                    If (catalog.HasReplacementOrderGroup()) Then
                        hasReplOrderGroup = True
                    End If
                End If
            Next

            Dim quoteItemCount As Integer = uxQuotesListView.Items.Count
            selectedItemCount = uxQuotesListView.SelectedItems.Count

            'determine if selected item is a valid quote for the following checks
            Dim archive As Boolean
            Dim clone As Boolean
            Dim convert As Boolean
            Dim delete As Boolean
            Dim exportQuote As Boolean
            Dim print As Boolean
            Dim selected As Boolean
            Dim unlock As Boolean

            Dim canTransfer As Boolean
            Dim quoteInUse As Boolean
            Dim hasServiceCases As Boolean
            Dim hasReplacementOrder As Boolean
            Dim onlyNonMullions As Boolean

            Dim transferableMultiple As Boolean
            Dim transferableOneAtATimeLegacy As Boolean
            Dim transferableOneAtATimeEE As Boolean
            Dim incompleteQuotes As Boolean
            Dim detailCountTotal As Integer
            Dim orderCount As Integer
            Dim serviceCaseCount As Integer
            Dim quoteCount As Integer
            Dim replOrderCount As Integer
            Dim replCatBlockCount As Integer

            Dim catalogExportMessages As EExportError
            Dim customerNumber As String
            Dim endCustomer As String
            Dim nonEltaVexItemCount As Integer
            Dim listItem As ListViewItem

            ' With nothing selected every selection-driven flag is False. convert is not assigned
            ' here and keeps its default False. The counts stay 0 and canTransfer stays False, so
            ' the later caption and explorer code sees an empty selection.
            If selectedItemCount = 0 Then
                exportQuote = False
                archive = False
                clone = False
                print = False
                unlock = False
                selected = False
                delete = False
                enableCreateReplacementOrder = False
            Else
                ' unlock starts True and can only be cleared. It survives only if every found
                ' quote has a non-empty InUseBy and is not a lock quote. If no selected item is
                ' found in m_quotes, it stays True.
                transferableMultiple = False
                quoteInUse = False
                unlock = True
                selected = True
                transferableOneAtATimeEE = False
                transferableOneAtATimeLegacy = False
                onlyNonMullions = False
                detailCountTotal = 0
                orderCount = 0
                quoteCount = 0
                serviceCaseCount = 0
                replOrderCount = 0
                incompleteQuotes = False
                mailToSalesQuotes = False
                replCatBlockCount = 0

                For Each listItem In uxQuotesListView.SelectedItems
                    Dim keyValue As String = listItem.Text

                    ' Items with empty text, or whose text is not a key in m_quotes, are logged
                    ' and skipped. They still count in selectedItemCount, so with 2 items selected
                    ' and 1 unmatched, clone is still off and archive or delete can still be on.
                    If String.IsNullOrEmpty(keyValue) Then
                        m_logger.Info("The key value is empty.")
                    ElseIf Not m_quotes.Contains(keyValue) Then
                        m_logger.Info("The key '{0}' was not found in the quotes collection.", keyValue)
                    Else
                        quote = m_quotes(keyValue)
                        quotes.Add(quote)

                        detailCountTotal += quote.Details.Count

                        ' Each quote lands in exactly one bucket, in priority order: order, then
                        ' service case, then replacement order, else plain quote. A quote
                        ' reporting both IsOrder and IsServiceCase counts only as an order.
                        If quote.IsOrder Then
                            orderCount += 1
                        ElseIf quote.IsServiceCase Then
                            serviceCaseCount += 1
                        ElseIf quote.IsReplacementOrder Then
                            replOrderCount += 1
                        Else
                            quoteCount += 1
                        End If

                        ' IsTransferrable is only queried while catalogExportMessages still equals
                        ' EExportError.Nothing. The first non-Nothing result is kept and later
                        ' quotes are not checked, so that first failing quote alone decides the
                        ' three transferable flags, canTransfer and the transfer tooltip.
                        If catalogExportMessages = EExportError.Nothing Then
                            catalogExportMessages = quote.IsTransferrable()
                            If catalogExportMessages = EExportError.FailedCatalogExport_TransferEE Then
                                transferableMultiple = True
                            ElseIf catalogExportMessages = EExportError.FailedCatalogExport_ManualOrder Then
                                transferableOneAtATimeEE = True
                            ElseIf catalogExportMessages = EExportError.FailedCatalogExport_LtBpMissingCatalog Then
                                transferableOneAtATimeLegacy = True
                            End If
                        End If
                        ' A quote counts as in use when someone holds it (non-empty InUseBy) or it
                        ' is a lock quote. One such quote is enough to block clone, archive,
                        ' delete and print for the whole selection.
                        If Not quoteInUse Then
                            If Not String.IsNullOrEmpty(quote.InUseBy) OrElse IsLockQuote(quote) Then
                                quoteInUse = True
                            End If
                        End If
                        ' Any quote whose IsComplete result differs from EExportError.Nothing
                        ' marks the selection incomplete, which blocks convert.
                        If Not incompleteQuotes Then
                            If quote.IsComplete() <> EExportError.Nothing Then
                                incompleteQuotes = True
                            End If
                        End If
                        ' Example: a customer number of "sales" (the comparison ignores case) with
                        ' an empty EndCustomerID sets mailToSalesQuotes, which blocks convert. A
                        ' non-empty end customer keeps it False.
                        customerNumber = GetCustomerNumber(quote)
                        endCustomer = quote.SoldTo.EndCustomerID
                        If String.Equals(customerNumber, "SALES", StringComparison.OrdinalIgnoreCase) AndAlso _
                            String.IsNullOrEmpty(endCustomer) Then
                            mailToSalesQuotes = True
                        End If
                        If unlock Then
                            If String.IsNullOrEmpty(quote.InUseBy) OrElse IsLockQuote(quote) Then
                                unlock = False
                            End If
                        End If
                        ' The non-EltaVex count is reset for each quote. onlyNonMullions is set
                        ' when a quote has at least one detail and all of them are
                        ' IsNonEltaVexItem. A quote with no details never sets it, and once True
                        ' it stays True for the rest of the selection.
                        nonEltaVexItemCount = 0
                        For Each detail As IDetail In quote.Details
                            If detail.IsNonEltaVexItem Then
                                nonEltaVexItemCount += 1
                            End If

                            ' replCatBlockCount counts, across all selected quotes, the details
                            ' whose own catalog has a replacement order group. The comparison with
                            ' detailCountTotal further down then requires every detail to qualify.
                            If hasReplOrderGroup Then
                                catalog = detail.Catalog

                                If Not catalog Is Nothing AndAlso catalog.HasReplacementOrderGroup() Then
                                    replCatBlockCount = replCatBlockCount + 1
                                End If
                            End If
                            If Not hasSingleRG Then
                                If detail.Catalog Is Nothing Then
                                    hasSingleRG = True
                                End If
                            End If
                        Next
                        If nonEltaVexItemCount > 0 AndAlso quote.Details.Count = nonEltaVexItemCount Then
                            onlyNonMullions = True
                        End If

                        If quote.IsServiceCase Then
                            hasServiceCases = True
                        End If

                        If quote.IsReplacementOrder Then
                            hasReplacementOrder = True
                        End If
                    End If
                Next

                ' clone needs exactly one selected item. archive and delete accept any count.
                ' convert also requires archive, so an in-use quote or no visible catalog disables
                ' convert too. Example for print: one quote, not in use, 3 visible catalogs, 0
                ' details and not a service case gives False; the same quote as a service case
                ' gives True.
                clone = (Not quoteInUse AndAlso selectedItemCount = 1 AndAlso i > 0)
                archive = (Not quoteInUse AndAlso selectedItemCount >= 1 AndAlso i > 0)
                convert = Not (hasServiceCases OrElse hasReplacementOrder OrElse onlyNonMullions OrElse Not archive OrElse incompleteQuotes OrElse mailToSalesQuotes)
                delete = (Not quoteInUse AndAlso selectedItemCount >= 1)
                print = Not (quoteInUse OrElse selectedItemCount <= 0 OrElse i <= 0 OrElse (detailCountTotal <= 0 AndAlso Not hasServiceCases) OrElse hasSingleRG)

                ' Only the quotes actually found in m_quotes are passed for the export check.
                exportQuote = QuotesAreValidForExport(quotes)
                'we want to be able to open a locked quote and print it
                If IsLockQuote(quote) Then
                    exportQuote = False
                    If selectedItemCount = 1 Then
                        clone = True
                        print = True
                    End If
                End If
                ' Transfer is possible only when export is allowed and no selected quote reported
                ' a transfer error.
                If exportQuote Then
                    If catalogExportMessages = EExportError.Nothing Then
                        canTransfer = True
                    Else
                        canTransfer = False
                    End If
                Else
                    canTransfer = False
                End If
                ' Example: 2 orders and no plain quotes with 5 details in total, all 5 from
                ' catalogs with a replacement order group, gives 5 = 5, so it is enabled. If one
                ' detail's catalog lacks the group, 4 <> 5 and it stays disabled. Service cases
                ' and replacement orders are not counted in quoteCount, but they already make
                ' convert False.
                If convert AndAlso orderCount > 0 AndAlso quoteCount = 0 AndAlso detailCountTotal = replCatBlockCount Then
                    enableCreateReplacementOrder = True
                End If
            End If

            uxToolsArchiveMenuItem.Enabled = archive
            ' Check for errors is enabled whenever anything is selected, even if none of the items
            ' were found in m_quotes.
            uxToolsCheckForErrorsMenuItems.Enabled = selected

            '---------------------------------------
            'update the enabled status of the menus
            '---------------------------------------
            uxToolBarCloneQuoteButton.Enabled = clone
            uxContextCloneMenuItem.Enabled = clone
            uxFileCloneMenuItem.Enabled = clone

            ' When the setting hides the convert commands, their Enabled state is left untouched.
            ' It only matters once they are shown again on a later call.
            If m_settings.ConvertToOrderEnabled = False Then
                uxToolBarConvertButton.Visible = False
                uxContextConvertToOrderMenuItem.Visible = False
                uxToolsConvertToOrderMenuItem.Visible = False
            Else
                uxToolBarConvertButton.Visible = True
                uxContextConvertToOrderMenuItem.Visible = True
                uxToolsConvertToOrderMenuItem.Visible = True

                uxToolBarConvertButton.Enabled = convert
                uxContextConvertToOrderMenuItem.Enabled = convert
                uxToolsConvertToOrderMenuItem.Enabled = convert

            End If


            ' Replacement-order items are visible whenever any visible catalog has a replacement
            ' order group. Their Enabled state comes from the order-only selection test above.
            If hasReplOrderGroup = False Then
                uxContextConvertToReplacementOrderMenuItem.Visible = False
                uxToolsConvertToReplacementOrderMenuItem.Visible = False
            Else
                uxContextConvertToReplacementOrderMenuItem.Visible = True
                uxToolsConvertToReplacementOrderMenuItem.Visible = True

                uxContextConvertToReplacementOrderMenuItem.Enabled = enableCreateReplacementOrder
                uxToolsConvertToReplacementOrderMenuItem.Enabled = enableCreateReplacementOrder
            End If

            uxToolBarDeleteQuoteButton.Enabled = delete
            uxContextDeleteMenuItem.Enabled = delete
            uxFileDeleteMenuItem.Enabled = delete

            uxToolBarExportButton.Enabled = exportQuote
            uxContextExportMenuItem.Enabled = exportQuote
            uxFileExportMenuItem.Enabled = exportQuote

            uxToolBarImportButton.Enabled = licensed
            uxFileImportMenuItem.Enabled = licensed

            ' Open shares the clone flag. It therefore needs a single, not-in-use selection and at
            ' least one visible catalog, except for a single lock quote, which is allowed through
            ' the override above.
            uxToolBarOpenQuoteButton.Enabled = clone
            uxContextOpenMenuItem.Enabled = clone
            uxFileOpenMenuItem.Enabled = clone

            uxToolBarPrintQuoteButton.Enabled = print
            uxContextPrintMenuItem.Enabled = print
            uxFilePrintMenuItem.Enabled = print

            uxEditSelectAllMenuItem.Enabled = (quoteItemCount > 0)
            uxContextUnlockMenuItem.Enabled = unlock
            uxToolsUnlockMenuItem.Enabled = unlock
            ' Each database item follows the capability of the quotes connection. The separator is
            ' shown only when at least one item above it is visible, so an empty group does not
            ' leave a stray line.
            uxToolsDatabaseBackupMenuItem.Visible = m_orderEngine.QuotesDbConnection.CanBackup
            uxToolsDatabaseRestoreMenuItem.Visible = m_orderEngine.QuotesDbConnection.CanRestore
            uxToolsDatabaseRepairMenuItem.Visible = m_orderEngine.QuotesDbConnection.CanCompact
            uxToolsDatabaseSeparator1.Visible = (uxToolsDatabaseBackupMenuItem.Visible _
                                                        OrElse uxToolsDatabaseRestoreMenuItem.Visible _
                                                        OrElse uxToolsDatabaseRepairMenuItem.Visible)
            ' Address-book backup and restore appear only when the external address book setting
            ' is on and the customer connection supports the operation.
            uxToolsDatabaseBackupAddressBookMenuItem.Visible = m_settings.UseExternalAddressBook AndAlso m_orderEngine.CustomerDbConnection.CanBackup
            uxToolsDatabaseRestoreAddressBookMenuItem.Visible = m_settings.UseExternalAddressBook AndAlso m_orderEngine.CustomerDbConnection.CanRestore
            uxToolsDatabaseSeparator2.Visible = (uxToolsDatabaseBackupAddressBookMenuItem.Visible OrElse uxToolsDatabaseRestoreAddressBookMenuItem.Visible)

            Dim toolsDatabaseMenuVisible As Boolean
            ' Repeats the five visibility conditions above as a single flag.
            toolsDatabaseMenuVisible = (m_orderEngine.QuotesDbConnection.CanBackup OrElse _
                                        m_orderEngine.QuotesDbConnection.CanRestore OrElse _
                                        m_orderEngine.QuotesDbConnection.CanCompact OrElse _
                                        (m_settings.UseExternalAddressBook AndAlso m_orderEngine.CustomerDbConnection.CanBackup) OrElse _
                                        (m_settings.UseExternalAddressBook AndAlso m_orderEngine.CustomerDbConnection.CanRestore))
            ' When the flag is True, this scans the Database submenu and shows any item whose text
            ' matches uxHelpExportToQQL's text, compared case-insensitively by upper-casing both.
            ' The Database menu itself is made visible only when such a match exists, and nothing
            ' here ever hides it.
            If toolsDatabaseMenuVisible Then
                If uxToolsDatabaseMenuItem.DropDownItems IsNot Nothing AndAlso uxToolsDatabaseMenuItem.DropDownItems.Count > 0 Then
                    For Each menuItem As ToolStripItem In uxToolsDatabaseMenuItem.DropDownItems
                        If menuItem.Text.ToUpper() = uxHelpExportToQQL.Text.ToUpper() Then
                            menuItem.Visible = True
                            uxToolsDatabaseMenuItem.Visible = True
                        End If
                    Next
                End If
            End If

            ' The product specifications item is shown only when a "Product Specifications" folder
            ' exists beside the application's executable.
            Dim productSpecsPath As String = Path.Combine(My.Application.Info.DirectoryPath, "Product Specifications")
            uxHelpViewProductSpecsMenuItem.Visible = Directory.Exists(productSpecsPath)

            ' Reprice follows the archive decision: not in use, at least one selected item and at
            ' least one visible catalog.
            uxToolsRepriceMenuItem.Enabled = archive
            uxContextRepriceMenuItem.Enabled = archive

            ' objectType is set only when clone is True, using the same priority as the counting:
            ' order, service order, replacement order, quote. Otherwise the Open and Clone
            ' captions are formatted with an empty string.
            If clone Then
                If orderCount > 0 Then
                    objectType = My.Resources.I18nFOpenQuotes.Order
                ElseIf serviceCaseCount > 0 Then
                    objectType = My.Resources.I18nFOpenQuotes.ServiceOrder
                ElseIf replOrderCount > 0 Then
                    objectType = My.Resources.I18nFOpenQuotes.ReplacementOrder
                Else
                    objectType = My.Resources.I18nFOpenQuotes.Quote
                End If
            End If
            uxFileOpenMenuItem.Text = String.Format(My.Resources.I18nFOpenQuotes.Open_0_, objectType)
            uxFileCloneMenuItem.Text = String.Format(My.Resources.I18nFOpenQuotes.Clone_0_, objectType)
            uxContextOpenMenuItem.Text = uxFileOpenMenuItem.Text
            uxContextCloneMenuItem.Text = uxFileCloneMenuItem.Text

            Dim selectionType As EQuoteSelectionTypes
            ' selectionType is derived from the four per-kind counts and drives every GetUIString
            ' caption from here on, including those in the explorer bars.
            selectionType = GetEType(quoteCount, orderCount, serviceCaseCount, replOrderCount)
            uxFileDeleteMenuItem.Text = GetUIString(EQuoteMessages.tmFileDeleteText, selectionType)
            uxFileExportMenuItem.Text = GetUIString(EQuoteMessages.tmFileExportText, selectionType)
            uxFilePrintMenuItem.Text = GetUIString(EQuoteMessages.tmFilePrintText, selectionType)
            uxToolsArchiveMenuItem.Text = GetUIString(EQuoteMessages.tmToolsArchiveText, selectionType)
            uxToolsUnlockMenuItem.Text = GetUIString(EQuoteMessages.tmToolsUnlockText, selectionType)

            ' Context items copy the File/Tools captions so that both menus always read the same.
            ' Reprice uses two separate messages instead.
            uxContextDeleteMenuItem.Text = uxFileDeleteMenuItem.Text
            uxContextExportMenuItem.Text = uxFileExportMenuItem.Text
            uxContextPrintMenuItem.Text = uxFilePrintMenuItem.Text
            uxContextUnlockMenuItem.Text = uxToolsUnlockMenuItem.Text

            uxToolsRepriceMenuItem.Text = GetUIString(EQuoteMessages.tmToolsRepriceText, selectionType)
            uxContextRepriceMenuItem.Text = GetUIString(EQuoteMessages.tmContextRepriceText, selectionType)

            ' The explorer pane is touched only when its panel is shown and the control still
            ' exists. Otherwise its bars keep whatever was last written until a later call.
            If Not uxSplitContainer.Panel1Collapsed AndAlso _
                uxTaskPaneExplorerBar IsNot Nothing AndAlso _
                Not uxTaskPaneExplorerBar.IsDisposed Then

                Dim itemEnabled As Boolean = False
                Dim itemText As String = "Text"
                Dim itemValue As Object = Nothing
                Dim itemVisible As Boolean = False
                Dim largeIcon As String = String.Empty
                Dim toolTip As String = String.Empty
                ' Redraw is off while the bars are rebuilt and is turned back on at the end of
                ' this block.
                uxTaskPaneExplorerBar.Redraw = False

                ' The four bars are created only once, in a fixed order. All later code addresses
                ' them by index 0 to 3, so that order must not change.
                If uxTaskPaneExplorerBar.Bars.Count = 0 Then
                    uxTaskPaneExplorerBar.Bars.Add(CreateExplorerBar(My.Resources.I18nFOpenQuotes.mc_EXBPQUOTETASKS, ExplorerBarState.Maximized))
                    uxTaskPaneExplorerBar.Bars.Add(CreateExplorerBar(My.Resources.I18nFOpenQuotes.mc_EXBPOTHERTASKS, ExplorerBarState.Maximized))
                    uxTaskPaneExplorerBar.Bars.Add(CreateExplorerBar(My.Resources.I18nFOpenQuotes.mc_EXBPSTATUS, ExplorerBarState.Maximized))
                    uxTaskPaneExplorerBar.Bars.Add(CreateExplorerBar(My.Resources.I18nFOpenQuotes.mc_EXBPDETAILS, ExplorerBarState.Maximized))
                End If

                'update the explorer bars via the item data
                With uxTaskPaneExplorerBar.Bars(0).Items
                    'remove the explorer bar items
                    While .Count > 0
                        ' Bar 0 holds the action links, rebuilt from the decisions above. The Open
                        ' link is additionally suppressed for a lock quote, so a single lock quote
                        ' shows Print and Clone links but no Open link, even though the Open menu
                        ' item is enabled.
                        .RemoveAt(0)
                    End While

                    'add the new items
                    If clone AndAlso Not IsLockQuote(quote) Then
                        .Add(CreateExplorerBarLinkItem(GetUIString(EQuoteMessages.tsContextOpenText, selectionType), _
                                                       "open", kmsEditQuote, False, Nothing))
                    End If

                    If exportQuote Then
                        .Add(CreateExplorerBarLinkItem(GetUIString(EQuoteMessages.tsContextExportText, selectionType), _
                                                       "export", kmsTransmitOrder, False, Nothing))
                    End If

                    ' The convert link also checks the setting, matching the menu items that are
                    ' hidden when the setting is off.
                    If convert AndAlso m_settings.ConvertToOrderEnabled Then
                        .Add(CreateExplorerBarLinkItem(GetUIString(EQuoteMessages.tsContextConvertText, selectionType), _
                                                       "convert", kmsConverttoOrder, False, Nothing))
                    End If

                    If print Then
                        .Add(CreateExplorerBarLinkItem(GetUIString(EQuoteMessages.tsContextPrintText, selectionType), _
                                                       "print", kmsPrintQuote, False, Nothing))
                    End If

                    If clone Then
                        .Add(CreateExplorerBarLinkItem(GetUIString(EQuoteMessages.tsContextCloneText, selectionType), _
                                                       "clone", kmsCloneQuote, False, Nothing))
                    End If

                    If delete Then
                        .Add(CreateExplorerBarLinkItem(GetUIString(EQuoteMessages.tsContextDeleteText, selectionType), _
                                                       "delete", kmsDeleteQuote, False, Nothing))
                    End If

                    If unlock Then
                        .Add(CreateExplorerBarLinkItem(GetUIString(EQuoteMessages.tsContextUnlockText, selectionType), _
                                                       "unlock", kmsUnlockQuote, False, Nothing))
                    End If

                End With

                'check the current culture.  If it has changed, update the explorer bar text
                If Not m_currentUICulture.Equals(My.Application.Culture.Name) Then
                    ' Bar 1 and the four bar headers are refreshed only when the culture name
                    ' differs from the one recorded in m_currentUICulture. A change to
                    ' m_orderStatus alone does not add or remove the order-status link until the
                    ' culture changes.
                    m_currentUICulture = My.Application.Culture.Name

                    With uxTaskPaneExplorerBar.Bars(1).Items
                        'remove the explorer bar items
                        While .Count > 0
                            .RemoveAt(0)
                        End While

                        .Add(CreateExplorerBarLinkItem(My.Resources.I18nFOpenQuotes.CreateANewQuote, "new", kmsNewQuote, False, Nothing))
                        .Add(CreateExplorerBarLinkItem(My.Resources.I18nFOpenQuotes.ImportQuotesAndOrders, "import", kmsImportQuote, False, Nothing))
                        If m_orderStatus Then
                            .Add(CreateExplorerBarLinkItem(My.Resources.I18nFOpenQuotes.ViewStatusOfSubmittedOrders, "orderstatus", kmsOrderStatus, False, Nothing))
                        End If
                    End With

                    uxTaskPaneExplorerBar.Bars(0).Text = My.Resources.I18nFOpenQuotes.mc_EXBPQUOTETASKS
                    uxTaskPaneExplorerBar.Bars(1).Text = My.Resources.I18nFOpenQuotes.mc_EXBPOTHERTASKS
                    uxTaskPaneExplorerBar.Bars(2).Text = My.Resources.I18nFOpenQuotes.mc_EXBPSTATUS
                    uxTaskPaneExplorerBar.Bars(3).Text = My.Resources.I18nFOpenQuotes.mc_EXBPDETAILS
                End If

                With uxTaskPaneExplorerBar.Bars(2).Items
                    ' Bar 2 holds the status entries. Each entry is added as a link item (shown,
                    ' with warning icon and tooltip) or as a text item, depending on itemVisible.
                    largeIcon = String.Empty

                    'remove the explorer bar items
                    While .Count > 0
                        .RemoveAt(0)
                    End While

                    'add the new items
                    If selectedItemCount > 0 Then


                        ' When export is allowed, a plain text item with no icon is added.
                        ' Otherwise a warning link is added whose tooltip depends only on
                        ' quoteInUse; the single- and multiple-selection branches pick the same
                        ' messages.
                        itemValue = mc_EXBINOEXPORT
                        If exportQuote Then
                            itemEnabled = False
                            largeIcon = String.Empty
                            itemVisible = False
                            itemText = GetUIString(EQuoteMessages.tsNoExportText, selectionType)
                            toolTip = Nothing


                        Else
                            itemVisible = True
                            itemEnabled = True
                            largeIcon = "warning"
                            itemText = GetUIString(EQuoteMessages.tsNoExportDetailsText, selectionType)

                            If (selectedItemCount = 1) Then
                                If quoteInUse = True Then
                                    toolTip = GetUIString(EQuoteMessages.tsNoExportInUseDetailsText, selectionType)
                                Else
                                    toolTip = My.Resources.I18nFOpenQuotes.ForErrorInformationGoToTheToolsMenuAndSelectCheckQuotesForErrors
                                End If
                            Else
                                If quoteInUse = True Then
                                    toolTip = GetUIString(EQuoteMessages.tsNoExportInUseDetailsText, selectionType)
                                Else
                                    toolTip = My.Resources.I18nFOpenQuotes.ForErrorInformationGoToTheToolsMenuAndSelectCheckQuotesForErrors
                                End If
                            End If
                        End If
                        If itemVisible Then
                            .Add(CreateExplorerBarLinkItem(itemText, largeIcon, itemValue, itemEnabled, toolTip))
                        Else
                            .Add(CreateExplorerBarTextItem(itemText, largeIcon, itemValue, itemEnabled))
                        End If

                        ' The print entry exists only for a single selection, and is skipped for a
                        ' replacement order with zero details. Cases: print allowed gives a hidden
                        ' text item; in use gives a warning with the in-use tooltip; no details
                        ' gives a warning with the empty-quote tooltip; any other case gives a
                        ' text item with a warning icon and no tooltip.
                        If selectedItemCount = 1 AndAlso (Not hasReplacementOrder OrElse detailCountTotal <> 0) Then
                            itemValue = mc_EXBINOPRINT
                            If print Then
                                itemText = GetUIString(EQuoteMessages.tsNoPrintText, selectionType)
                                largeIcon = String.Empty
                                itemVisible = False
                                toolTip = Nothing
                                itemEnabled = False
                            Else
                                If quoteInUse = True Then
                                    itemText = GetUIString(EQuoteMessages.tsNoPrintDetailsText, selectionType)
                                    largeIcon = "warning"
                                    itemVisible = True
                                    toolTip = GetUIString(EQuoteMessages.tsNoPrintInUseDetailsText, selectionType)
                                    itemEnabled = True
                                Else
                                    If detailCountTotal = 0 Then
                                        itemText = GetUIString(EQuoteMessages.tsNoPrintDetailsText, selectionType)
                                        largeIcon = "warning"
                                        itemVisible = True
                                        toolTip = GetUIString(EQuoteMessages.tsNoPrintEmptyQuoteDetailsText, selectionType)
                                        itemEnabled = True
                                    Else
                                        itemText = GetUIString(EQuoteMessages.tsNoPrintDetailsText, selectionType)
                                        largeIcon = "warning"
                                        itemVisible = False
                                        toolTip = Nothing
                                        itemEnabled = True
                                    End If
                                End If
                            End If

                            If itemVisible Then
                                .Add(CreateExplorerBarLinkItem(itemText, largeIcon, itemValue, itemEnabled, toolTip))
                            Else
                                .Add(CreateExplorerBarTextItem(itemText, largeIcon, itemValue, itemEnabled))
                            End If
                        End If

                        ' The transfer entry appears only when export is allowed, a first catalog
                        ' exists, and the license allows transfer for that catalog's CompanyEPCID.
                        ' The tooltip takes the first True of transferableMultiple,
                        ' transferableOneAtATimeEE and transferableOneAtATimeLegacy, falling back
                        ' to the generic check-for-errors text; both selection branches pick
                        ' identically.
                        If exportQuote AndAlso firstCatalogSelected IsNot Nothing AndAlso _
                            m_catalogManager.License.CanTransferToEltaVex(firstCatalogSelected.CatalogConfig.CompanyEPCID) Then
                            itemValue = mc_EXBINOTRANSFER
                            If canTransfer Then
                                itemVisible = False
                                itemEnabled = False
                                largeIcon = String.Empty
                                itemText = GetUIString(EQuoteMessages.tsNoTransferText, selectionType)
                                toolTip = Nothing
                            Else
                                itemVisible = True
                                itemEnabled = True
                                largeIcon = "warning"
                                itemText = GetUIString(EQuoteMessages.tsNoTransferDetailsText, selectionType)

                                If selectedItemCount = 1 Then
                                    If transferableMultiple Then
                                        toolTip = GetUIString(EQuoteMessages.tsNoTransferForMultipleDetailsText, selectionType)
                                    ElseIf transferableOneAtATimeEE Then
                                        toolTip = GetUIString(EQuoteMessages.tsNoTransferForSingleEEDetailsText, selectionType)
                                    ElseIf transferableOneAtATimeLegacy Then
                                        toolTip = GetUIString(EQuoteMessages.tsNoTransferForSingleLegacyDetailsText, selectionType)
                                    Else
                                        toolTip = My.Resources.I18nFOpenQuotes.ForErrorInformationGoToTheToolsMenuAndSelectCheckQuotesForErrors
                                    End If
                                Else
                                    If transferableMultiple Then
                                        toolTip = GetUIString(EQuoteMessages.tsNoTransferForMultipleDetailsText, selectionType)
                                    ElseIf transferableOneAtATimeEE Then
                                        toolTip = GetUIString(EQuoteMessages.tsNoTransferForSingleEEDetailsText, selectionType)
                                    ElseIf transferableOneAtATimeLegacy Then
                                        toolTip = GetUIString(EQuoteMessages.tsNoTransferForSingleLegacyDetailsText, selectionType)
                                    Else
                                        toolTip = My.Resources.I18nFOpenQuotes.ForErrorInformationGoToTheToolsMenuAndSelectCheckQuotesForErrors
                                    End If
                                End If
                            End If
                            If itemVisible Then
                                .Add(CreateExplorerBarLinkItem(itemText, largeIcon, itemValue, itemEnabled, toolTip))
                            Else
                                .Add(CreateExplorerBarTextItem(itemText, largeIcon, itemValue, itemEnabled))
                            End If
                        End If
                    End If

                End With

                ' Bar 3 shows details: the full quote description for one item, or a single count
                ' line otherwise.
                With uxTaskPaneExplorerBar.Bars(3).Items
                    'remove the explorer bar items
                    While .Count > 0
                        .RemoveAt(0)
                    End While

                    'add the new items
                    Select Case selectedItemCount
                        Case 1
                            ' The quote is looked up again from the first selected item. If it is
                            ' not in m_quotes, the bar stays empty. A quote with no details shows
                            ' only its number.
                            listItem = uxQuotesListView.SelectedItems(0)
                            If m_quotes.Contains(listItem.Text) Then
                                quote = m_quotes(listItem.Text)

                                .Add(CreateExplorerBarTextItem(quote.QuoteNumber, -1, mc_EXBIITEMS, True))

                                If quote.Details.Count > 0 Then
                                    Dim createClauseList As New List(Of String)
                                    Dim catalogName As String
                                    Dim catalogClause As String
                                    ' Details with a non-zero MullLineNumber are skipped. Every
                                    ' other detail yields one catalog clause: UnknownCatalog when
                                    ' no catalog comes back for its CatalogID, otherwise the
                                    ' catalog name. The name becomes "Name (Description)" only
                                    ' when the catalog has more than one entity and the detail's
                                    ' Entity is one of its keys.
                                    For Each detail As IDetail In quote.Details
                                        'hide the mullion items
                                        If detail.MullLineNumber = 0 Then
                                            'catalog description
                                            catalog = m_catalogManager.Catalogs(detail.CatalogID)
                                            catalogClause = String.Empty
                                            If catalog Is Nothing Then
                                                catalogClause = My.Resources.I18nFOpenQuotes.UnknownCatalog
                                            ElseIf String.IsNullOrEmpty(catalogClause) Then
                                                If catalog.Entities.Count <= 1 OrElse _
                                                    String.IsNullOrEmpty(detail.Entity) OrElse Not catalog.Entities.ContainsKey(detail.Entity) Then
                                                    catalogClause = catalog.CatalogConfig.CatalogName
                                                ElseIf Not String.IsNullOrEmpty(detail.Entity) Then
                                                    catalogClause = String.Format("{0} ({1})", catalog.CatalogConfig.CatalogName, catalog.Entities(detail.Entity).Description)
                                                End If
                                            Else
                                                If 0 = InStr(1, catalogClause, catalog.CatalogConfig.CatalogName, CompareMethod.Text) Then
                                                    If catalog.Entities.Count <= 1 OrElse _
                                                        String.IsNullOrEmpty(detail.Entity) OrElse Not catalog.Entities.ContainsKey(detail.Entity) Then
                                                        catalogClause = String.Format("{0}{1}{2}", catalogClause, ControlChars.NewLine, catalog.CatalogConfig.CatalogName)
                                                    ElseIf Not String.IsNullOrEmpty(detail.Entity) Then
                                                        catalogClause = String.Format("{0}{1}{2} ({3})", catalogClause, ControlChars.NewLine, catalog.CatalogConfig.CatalogName, catalog.Entities(detail.Entity).Description)
                                                    End If
                                                End If
                                            End If
                                            ' Clauses are collected without duplicates in
                                            ' first-seen order. Three details from the same
                                            ' catalog and entity therefore produce one line.
                                            If Not String.IsNullOrEmpty(catalogClause) AndAlso Not createClauseList.Contains(catalogClause) Then
                                                createClauseList.Add(catalogClause)
                                            End If
                                        End If
                                    Next
                                    catalogName = Join(createClauseList.ToArray(), Environment.NewLine)
                                    ' Every & is doubled, so "A&B" becomes "A&&B" before the text
                                    ' is handed to the explorer item.
                                    catalogName = Replace(catalogName, "&", "&&")
                                    .Add(CreateExplorerBarTextItem(catalogName, -1, mc_EXBIQUOTECATALOGS, True))

                                    ' Lock information is added only when it applies, followed by
                                    ' the last-modified and creation dates formatted through the
                                    ' localized templates.
                                    If Not String.IsNullOrEmpty(quote.InUseBy) Then
                                        .Add(CreateExplorerBarTextItem(String.Format(My.Resources.I18nFOpenQuotes.LockedBy_0_, quote.InUseBy), -1, mc_EXBIQUOTESTATUS, False))
                                    End If
                                    If IsLockQuote(quote) Then
                                        .Add(CreateExplorerBarTextItem(String.Format(My.Resources.I18nFOpenQuotes.LockedExportedQuote), -1, mc_EXBIQUOTESTATUS, False))
                                    End If
                                    .Add(CreateExplorerBarTextItem(String.Format(My.Resources.I18nFOpenQuotes.LastModified_0_, quote.ModifiedDate), -1, mc_EXBIQUOTEMODIFIED, False))
                                    .Add(CreateExplorerBarTextItem(String.Format(My.Resources.I18nFOpenQuotes.DateCreated_0_, quote.QuoteDate), -1, mc_EXBIQUOTECREATED, False))

                                End If
                            End If
                        ' Also reached with nothing selected. The line's text follows
                        ' selectionType, and each kind reports its own count. MultipleItems uses
                        ' selectedItemCount, which includes items not found in m_quotes.
                        Case Else
                            Select Case selectionType
                                Case EQuoteSelectionTypes.MultipleItems
                                    itemText = String.Format(My.Resources.I18nFOpenQuotes.ItemsSelected, selectedItemCount)
                                Case EQuoteSelectionTypes.MultipleOrders, EQuoteSelectionTypes.SingleOrder
                                    itemText = String.Format(My.Resources.I18nFOpenQuotes.OrdersSelected, orderCount)
                                Case EQuoteSelectionTypes.MultipleServiceCases, EQuoteSelectionTypes.SingleServiceCase
                                    itemText = String.Format(My.Resources.I18nFOpenQuotes.ServiceOrdersSelected, serviceCaseCount)
                                Case EQuoteSelectionTypes.MultipleReplOrders, EQuoteSelectionTypes.SingleReplOrder
                                    itemText = String.Format(My.Resources.I18nFOpenQuotes.ReplacementOrdersSelected, replOrderCount)
                                Case Else
                                    itemText = String.Format(My.Resources.I18nFOpenQuotes.QuotesSelected, quoteCount)
                            End Select

                            .Add(CreateExplorerBarTextItem(itemText, -1, mc_EXBIITEMS, False))
                    End Select
                End With

                uxTaskPaneExplorerBar.Redraw = True
            End If

            'update the enabled status of the menus
            uxContextNewMenuItem.Enabled = (i > 0)
            ' New is enabled whenever at least one catalog is visible, whatever the selection.
            uxFileNewQuoteMenuItem.Enabled = (i > 0)
            uxToolBarNewQuoteButton.Enabled = (i > 0)

        Catch ex As Exception
            ' The log line records licensed, the first catalog's name, the visible-catalog count
            ' reached so far and the selection size. Throw then rethrows the same exception with
            ' its original stack trace, so callers still see the failure.
            Dim sb As New StringBuilder

            sb.AppendFormat("catalogEnabled={0}, ", licensed)

            If firstCatalogSelected Is Nothing Then
                sb.Append("firstCatalogSelected=Nothing, ")
            Else
                sb.AppendFormat("firstCatalogSelected={0}, ", firstCatalogSelected.CatalogConfig.CatalogName)
            End If

            sb.AppendFormat("catalogCount={0}, ", i)
            sb.AppendFormat("selectedItemCount={0}", selectedItemCount)

            m_logger.ErrorException(sb.ToString, ex)
            sb = Nothing

            Throw
        End Try
    End Sub

End Class
