' Handles the Open Quotes form's Tools and View menu and toolbar clicks, and holds the routines
' that export, import, check, reprice and unlock the quotes selected in uxQuotesListView. Selected
' rows are turned into quote numbers with GetQuoteNumberFromKey and looked up in the m_quotes
' collection. Rows are then redrawn through ShowQuoteInListItem, and RefreshToolbarsAndMenus runs
' last so command states match the new selection and data. Each routine uses the same On Error
' pattern: when ErrMustStop is True, Resume retries the failing statement; otherwise the error is
' passed to ErrorIn, and the click handlers also call HandleError.
Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote.CustomControls
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Layout
Imports EltaVex.QuickQuote.UIManager.QuoteExport

Partial Friend Class FOpenQuotes
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip



#Region " Handlers for menus and toolstrips "

#Region " Tools menu Click Handlers "

    Private Sub uxToolsArchiveMenuItem_Click(sender As Object, e As EventArgs) Handles uxToolsArchiveMenuItem.Click
        On Error GoTo errHandler
        ' A Nothing name from GetArchiveFilename ends the click before any folder is read or any
        ' quote is archived.
        Dim subDirName = GetArchiveFilename()
        If subDirName Is Nothing Then
            Exit Sub
        End If
        ' The archive folder is read once from the program setting keyed by this form's name, with
        ' m_settings.ArchiveFolder as the default, and then kept in the field for later clicks.
        If String.IsNullOrEmpty(m_archiveFolder) Then
            m_archiveFolder = m_settings.ReadProgramSetting(Me.Name, "ArchiveDir", m_settings.ArchiveFolder)
        End If
        ArchiveSelectedItems(m_archiveFolder, subDirName)
        ' The collection is reloaded before the list is rebuilt, so the archived quotes no longer
        ' appear as rows.
        RefreshQuotesCollection()
        RefreshListOfQuotes("")
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnToolsArchiveClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region " View menu click Handlers "

    Private Sub OnViewOrderStatusClick(sender As Object, e As EventArgs) Handles uxViewOrderStatusMenuItem.Click, uxToolBarOrderStatusButton.Click
        On Error GoTo errHandler
        ShowOrderStatus(Me)
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnViewOrderStatusClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewOperationLogClick(sender As Object, e As EventArgs) Handles uxViewOperationLogMenuItem.Click
        On Error GoTo errHandler
        Using frm As New FOperationLog
            frm.InitializeObject(String.Empty)
            frm.ShowDialog(Me)
        End Using
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnViewOperationLogClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewCustomersClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewCustomersMenuItem.Click, uxToolBarEditCustomersButton.Click
        On Error GoTo errHandler
        Using frm As New FCustomerList()
            frm.InitializeObject(FCustomerList.ECustomerListModes.Edit)
            frm.ShowDialog(Me)
        End Using
        ' The customers combo is refilled after the dialog closes so that customers added or
        ' edited there can be chosen right away.
        PopulateCustomersCombo()
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnViewCustomersClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewSalesRepsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewSalesRepsMenuItem.Click
        On Error GoTo errHandler
        ' don't show sales reps list in edit mode, 
        ' because editing may not impact existing quotes
        Using frm As New FSalesmanList()
            frm.ShowDialog(Me)
        End Using
        ' The sales reps combo is refilled for the same reason, after the list dialog is closed.
        PopulateSalesRepsCombo()
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.OnViewSalesRepsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewZipCodesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewZipCodesMenuItem.Click
        On Error GoTo errHandler
        ' don't show zip code list in edit mode, 
        ' because editing may not impact existing quotes
        Using frm As New FZipCodeList
            frm.ShowDialog(Me)
        End Using
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnViewZipCodesClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewRefreshClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewRefreshMenuItem.Click
        On Error GoTo errHandler
        ' The quotes are reloaded first, then the list is rebuilt from them, and the menus are
        ' updated last so they reflect the new rows.
        RefreshQuotesCollection()
        RefreshListOfQuotes("")
        RefreshToolbarsAndMenus()
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnViewRefreshClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewFilterClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewFilterMenuItem.Click, uxToolBarFilterButton.Click
        On Error GoTo errHandler
        ' After the filter dialog closes, the quotes are reloaded and the list rebuilt;
        ' CanDisplayQuote then applies the current filter to each quote.
        ShowFilter(False)
        RefreshQuotesCollection()
        RefreshListOfQuotes("")
        RefreshToolbarsAndMenus()
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnViewFilterClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewToolbarClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewToolbarMenuItem.Click
        On Error GoTo errHandler
        ' The toolbar state is toggled from the menu item's current check mark, so each click
        ' flips it.
        ShowToolbar(Not uxViewToolbarMenuItem.Checked)
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnViewToolbarClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewTaskPaneClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewTaskPaneMenuItem.Click, uxToolBarTaskPaneButton.Click
        On Error GoTo errHandler
        ShowTaskPane()
        RefreshToolbarsAndMenus()
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnViewTaskPaneClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnViewColumnsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxViewColumnsMenuItem.Click
        On Error GoTo errHandler
        Using frm As New FListViewColumnChooser(uxQuotesListView.Columns)
            ' The list view is repainted only when the column chooser is confirmed with OK.
            If frm.ShowDialog(Me) = DialogResult.OK Then
                uxQuotesListView.Refresh()
            End If
        End Using
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnViewColumnsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#End Region

