' Handles the menu and toolbar commands of a quote editing form: help pages, tool dialogs and
' reports, view options, adding a line item, and a warning about expired price versions. Several
' controls share one handler through multi-item Handles clauses. Handlers read the shared m_quote
' and m_activeCatalog and pass m_lineItems to child forms. When a modal child reports OK, the
' handler reruns the form's refresh methods so the list and totals match the edited quote. Every
' method traps errors with On Error, and click handlers pass the error to
' ErrorFunctions.HandleError.
Imports System.Text
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.SecurityManager
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports EltaVex.QuickQuote.Reports

Partial Friend Class FQuote_NU
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

#Region " Properties "

    ''' <summary>
    ''' Used by AddNewLineItem to show a hint on the sold-to customer combo box when customer
    ''' information is required but missing.
    ''' </summary>
    Private ToolTip1 As ToolTip
    ''' <summary>
    ''' Declared WithEvents so OnViewProductPicturesClick can list it in its Handles clause, which
    ''' Visual Basic only allows for WithEvents fields.
    ''' </summary>
    Private WithEvents uxViewProductPicturesLargeToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' The quote this form edits. Most tool and view handlers dereference it directly; only
    ''' CheckPriceVersion tests it for Nothing first.
    ''' </summary>
    Private m_quote As IQuote
    ''' <summary>
    ''' Catalog whose product groups drive line item creation. OnToolsOptionsClick can replace it
    ''' when the user hides it, and the warranty, sales support and change-all commands all read it.
    ''' </summary>
    Private m_activeCatalog As ICatalog
    ''' <summary>
    ''' Maps each quote detail to its line item. The same dictionary instance is handed to
    ''' FMassChange, FItem and FItemMull, so any change those forms make to it is seen by this form.
    ''' </summary>
    Private m_lineItems As New Dictionary(Of IDetail, ILineItem)
    ''' <summary>
    ''' Field initializers run while the form is being constructed, so the container's catalog
    ''' manager and settings must already exist when an instance is created.
    ''' </summary>
    Private m_catalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    Private m_settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings

#End Region

#Region " Toolbar Methods "

    ''' <summary>
    ''' Bound to both the Help menu item and the toolbar help button, so both open the help
    ''' contents.
    ''' </summary>
    Private Sub OnHelpContentsClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxHelpContentsMenuItem.Click, uxToolBarHelpButton.Click
        ' -------------------------------------------------------------------------------
        ' OnHelpContentsClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnHelpContentsClick(sender,e)"

        On Error GoTo ErrorHandler
        HelpFunctions.ShowHelp(Me, HelpFunctions.enmHelpType.HELP_CONTENT)
        Exit Sub

