' Handles the quote window's Item, Quote and Tools menus, its toolbar buttons, the line-item list
' view and the events raised by the item editing form, and it rebuilds the status bar text. Most
' handlers use the same On Error GoTo block that reports through HuntERR31 and then calls
' UIManager.ErrorFunctions.HandleError, and they pass the actual work to helper methods on the
' form. All of them work on the shared state m_quote, m_activeCatalog, m_quoteSettings and
' m_lineItems. When a handler changes the quote's contents, it calls RefreshLineItems(Nothing,
' True) and then RefreshScreen so the list and totals are rebuilt from the quote. RefreshStatusBar
' sets the catalog, price version and net total controls directly, and it hands the dates, line
' count and unit quantity to the host through the StatusUpdate event.
Imports System.Collections.Specialized
Imports System.Windows.Forms
Imports Infralution.Localization.Wpf
Imports EltaVex.CcasCommon
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Partial Class FQuote_NU
    Inherits Form
    Implements IMdiChildToolStrip

#Region " Data Members "

#End Region
#Region " Events "
#End Region
#Region " Methods "
    ''' <summary>
    ''' Builds every status bar value from m_quote and m_activeCatalog in turn: line count and unit
    ''' quantity, then the catalog label, then the price version label, then the line-item message
    ''' and dates, and finally raises StatusUpdate once. Errors are reported with EA_DEFAULT and
    ''' without calling HandleError, unlike the event handlers below.
    ''' </summary>
    Private Sub RefreshStatusBar()
        On Error GoTo ErrorHandler

        Dim createDateString As String
        Dim modifyDateString As String
        Dim statusBarLineItemMsg As String
        Dim priceVersionDesciption As String
        Dim parentLineItemCount As Integer
        Dim unitQuantityString As String
        Dim catalogMessage As String
        Dim priceVersionID As Guid

        ' A missing quote or a missing Details collection both give a count of zero and an empty
        ' unit quantity. In those cases the net total text box is not touched, so it keeps
        ' whatever it showed before.
        If m_quote Is Nothing Then
            parentLineItemCount = 0
            unitQuantityString = String.Empty
        ElseIf m_quote.Details Is Nothing Then
            parentLineItemCount = 0
            unitQuantityString = String.Empty
        Else
            parentLineItemCount = 0
            ' Only top-level lines are counted, meaning details whose ParentLineNumber is 0.
            ' Example: three details with parent numbers 0, 0 and 1 give a count of 2.
            For Each Detail As IDetail In m_quote.Details
                If Detail.ParentLineNumber = 0 Then
                    parentLineItemCount += 1
                End If
            Next
            uxNetTotalTextBox.Text = I18nFunctions.ConvertToCurrency(Me.Quote.NetTotal)

            unitQuantityString = GetUnitQuantity()
        End If


        ' Picks the catalog caption. No active catalog gives the resource message. A catalog with
        ' exactly one entity shows its plain name. When the quote entity is "CE", the display name
        ' is followed by the catalog settings' entity in parentheses. Otherwise it is followed by
        ' the Description of the quote entity's entry in Entities. For example, display name
        ' "Main" with an entity description "East" reads "Main (East)".
        If m_activeCatalog Is Nothing Then
            catalogMessage = My.Resources.I18nFQuote.NoCatalogsAvailable
        ElseIf m_activeCatalog.Entities.Count = 1 Then
            catalogMessage = m_activeCatalog.CatalogConfig.CatalogName
        ElseIf String.Equals(m_quoteSettings.Entity, "CE", StringComparison.OrdinalIgnoreCase) Then
            catalogMessage = String.Format("{0} ({1})", m_activeCatalog.CatalogConfig.GetCatalogDisplayName(m_quoteSettings.Entity), m_activeCatalog.CatalogSettings.Entity)
        Else
            catalogMessage = String.Format("{0} ({1})", m_activeCatalog.CatalogConfig.GetCatalogDisplayName(m_quoteSettings.Entity), m_activeCatalog.Entities.Item(m_quoteSettings.Entity).Description)
        End If
        uxCatalogNameLabel.Text = catalogMessage

        ' priceVersionID stays Guid.Empty when there is no catalog, but the lookups below only run
        ' when a catalog exists.
        If m_activeCatalog IsNot Nothing Then priceVersionID = m_activeCatalog.CatalogConfig.CatalogID

        priceVersionDesciption = String.Empty
        ' First attempt: ask getPriceVersionsDescription, but only when the quote's settings
        ' contain an entry keyed by the active catalog's ID.
        If m_activeCatalog IsNot Nothing AndAlso m_quote IsNot Nothing AndAlso m_quote.QuoteSettings.Contains(priceVersionID) Then
            priceVersionDesciption = getPriceVersionsDescription(priceVersionID)
        End If

        ' Fallback when the first attempt gave nothing: take the version code stored in the quote
        ' settings and look it up among the catalog's price versions, ignoring case. If no version
        ' matches, the raw code itself is shown. Example: stored code "p2" with a version whose
        ' VersionCode is "P2" shows that version's Description, while an unmatched "p9" shows
        ' "p9".
        If String.IsNullOrEmpty(priceVersionDesciption) AndAlso m_activeCatalog IsNot Nothing AndAlso m_quote IsNot Nothing Then
            If m_quote.QuoteSettings.Contains(priceVersionID) Then
                priceVersionDesciption = m_quote.QuoteSettings.Item(priceVersionID).PriceVersion
            End If
            For Each pv As Interfaces.CatalogManager.IPriceVersion In m_activeCatalog.PriceVersions
                If String.Equals(pv.VersionCode, priceVersionDesciption, StringComparison.OrdinalIgnoreCase) Then
                    priceVersionDesciption = pv.Description
                    Exit For
                End If
            Next
        End If

        ' Reached with an empty string when there is no catalog or quote, or when neither lookup
        ' produced text.
        If String.IsNullOrEmpty(priceVersionDesciption) Then
            priceVersionDesciption = My.Resources.I18nFQuote.NoDescriptionAvailable
        End If
        uxPriceVersionLabel.Text = priceVersionDesciption


        statusBarLineItemMsg = String.Empty
        ' Picks the singular, plural or none message. The plural resource receives the count as
        ' argument {0}, so 4 top-level lines are formatted into the NLineItems text.
        If parentLineItemCount = 0 Then
            statusBarLineItemMsg = My.Resources.I18nFQuote.NoLineItems
        ElseIf parentLineItemCount = 1 Then
            statusBarLineItemMsg = My.Resources.I18nFQuote.OneLineItem
        Else
            statusBarLineItemMsg = String.Format(My.Resources.I18nFQuote.NLineItems, parentLineItemCount)
        End If


        ' Dates are left empty when no quote is loaded. Otherwise both the creation and
        ' modification stamps use GetFormattedDateString.
        If m_quote Is Nothing Then
            createDateString = String.Empty
            modifyDateString = String.Empty
        Else
            createDateString = String.Format(My.Resources.I18nFQuote.Created_0_, GetFormattedDateString(m_quote.QuoteDate))
            modifyDateString = String.Format(My.Resources.I18nFQuote.Modified_0_, GetFormattedDateString(m_quote.ModifiedDate))
        End If
        ' The first argument is always an empty string here. The host receives the created,
        ' modified, line-count and unit-quantity texts in that order.
        RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs(String.Empty, createDateString, modifyDateString, statusBarLineItemMsg, unitQuantityString))
        Exit Sub