#Region " Toolbar/Menu source functions "

    ''' <summary>
    ''' Exports the selected quotes found in m_quotes to one QQE file in the application temp folder
    ''' and returns a list holding that file's path, or an empty list when no selected row maps to a
    ''' loaded quote.
    ''' </summary>
    Private Function AutoExportQuotes() As List(Of String)
        On Error GoTo errHandler

        Dim exportedQqeFiles As New List(Of String)
        Dim quotesToBeExported As New List(Of IQuote)

        For Each itm As ListViewItem In uxQuotesListView.SelectedItems
            Dim quoteNum As String = GetQuoteNumberFromKey(itm.Name)
            ' Rows whose quote number is not in m_quotes are skipped rather than raising an error.
            If m_quotes.Contains(quoteNum) Then
                quotesToBeExported.Add(m_quotes(quoteNum))
            End If
        Next

        If quotesToBeExported.Count > 0 Then
            Dim progFile As String = String.Empty
            Dim tempFolder As String = m_config.ApplicationTempFolder
            Dim qqeFilename As String = String.Empty

            Dim exporter As New QqeExporter(quotesToBeExported)
            If String.IsNullOrEmpty(qqeFilename) Then
                ' The file name comes from the exporter, based on the quotes it was given.
                qqeFilename = exporter.GenerateDefaultQqeFileName()
            End If
            progFile = IO.Path.Combine(tempFolder, qqeFilename)
            exporter.ExportToQqeFile(tempFolder, progFile, False, True)
            exporter = Nothing

            ' One file holds all the selected quotes, so the returned list has at most one entry.
            exportedQqeFiles.Add(progFile)

            ' Each exported quote's row is removed and re-added under the same "#number" key, then
            ' redrawn and selected again; Items.Add appends, so these rows move to the end of the
            ' items collection.
            uxQuotesListView.BeginUpdate()
            For Each quote As IQuote In quotesToBeExported
                Dim quoteNumber = quote.QuoteNumber
                Dim key As String = String.Format("#{0}", quoteNumber)
                uxQuotesListView.Items.RemoveByKey(key)
                Dim lItem As ListViewItem = uxQuotesListView.Items.Add(key, quoteNumber, "")
                ShowQuoteInListItem(quote, lItem)
                lItem.Selected = True
            Next
            uxQuotesListView.EndUpdate()

            RefreshToolbarsAndMenus()
        End If

        Return exportedQqeFiles
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.AutoExportQuotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    '''     Determines whether or not the specified quote can be displayed in the Open
    '''     Quotes dialog, based on the current filter settings.
    ''' </summary>
    ''' <param name="quote">The quote to be tested for display.</param>
    ''' <returns>True if the quote is displayable. False otherwise.</returns>
    Private Function CanDisplayQuote(quote As IQuote) As Boolean
        On Error GoTo errHandler

        If quote Is Nothing Then
            Return False
        ElseIf String.IsNullOrEmpty(m_settings.CurrentFilter) Then
            Return True
        Else
            Dim rtn As Boolean = False

            Dim f As IFilter = m_settings.Filters(m_settings.CurrentFilter)
            Dim includeCatalogFlag As Boolean

            ' An empty catalog GUID turns the catalog test off; otherwise the loop checks every
            ' detail and sets the flag if any one matches.
            If f.CatalogID <> Guid.Empty Then
                includeCatalogFlag = False
                For Each d As IDetail In quote.Details
                    If d.CatalogID = f.CatalogID Then
                        includeCatalogFlag = True
                    End If
                Next
            Else
                includeCatalogFlag = True
            End If

            ' This loop will escape as soon as a matching filter is found.
            Do
                If includeCatalogFlag = False _
                        Then Exit Do
                ' A date equal to 1/1/1900 means that bound is not set; otherwise the quote's
                ' ModifiedDate must lie within FromDate and ToDate, both ends included.
                If f.FromDate <> "1/1/1900" _
                        AndAlso f.FromDate > quote.ModifiedDate _
                        Then Exit Do
                If f.ToDate <> "1/1/1900" _
                        AndAlso f.ToDate < quote.ModifiedDate _
                        Then Exit Do
                If Not String.IsNullOrEmpty(f.PONumber) _
                        AndAlso InStr(1, quote.CustomerPO, f.PONumber, CompareMethod.Text) = 0 _
                        Then Exit Do
                If Not String.IsNullOrEmpty(f.Project) _
                        AndAlso InStr(1, quote.Project, f.Project, CompareMethod.Text) = 0 _
                        Then Exit Do
                ' Reference is compared with the start of the quote number, cut to the reference's
                ' length, not searched for anywhere in it.
                If Not String.IsNullOrEmpty(f.Reference) _
                        AndAlso Not String.Equals(Strings.Left(quote.QuoteNumber, Len(f.Reference)), f.Reference, StringComparison.OrdinalIgnoreCase) _
                        Then Exit Do
                If Not String.IsNullOrEmpty(f.SalesRep) _
                        AndAlso InStr(1, quote.SalesmanName, f.SalesRep, CompareMethod.Text) = 0 _
                        Then Exit Do
                If Not String.IsNullOrEmpty(f.Customer) _
                        AndAlso InStr(1, quote.SoldTo.Name, f.Customer, CompareMethod.Text) = 0 _
                        Then Exit Do
                ' Only the test that matches f.Type can reject a quote; a filter type not listed
                ' here places no order or status limit.
                If f.Type = FilterTypes.IncludeOrders _
                        AndAlso Not quote.IsOrder _
                        Then Exit Do
                If f.Type = FilterTypes.IncludeQuotes _
                        AndAlso Not quote.IsQuote _
                        Then Exit Do
                ' The available type accepts two status codes, "A" and "Q"; each of the other
                ' status types accepts exactly one code.
                If f.Type = FilterTypes.IncludeAvailable _
                        AndAlso Not (
                                                    quote.Status = "A" _
                                                    OrElse quote.Status = "Q" _
                                                ) _
                        Then Exit Do
                If f.Type = FilterTypes.IncludeOrdered _
                        AndAlso Not (
                                                    quote.Status = "O" _
                                                ) _
                        Then Exit Do
                If f.Type = FilterTypes.IncludeTicketed _
                        AndAlso Not (
                                                    quote.Status = "T" _
                                                ) _
                        Then Exit Do
                If f.Type = FilterTypes.IncludeInvoiced _
                        AndAlso Not (
                                                    quote.Status = "I" _
                                                ) _
                        Then Exit Do
                If f.Type = FilterTypes.IncludeReleased _
                        AndAlso Not (
                                                    quote.Status = "R" _
                                                ) _
                        Then Exit Do
                If f.Type = FilterTypes.IncludeDeleted _
                        AndAlso Not (
                                                    quote.Status = "D" _
                                                ) _
                        Then Exit Do

                Return True
            Loop While False

            Return rtn
        End If
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.CanDisplayQuote(quote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub CheckQuotes()
        On Error GoTo errHandler
        ' Empty quote numbers and numbers not loaded in m_quotes are dropped before the check
        ' runs.
        Dim selectedQuoteNumbers As List(Of String) = GetSelectedQuoteNumbers()
        Dim selectedQuotes As New List(Of IQuote)

        For Each quoteNum As String In selectedQuoteNumbers
            If Not String.IsNullOrEmpty(quoteNum) AndAlso m_quotes.Contains(quoteNum) Then
                selectedQuotes.Add(m_quotes(quoteNum))
            End If
        Next

        Dim reporter As New ExportReportBuilder()

        ' The progress form lives only for the check call and is disposed as soon as it returns.
        Using frm As New FProgress(Me)
            CheckQuoteListForErrors(selectedQuotes, frm, reporter)
        End Using

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.CheckQuotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub ExportQuotes()
        On Error GoTo errHandler

        ' With nothing selected, a message is shown and the wizard is never opened.
        If uxQuotesListView.SelectedItems.Count = 0 Then
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOpenQuotes.NoQuotesCouldBeExported, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim selectedQuotes As List(Of IQuote) = GetSelectedQuotes()

        Using f As New FExportWizard(selectedQuotes)
            ' Rows are redrawn only when the wizard ends with OK, so a cancelled export leaves the
            ' list unchanged.
            If f.ShowDialog(Me) = DialogResult.OK Then
                uxQuotesListView.BeginUpdate()
                For Each quote As IQuote In selectedQuotes
                    ' The lookup key uses the same "#number" format that AutoExportQuotes uses
                    ' when it adds rows.
                    Dim key = String.Format("#{0}", quote.QuoteNumber)
                    Dim lViewItem As ListViewItem = uxQuotesListView.Items(key)
                    ShowQuoteInListItem(quote, lViewItem)
                    lViewItem.Selected = True
                Next
                uxQuotesListView.EndUpdate()
                ' Focus moves to the first selected row so keyboard navigation continues from the
                ' exported quotes.
                If uxQuotesListView.SelectedItems.Count > 0 Then
                    uxQuotesListView.FocusedItem = uxQuotesListView.SelectedItems(0)
                End If
                RefreshToolbarsAndMenus()
            End If
        End Using

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.ExportQuotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub ImportQuotes()
        On Error GoTo errHandler

        ' Starting from an empty array lets the Length test below skip the wizard when the dialog
        ' is cancelled or returns no files.
        Dim progFile() As String = New String() {}

        ' The import folder is created if it is missing, so the dialog can open in it.
        If Not IO.Directory.Exists(m_settings.ImportFolder) Then
            IO.Directory.CreateDirectory(m_settings.ImportFolder)
        End If

        Dim importDir As String = m_settings.ImportFolder

        Using f As New System.Windows.Forms.OpenFileDialog
            f.Title = My.Resources.I18nFOpenQuotes.ImportETXFile
            f.InitialDirectory = importDir
            f.FileName = String.Empty
            f.Multiselect = True
            f.CheckFileExists = True
            f.Filter = My.Resources.I18nFOpenQuotes.ExportedQuotesOrdersFilter
            If f.ShowDialog(Me) = DialogResult.OK Then
                If f.FileNames.Length > 0 Then
                    ' The chosen file names are copied into an array sized to match, and that
                    ' array is then handed to the import wizard.
                    ReDim progFile(f.FileNames.Length - 1)

                    For i As Integer = 0 To f.FileNames.Length - 1
                        progFile(i) = f.FileNames(i)
                    Next
                End If
            End If
        End Using

        If progFile.Length > 0 Then
            ShowImportWizard(progFile)
        End If

        ' Menus are refreshed whether or not any file was imported.
        RefreshToolbarsAndMenus()

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.ImportQuotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub RepriceSelectedQuotes()
        On Error GoTo errHandler

        ' The form is disabled and shows a wait cursor while repricing; the error handler restores
        ' both so a failure does not leave the form unusable.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        Dim quotesToBeRepriced As New List(Of IQuote)

        ' Quotes are first gathered from the selection so that every selected quote is repriced in
        ' one call under a single progress form.
        For Each itm As ListViewItem In uxQuotesListView.SelectedItems
            Dim quoteNum As String = GetQuoteNumberFromKey(itm.Name)
            Dim quote As IQuote = m_quotes(quoteNum)
            quotesToBeRepriced.Add(quote)
        Next

        Using f As New FProgress(Me)
            RepriceQuotes(quotesToBeRepriced, False, True, f, False)
        End Using

        ' After repricing, each still-selected row is redrawn from the quote now held in m_quotes.
        For Each itm As ListViewItem In uxQuotesListView.SelectedItems
            Dim quoteNum As String = GetQuoteNumberFromKey(itm.Name)
            Dim quote As IQuote = m_quotes(quoteNum)
            ShowQuoteInListItem(quote, itm)
        Next
        Me.Enabled = True
        Me.Cursor = Cursors.Default

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        ErrorIn("FOpenQuotes.RepriceSelectedQuotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub UnlockSelectedQuotes()
        On Error GoTo errHandler

        Dim quoteNum As String
        Dim failedToUnlock As String = String.Empty

        For Each itm As ListViewItem In uxQuotesListView.SelectedItems
            quoteNum = GetQuoteNumberFromKey(itm.Name)
            ' A quote that UnlockQuote refuses for the current user is added to a
            ' newline-separated list, for example "Q1", then "Q1" + newline + "Q2".
            If Not m_quotes.UnlockQuote(quoteNum, m_settings.UserName) Then
                If Not String.IsNullOrEmpty(failedToUnlock) Then
                    failedToUnlock = String.Format("{1}{0}{2}", vbNewLine, failedToUnlock, quoteNum)
                Else
                    failedToUnlock = quoteNum
                End If
            End If
            ' Each row is redrawn whether the unlock succeeded or failed, so its lock state shown
            ' matches the collection.
            ShowQuoteInListItem(m_quotes(quoteNum), itm)
        Next

        If Not String.IsNullOrEmpty(failedToUnlock) Then
            ' The resource string receives vbNewLine as its first argument and the failure list as
            ' its second, and the message appears only when at least one unlock failed.
            CustomControls.TaskDialog.TaskDialog.Show( _
                String.Format(My.Resources.I18nFOpenQuotes.TheFollowingQuotesCouldNotBeUnlockedBecauseTheyAreLockedByOtherUsers, vbNewLine, failedToUnlock), _
                MsgBoxStyle.Information)
        End If

        RefreshToolbarsAndMenus()

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.UnlockSelectedQuotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

End Class
