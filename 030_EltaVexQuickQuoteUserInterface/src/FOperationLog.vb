' Shows the order engine's operation log entries in a list, optionally limited to one quote, with
' a details pane and buttons to delete or preview-print entries. InitializeObject must run first:
' it creates the shared comparer, sets the title and builds the image list, then RefreshLogList
' fills one row per log through ShowLogInListItem. Each row's Tag holds its IOperationLog, which
' the selection, delete and print paths cast back to reach the entry. Every method catches errors
' through HuntERR31; the event handlers pass EA_NORERAISE and then call
' UIManager.ErrorFunctions.HandleError.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports System.Text

Friend Class FOperationLog
    ''' <summary>
    ''' Subitem indexes of each row, matching the order ShowLogInListItem writes them. SortDate (5)
    ''' holds a yyyyMMddHHmmss copy of the date so that sorting by date does not compare the
    ''' localized text in OpDate.
    ''' </summary>
    Private Enum ElvOpLog
        Quote = 0
        OpType = 1
        OpDate = 2
        Salesman = 3
        Success = 4
        SortDate = 5
    End Enum
    ''' <summary>
    ''' Passed unchanged to GetOperationLogList on every refresh; a null or empty value also selects
    ''' the generic window title.
    ''' </summary>
    Private m_sFilterQuote As String = String.Empty
    ''' <summary>
    ''' Created in InitializeObject and retargeted by ColumnClick, so ColumnClick depends on
    ''' InitializeObject having run.
    ''' </summary>
    Private m_listViewComparer As ListViewComparer


    ''' <summary>
    ''' Closing through this button returns DialogResult.OK, while Escape in KeyDown closes without
    ''' setting it.
    ''' </summary>
    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles uxCloseButton.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Public Sub InitializeObject(ByVal isFilterQuote As String)


        On Error GoTo HandleErr

        ' The comparer starts on the quote column with the list's current Sorting value and is
        ' attached before any rows are added.
        m_listViewComparer = New ListViewComparer(ElvOpLog.Quote, uxLogInfoListView.Sorting)
        uxLogInfoListView.ListViewItemSorter = m_listViewComparer

        m_sFilterQuote = isFilterQuote

        If Not String.IsNullOrEmpty(m_sFilterQuote) Then
            Me.Text = String.Format(My.Resources.I18nFOperationLog.OperationLogFor_0_, m_sFilterQuote)
        Else
            Me.Text = My.Resources.I18nFOperationLog.OperationLog
        End If
        UIManager.FormFunctions.LoadStandardIcon(Me)

        ' Two sort-arrow images for the column headers, then one icon per catalog keyed by its
        ' CatalogID text; ShowLogInListItem sets each row's ImageKey to the log's CatalogID, so
        ' rows find their icon by that key.
        With uxLogInfoListViewImageList.Images

            .Add("SortAscending", My.Resources.SortAscending)
            .Add("SortDescending", My.Resources.SortDescending)

            For Each catalog As ICatalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
                .Add(catalog.CatalogConfig.CatalogID.ToString(), catalog.SmallIcon)
            Next

        End With

        uxLogInfoListView.SmallImageList = uxLogInfoListViewImageList

        ' Build actual array.
        Call RefreshLogList()

        ' With no rows, ShowEmpty disables the list and shows a placeholder; otherwise the first
        ' row's details are shown and scrolled into view, and the print button is left to the
        ' selection handlers.
        If uxLogInfoListView.Items.Count = 0 Then
            Call ShowEmpty()
        Else
            With uxLogInfoListView.Items(0)
                Call ShowLogInDescription(DirectCast(.Tag, IOperationLog))
                .EnsureVisible()
            End With

            uxDeleteButton.Enabled = True

        End If

        Exit Sub

' Every method ends with this pattern: if ErrMustStop returns true, Resume runs the failing
' statement again; otherwise ErrorIn receives the method name and its arguments.
HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.InitializeObject(isFilterQuote)", isFilterQuote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Ctrl+A from KeyDown. The Tag test skips the placeholder row that ShowEmpty adds without a
    ''' Tag. Selecting each row also raises ItemSelectionChanged for it, and the closing call shows
    ''' the focused row's details.
    ''' </summary>
    Private Sub SelectAll()

        On Error GoTo HandleErr

        If uxLogInfoListView.Items.Count > 0 AndAlso uxLogInfoListView.Items(0).Tag IsNot Nothing Then
            uxPrintButton.Enabled = True
            uxDeleteButton.Enabled = True
            For Each lItem As ListViewItem In uxLogInfoListView.Items
                lItem.Selected = True
            Next
            If uxLogInfoListView.FocusedItem IsNot Nothing Then
                Call ShowLogInDescription(DirectCast(uxLogInfoListView.FocusedItem.Tag, IOperationLog))
            End If
        End If

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.SelectAll()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Stops at the first selected row and enables Delete and Print only if one exists. With three
    ''' rows and only index 2 selected, the loop ends at index 2 and both buttons are enabled; with
    ''' none selected, index reaches Count and both are disabled.
    ''' </summary>
    Private Sub CheckSelectedItems()

        On Error GoTo HandleErr

        Dim lSelectedItemFound As Boolean = False

        Dim index As Integer = 0

        While index < uxLogInfoListView.Items.Count AndAlso Not lSelectedItemFound

            If uxLogInfoListView.Items(index).Selected Then
                lSelectedItemFound = True
            Else
                index += 1
            End If

        End While

        uxDeleteButton.Enabled = lSelectedItemFound
        uxPrintButton.Enabled = lSelectedItemFound

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.CheckSelectedItems()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Swaps the normal columns for one blank column 20 pixels narrower than the list and adds one
    ''' localized placeholder row with no Tag, then disables the list, the details box and both
    ''' buttons.
    ''' </summary>
    Private Sub ShowEmpty()

        On Error GoTo HandleErr

        uxDeleteButton.Enabled = False
        uxPrintButton.Enabled = False

        With uxLogDetailsTextBox
            .Text = String.Empty
            .Enabled = False
        End With

        With uxLogInfoListView
            .Enabled = False
            With .Columns
                .Clear()
                .Add(String.Empty, String.Empty, uxLogInfoListView.Width - 20)
            End With
            With .Items
                .Clear()
                With .Add("No items to display")
                    .Text = My.Resources.I18nFOperationLog.NoItemsToDisplay
                    .Selected = False
                End With
            End With
            .Refresh()
        End With

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.ShowEmpty()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Rebuilds all rows from the order engine. The returned list is walked with Read until it
    ''' returns False, taking the current entry from Log each time. Each row gets the log's Key as
    ''' its item key, the quote number as its first column and the log object as its Tag. Delete
    ''' stays enabled only while rows exist.
    ''' </summary>
    Private Sub RefreshLogList()

        On Error GoTo HandleErr

        Dim lLogList As IOperationLogList
        Dim lNewLog As IOperationLog
        Dim lListItem As ListViewItem

        uxLogInfoListView.Items.Clear()
        lLogList = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.GetOperationLogList(m_sFilterQuote)

        Do While lLogList.Read()

            lNewLog = lLogList.Log

            lListItem = uxLogInfoListView.Items.Add(lNewLog.Key, lNewLog.QuoteNumber, String.Empty)

            lListItem.Tag = lNewLog

            Call ShowLogInListItem(lNewLog, lListItem)

        Loop

        uxLogInfoListView.Refresh()
        uxDeleteButton.Enabled = (uxLogInfoListView.Items.Count > 0)

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.RefreshLogList()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' An entry with no details shows a localized notice. Otherwise each non-empty description is
    ''' appended with a trailing CRLF, so details "A", "" and "B" give "A", CRLF, "B", CRLF.
    ''' </summary>
    Private Sub ShowLogInDescription(ByVal irLog As IOperationLog)

        On Error GoTo HandleErr

        If irLog.Details.Count = 0 Then
            uxLogDetailsTextBox.Text = My.Resources.I18nFOperationLog.NoDetailsAvailable
            Exit Sub
        End If

        Dim sBuilder As StringBuilder = New StringBuilder

        For Each lDetail As IOperationLogDetail In irLog.Details

            If String.IsNullOrEmpty(lDetail.Description) = False Then
                sBuilder.Append(lDetail.Description).Append(vbCrLf)
            End If

        Next

        uxLogDetailsTextBox.Text = sBuilder.ToString()

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.ShowLogInDescription(irLog)", irLog, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Fills subitems 1 to 5, overwriting those that exist and inserting the rest. A new row from
    ''' RefreshLogList has only subitem 0, so each Insert lands at the end and the order matches
    ''' ElvOpLog. Column 2 shows the localized short date and time; column 5 puts the year first,
    ''' uses a 24-hour clock and pads every field, so comparing the text compares the time.
    ''' </summary>
    Private Sub ShowLogInListItem(ByVal irLog As IOperationLog, ByVal irListItem As ListViewItem)

        On Error GoTo HandleErr

        Dim sLogDate As String = String.Format("{0} {1}", irLog.LogDate.ToShortDateString(), irLog.LogDate.ToShortTimeString())
        Dim sLogDateForSorting As String = irLog.LogDate.ToString("yyyyMMddHHmmss")
        Dim sOpSuccessful As String = My.Resources.I18nFOperationLog.No

        ' The Yes and No texts come from the localized resources, so they follow the resource
        ' culture.
        If irLog.OpSuccessful Then sOpSuccessful = My.Resources.I18nFOperationLog.Yes

        With irListItem
            If .SubItems.Count() > 1 Then
                .SubItems(1).Text = irLog.OpTypeFull
            Else
                .SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, irLog.OpTypeFull))
            End If
            If .SubItems.Count() > 2 Then
                .SubItems(2).Text = sLogDate
            Else
                .SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, sLogDate))
            End If
            If .SubItems.Count() > 3 Then
                .SubItems(3).Text = irLog.Salesman
            Else
                .SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, irLog.Salesman))
            End If
            If .SubItems.Count() > 4 Then
                .SubItems(4).Text = sOpSuccessful
            Else
                .SubItems.Insert(4, New ListViewItem.ListViewSubItem(Nothing, sOpSuccessful))
            End If
            If .SubItems.Count() > 5 Then
                .SubItems(5).Text = sLogDateForSorting
            Else
                .SubItems.Insert(5, New ListViewItem.ListViewSubItem(Nothing, sLogDateForSorting))
            End If

            ' Rows with an empty CatalogID use the key "unknown"; the rest use their own catalog's
            ' key from InitializeObject.
            If String.IsNullOrEmpty(irLog.CatalogID) Then
                .ImageKey = "unknown"
            Else
                .ImageKey = irLog.CatalogID
            End If

        End With

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.ShowLogInListItem(irLog,irListItem)", New Object() {irLog, irListItem}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Uses singular or plural wording by selection count, then proceeds only if the task dialog,
    ''' registered under the key "DeleteSelectedLogEntry", returns Yes. Each row's log is read from
    ''' its Tag before the row is removed, and Remove is then called on that log.
    ''' </summary>
    Private Sub DeleteSelectedItems()

        On Error GoTo HandleErr

        If uxLogInfoListView.SelectedItems.Count > 0 Then

            Dim sPrompt As String
            Dim sCaption As String

            If uxLogInfoListView.SelectedItems.Count = 1 Then
                sPrompt = My.Resources.I18nFOperationLog.AreYouSureYouWantToDeleteTheSelectedLogEntry
                sCaption = My.Resources.I18nFOperationLog.DeleteLogEntry
            Else
                sPrompt = String.Format(My.Resources.I18nFOperationLog.AreYouSureYouWantToDelete_0_SelectedLogEntries, uxLogInfoListView.SelectedItems.Count)
                sCaption = My.Resources.I18nFOperationLog.DeleteLogEntries
            End If

            If MsgBoxResult.Yes = MiscFunctions.DontShowThisMessageTaskDialog("DeleteSelectedLogEntry", sPrompt, False, sCaption) Then

                Dim lLog As IOperationLog
                For Each lItem As ListViewItem In uxLogInfoListView.SelectedItems
                    lLog = DirectCast(lItem.Tag, IOperationLog)
                    uxLogInfoListView.Items.Remove(lItem)
                    lLog.Remove()
                Next
                uxLogInfoListView.Refresh()

                ' After deleting, either the empty placeholder is shown or the first remaining row
                ' is selected and its details are displayed.
                If 0 = uxLogInfoListView.Items.Count Then
                    Call ShowEmpty()
                Else
                    uxLogInfoListView.Items(0).Selected = True
                    Call ShowLogInDescription(DirectCast(uxLogInfoListView.Items(0).Tag, IOperationLog))
                End If

            End If

        End If

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.DeleteSelectedItems()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Any error that reaches this handler is reported with EA_NORERAISE and then given to
    ''' HandleError, so it is handled inside the click event.
    ''' </summary>
    Private Sub uxDeleteButton_Click(sender As System.Object, e As System.EventArgs) Handles uxDeleteButton.Click

        On Error GoTo HandleErr

        DeleteSelectedItems()

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.uxDeleteButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Collects the logs of the selected rows in selection order. With no selection it shows an
    ''' informational message and stops; otherwise the report builder receives the list and opens a
    ''' preview.
    ''' </summary>
    Private Sub uxPrintButton_Click(sender As System.Object, e As System.EventArgs) Handles uxPrintButton.Click

        On Error GoTo HandleErr

        Dim lLogList As New List(Of IOperationLog)
        Dim lSelectedItem As ListViewItem
        For Each lSelectedItem In uxLogInfoListView.SelectedItems
            lLogList.Add(DirectCast(lSelectedItem.Tag, IOperationLog))
        Next

        'See if we have any logs selected
        If 0 = lLogList.Count() Then
            MsgBox(My.Resources.I18nFOperationLog.PleaseSelectALogEntryBeforePrinting, MsgBoxStyle.Information, My.Resources.I18nFOperationLog.ItemNotSelected)
            Exit Sub
        End If
        Dim uxOpLogReportBuilder As Reports.OperationLogReportBuilder
        uxOpLogReportBuilder = New Reports.OperationLogReportBuilder
        uxOpLogReportBuilder.InitializeDataSource(lLogList)
        uxOpLogReportBuilder.PreviewReport()

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.uxPrintButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Select Case True takes the first case that is true: Delete removes the selected entries,
    ''' Escape closes the form, and Ctrl+A selects every row.
    ''' </summary>
    Private Sub FOperationLog_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        On Error GoTo HandleErr

        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case True

            Case KeyCode = Keys.Delete
                DeleteSelectedItems()

            Case KeyCode = Keys.Escape
                Me.Close()

            Case KeyCode = Keys.A And e.Control = True
                SelectAll()

        End Select

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Each header click reverses the list's Sorting, whichever column was clicked. A click on the
    ''' date column (2) sorts by column 5, so the order follows the time and not the localized text.
    ''' For example, from Ascending a date-column click sets Descending, points the comparer at
    ''' index 5 and gives header 2 the descending arrow.
    ''' </summary>
    Private Sub uxLogInfoListView_ColumnClick(sender As System.Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles uxLogInfoListView.ColumnClick

        On Error GoTo HandleErr

        Cursor.Current = Cursors.WaitCursor

        Dim lColIndexSelected As Integer = e.Column
        Dim lColHeaderImageKey As String = String.Empty

        uxLogInfoListView.BeginUpdate()

        If uxLogInfoListView.Sorting = SortOrder.Ascending Then
            uxLogInfoListView.Sorting = SortOrder.Descending
        Else
            uxLogInfoListView.Sorting = SortOrder.Ascending
        End If

        If lColIndexSelected = ElvOpLog.OpDate Then
            lColIndexSelected = ElvOpLog.SortDate
        End If

        m_listViewComparer.ColumnIndexToSort = lColIndexSelected
        m_listViewComparer.SortOrder = uxLogInfoListView.Sorting

        uxLogInfoListView.Sort()

        ' The arrow is placed by e.Column, the clicked column, and not by the remapped sort index;
        ' every other header has its image cleared.
        For Each lColTitle As ColumnHeader In uxLogInfoListView.Columns

            lColHeaderImageKey = String.Empty

            'Set sort order images to column titles.  
            If lColTitle.Index = e.Column Then
                Select Case uxLogInfoListView.Sorting
                    Case SortOrder.Ascending
                        lColHeaderImageKey = "SortAscending"
                    Case SortOrder.Descending
                        lColHeaderImageKey = "SortDescending"
                End Select
            End If

            If Not String.IsNullOrEmpty(lColHeaderImageKey) Then
                ControlFunctions.SetListViewColumnHeaderImage(lColTitle, uxLogInfoListView.SmallImageList.Images.IndexOfKey(lColHeaderImageKey))
            Else
                lColTitle.ImageKey = String.Empty
            End If

        Next

        ' The rows are then reloaded from the order engine inside the same BeginUpdate and
        ' EndUpdate pair.
        Call RefreshLogList()

        uxLogInfoListView.Refresh()

        If uxLogInfoListView.FocusedItem IsNot Nothing Then
            uxLogInfoListView.FocusedItem.EnsureVisible()
        End If

        uxLogInfoListView.EndUpdate()

' Errors jump back here through Resume ExitThisSub, so the wait cursor is reset on both paths.
ExitThisSub:
        Cursor.Current = Cursors.Default

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.uxLogInfoListView_ColumnClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call UIManager.ErrorFunctions.HandleError(True, Nothing)
        Resume ExitThisSub

    End Sub

    ''' <summary>
    ''' This runs on both selection and deselection, so the buttons are enabled and e.Item's details
    ''' are shown either way.
    ''' </summary>
    Private Sub uxLogInfoListView_ItemSelectionChanged(sender As System.Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles uxLogInfoListView.ItemSelectionChanged

        On Error GoTo HandleErr

        uxDeleteButton.Enabled = True
        uxPrintButton.Enabled = True
        Call ShowLogInDescription(DirectCast(e.Item.Tag, IOperationLog))

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.uxLogInfoListView_ItemSelectionChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' When a click leaves the focused row unselected, for example after a Ctrl+click, its details
    ''' are shown and CheckSelectedItems recomputes the buttons that ItemSelectionChanged enabled.
    ''' </summary>
    Private Sub uxLogInfoListView_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles uxLogInfoListView.MouseUp

        On Error GoTo HandleErr

        If uxLogInfoListView.Items.Count > 0 AndAlso uxLogInfoListView.FocusedItem IsNot Nothing Then
            With uxLogInfoListView.FocusedItem

                If .Selected = False Then
                    Call ShowLogInDescription(DirectCast(.Tag, IOperationLog))
                    Call CheckSelectedItems()
                End If

            End With
        End If

        Exit Sub

HandleErr:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("FOperationLog.uxLogInfoListView_MouseUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub


End Class