' Shared error pattern: if ErrMustStop returns True, Resume re-runs the failing statement.
' Otherwise the error is logged with this method's name and arguments under EA_NORERAISE, and
' HandleError shows it, so a failing click never escapes the event.
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnHelpSearchClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxHelpSearchMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnHelpSearchClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnHelpSearchClick(sender,e)"

        On Error GoTo ErrorHandler
        HelpFunctions.ShowHelp(Me, HelpFunctions.enmHelpType.HELP_SEARCH)
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Looks for a compiled help file named from the active catalog's company ID plus
    ''' "Warranty.chm" in the catalog data folder.
    ''' </summary>
    Private Sub OnHelpWarrantyClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxHelpWarrantyMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnHelpWarrantyClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnHelpWarrantyClick(sender,e)"
        Dim lsFullFileName As String

        On Error GoTo ErrorHandler
        ' Example: a CompanyEPCID of "AB" gives "ABWarranty.chm" inside DataFolderName. If no
        ' catalog is active, this line raises and the error handler runs.
        lsFullFileName = IO.Path.Combine(m_activeCatalog.CatalogConfig.DataFolderName,
            String.Format("{0}Warranty.chm", m_activeCatalog.CatalogConfig.CompanyEPCID))
        ' A missing file is silently ignored; the menu click then does nothing.
        If IO.File.Exists(lsFullFileName) Then
            Help.ShowHelp(Me, lsFullFileName)
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnHelpSalesSupportClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxHelpCatalogSupportMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnHelpSalesSupportClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnHelpSalesSupportClick(sender,e)"

        On Error GoTo ErrorHandler
        ' The Using block disposes the modal contacts dialog once it closes, even if
        ' InitializeObject or ShowDialog fails.
        Using lForm As New FSalesSupportContacts
            lForm.InitializeObject(m_activeCatalog)
            lForm.ShowDialog(Me)
        End Using
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnHelpAboutClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxHelpAboutMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnHelpAboutClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnHelpAboutClick(sender,e)"

        On Error GoTo ErrorHandler
        Using lAbout As New FAbout
            lAbout.ShowDialog(Me)
        End Using
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs the change-all dialog only when at least one detail belongs to the active catalog. On
    ''' OK it rebuilds the line items and refreshes the screen. It logs with EA_DEFAULT and does not
    ''' call HandleError itself; OnToolsChangeAllClick is its caller.
    ''' </summary>
    Private Sub MassChangeQuote()
        ' -------------------------------------------------------------------------------
        ' MassChangeQuote
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.MassChangeQuote"

        On Error GoTo ErrorHandler
        Dim lTestFor As Guid
        Dim lbFound As Boolean = False
        Dim loDetail As IDetail

        ' Linear scan that stops at the first match. Example: details in catalogs A and B with C
        ' active gives no match, so the warning names C and nothing changes.
        lTestFor = m_activeCatalog.CatalogConfig.CatalogID
        For Each loDetail In m_quote.Details
            If lTestFor = loDetail.CatalogID Then
                lbFound = True
                Exit For
            End If
        Next

        If Not lbFound Then
            CustomControls.TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nFQuote.ThisQuoteHasNoLineItemsInThe_0_CatalogChangeAllRequiresAtLeastOneLineItem, m_activeCatalog.CatalogConfig.CatalogName), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Using lForm As New FMassChange(m_quote, m_activeCatalog, m_lineItems)
            If lForm.ShowDialog(Me) = DialogResult.OK Then
                ' Line items are rebuilt before RefreshScreen, so the screen redraw works from the
                ' data the mass change produced.
                RefreshLineItems(Nothing, True)
                RefreshScreen()
            End If
        End Using
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Opens one modal print preview for each selected list row whose key maps to a detail in the
    ''' quote. Rows are handled in SelectedItems order, and each preview must close before the next
    ''' opens.
    ''' </summary>
    Private Sub PrintSelectedLineItem()
        ' -------------------------------------------------------------------------------
        ' PrintSelectedLineItem
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.PrintSelectedLineItem"

        On Error GoTo ErrorHandler
        Dim loDetail As IDetail = Nothing
        Dim lsDetailKey As String = String.Empty
        Dim loItem As ListViewItem

        ' Get selected detail.
        For Each loItem In uxLineItemsListView.SelectedItems
            ' List item names carry the detail key. GetDetailKey converts the name to the key used
            ' by m_quote.Details, and Contains guards the indexer against rows with no matching
            ' detail.
            lsDetailKey = GetDetailKey(loItem.Name)
            If m_quote.Details.Contains(lsDetailKey) Then
                loDetail = m_quote.Details(lsDetailKey)
            End If

            ' Output detail to a print preview form.
            If loDetail IsNot Nothing Then
                Using lForm As New FPrint(m_quote, loDetail, False)
                    lForm.ShowDialog(Me)
                End Using
            End If
        Next
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the options dialog. On OK it rebuilds the catalog menus and, if the active catalog was
    ''' made invisible, switches to a visible one. The list and net price column visibility is
    ''' refreshed whether or not the dialog was accepted.
    ''' </summary>
    Private Sub OnToolsOptionsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolsOptionsMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnToolsOptionsClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnToolsOptionsClick(sender,e)"

        On Error GoTo ErrorHandler
        Dim llResult As DialogResult
        Dim loCatalog As ICatalog

        ' The dialog result is copied out before the Using block disposes the form, so it can be
        ' read after End Using.
        Using lForm As New FOptions(False)
            llResult = lForm.ShowDialog(Me)
        End Using
        If llResult = DialogResult.OK Then
            CreateCatalogMenus()
            ' Picks the first visible catalog in the manager's order. If none is visible, the
            ' hidden catalog stays active.
            If Not m_activeCatalog.Visible Then
                For Each loCatalog In m_catalogManager.Catalogs
                    If loCatalog.Visible Then
                        SelectNewActiveCatalog(loCatalog.CatalogConfig.CatalogID)
                        Exit For
                    End If
                Next
            End If
        End If
        RefreshListAndNetPriceVisible()
        ' Returns focus to this form after the modal options dialog and any menu rebuild.
        Me.Activate()
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Only delegates; the handler exists so errors from ShowItemTemplates are logged under this
    ''' click's name and shown to the user.
    ''' </summary>
    Private Sub OnToolsItemTemplatesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolsItemTemplatesMenuItem.Click

        ' -------------------------------------------------------------------------------
        ' OnToolsItemTemplatesClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnToolsItemTemplatesClick(sender,e)"

        On Error GoTo ErrorHandler
        ShowItemTemplates()
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Same delegation pattern as the item templates command, for the retail discount calculator.
    ''' </summary>
    Private Sub uxToolsRetailDiscountCalculator_Click(sender As Object, e As EventArgs) Handles uxToolsRetailDiscountCalculatorMenuItem.Click

        ' -------------------------------------------------------------------------------
        ' OnToolsRetailDiscountCalculatorClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnToolsRetailDiscountCalculatorClick(sender,e)"

        On Error GoTo ErrorHandler
        ShowRetailDiscountCalculator()
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs the quote-list error check on this quote alone by wrapping it in a one-element list. A
    ''' progress form owned by the parent form is shown meanwhile and disposed when the check
    ''' returns.
    ''' </summary>
    Private Sub OnToolsCheckErrorsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolsCheckErrorsMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnToolsCheckErrorsClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnToolsCheckErrorsClick(sender,e)"

        On Error GoTo ErrorHandler
        Dim loQuotes As List(Of IQuote)
        Dim loExportReportBuilder As ExportReportBuilder

        Using lForm As New FProgress(Me.ParentForm)
            ' A fresh report builder is passed in for the checker to use. This handler does not
            ' read the builder after the call.
            loExportReportBuilder = New ExportReportBuilder()
            loQuotes = New List(Of IQuote)
            loQuotes.Add(m_quote)
            QuoteFunctions.CheckQuoteListForErrors(loQuotes, lForm, loExportReportBuilder)
        End Using
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the wait cursor while the cost summary report is built and previewed. The cursor is
    ''' reset on the normal path and, after the error is shown, in the handler too, so a failure
    ''' does not leave it stuck.
    ''' </summary>
    Private Sub OnToolsSummaryCostReportClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolsSummaryCostReportMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnToolsSummaryCostReportClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnToolsSummaryCostReportClick(sender,e)"
        Dim lReportBuilder As CostSummaryReportBuilder

        On Error GoTo ErrorHandler
        Cursor = Cursors.WaitCursor
        lReportBuilder = New CostSummaryReportBuilder()
        lReportBuilder.InitializeDataSource(m_quote)
        lReportBuilder.PreviewReport()
        Cursor = Cursors.Default
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Saves the quote and flushes its details before building the checking report, so pending
    ''' edits are written before the builder reads the quote. The product logo resource is passed
    ''' along for the report.
    ''' </summary>
    Private Sub OnToolsSummaryCheckingReportClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolsSummaryCheckingReportMenuItem.Click

        ' -------------------------------------------------------------------------------
        ' OnToolsSummaryCheckingReportClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnToolsSummaryCheckingReportClick(sender,e)"
        Dim lResportBuilder As QuoteSummaryReportBuilder

        On Error GoTo ErrorHandler
        m_quote.Save()
        m_quote.Details.Flush()

        lResportBuilder = New QuoteSummaryReportBuilder()
        lResportBuilder.InitializeDataSource(m_quote, My.Resources.I18nGeneral.EltaVexLogo)
        lResportBuilder.PreviewReport()
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Shared by the Tools menu entry and the toolbar change-all button; all the work is in
    ''' MassChangeQuote.
    ''' </summary>
    Private Sub OnToolsChangeAllClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolsChangeAllMenuItem.Click, uxToolBarChangeAllButton.Click
        ' -------------------------------------------------------------------------------
        ' OnToolsChangeAllClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnToolsChangeAllClick(sender,e)"

        On Error GoTo ErrorHandler
        MassChangeQuote()
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Shows order status keyed only by the quote number, from either the View menu or the toolbar
    ''' status button.
    ''' </summary>
    Private Sub OnViewOrderStatusClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewOrderStatusMenuItem.Click, uxToolBarStatusButton.Click
        ' -------------------------------------------------------------------------------
        ' OnViewOrderStatusClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnViewOrderStatusClick(sender,e)"

        On Error GoTo ErrorHandler
        MiscFunctions.ShowOrderStatus(Me, m_quote.QuoteNumber)
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewOperationLogClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewOperationLogMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnViewOperationLogClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnViewOperationLogClick(sender,e)"

        On Error GoTo ErrorHandler
        Using lForm As New FOperationLog()
            lForm.InitializeObject(m_quote.QuoteNumber)
            lForm.ShowDialog(Me)
        End Using
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Three controls open the quote header editor on its Header page. OnViewDiscountsClick opens
    ''' the same editor on the Discounts page instead.
    ''' </summary>
    Private Sub OnViewQuoteHeaderClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewHeaderMenuItem.Click, uxToolBarHeaderButton.Click, uxToolBarHeaderQuoteMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnViewQuoteHeaderClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnViewQuoteHeaderClick(sender,e)"

        On Error GoTo ErrorHandler
        Me.EditQuoteHeader(EQuoteHeaderPropertyPages.Header)
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewServiceOrderHeaderClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewServiceOrderHeaderMenuItem.Click, uxToolBarHeaderServiceOrderMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnViewServiceOrderHeaderClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnViewServiceOrderHeaderClick(sender,e)"

        On Error GoTo ErrorHandler
        Me.EditServiceOrderHeader()
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewDiscountsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewDiscountsMenuItem.Click, uxToolBarDiscountsButton.Click
        ' -------------------------------------------------------------------------------
        ' OnViewDiscountsClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnViewDiscountsClick(sender,e)"

        On Error GoTo ErrorHandler
        Me.EditQuoteHeader(EQuoteHeaderPropertyPages.Discounts)
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Makes the three picture-size items act as a radio group: all are unchecked, then the clicked
    ''' one is checked before the product group toolbar is rebuilt. The sender must be a
    ''' ToolStripMenuItem, or CType raises and the handler reports it.
    ''' </summary>
    Private Sub OnViewProductPicturesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewProductPicturesNoneToolStripMenuItem.Click, uxViewProductPicturesSmallToolStripMenuItem.Click, uxViewProductPicturesLargeToolStripMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnViewProductPicturesClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnViewProductPicturesClick(sender,e)"

        On Error GoTo ErrorHandler
        uxViewProductPicturesNoneToolStripMenuItem.Checked = False
        uxViewProductPicturesSmallToolStripMenuItem.Checked = False
        uxViewProductPicturesLargeToolStripMenuItem.Checked = False
        CType(sender, ToolStripMenuItem).Checked = True
        RefreshProductGroupToolBar()
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub


    Private Sub OnViewColumnChooserClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewColumnChooserMenuItem.Click
        ' -------------------------------------------------------------------------------
        ' OnViewColumnChooserClick
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.OnViewColumnChooserClick(sender,e)"

        On Error GoTo ErrorHandler
        ' The chooser receives the list view's own Columns collection. On OK the list view is only
        ' repainted with Refresh, with no data reload.
        Using lForm As New FListViewColumnChooser(uxLineItemsListView.Columns)
            If lForm.ShowDialog(Me) = DialogResult.OK Then
                uxLineItemsListView.Refresh()
            End If
        End Using
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region " Add Line Item Event Methods "

    ''' <summary>
    ''' Saves the quote header info, then opens the line item editor that suits the product group.
    ''' Afterwards it selects the last list row, flags a missing required customer, and refreshes
    ''' the screen. Errors reset the cursor and are logged with productGroupID as the argument.
    ''' </summary>
    Private Sub AddNewLineItem(ByVal productGroupID As String)
        ' -------------------------------------------------------------------------------
        ' AddNewLineItem
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.AddNewLineItem(productGroupID)"

        On Error GoTo ErrorHandler
        Dim lbMull As Boolean = False
        Dim loProductGroup As IProductGroup

        Cursor = Cursors.WaitCursor
        Me.SaveQuoteInfo()

        ' -------------------------------------------------------------------------
        ' The following line is necessary when adding the first line item to 
        ' a quote (also after deleting all line items).  Although it seems 
        ' extremely hack, it preserves the code flow of the original 
        ' application.
        ' -------------------------------------------------------------------------
        RefreshItemTemplate()

        ' Is this a mull product group.
        loProductGroup = m_activeCatalog.FindProductGroup(productGroupID, Nothing)
        ' A product group ID the active catalog cannot find is treated as non-mull, and the raw ID
        ' is still handed to FItem.
        If loProductGroup Is Nothing Then
            lbMull = False
        Else
            lbMull = loProductGroup.IsMull
        End If

        ' Mull groups go to FItemMull, which receives the group object and is not wired to
        ' RefreshQuoteScreen. Other groups go to FItem, which receives only the ID.
        If lbMull Then
            ' Add a mull and combination slding door, bath, shower.
            Using lForm As FItemMull = New FItemMull(m_activeCatalog, m_quote, loProductGroup, m_lineItems, Nothing)
                ' Handlers are attached before the modal ShowDialog and detached after it returns,
                ' so the child form raises these events only while open. Its delegates no longer
                ' point at this form once the Using block disposes it.
                AddHandler lForm.ShowUserWarning, AddressOf OnFItemShowUserWarning
                AddHandler lForm.FormClosed, AddressOf OnFItemFormClosed
                AddHandler lForm.Resize, AddressOf OnFItemResize
                lForm.ShowDialog(Me)
                RemoveHandler lForm.ShowUserWarning, AddressOf OnFItemShowUserWarning
                RemoveHandler lForm.FormClosed, AddressOf OnFItemFormClosed
                RemoveHandler lForm.Resize, AddressOf OnFItemResize
            End Using
        Else
            Using lForm As FItem = New FItem(m_activeCatalog, m_quote, productGroupID, m_lineItems, Nothing)
                AddHandler lForm.RefreshQuoteScreen, AddressOf OnFItemRefreshQuoteScreen
                AddHandler lForm.ShowUserWarning, AddressOf OnFItemShowUserWarning
                AddHandler lForm.FormClosed, AddressOf OnFItemFormClosed
                AddHandler lForm.Resize, AddressOf OnFItemResize
                lForm.ShowDialog(Me)
                RemoveHandler lForm.RefreshQuoteScreen, AddressOf OnFItemRefreshQuoteScreen
                RemoveHandler lForm.ShowUserWarning, AddressOf OnFItemShowUserWarning
                RemoveHandler lForm.FormClosed, AddressOf OnFItemFormClosed
                RemoveHandler lForm.Resize, AddressOf OnFItemResize
            End Using
        End If

        ' Selection is cleared first so only the last row ends up selected. With an empty list,
        ' nothing is selected and the customer check is skipped.
        uxLineItemsListView.SelectedItems.Clear()
        If uxLineItemsListView.Items.Count > 0 Then
            uxLineItemsListView.Items(uxLineItemsListView.Items.Count - 1).Selected = True
            uxLineItemsListView.Focus()
            ' The warning applies only when settings require customer information and the sold-to
            ' combo text is empty: the label turns red and the tooltip explains that the quote
            ' cannot be saved yet.
            If m_settings.RequireCustomerInformationOnQuotes AndAlso String.IsNullOrEmpty(uxSoldToCustomerNameComboBox.Text) Then
                uxSoldToCustomerNameLabel.ForeColor = Color.Red
                ToolTip1.SetToolTip(uxSoldToCustomerNameComboBox, My.Resources.I18nFQuote.ACustomerMustBeSelectedBeforeThisQuoteCanBeSaved)
            End If
        End If
        RefreshScreen()
        Cursor = Cursors.Default
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        Cursor = Cursors.Default
        HuntERR31.ErrorIn(csFunctionName, productGroupID, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region " Price Version Methods "

    ''' <summary>
    ''' Warns once, in a single dialog, about every catalog on the quote whose selected price
    ''' version has expired. If the quote is Nothing or nothing has expired, no dialog appears.
    ''' </summary>
    Private Sub CheckPriceVersion()
        ' -------------------------------------------------------------------------------
        ' CheckPriceVersion
        ' -------------------------------------------------------------------------------
        Const csFunctionName As String = "FQuote.CheckPriceVersion"

        On Error GoTo ErrorHandler
        If m_quote IsNot Nothing Then
            Dim loExpiredPriceVersions As Dictionary(Of ICatalog, IPriceVersion)
            Dim loMessage As New StringBuilder
            Dim llCatalogsWithExpiredPriceVersions As Integer = 0

            loExpiredPriceVersions = PriceVersionFunctions.GetExpiredPriceVersionsForQuote(m_quote)
            For Each loExpiredPriceVersion As KeyValuePair(Of ICatalog, IPriceVersion) In loExpiredPriceVersions
                ' Each entry is formatted with a newline as its first argument, then the catalog
                ' name, price version description and end date. The count decides the heading
                ' wording below.
                loMessage.AppendFormat(My.Resources.I18nFQuote.PriceVersionExpired, Environment.NewLine, loExpiredPriceVersion.Key.CatalogConfig.CatalogName, loExpiredPriceVersion.Value.Description, loExpiredPriceVersion.Value.EndDate.ToShortDateString)
                llCatalogsWithExpiredPriceVersions += 1
            Next

            ' The heading is inserted at the front after the entries are built, because the
            ' wording depends on the count. Example: two expired catalogs give a count of 2 and
            ' the plural heading; one gives the singular.
            If loMessage.Length > 0 Then
                If llCatalogsWithExpiredPriceVersions > 1 Then
                    loMessage.Insert(0, My.Resources.I18nFQuote.TheSelectedPriceVersionsForTheFollowingCatalogsAreNoLongerValid)
                Else
                    loMessage.Insert(0, My.Resources.I18nFQuote.TheSelectedPriceVersionForTheFollowingCatalogIsNoLongerValid)
                End If
                ' Two blank lines separate the list from the closing text that explains how to
                ' update the price version.
                loMessage.AppendLine()
                loMessage.AppendLine()
                loMessage.Append(My.Resources.I18nFQuote.ThePriceVersionCanBeUpdatedBy)

                CustomControls.TaskDialog.TaskDialog.Show(loMessage.ToString, MsgBoxStyle.Exclamation, My.Resources.I18nFQuote.CheckPriceVersion)
            End If
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn(csFunctionName, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

End Class
