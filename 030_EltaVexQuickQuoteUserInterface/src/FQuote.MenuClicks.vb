' Carries out the quote window's menu and toolbar commands: exporting, importing, repricing,
' previewing and printing the quote, closing it after a save, opening help, option, report and
' contact windows, and switching view settings. Each click handler does little itself; it hands
' control to a helper in this form, a shared function module or a modal dialog, then refreshes the
' line item list and screen where the quote may have changed. All routines work on the form's
' shared state m_quote, m_lineItems and m_activeCatalog, and the options handler also reads
' m_catalogManager. Every routine uses On Error GoTo with the same handler tail, but only the
' click handlers call HandleError themselves.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Friend Class FQuote
        Inherits Form
        Implements IMdiChildToolStrip
#Region " Data Members "
#End Region

        ''' <summary>
        ''' The File menu item and the toolbar button share this handler. Validate runs first so
        ''' that validation handlers fire for a control still being edited before ExportThisQuote
        ''' reads the quote.
        ''' </summary>
        Private Sub OnQuoteExportClick(sender As Object, e As EventArgs) Handles uxQuoteExportMenuItem.Click, uxToolBarExportButton.Click
            On Error GoTo ErrorHandler
            Validate()
            ExportThisQuote()

            ' Exit Sub keeps the normal path from falling through into the error handler below;
            ' the same layout is used by every routine in this class.
            Exit Sub

ErrorHandler:
            ' When ErrMustStop returns True, Resume re-runs the statement that raised the error;
            ' otherwise control goes on to record and report it.
            If ErrMustStop() Then Resume
            ' Event handlers pass EA_NORERAISE to ErrorIn and then call HandleError themselves. The helper
            ' routines pass EA_DEFAULT and do not call HandleError here.
            ErrorIn("FQuote.OnQuoteExportClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ' HandleError runs after ErrorIn has recorded the routine name together with the
            ' sender and event arguments.
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnQuoteImportClick(sender As Object, e As EventArgs) Handles uxQuoteImportMenuItem.Click, uxToolBarImportButton.Click
            On Error GoTo ErrorHandler
            ImportMeasurementDeviceData()

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnQuoteImportClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnQuoteRepriceClick(sender As Object, e As EventArgs) Handles uxQuoteRepriceMenuItem.Click
            On Error GoTo ErrorHandler

            ' The progress form is owned by the MDI parent. Using disposes it as soon as
            ' RepriceQuote returns, and also when RepriceQuote raises an error.
            Using statusUI As New FProgress(ParentForm)
                QuoteFunctions.RepriceQuote(m_quote, m_lineItems, False, True, statusUI, False)
            End Using

            ' The list and screen are rebuilt only after the progress form is gone, so they show
            ' what RepriceQuote left in m_quote and m_lineItems.
            RefreshLineItems(Nothing, True)
            RefreshScreen()

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnQuoteRepriceClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnQuotePreviewClick(sender As Object, e As EventArgs) Handles uxQuotePreviewMenuItem.Click, uxToolBarPreviewButton.Click
            On Error GoTo ErrorHandler
            PreviewThisQuote()

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnQuotePreviewClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnQuotePrintClick(sender As Object, e As EventArgs) Handles uxQuotePrintMenuItem.Click, uxToolBarPrintButton.Click
            On Error GoTo ErrorHandler

            ' The whole quote is printed with this form as owner, using the ShowDialog print
            ' method.
            ReportFunctions.PrintQuote(Me, m_quote, ReportFunctions.EPrintMethods.ShowDialog)

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnQuotePrintClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnQuoteCloseClick(sender As Object, e As EventArgs) Handles uxQuoteCloseMenuItem.Click
            On Error GoTo ErrorHandler

            ' The form closes only when TrySaveThisQuote returns True; on False the window stays
            ' open. Setting DialogResult first lets a caller that opened this form with ShowDialog
            ' receive OK.
            If TrySaveThisQuote() Then
                DialogResult = DialogResult.OK
                Close()
            End If

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnQuotePrintClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        ''' <summary>
        ''' Opens the FNonJwItem dialog for the active catalog's ID. On OK, UpdatePrice runs before
        ''' Save, so the stored quote carries the recalculated price.
        ''' </summary>
        Private Sub NewNonJWItem()
            On Error GoTo ErrorHandler
            Using newItemUI As New FNonJwItem
                newItemUI.InitializeObject(m_quote, Nothing, m_activeCatalog.CatalogConfig.CatalogID)
                If newItemUI.ShowDialog(Me) = DialogResult.OK Then
                    m_quote.UpdatePrice()
                    m_quote.Save()
                End If
            End Using

            ' The list and screen are refreshed whether the dialog returned OK or not.
            RefreshLineItems(Nothing, True)
            RefreshScreen()
            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ' ErrorIn gets Nothing for arguments because this routine takes none, and EA_DEFAULT
            ' because it is a helper and not an event handler.
            ErrorIn("FQuote.NewNonJWItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        Private Sub OnHelpContentsClick(sender As Object, e As EventArgs) Handles uxHelpContentsMenuItem.Click, uxToolBarHelpButton.Click
            On Error GoTo ErrorHandler
            ' Help Contents and Help Search make the same ShowHelp call and differ only in the
            ' second argument.
            HelpFunctions.ShowHelp(Me, 0)

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnHelpContentsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnHelpSearchClick(sender As Object, e As EventArgs) Handles uxHelpSearchMenuItem.Click
            On Error GoTo ErrorHandler
            HelpFunctions.ShowHelp(Me, 1)

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnHelpContentsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnHelpWarrantyClick(sender As Object, e As EventArgs) Handles uxHelpWarrantyMenuItem.Click
            On Error GoTo ErrorHandler

            Dim sHelpFileName As String
            ' The file name is the catalog's CompanyEPCID followed by Warranty.chm, inside the
            ' catalog's data folder; for example an ID of X in folder D gives D\XWarranty.chm.
            sHelpFileName = System.IO.Path.Combine(m_activeCatalog.CatalogConfig.DataFolderName, String.Format("{0}Warranty.chm", m_activeCatalog.CatalogConfig.CompanyEPCID))
            ' If the file does not exist, the click does nothing and shows no message.
            If System.IO.File.Exists(sHelpFileName) Then
                Help.ShowHelp(Me, sHelpFileName)
            End If


            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnHelpWarrantyClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnHelpSalesSupportClick(sender As Object, e As EventArgs) Handles uxHelpCatalogSupportMenuItem.Click
            On Error GoTo ErrorHandler

            ' The contacts dialog is filled from the active catalog before it is shown and is
            ' disposed when it closes.
            Using dlg As New FSalesSupportContacts
                dlg.InitializeObject(m_activeCatalog)
                dlg.ShowDialog(Me)
            End Using

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnHelpSalesSupportClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnHelpAboutClick(sender As Object, e As EventArgs) Handles uxHelpAboutMenuItem.Click
            On Error GoTo ErrorHandler

            Using frmAbout As New FAbout
                frmAbout.ShowDialog(Me)
            End Using
            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnHelpAboutClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        ''' <summary>
        ''' Opens the Change All dialog only if at least one detail of m_quote belongs to the active
        ''' catalog. The loop compares each detail's CatalogID with the active one and stops at the
        ''' first match.
        ''' </summary>
        Private Sub MassChangeQuote()
            On Error GoTo ErrorHandler
            Dim catalogID As Guid
            Dim bHasCatalogItems As Boolean = False
            catalogID = m_activeCatalog.CatalogConfig.CatalogID
            For Each oDetail As IDetail In m_quote.Details
                If catalogID = oDetail.CatalogID Then
                    bHasCatalogItems = True
                    Exit For
                End If
            Next
            ' An empty Details collection never enters the loop, so it gets the same warning as a
            ' quote whose details all belong to other catalogs.
            If Not bHasCatalogItems Then
                CustomControls.TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nFQuote.ThisQuoteHasNoLineItemsInThe_0_CatalogChangeAllRequiresAtLeastOneLineItem, m_activeCatalog.CatalogConfig.CatalogName), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' FMassChange receives the quote, catalog and line items. Unlike NewNonJWItem, the
            ' list and screen are refreshed only when the dialog returns OK.
            Using changeAllUI As New FMassChange(m_quote, m_activeCatalog, m_lineItems)
                If changeAllUI.ShowDialog(Me) = DialogResult.OK Then
                    RefreshLineItems(Nothing, True)
                    RefreshScreen()
                End If
            End Using

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.MassChangeQuote", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        Private Sub PrintSelectedLineItem()
            On Error GoTo ErrorHandler
            Dim oDetail As IDetail = Nothing
            Dim lvi As ListViewItem
            Dim sKey = String.Empty
            Dim bDetailFound As Boolean = False

            ' Rows are handled in SelectedItems order. Each row's Name is turned into a detail key
            ' by GetDetailKey, and each printed detail opens its own modal FPrint dialog, so
            ' several selected rows give several dialogs in turn.
            For Each lvi In uxLineItemsListView.SelectedItems
                sKey = GetDetailKey(lvi.Name)
                ' Contains is checked before Details is indexed by the key.
                If m_quote.Details.Contains(sKey) Then
                    oDetail = m_quote.Details(sKey)
                End If
                If oDetail Is Nothing Then
                    Continue For
                Else
                    Using frmPrint As New FPrint(m_quote, oDetail, False)
                        frmPrint.ShowDialog(Me)
                    End Using
                End If
            Next

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.PrintSelectedLineItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        Private Sub OnToolsOptionsClick(sender As Object, e As EventArgs) Handles uxToolsOptionsMenuItem.Click
            On Error GoTo ErrorHandler
            Dim frmOptionsResult As DialogResult
            ' FOptions is disposed before its result is used; only the DialogResult is kept.
            Using frmOptions As New FOptions(False)
                frmOptionsResult = frmOptions.ShowDialog(Me)
            End Using

            If (frmOptionsResult = DialogResult.OK) Then
                ' After OK the catalog menus are rebuilt, and then the active catalog's Visible
                ' flag is checked again.
                CreateCatalogMenus()

                ' If the active catalog is now hidden, the first visible catalog in
                ' m_catalogManager.Catalogs becomes active. If none is visible, the active catalog
                ' is left as it is.
                If (Not m_activeCatalog.Visible) Then
                    For Each oCatalog As ICatalog In m_catalogManager.Catalogs
                        If oCatalog.Visible Then
                            SelectNewActiveCatalog(oCatalog.CatalogConfig.CatalogID)
                            Exit For
                        End If
                    Next
                End If
            End If

            ' This runs whether the dialog returned OK or not.
            RefreshListAndNetPriceVisible()

            ' Activate makes this window the active one again after the modal dialog.
            Activate()

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnToolsOptionsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnToolsItemTemplatesClick(sender As Object, e As EventArgs) Handles uxToolsItemTemplatesMenuItem.Click
            On Error GoTo ErrorHandler
            ShowItemTemplates()

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnToolsItemTemplatesClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub uxToolsRetailDiscountCalculator_Click(sender As Object, e As EventArgs) Handles uxToolsRetailDiscountCalculatorMenuItem.Click
            On Error GoTo ErrorHandler
            ShowRetailDiscountCalculator()

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnToolsRetailDiscountCalculatorClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnToolsCheckErrorsClick(sender As Object, e As EventArgs) Handles uxToolsCheckErrorsMenuItem.Click
            On Error GoTo ErrorHandler

            ' The list-based error check is reused by passing it a one-element list that holds
            ' only this quote, with an export report builder and a progress form owned by the MDI
            ' parent.
            Using statusUI As New FProgress(Me.ParentForm)
                Dim oQuoteExporter As New Reports.ExportReportBuilder
                Dim oQuotes As New List(Of IQuote)
                oQuotes.Add(m_quote)
                QuoteFunctions.CheckQuoteListForErrors(oQuotes, statusUI, oQuoteExporter)
            End Using

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnToolsCheckErrorsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnToolsSummaryCostReportClick(sender As Object, e As EventArgs) Handles uxToolsSummaryCostReportMenuItem.Click
            On Error GoTo ErrorHandler

            ' The wait cursor covers building and previewing the report. The error handler resets
            ' it as well, so it is restored on both paths.
            Me.Cursor = Cursors.WaitCursor

            Dim oReportBuilder As New Reports.CostSummaryReportBuilder()
            oReportBuilder.InitializeDataSource(m_quote)
            oReportBuilder.PreviewReport()

            Me.Cursor = Cursors.Default

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnToolsSummaryCostReportClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
            ' The cursor is reset after HandleError returns, so the wait cursor stays up while the
            ' error is reported.
            Me.Cursor = Cursors.Default
        End Sub

        Private Sub OnToolsSummaryCheckingReportClick(sender As Object, e As EventArgs) Handles uxToolsSummaryCheckingReportMenuItem.Click
            On Error GoTo ErrorHandler

            ' The quote is saved before the details are flushed and the report is built.
            m_quote.Save()

            ' Added to address a bug where the detail grid after moving up into the header fields would contain detail counted twice in the quote summary report.
            m_quote.Details.Flush()

            Dim oReportBuilder As New Reports.QuoteSummaryReportBuilder()
            ' The report builder receives the quote and the logo image from the general resources.
            oReportBuilder.InitializeDataSource(m_quote, My.Resources.I18nGeneral.EltaVexLogo)
            oReportBuilder.PreviewReport()

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnToolsSummaryCheckingReportClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnToolsChangeAllClick(sender As Object, e As EventArgs) Handles uxToolsChangeAllMenuItem.Click, uxToolBarChangeAllButton.Click
            On Error GoTo ErrorHandler
            ' The Tools menu item and the toolbar Change All button share this path into
            ' MassChangeQuote.
            MassChangeQuote()

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnToolsChangeAllClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnViewOrderStatusClick(sender As Object, e As EventArgs) Handles uxViewOrderStatusMenuItem.Click, uxToolBarStatusButton.Click
            On Error GoTo ErrorHandler
            ' Order status is looked up by the quote's number, with this form as owner.
            MiscFunctions.ShowOrderStatus(Me, m_quote.QuoteNumber)

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnViewOrderStatusClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnViewOperationLogClick(sender As Object, e As EventArgs) Handles uxViewOperationLogMenuItem.Click
            On Error GoTo ErrorHandler

            Using viewOperationLogUI As New FOperationLog
                ' The operation log dialog is set up with the quote number before it is shown.
                viewOperationLogUI.InitializeObject(m_quote.QuoteNumber)
                viewOperationLogUI.ShowDialog(Me)
            End Using

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnViewOperationLogClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        ''' <summary>
        ''' Three controls open the header editor on its General page; OnViewDiscountsClick opens
        ''' the same editor on the Discounts page.
        ''' </summary>
        Private Sub OnViewQuoteHeaderClick(sender As Object, e As EventArgs) Handles uxViewHeaderMenuItem.Click, uxToolBarHeaderButton.Click, uxToolBarHeaderQuoteMenuItem.Click
            On Error GoTo ErrorHandler
            EditQuoteHeader(EQuoteHeaderPropertyPages.General)

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnViewQuoteHeaderClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnViewServiceOrderHeaderClick(sender As Object, e As EventArgs) Handles uxViewServiceOrderHeaderMenuItem.Click, uxToolBarHeaderServiceOrderMenuItem.Click
            On Error GoTo ErrorHandler
            ' The service order header has its own editor, reached from a menu item and a toolbar
            ' menu item.
            EditServiceOrderHeader()

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnViewServiceOrderHeaderClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnViewDiscountsClick(sender As Object, e As EventArgs) Handles uxViewDiscountsMenuItem.Click, uxToolBarDiscountsButton.Click
            On Error GoTo ErrorHandler
            EditQuoteHeader(EQuoteHeaderPropertyPages.Discounts)

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnViewDiscountsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnViewProductPicturesClick(sender As Object, e As EventArgs) Handles uxViewProductPicturesNoneToolStripMenuItem.Click, uxViewProductPicturesSmallToolStripMenuItem.Click, uxViewProductPicturesLargeToolStripMenuItem.Click
            On Error GoTo ErrorHandler

            ' The three picture-size items behave as a radio group: all are unchecked first, then
            ' the clicked one is checked.
            uxViewProductPicturesNoneToolStripMenuItem.Checked = False
            uxViewProductPicturesSmallToolStripMenuItem.Checked = False
            uxViewProductPicturesLargeToolStripMenuItem.Checked = False

            ' The cast holds because all three Handles sources are ToolStripMenuItem controls;
            ' sender is the item that was clicked.
            DirectCast(sender, ToolStripMenuItem).Checked = True

            ' The product group toolbar is rebuilt only after the new check mark is set.
            RefreshProductGroupToolBar()

            Exit Sub
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnViewProductPicturesClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

        Private Sub OnViewColumnChooserClick(sender As Object, e As EventArgs) Handles uxViewColumnChooserMenuItem.Click
            On Error GoTo ErrorHandler

            ' The chooser receives the line item list view's Columns collection and is disposed
            ' when it closes.
            Using oColumnChooser As New FListViewColumnChooser(uxLineItemsListView.Columns)
                ' On OK the list view is redrawn; on Cancel nothing is refreshed.
                If oColumnChooser.ShowDialog(Me) = DialogResult.OK Then uxLineItemsListView.Refresh()
            End Using

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FQuote.OnViewColumnChooserClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
            ErrorFunctions.HandleError(True, Nothing)
        End Sub

    End Class
