' Handles the events of the window that lists saved quotes: form load and closing, sorting, keys,
' mouse and dragging in the quotes list view, and the toolbar, File, Tools and context menu
' clicks, which each hand off to a helper elsewhere in the class. Load sets up images, column
' widths, imported quote numbers, the quote list and menu visibility from the catalogs, then
' starts a short timer. When a quote form closes, OnFQuoteFormClosing rebuilds the list and
' reselects that quote. MouseDown records a start point that MouseMove compares against to begin a
' file drag. Every handler uses the same On Error pattern: ErrMustStop decides whether Resume
' retries the failing statement, otherwise ErrorIn and HandleError run.
Imports System.ComponentModel
Imports Infralution.Localization
Imports EltaVex.CodeUtilities
Imports EltaVex.QuickQuote.CustomerSearch.UserInterface
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions

Partial Class FOpenQuotes
    Inherits Form
    Implements IMdiChildToolStrip

#Region " Event-Handler Methods "

    ''' <summary>
    ''' Ctrl+Alt+T is detected here, but neither branch does any work yet.
    ''' </summary>
    Private Sub FOpenQuotes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        On Error GoTo ErrorHandler

        If e.KeyCode = Keys.T AndAlso e.Control AndAlso e.Alt Then
            If e.Shift Then
            End If
        End If

        Exit Sub

' When ErrMustStop returns True, Resume re-executes the statement that raised the error. Otherwise
' the method name and arguments go to ErrorIn, and then HandleError runs.
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Public Sub FOpenQuotes_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        ' The flag stays set for the whole load and is cleared at Cleanup. The error handler also
        ' ends with Resume Cleanup, so a failed load still clears it.
        m_refreshingListOfQuotes = True

        Dim imgCollection As ImageList.ImageCollection

        imgCollection = uxQuotesListViewImageList.Images

        ' Sort arrow images are stored under keys so that ColumnClick can look up their indexes
        ' with IndexOfKey.
        imgCollection.Add("SortAscending", My.Resources.SortAscending)
        imgCollection.Add("SortDescending", My.Resources.SortDescending)

        imgCollection = Nothing

        uxQuotesListView.SmallImageList = uxQuotesListViewImageList

        Dim hdr As ColumnHeader
        ' Each column's designer width is saved as text in its Tag before any later code changes
        ' the widths.
        For Each hdr In uxQuotesListView.Columns
            hdr.Tag = hdr.Width.ToString
        Next

        ' The setting holds comma-separated identifiers, so "Q1,Q2" adds two entries. Split keeps
        ' empty pieces, so "Q1,,Q2" adds three, one of them empty. A null or empty setting adds
        ' nothing.
        If Not String.IsNullOrEmpty(m_settings.ImportedQuoteIdentifiers) Then
            m_importedUnopenedQuoteNumbers.AddRange(m_settings.ImportedQuoteIdentifiers.Split(","c))
        End If

        ' The filter is shown before the quotes collection is rebuilt and the list is filled from
        ' it.
        ShowFilter(True)

        RefreshQuotesCollection()
        RefreshListOfQuotes("")

        GetMRUList()
        ConfigureHelpMenu()

        uxToolsItemTemplatesMenuItem.Visible = False

        ' Item Templates is shown only when at least one enabled catalog has a DefaultGeneric. The
        ' loop stops at the first match.
        For Each catalog As ICatalog In m_catalogManager.Catalogs
            If catalog.Enabled Then
                If ((Not catalog.DefaultGeneric Is Nothing)) Then
                    uxToolsItemTemplatesMenuItem.Visible = True
                    Exit For
                End If
            End If
        Next

        m_orderStatus = False

        ' Order status UI appears if the license allows transfer for any catalog's company ID.
        ' Unlike the other catalog loops, Enabled is not checked here.
        For Each cat As ICatalog In m_catalogManager.Catalogs
            If m_catalogManager.License.CanTransferToEltaVex(cat.CatalogConfig.CompanyEPCID) Then
                m_orderStatus = True
                Exit For
            End If
        Next

        uxToolBarOrderStatusButton.Visible = m_orderStatus
        uxViewOrderStatusMenuItem.Visible = m_orderStatus
        uxSeparator1.Visible = m_orderStatus

        m_hasProdIncidentGroups = False

        ' The new service order item is hidden in this method whatever the incident group check
        ' finds.
        uxFileNewServiceOrderMenuItem.Visible = False

        For Each cat As ICatalog In m_catalogManager.Catalogs
            If cat.Enabled AndAlso cat.HasIncidentProdGroups() Then
                m_hasProdIncidentGroups = True
                Exit For
            End If
        Next

        ' m_hasReplacementOrderGroups is only ever set to True here, never reset first, so a True
        ' from earlier remains.
        For Each cat As ICatalog In m_catalogManager.Catalogs
            If cat.Enabled AndAlso cat.HasReplacementOrderGroup() Then
                m_hasReplacementOrderGroups = True
                Exit For
            End If
        Next

        uxFileNewReplacementOrderMenuItem.Visible = m_hasReplacementOrderGroups

        ' Context menu items and their File/Tools counterparts take the same icon key from
        ' ilsTaskPaneIcons.
        uxContextCloneMenuItem.Image = ilsTaskPaneIcons.Images("clone")
        uxContextConvertToOrderMenuItem.Image = ilsTaskPaneIcons.Images("convert")
        uxContextDeleteMenuItem.Image = ilsTaskPaneIcons.Images("delete")
        uxContextExportMenuItem.Image = ilsTaskPaneIcons.Images("export")
        uxContextNewMenuItem.Image = ilsTaskPaneIcons.Images("new")
        uxContextOpenMenuItem.Image = ilsTaskPaneIcons.Images("open")
        uxContextPrintMenuItem.Image = ilsTaskPaneIcons.Images("print")
        uxContextUnlockMenuItem.Image = ilsTaskPaneIcons.Images("unlock")

        uxFileCloneMenuItem.Image = ilsTaskPaneIcons.Images("clone")
        uxFileDeleteMenuItem.Image = ilsTaskPaneIcons.Images("delete")
        uxFileExportMenuItem.Image = ilsTaskPaneIcons.Images("export")
        uxFileImportMenuItem.Image = ilsTaskPaneIcons.Images("import")
        uxFileNewQuoteMenuItem.Image = ilsTaskPaneIcons.Images("new")
        uxFileOpenMenuItem.Image = ilsTaskPaneIcons.Images("open")
        uxFilePrintMenuItem.Image = ilsTaskPaneIcons.Images("print")
        uxToolsUnlockMenuItem.Image = ilsTaskPaneIcons.Images("unlock")
        uxToolsConvertToOrderMenuItem.Image = ilsTaskPaneIcons.Images("convert")

        uxViewOrderStatusMenuItem.Image = ilsTaskPaneIcons.Images("orderstatus")
        UpdateLanguageMenu()

        ' The timer is created and enabled with a 10 ms interval as the last step of a successful
        ' load.
        m_startupTimer = New Timer
        m_startupTimer.Interval = 10
        m_startupTimer.Enabled = True

Cleanup:
        m_refreshingListOfQuotes = False
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
        Resume Cleanup
    End Sub

    Private Sub FOpenQuotes_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing from the MDI parent is cancelled before settings are saved, so
        ' SaveFormUISettings runs only when this form is closed by itself.
        On Error GoTo ErrorHandler

        'Cancel the close event if the user closed the form from the MDI parent 
        If e.CloseReason = CloseReason.MdiFormClosing Then
            e.Cancel = True
            Exit Sub
        End If

        SaveFormUISettings()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.FormClosing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The sender's Name picks the cast: "FQuote_NU" is read as FQuote_NU, and any other name is
    ''' cast to FQuote. A form of neither type makes the cast fail and goes to the error handler.
    ''' </summary>
    Private Sub OnFQuoteFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        'This event handler is executed when one of the quote forms is closing

        On Error GoTo ErrorHandler

        ' If another handler has already cancelled the close, the list is left unchanged.
        If e.Cancel Then Exit Sub

        'Disable filters if necessary
        Dim quote As IQuote = Nothing

        Select Case CType(sender, Form).Name
            Case "FQuote_NU"
                quote = CType(sender, FQuote_NU).Quote
            Case Else
                quote = CType(sender, FQuote).Quote
        End Select
        ' If the closed quote no longer passes the current filter, the filter is switched off so
        ' the quote can still be listed.
        If Not quote Is Nothing Then
            If Not QuoteMatchesFilter(quote) Then ShowFilter(False)
        End If

        ' The collection is rebuilt first, then the filter combos and the list are repopulated
        ' from it.
        RefreshQuotesCollection()

        Dim key As String
        Dim item As ListViewItem

        PopulateFilterCombos()
        RefreshListOfQuotes("")

        'Make sure the quote exists & we are able to display it after being closed 
        If CanDisplayQuote(quote) Then

            'Select quote on the list
            key = String.Format("#{0}", quote.QuoteNumber)

            PopulateCustomersCombo()
            PopulateSalesRepsCombo()
            DeselectAllQuotes()

            'Update listview to show data associated with the quote
            If Not uxQuotesListView.Items.ContainsKey(key) Then
                item = uxQuotesListView.Items.Add(key, quote.QuoteNumber, "")
            Else
                item = uxQuotesListView.Items(key)
            End If

            ShowQuoteInListItem(quote, item)

            ' The reopened quote becomes the only selected item, gets focus and is scrolled into
            ' view. The toolbars and MRU list are then updated to match.
            item.Selected = True
            uxQuotesListView.FocusedItem = item
            uxQuotesListView.Refresh()
            item.EnsureVisible()

            RefreshToolbarsAndMenus()

            GetMRUList()
        End If

        ' The status bar refresh and list focus happen even when the closed quote can't be
        ' displayed.
        RefreshStatusBar()
        uxQuotesListView.Focus()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnFQuoteFormClosing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, "e.CloseReason", New Object() {e.CloseReason}, Nothing)

        HandleError(True, Nothing)
    End Sub

    Private Sub uxQuotesListView_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles uxQuotesListView.ColumnClick
        On Error GoTo ErrorHandler

        Me.Cursor = Cursors.WaitCursor

        'Remap column index when multiple columns are mapped to the same field
        Dim column As Integer = e.Column
        Select Case column
            Case 5 : column = 8
            Case 6 : column = 9
            Case 14 : column = 15
        End Select

        ' The direction flips on every click, even when a different column is clicked. A list
        ' sorted ascending on one column becomes descending on the newly clicked one.
        If uxQuotesListView.Sorting = SortOrder.Ascending Then
            uxQuotesListView.Sorting = SortOrder.Descending
        Else
            uxQuotesListView.Sorting = SortOrder.Ascending
        End If

        ' The comparer reads both the column and the order, so both must be set before Sort is
        ' called.
        m_listViewComparer.ColumnIndexToSort = column
        m_listViewComparer.SortOrder = uxQuotesListView.Sorting

        uxQuotesListView.Sort()

        Dim imageName As String
        Dim header As ColumnHeader

        ' Only the clicked header gets an arrow image. Every other header has its ImageKey
        ' cleared.
        For Each header In uxQuotesListView.Columns
            imageName = String.Empty
            If header.Index = e.Column Then
                Select Case uxQuotesListView.Sorting
                    Case SortOrder.Ascending
                        imageName = "SortAscending"
                    Case SortOrder.Descending
                        imageName = "SortDescending"
                End Select
            End If
            If Not String.IsNullOrEmpty(imageName) Then
                SetListViewColumnHeaderImage(header, uxQuotesListView.SmallImageList.Images.IndexOfKey(imageName))
            Else
                header.ImageKey = String.Empty
            End If
        Next

        ' The sort-only columns 8, 9 and 15 are forced back to zero width after sorting so they
        ' stay hidden.
        uxQuotesListView.Columns.Item(9).Width = 0
        uxQuotesListView.Columns.Item(8).Width = 0

        uxQuotesListView.Columns.Item(15).Width = 0

        uxQuotesListView.Refresh()

        ' Keeps the first selected item on screen after the rows are reordered.
        If uxQuotesListView.SelectedItems.Count > 0 Then
            uxQuotesListView.SelectedItems.Item(0).EnsureVisible()
        End If

        ' The new sort state is saved right away through SaveFormUISettings.
        SaveFormUISettings()

        Me.Cursor = Cursors.Default
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.uxQuotesListView_ColumnClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
        ' The wait cursor is also reset here because the normal path's reset is skipped when an
        ' error occurs.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub uxQuotesListView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles uxQuotesListView.KeyDown
        On Error GoTo ErrorHandler

        ' Keyboard actions follow the same enabled state as the matching menu items. Delete
        ' removes the selected quotes, and Enter opens the focused item's quote, using the quote
        ' number taken from its key.
        Select Case e.KeyCode
            Case Keys.Delete
                If uxFileDeleteMenuItem.Enabled Then DeleteSelectedQuotes()
            Case Keys.Enter
                If uxFileOpenMenuItem.Enabled Then
                    If uxQuotesListView.FocusedItem IsNot Nothing Then _
                        ShowQuote(GetQuoteNumberFromKey(uxQuotesListView.FocusedItem.Name))
                End If
        End Select

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.uxQuotesListView_KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxQuotesListView_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles uxQuotesListView.KeyUp
        On Error GoTo ErrorHandler

        ' The toolbars and menus are refreshed after each key release, because arrow keys and
        ' selection keys may have changed the selection.
        RefreshToolbarsAndMenus()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.uxQuotesListView_KeyUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxQuotesListView_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles uxQuotesListView.MouseDown
        On Error GoTo ErrorHandler

        ' Only the left button sets the drag origin that MouseMove measures from.
        If e.Button = MouseButtons.Left Then
            m_mouseDownX = e.X
            m_mouseDownY = e.Y
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.uxQuotesListView_MouseDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxQuotesListView_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles uxQuotesListView.MouseMove
        On Error GoTo ErrorHandler

        ' Dragging is allowed only while Export is enabled.
        If e.Button = MouseButtons.Left Then
            If uxFileExportMenuItem.Enabled Then
                ' Despite their names, these hold the system drag rectangle's width and height.
                ' With a 4x4 drag size, pressing at (100,50) and moving to (105,50) gives a gap of
                ' 5, which is more than 4, so the drag starts.
                Dim dragBoxFromMouseDown As Integer = SystemInformation.DragSize.Width
                Dim mouseMovePos As Integer = SystemInformation.DragSize.Height

                If (Math.Abs(e.X - m_mouseDownX) > dragBoxFromMouseDown) OrElse (Math.Abs(e.Y - m_mouseDownY) > mouseMovePos) Then
                    ' Quotes are exported to files first, and the file paths are offered as a
                    ' file-drop copy. If AutoExportQuotes returns no paths, no drag begins.
                    Dim sFiles As List(Of String) = AutoExportQuotes()
                    If (sFiles.Count > 0) Then
                        uxQuotesListView.DoDragDrop(New DataObject(DataFormats.FileDrop, sFiles.ToArray()), DragDropEffects.Copy)
                    End If
                End If
            End If
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.uxQuotesListView_MouseMove(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxQuotesListView_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles uxQuotesListView.MouseUp
        On Error GoTo ErrorHandler

        ' The toolbars and menus are refreshed after a click, because the click may have changed
        ' the selection.
        RefreshToolbarsAndMenus()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.uxQuotesListView_MouseUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The toolbar button, File menu item and context menu item all start a new quote of type
    ''' DefaultNewQuoteTypes.Quote.
    ''' </summary>
    Private Sub OnFileNewClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolBarNewQuoteButton.Click, uxFileNewQuoteMenuItem.Click, uxContextNewMenuItem.Click
        On Error GoTo ErrorHandler

        ShowQuote(DefaultNewQuoteTypes.Quote)

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnFileNewClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Double-clicking the list is handled here as well, and it opens the focused item rather than
    ''' every selected item.
    ''' </summary>
    Private Sub OnFileOpenClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolBarOpenQuoteButton.Click, uxQuotesListView.DoubleClick, uxFileOpenMenuItem.Click, uxContextOpenMenuItem.Click
        On Error GoTo ErrorHandler

        OpenListViewItem(uxQuotesListView.FocusedItem)

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnFileOpenClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The toolbar, File menu and context menu clone commands share this one handler.
    ''' </summary>
    Private Sub OnFileCloneClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxToolBarCloneQuoteButton.Click, uxFileCloneMenuItem.Click, uxContextCloneMenuItem.Click
        On Error GoTo ErrorHandler

        CloneSelectedQuote()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnFileCloneClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The Delete key in the list reaches DeleteSelectedQuotes through uxQuotesListView_KeyDown
    ''' instead of this handler.
    ''' </summary>
    Private Sub OnFileDeleteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolBarDeleteQuoteButton.Click, uxFileDeleteMenuItem.Click, uxContextDeleteMenuItem.Click
        On Error GoTo ErrorHandler

        DeleteSelectedQuotes()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnFileDeleteClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The same ExportQuotes call is used by the toolbar, File menu and context menu. Dragging from
    ''' the list uses AutoExportQuotes instead.
    ''' </summary>
    Private Sub OnFileExportClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolBarExportButton.Click, uxFileExportMenuItem.Click, uxContextExportMenuItem.Click
        On Error GoTo ErrorHandler

        ExportQuotes()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnFileExportClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' A normal conversion calls ConvertToOrder with no argument. The replacement order handler
    ''' below passes True.
    ''' </summary>
    Private Sub OnToolsConvertToOrderClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolBarConvertButton.Click, uxToolsConvertToOrderMenuItem.Click, uxContextConvertToOrderMenuItem.Click
        On Error GoTo ErrorHandler

        ConvertToOrder()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnToolsConvertToOrderClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The Tools menu and context menu reprice items both call RepriceSelectedQuotes.
    ''' </summary>
    Private Sub OnToolsRepriceClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxToolsRepriceMenuItem.Click, uxContextRepriceMenuItem.Click
        On Error GoTo ErrorHandler

        RepriceSelectedQuotes()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnToolsRepriceClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnToolsConvertToReplacementOrderClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolsConvertToReplacementOrderMenuItem.Click, uxContextConvertToReplacementOrderMenuItem.Click
        On Error GoTo ErrorHandler

        ' The True argument makes this the replacement order form of the same conversion routine
        ' used by the Convert to Order commands.
        ConvertToOrder(True)

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnToolsConvertToReplacementOrderClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The Tools menu and context menu unlock items both call UnlockSelectedQuotes.
    ''' </summary>
    Private Sub OnToolsUnlockClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolsUnlockMenuItem.Click, uxContextUnlockMenuItem.Click
        On Error GoTo ErrorHandler

        UnlockSelectedQuotes()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnToolsUnlockClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxToolsRetailDiscountCalculatorMenuItem_Click(sender As Object, e As EventArgs) Handles uxToolsRetailDiscountCalculatorMenuItem.Click
        On Error GoTo ErrorHandler

        ' The calculator is shown modally and disposed by Using when it closes.
        Using frm As New FMarkupCalculator(False)
            frm.ShowDialog()
        End Using

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnToolsRetailDiscountCalculatorClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnFilePrintClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxToolBarPrintQuoteButton.Click, uxFilePrintMenuItem.Click, uxContextPrintMenuItem.Click
        On Error GoTo ErrorHandler

        PrintSelectedQuotes()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnFilePrintClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnToolsDatabaseBackupQuotesDbClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxToolsDatabaseBackupMenuItem.Click
        On Error GoTo ErrorHandler

        ' This form is passed as the first argument, along with False.
        BackupQuotesDB(Me, False)

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnToolsDatabaseBackupQuotesDbClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnToolsDatabaseRestoreQuotesDbClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxToolsDatabaseRestoreMenuItem.Click
        On Error GoTo ErrorHandler

        RestoreQuotesDB()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnToolsDatabaseRestoreQuotesDbClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnToolsDatabaseRepairQuotesDbClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxToolsDatabaseRepairMenuItem.Click
        On Error GoTo ErrorHandler

        ' The repair command runs CompactQuotesDatabase with False.
        CompactQuotesDatabase(False)

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOpenQuotes.OnToolsDatabaseRepairQuotesDbClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

End Class