ErrorHandler:
        ' If ErrMustStop returns True, Resume re-executes the statement that failed. Otherwise
        ' ErrorIn records the failure under the given method name.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.RefreshStatusBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Combines the current culture's short date with a 12-hour clock and AM/PM designator. A time
    ''' of 14:05 produces "2:05 PM" after the date.
    ''' </summary>
    Private Function GetFormattedDateString(value As Date) As String
        Return String.Format("{0} {1}", value.ToShortDateString(), value.ToString("h:mm tt"))
    End Function
    ''' <summary>
    ''' Runs when the item editing form closes. It shows the parent form again if it had been hidden
    ''' by OnFItemResize, then rebuilds the list and screen before re-evaluating the menus. The list
    ''' must be rebuilt first so the menu checks see the current items. Finally it gives the list
    ''' focus and empties m_userWarningMessages.
    ''' </summary>
    Private Sub OnFItemFormClosed(sender As Object, e As FormClosedEventArgs)
        On Error GoTo ErrorHandler
        If Me.ParentForm IsNot Nothing AndAlso Not Me.ParentForm.Visible Then Me.ParentForm.Visible = True
        RefreshLineItems(Nothing, True)
        RefreshScreen()
        CheckQuoteMenu()
        CheckItemMenu()
        CheckToolsMenu()
        If uxLineItemsListView IsNot Nothing Then uxLineItemsListView.Focus()
        If m_userWarningMessages IsNot Nothing Then m_userWarningMessages.Clear()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' Event-handler error pattern: the failure is logged with its arguments using
        ' EA_NORERAISE, and then HandleError(True, Nothing) is called instead of letting the
        ' exception escape the event.
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnFItemFormClosed(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Mirrors the item form's minimize state onto the parent form. Minimizing the item form hides
    ''' the parent, and any other window state shows it again.
    ''' </summary>
    Private Sub OnFItemResize(sender As Object, e As EventArgs)
        On Error GoTo ErrorHandler
        Dim frmSender = TryCast(sender, Form)
        If frmSender IsNot Nothing Then
            Me.ParentForm.Visible = Not (frmSender.WindowState = FormWindowState.Minimized)
        End If
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnFItemResize(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnFItemShowUserWarning(sender As Object, e As FItem.ShowWarningMessageEventArgs)
        On Error GoTo ErrorHandler
        ' CheckUserWarning returning False sets Cancel to True on the item form's event arguments.
        ' Returning True leaves Cancel False.
        e.Cancel = Not CheckUserWarning(e.WarningMessage)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnFItemShowUserWarning(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Raised by the item form while it stays open. It redraws the list and screen without
    ''' re-checking menus or touching the warning messages.
    ''' </summary>
    Private Sub OnFItemRefreshQuoteScreen(sender As Object, e As EventArgs)
        On Error GoTo ErrorHandler
        RefreshLineItems(Nothing, True)
        RefreshScreen()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnFItemRefreshQuoteScreen(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' A double-click on a line opens it the same way the Open menu item and toolbar button do.
    ''' </summary>
    Private Sub uxLineItemsListView_DoubleClick(sender As Object, e As EventArgs) Handles uxLineItemsListView.DoubleClick
        On Error GoTo ErrorHandler
        DisplayCurrentlySelectedLineItem()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' The name logged here reads DblClick, so searching the logs for the handler's real name
        ' will not find it.
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_DblClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub uxLineItemsListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxLineItemsListView.SelectedIndexChanged
        On Error GoTo ErrorHandler
        ' Menu and toolbar availability depends on the current selection, so it is recalculated on
        ' every selection change.
        CheckItemMenu()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub uxLineItemsListView_KeyPress(sender As Object, e As KeyPressEventArgs) Handles uxLineItemsListView.KeyPress
        On Error GoTo ErrorHandler
        ' Character code 1 is what a Ctrl+A key press delivers. Each item is selected and scrolled
        ' into view in order, so the list ends scrolled to the last line. Handled is set only for
        ' this key, and every other character passes through unchanged.
        Select Case Asc(e.KeyChar)
            Case 1 ' control-A
                For j As Integer = 0 To uxLineItemsListView.Items.Count - 1
                    With uxLineItemsListView.Items(j)
                        .Selected = True
                        .EnsureVisible()
                    End With
                Next
                e.Handled = True

        End Select
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub uxLineItemsListView_KeyUp(sender As Object, e As KeyEventArgs) Handles uxLineItemsListView.KeyUp
        On Error GoTo ErrorHandler
        ' Delete removes the selected lines only when at least one line is selected. Every other
        ' key release, including Delete with nothing selected, just refreshes the screen, for
        ' example after arrow-key navigation.
        If e.KeyCode = Keys.Delete AndAlso uxLineItemsListView.SelectedItems.Count > 0 Then
            DeleteSelectedLineItems()
        Else
            RefreshScreen()
        End If
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_KeyUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Catalog menu entries carry the catalog ID as a Guid in Tag. A Tag that is not a Guid makes
    ''' DirectCast fail and lands in the error handler, and a Guid.Empty Tag is ignored.
    ''' </summary>
    Private Sub OnCatalogsItemClick(sender As Object, e As EventArgs)
        On Error GoTo ErrorHandler
        Dim id As Guid = Guid.Empty
        If TypeOf sender Is ToolStripMenuItem Then id = DirectCast(DirectCast(sender, ToolStripMenuItem).Tag, Guid)
        If id <> Guid.Empty Then SelectNewActiveCatalog(id)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnCatalogsItemClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' A menu item or toolbar button carries a configuration ID as text in Tag. A missing or empty
    ''' Tag opens the non-JW item dialog instead of adding a configured line item.
    ''' </summary>
    Private Sub OnNewItemClick(sender As Object, e As EventArgs)
        On Error GoTo ErrorHandler
        Dim configId As String = String.Empty
        If TypeOf sender Is ToolStripMenuItem Then
            configId = CStr(DirectCast(sender, ToolStripMenuItem).Tag)
        ElseIf TypeOf sender Is ToolStripButton Then
            configId = CStr(DirectCast(sender, ToolStripButton).Tag)
        End If
        If String.IsNullOrEmpty(configId) Then
            NewNonJWItem()
        Else
            AddNewLineItem(configId)
        End If
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnNewItemClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnItemOpenClick(sender As Object, e As EventArgs) Handles uxItemOpenMenuItem.Click, uxContextOpenMenuItem.Click, uxToolBarOpenButton.Click
        On Error GoTo ErrorHandler
        DisplayCurrentlySelectedLineItem()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemOpenClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnItemCloneClick(sender As Object, e As EventArgs) Handles uxItemCloneMenuItem.Click, uxContextCloneMenuItem.Click, uxToolBarCloneButton.Click
        On Error GoTo ErrorHandler
        CloneCurrentlySelectedLineItem()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemCloneClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' After copying, the item menu is re-evaluated so its entries reflect the new state.
    ''' </summary>
    Private Sub OnItemCopyLineItemsClick(sender As Object, e As EventArgs) Handles uxItemCopyLineItemsMenuItem.Click, uxContextCopyLineItemsMenuItem.Click
        On Error GoTo ErrorHandler
        CopySelectedLineItems()
        CheckItemMenu()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemCopyLineItemsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnItemPasteLineItemsClick(sender As Object, e As EventArgs) Handles uxItemPasteLineItemsMenuItem.Click, uxContextPasteLineItemsMenuItem.Click
        On Error GoTo ErrorHandler
        PasteLineItems()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemPasteLineItemsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnItemDeleteClick(sender As Object, e As EventArgs) Handles uxItemDeleteMenuItem.Click, uxContextDeleteMenuItem.Click, uxToolBarDeleteButton.Click
        On Error GoTo ErrorHandler
        DeleteSelectedLineItems()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemDeleteClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Moving only happens when exactly one line is selected. An offset of 1 moves the line down
    ''' one position, and the Move Up handler passes -1.
    ''' </summary>
    Private Sub OnItemMoveDownClick(sender As Object, e As EventArgs) Handles uxItemMoveDownMenuItem.Click, uxContextMoveLineItemDownMenuItem.Click
        On Error GoTo ErrorHandler
        If uxLineItemsListView.SelectedItems.Count = 1 Then
            MoveListItem(uxLineItemsListView.SelectedItems(0), 1)
        End If
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemMoveDownClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnItemMoveUpClick(sender As Object, e As EventArgs) Handles uxItemMoveUpMenuItem.Click, uxContextMoveLineItemUpMenuItem.Click
        On Error GoTo ErrorHandler
        If uxLineItemsListView.SelectedItems.Count = 1 Then
            MoveListItem(uxLineItemsListView.SelectedItems(0), -1)
        End If
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemMoveUpClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnItemExportDxfClick(sender As Object, e As EventArgs) Handles uxItemExportDxfMenuItem.Click, uxContextExportDxfMenuItem.Click
        On Error GoTo ErrorHandler
        Export_DXF()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemExportDxfClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnItemPrintClick(sender As Object, e As EventArgs) Handles uxItemPrintMenuItem.Click, uxContextPrintMenuItem.Click
        On Error GoTo ErrorHandler
        PrintSelectedLineItem()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemPrintClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnItemPropertiesClick(sender As Object, e As EventArgs) Handles uxItemPropertiesMenuItem.Click, uxContextPropertiesMenuItem.Click
        On Error GoTo ErrorHandler
        EditItemProperties()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemPropertiesClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Clicking a top-level menu re-runs its check routine just before the dropdown is shown, so
    ''' each entry's state matches the current quote and selection.
    ''' </summary>
    Private Sub OnItemMenuClick(sender As Object, e As EventArgs) Handles uxItemMenuItem.Click
        On Error GoTo ErrorHandler
        CheckItemMenu()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemMenuClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnQuoteMenuClick(sender As Object, e As EventArgs) Handles uxQuoteMenuItem.Click
        On Error GoTo ErrorHandler
        CheckQuoteMenu()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnQuoteMenuClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnToolsMenuClick(sender As Object, e As EventArgs) Handles uxToolsMenuItem.Click
        On Error GoTo ErrorHandler
        CheckToolsMenu()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnToolsMenuClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnQuoteExportClick(sender As Object, e As EventArgs) Handles uxQuoteExportMenuItem.Click, uxToolBarExportButton.Click
        On Error GoTo ErrorHandler
        'before we go any further let's make sure the values in the grid have been put
        'into the quote, otherwise we are working with the old values, not whatever the user
        'may have just typed in a field on this form.
        Me.Validate()

        ' Runs only after Validate, so the export uses the values just typed rather than the
        ' earlier ones.
        ExportThisQuote()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnQuoteExportClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnQuoteImportClick(sender As Object, e As EventArgs) Handles uxQuoteImportMenuItem.Click, uxToolBarImportButton.Click
        On Error GoTo ErrorHandler
        ImportMeasurementDeviceData()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnQuoteImportClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnQuoteRepriceClick(sender As Object, e As EventArgs) Handles uxQuoteRepriceMenuItem.Click
        On Error GoTo ErrorHandler

        ' The progress form is owned by the parent window and disposed at End Using, before the
        ' list and screen are redrawn with the repriced values.
        Using progressIndicator As New FProgress(Me.ParentForm)
            EltaVex.QuickQuote.UIManager.QuoteFunctions.RepriceQuote(m_quote, m_lineItems, False, True, progressIndicator, False)
        End Using
        RefreshLineItems(Nothing, True)
        RefreshScreen()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnQuoteRepriceClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnQuotePreviewClick(sender As Object, e As EventArgs) Handles uxQuotePreviewMenuItem.Click, uxToolBarPreviewButton.Click
        On Error GoTo ErrorHandler
        PreviewThisQuote()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnQuotePreviewClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnQuotePrintClick(sender As Object, e As EventArgs) Handles uxQuotePrintMenuItem.Click, uxToolBarPrintButton.Click
        On Error GoTo ErrorHandler
        ' Prints the whole quote through the print dialog rather than printing straight to the
        ' default printer.
        ReportFunctions.PrintQuote(Me, m_quote, ReportFunctions.EPrintMethods.ShowDialog)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnQuotePrintClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub OnQuoteCloseClick(sender As Object, e As EventArgs) Handles uxQuoteCloseMenuItem.Click
        On Error GoTo ErrorHandler
        ' The window closes only when TrySaveThisQuote reports success. DialogResult is set to OK
        ' first so the caller can read that result after Close.
        If TrySaveThisQuote() Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnQuoteCloseClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Opens the non-JW item dialog for the current quote with the active catalog's ID, so
    ''' m_activeCatalog must be set before this runs. Price recalculation and saving happen only
    ''' when the dialog returns OK. The list and screen are refreshed even after a cancel.
    ''' </summary>
    Private Sub NewNonJWItem()
        On Error GoTo ErrorHandler
        Using nonJwItemForm As New FNonJwItem
            nonJwItemForm.InitializeObject(m_quote, Nothing, m_activeCatalog.CatalogConfig.CatalogID)
            If nonJwItemForm.ShowDialog(Me) = DialogResult.OK Then
                m_quote.UpdatePrice()
                m_quote.Save()
            End If
        End Using

        RefreshLineItems(Nothing, True)
        RefreshScreen()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' Unlike the event handlers, errors here are logged with EA_DEFAULT and HandleError is not
        ' called. OnNewItemClick's own handler then deals with anything that reaches it.
        HuntERR31.HuntERR31.ErrorIn("FQuote.NewNonJWItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region

End Class
