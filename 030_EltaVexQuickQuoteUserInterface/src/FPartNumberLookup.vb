' A lookup dialog that searches a catalog for SKUs matching the description and part-number text,
' lists them in a sortable ListView and hands back the chosen item number through
' SelectedPartNumber. InitializeObject must run before a search, because it supplies the catalog,
' entity and price version that the search reads. It also installs the comparer and the sort-arrow
' images that the column-click handler relies on. The click, double-click, OK and Cancel handlers
' all write m_partNumber and DialogResult, which the caller reads after the form closes. Each
' method traps failures with On Error and reports them through ErrorIn. InitializeObject alone
' passes EA_DEFAULT and skips HandleError.
#Region "  Imports  "

Imports System.Collections.Generic
Imports System.ComponentModel
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports NLog
Imports System.Windows.Forms
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UserInterface.QuickQuoteLogFunctions
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

#End Region

Friend Class FPartNumberLookup

#Region "  Declarations  "

    ''' <summary>
    ''' Prefix joined to the method name in each ErrorIn call, so a logged error names the routine
    ''' it came from.
    ''' </summary>
    Private Const kmsModuleName As String = "FPartNumberLookup."

    ''' <summary>
    ''' Holds the item number that SelectedPartNumber returns. It is set by a single list click as
    ''' well as by OK or double-click, and is cleared by Cancel or by OK with nothing selected.
    ''' </summary>
    Private m_partNumber As String

    Private m_catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog
    Private m_entity As EltaVex.QuickQuote.Interfaces.CatalogManager.IEntity
    ''' <summary>
    ''' Created in InitializeObject and shared with the column-click handler, which changes its
    ''' column and order before each sort.
    ''' </summary>
    Private m_listViewComparer As ListViewComparer
    ''' <summary>
    ''' Passed unchanged to GetSKUList on every search.
    ''' </summary>
    Private m_priceVersion As String

    Private m_logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "  Properties  "

    ''' <summary>
    ''' A list click fills this before the dialog is accepted, so callers should check DialogResult
    ''' as well as this value.
    ''' </summary>
    Public ReadOnly Property SelectedPartNumber() As String
        Get
            SelectedPartNumber = m_partNumber
        End Get
    End Property

#End Region

#Region "  Methods  "

#Region "  Public  "

    Public Sub InitializeObject(ByVal catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog, ByVal entity As EltaVex.QuickQuote.Interfaces.CatalogManager.IEntity, ByVal priceVersion As String)
        'This sub was created to replace the FPartNumberLookup.Initialize routine (which took no parameters).
        'This was done in order to apply the Only Show Forms option to this form.
        On Error GoTo ErrorHandler

        m_catalog = catalog
        m_entity = entity
        m_priceVersion = priceVersion

        'Make sure that the column being sorted is being sorted just as if
        'the sort indicators were set manually on each column.
        m_listViewComparer = New ListViewComparer(0, uxPartNumberListView.Sorting)
        uxPartNumberListView.ListViewItemSorter = m_listViewComparer

        'create and set the ImageList control that will be used to display sort indicators on each of the ListView columns
        Dim imgList As New ImageList
        imgList.ColorDepth = ColorDepth.Depth24Bit
        imgList.TransparentColor = Color.Transparent
        imgList.ImageSize = New Size(16, 16)
        ' These keys must match the strings the column-click handler looks up with IndexOfKey.
        imgList.Images.Add("SortAscending", My.Resources.SortAscending)
        imgList.Images.Add("SortDescending", My.Resources.SortDescending)
        uxPartNumberListView.SmallImageList = imgList


        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again instead of
        ' logging it.
        If ErrMustStop() Then Resume
        ErrorIn((kmsModuleName & "InitializeObject(catalog,entity,priceVersion)"), New Object() {catalog, entity, priceVersion}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "  Private  "

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCancelButton.Click
        On Error GoTo ErrorHandler

        ' Clearing this makes SelectedPartNumber return an empty string after Cancel, even if a
        ' row was clicked earlier.
        m_partNumber = String.Empty
        DialogResult = DialogResult.Cancel
        Me.Close()

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn((kmsModuleName & "cmdCancel_Click(sender,e)"), New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub cmdLookupPartNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxSearchButton.Click
        On Error GoTo ErrorHandler

        Dim lvwPartNumberListItem As ListViewItem
        Dim strMsg As String

        Cursor.Current = Cursors.WaitCursor

        ' Old results are removed first, so each search shows only its own matches.
        uxPartNumberListView.Items.Clear()

        ' The description and part-number boxes are the filters. The third and sixth arguments are
        ' always passed empty.
        Dim skuList As ISkuList = m_catalog.GetSKUList(m_entity.EntityID, m_entity.WhsCode, String.Empty, Me.uxDescriptionTextBox.Text, uxPartNumberTextBox.Text, String.Empty, m_priceVersion)
        If skuList.Count = 0 Then
            ' With criteria entered, an empty result is only informational. With both boxes empty,
            ' the search was unfiltered, so an empty result is treated as a fault: the message
            ' shows the log path and an error is logged.
            If Not String.IsNullOrEmpty(uxDescriptionTextBox.Text) Or Not String.IsNullOrEmpty(uxPartNumberTextBox.Text) Then
                strMsg = String.Format(My.Resources.I18nFPartNumberLookup.NoPartNumbersMatchedTheCriteriaYouEntered, vbNewLine)
                MsgBox(strMsg, MsgBoxStyle.Information, My.Resources.I18nFPartNumberLookup.NoPartNumbersFound)
            Else
                strMsg = String.Format(My.Resources.I18nFPartNumberLookup.NoPartNumbersMatchedTheCriteriaYouEnteredThisIsProbablyAProgrammingOrADatabaseProblem, vbNewLine, GetLogFilePath)
                MsgBox(strMsg, MsgBoxStyle.Exclamation, My.Resources.I18nFPartNumberLookup.NoPartNumbersFound)
                m_logger.Error("No Accessory Items Exist!")
            End If
        Else
            Do While skuList.Read()
                ' The item key is "K" plus the item number, and the visible text is the bare item
                ' number, which OK and double-click return.
                lvwPartNumberListItem = uxPartNumberListView.Items.Add("K" & skuList.ItemNumber, skuList.ItemNumber, "")
                UpdateListViewSubItemText(lvwPartNumberListItem, 1, skuList.Description1)
                UpdateListViewSubItemText(lvwPartNumberListItem, 2, skuList.Description2)
                UpdateListViewSubItemText(lvwPartNumberListItem, 3, skuList.UOMCode)
                ' Column 4 shows the price formatted for display, while column 5 holds a
                ' zero-padded copy used only for sorting.
                UpdateListViewSubItemText(lvwPartNumberListItem, 4, ConvertToCurrency(skuList.Price01))
                ' Padding to a fixed width lets a text comparison follow numeric order, e.g. 12.5
                ' becomes 00000012.50 and sorts before 00000100.00. The plain text "100" would
                ' sort before "12.5".
                UpdateListViewSubItemText(lvwPartNumberListItem, 5, skuList.Price01.ToString("00000000.00"))
            Loop

            ' Keep the 5th column (with padded price) invisible
            uxPartNumberListView.Columns(5).Width = 0

            ' After the list is cleared and refilled, no row may have focus, so OK stays disabled
            ' until a row is clicked.
            If uxPartNumberListView.Items.Count = 0 OrElse uxPartNumberListView.FocusedItem Is Nothing Then
                uxOkButton.Enabled = False
            Else
                uxOkButton.Enabled = True
            End If
        End If

        Cursor.Current = Cursors.Default

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn((kmsModuleName & "cmdLookupPartNumbers_Click(sender,e)"), New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxOkButton.Click
        On Error GoTo ErrorHandler

        ' OK with no selected row behaves like Cancel and returns an empty part number.
        If uxPartNumberListView.SelectedItems Is Nothing OrElse uxPartNumberListView.SelectedItems.Count = 0 Then
            m_partNumber = String.Empty
            DialogResult = DialogResult.Cancel
        Else
            ' The returned value is the focused row's text, which is the item number.
            m_partNumber = uxPartNumberListView.FocusedItem.Text
            DialogResult = DialogResult.OK
        End If
        Me.Close()
        Cursor.Current = Cursors.Default

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn((kmsModuleName & "cmdOK_Click(sender,e)"), New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub frmPartNumberLookup_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        LoadStandardIcon(Me)

        Cursor.Current = Cursors.Default


        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn((kmsModuleName & "frmPartNumberLookup_Load(sender,e)"), New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub frmPartNumberLookup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        On Error GoTo ErrorHandler

        ' A close not started by the user forces Cancel, so the caller never treats it as an
        ' accepted choice.
        If e.CloseReason <> CloseReason.UserClosing Then
            DialogResult = DialogResult.Cancel
        End If

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn((kmsModuleName & "frmPartNumberLookup_FormClosing(sender,e)"), New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub lvwPartNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxPartNumberListView.Click
        On Error GoTo ErrorHandler

        ' A single click records the row and enables OK, but the dialog stays open until OK or a
        ' double-click.
        m_partNumber = uxPartNumberListView.FocusedItem.Text
        uxOkButton.Enabled = True

        Cursor.Current = Cursors.Default

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn((kmsModuleName & "lvwPartNumbers_Click(sender,e)"), New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub lvwPartNumbers_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles uxPartNumberListView.ColumnClick
        On Error GoTo ErrorHandler

        Dim currentColumn As System.Windows.Forms.ColumnHeader
        Dim strImageKey As String
        Dim lngColumnIndexToSort As Integer

        lngColumnIndexToSort = e.Column

        ' The order flips on every header click, whichever column was clicked. For example,
        ' sorting Description ascending and then clicking Part Number sorts that column
        ' descending.
        If (uxPartNumberListView.Sorting = SortOrder.Ascending) Then
            uxPartNumberListView.Sorting = SortOrder.Descending
        Else
            uxPartNumberListView.Sorting = SortOrder.Ascending
        End If

        'IF user clicks on Price column (#4), sort the 5th (#5) column instead (padded price column)
        If lngColumnIndexToSort = 4 Then
            lngColumnIndexToSort = 5
        End If

        'sort the items in the list view by the specified column index and order
        m_listViewComparer.ColumnIndexToSort = lngColumnIndexToSort
        m_listViewComparer.SortOrder = uxPartNumberListView.Sorting
        uxPartNumberListView.Sort()

        'loop through each of the columns and set the image of the sort order 
        'indicators in each of the column headers
        For Each currentColumn In uxPartNumberListView.Columns
            strImageKey = String.Empty

            'Set the sort order on the column being sorted (set sort indicator arrow image).
            If currentColumn.Index = e.Column Then
                ' Only the clicked column gets an arrow. Because the test uses e.Column and not
                ' the remapped index, a price sort shows its arrow on the visible Price column
                ' rather than on the hidden one.
                Select Case uxPartNumberListView.Sorting
                    Case SortOrder.Ascending
                        strImageKey = "SortAscending"
                    Case SortOrder.Descending
                        strImageKey = "SortDescending"
                End Select
            End If

            If Not String.IsNullOrEmpty(strImageKey) Then
                ' The arrow image is located by its key in the SmallImageList set up in
                ' InitializeObject.
                SetListViewColumnHeaderImage(currentColumn, uxPartNumberListView.SmallImageList.Images.IndexOfKey(strImageKey))
            Else
                ' Every other header loses its arrow, so only one column at a time shows a sort
                ' indicator.
                currentColumn.ImageKey = String.Empty
            End If

        Next
        uxPartNumberListView.Refresh()

        ' After the rows are reordered, the focused row is scrolled back into view if one exists.
        If uxPartNumberListView.FocusedItem IsNot Nothing Then
            uxPartNumberListView.FocusedItem.EnsureVisible()
        End If

        Cursor.Current = Cursors.Default


        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn((kmsModuleName & "lvwPartNumbers_ColumnClick(sender,e)"), New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub lvwPartNumbers_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxPartNumberListView.DoubleClick
        On Error GoTo ErrorHandler

        ' A double-click accepts the row at once, without needing OK.
        m_partNumber = uxPartNumberListView.FocusedItem.Text
        DialogResult = DialogResult.OK
        Me.Close()
        Cursor.Current = Cursors.Default

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn((kmsModuleName & "lvwPartNumbers_DoubleClick(sender,e)"), New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        uxPartNumberTextBox.Enter, _
        uxDescriptionTextBox.Enter

        On Error GoTo ErrorHandler

        SelectTextOnEnter(DirectCast(sender, System.Windows.Forms.TextBox), False)

        ' While a search box has focus, pressing Enter runs the search instead of accepting a row.
        AcceptButton = Me.uxSearchButton

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn((kmsModuleName & "OnTextBoxEnter(sender,e)"), New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnTextBoxLeave(sender As Object, e As EventArgs) Handles _
        uxPartNumberTextBox.Leave, _
        uxDescriptionTextBox.Leave

        On Error GoTo ErrorHandler

        ' Once focus leaves the search boxes, Enter goes back to accepting the chosen row through
        ' OK.
        AcceptButton = Me.uxOkButton

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn((kmsModuleName & "OnTextBoxLeave(sender,e)"), New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#End Region

End Class
