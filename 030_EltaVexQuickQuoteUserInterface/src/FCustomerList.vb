' Shows the order engine's customers in a list, either to maintain them (add, edit, delete,
' import, export) or to pick one, whose key the caller reads back through SelectedCustomer after
' the dialog closes. InitializeObject must run before the form loads, because Load, RefreshButtons
' and RefreshListView all read the collection it stores. Load restores the saved window bounds,
' builds the columns and fills the list through RestoreFormUISettings; every later add, edit,
' delete, import or search rebuilds the whole list from the collection. Row check boxes and row
' selection are kept in step by paired event handlers, guarded by m_isLoading, m_isSorting,
' m_checkingallboxes and m_singleBoxChecked so that programmatic changes do not feed back into
' each other. Window bounds and column widths are written to the program settings on close and
' read back on the next load.
Option Compare Text

Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions
Imports EltaVex.QuickQuote.UIManager.FormFunctions
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports NLog

Friend Class FCustomerList

    ''' <summary>
    ''' Key of the picked customer, set by cmdOK or by Enter in Select mode and read by
    ''' SelectedCustomer; it is empty when OK is pressed with nothing selected.
    ''' </summary>
    Private m_sSelectedCustomerKey As String

    ''' <summary>
    ''' Starts as Edit from the constructor and is replaced by InitializeObject; it decides which
    ''' buttons Load shows and whether OK follows the selection count.
    ''' </summary>
    Private meMode As ECustomerListModes
    ''' <summary>
    ''' Assigned only in InitializeObject; every lookup, removal and list rebuild goes through this
    ''' collection, and its IsReadOnly flag hides or disables the editing buttons.
    ''' </summary>
    Private mrCustomers As ICustomerCollection

    ''' <summary>
    ''' Edit turns on row check boxes and the import and export buttons; Select shows OK and hides
    ''' import and export.
    ''' </summary>
    Public Enum ECustomerListModes
        Edit
        [Select]
    End Enum

    ''' <summary>
    ''' None lists every top-level customer; Name and Number keep only customers whose name or
    ''' EndCustomerID starts with the matching search box text.
    ''' </summary>
    Private Enum ECustomerSearchBy
        None
        Name
        Number
    End Enum
    ''' <summary>
    ''' The helper class to sort the list view
    ''' </summary>
    ''' <remarks></remarks>
    Private m_listViewComparer As ListViewComparer

    ''' <summary>
    ''' This is used to determine if the select all check box is doing it's thing.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_checkingallboxes As Boolean
    ''' <summary>
    ''' This is used to determine if the select all check box is doing or not.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_singleBoxChecked As Boolean
    ''' <summary>
    ''' True only while Load runs, so the selection and check handlers skip their syncing while the
    ''' first row is selected during setup.
    ''' </summary>
    Private m_isLoading As Boolean = False
    ''' <summary>
    ''' True only while a column sort runs; sorting re-raises selection events that must not rewrite
    ''' check states, and GetCustSelectedCount returns 0 while it is set.
    ''' </summary>
    Private m_isSorting As Boolean = False

    ''' <summary>
    ''' The comparer starts on column 0 with the list's current sort order, and RefreshListView's
    ''' Sort relies on it being attached here.
    ''' </summary>
    Sub New()
        InitializeComponent()
        ' Add a listview sorter
        Me.m_listViewComparer = New ListViewComparer(0, Me.lvCustomers.Sorting)
        Me.lvCustomers.ListViewItemSorter = Me.m_listViewComparer
        Me.meMode = ECustomerListModes.Edit
        ' The result is preset to OK; cmdClose is the only handler that changes it to Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Looks the stored key up in the collection and returns Nothing when the key is not there, for
    ''' example after OK with no row selected.
    ''' </summary>
    Public ReadOnly Property SelectedCustomer() As ICustomer
        Get
            If Me.mrCustomers.Contains(Me.m_sSelectedCustomerKey) Then
                Return Me.mrCustomers.Item(Me.m_sSelectedCustomerKey)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Must be called before the form is shown; it takes the customer collection from the shared
    ''' container and sets the mode Load will apply.
    ''' </summary>
    Public Sub InitializeObject(ByVal ieMode As ECustomerListModes)
        On Error GoTo EH

        Me.mrCustomers = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Customers

        Me.meMode = ieMode

        Exit Sub
EH:
        ' As in every routine here, when ErrMustStop returns True, Resume retries the failing
        ' statement; otherwise the routine name goes to ErrorIn, and event handlers also pass
        ' EA_NORERAISE and then call HandleError.
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.InitializeObject")
    End Sub

    ''' <summary>
    ''' Adds new customer record.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddCustomer()

        On Error GoTo EH
        ' Holds the new customer's key across the refresh, because RefreshListView replaces every
        ' list item.
        Dim sNewKey As String

        Using f As New FCustomerEdit
            f.ShowDialog(Me)
            ' Only a reported change rebuilds the list; cancelling the edit dialog leaves the list
            ' and selection untouched.
            If f.CustomerDataChanged Then
                sNewKey = f.Customer.Key
                RefreshListView()
                ' Clearing the old selection first makes the new customer the only selected row,
                ' and SelectCustomer scrolls it into view.
                DeselectAllCustomers()
                SelectCustomer(sNewKey)
            End If
        End Using

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.AddCustomer")
    End Sub

    ''' <summary>
    ''' Deletes all selected customer records
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeleteSelectedCustomers()
        On Error GoTo EH
        ' Display names feed the prompt, while keys drive removal; each item's Name holds the
        ' customer Key given to Items.Add in RefreshListView.
        Dim aNames As New List(Of String)
        Dim aNameKeys As New List(Of String)
        Dim sMessage As String

        For Each liCustomer As System.Windows.Forms.ListViewItem In lvCustomers.Items
            ' A row counts when it is selected or checked, so both ways of marking rows are
            ' deleted together.
            If liCustomer.Selected OrElse liCustomer.Checked Then
                aNames.Add(liCustomer.Text)
                aNameKeys.Add(liCustomer.Name)
            End If
        Next


        ' The prompt is chosen by count: 12 rows give a count-only message, 2 to 10 rows list each
        ' name on its own line, and a single row names that customer.
        If aNames.Count > 10 Then
            sMessage = String.Format(My.Resources.I18nFCustomerList.AreYouSureYouWantToDeleteThese_0_Customers, aNames.Count)
        ElseIf aNames.Count > 1 And aNames.Count <= 10 Then
            sMessage = String.Format(My.Resources.I18nFCustomerList.TheFollowingCustomersWillBeDeleted, vbNewLine, Join(aNames.ToArray, vbNewLine))
        Else
            sMessage = String.Format(My.Resources.I18nFCustomerList.AreYouSureYouWantToDeleteCustomer_0_, aNames(0))
        End If


        ' Only a Yes answer deletes; any other result falls through to restoring the selection.
        If MsgBoxResult.Yes = DontShowThisMessageTaskDialog("DeleteExistingCustomer", sMessage, False, My.Resources.I18nFCustomerList.DeleteCustomer) Then
            Cursor.Current = Cursors.WaitCursor
            ' All removals run first and the list is rebuilt once afterwards, so the loop never
            ' touches list items that have just been replaced.
            For Each sCustomerNumber As String In aNameKeys
                mrCustomers.Remove(sCustomerNumber)
            Next

            RefreshListView()
            RefreshButtons()
            Cursor.Current = Cursors.Default
        Else
            ' Reselects every marked row; selecting also re-checks it through the
            ' ItemSelectionChanged handler.
            For Each sCustomerNumber As String In aNameKeys
                SelectCustomer(sCustomerNumber)
            Next
        End If
        aNames.Clear()
        aNameKeys.Clear()

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ' Puts the cursor back on the error path, because the wait cursor is set just before the
        ' removals.
        Cursor.Current = Cursors.Default
        ErrorIn("FCustomerList.DeleteSelectedCustomers")
    End Sub

    ''' <summary>
    ''' Edits specified customer.
    ''' </summary>
    ''' <param name="customerKey"></param>
    ''' <remarks></remarks>
    Private Sub EditCustomer(ByVal customerKey As String)
        On Error GoTo EH

        ' The edit form receives the customer object looked up by key, not the list row.
        Using F As FCustomerEdit = New FCustomerEdit(mrCustomers.Item(customerKey))
            F.ShowDialog(Me)
            If F.CustomerDataChanged Then
                ' The list is rebuilt only when the collection can be written; a read-only
                ' collection opens the same form under the View caption.
                If (mrCustomers.IsReadOnly = False) Then
                    RefreshListView()

                End If
            End If
        End Using

        ' Runs whether or not anything changed, so the edited row stays selected and visible after
        ' a rebuild.
        SelectCustomer(customerKey)

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.EditCustomer(customerKey)", customerKey)
    End Sub

    ''' <summary>
    ''' Sets the user interface buttons to their correct enabled state.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshButtons()
        On Error GoTo EH

        'We want to disable the add, delete, and edit buttons if this 
        'is a readonly version of the customers
        cmdNew.Enabled = Me.mrCustomers.IsReadOnly = False

        ' The count is 0 while a sort is running, so during a sort every selection-dependent
        ' button is disabled.
        Select Case Me.GetCustSelectedCount
            Case 0
                cmdEdit.Enabled = False
                cmdDelete.Enabled = False
                If meMode = ECustomerListModes.Select Then cmdOK.Enabled = False
                uxExportButton.Enabled = False
            ' Edit stays enabled with a read-only collection because Load renames it to View;
            ' Delete and, in Select mode, OK need a writable collection or exactly one row.
            Case 1
                cmdEdit.Enabled = True
                cmdDelete.Enabled = Not Me.mrCustomers.IsReadOnly
                If meMode = ECustomerListModes.Select Then cmdOK.Enabled = True
                uxExportButton.Enabled = True
            ' With several rows, Edit and OK are disabled but Delete is allowed; the export button
            ' keeps whatever state it last had.
            Case Else
                cmdEdit.Enabled = False
                cmdDelete.Enabled = Not Me.mrCustomers.IsReadOnly
                If meMode = ECustomerListModes.Select Then cmdOK.Enabled = False
        End Select

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.RefreshButtons")
    End Sub

    ''' <summary>
    ''' Rebuilds the whole list from the collection; BeginUpdate and EndUpdate suppress redrawing
    ''' while items are added, and the final Sort reapplies the comparer's column and order.
    ''' </summary>
    Private Sub RefreshListView(Optional ByVal ieSearchBy As ECustomerSearchBy = ECustomerSearchBy.None)
        On Error GoTo EH

        Dim bAdd As Boolean
        Dim sSearchText As String
        Dim iSearchLength As Integer
        Dim rCustomer As ICustomer
        Dim lv As ListViewItem
        Dim sDeliveryAddress As String

        lvCustomers.BeginUpdate()
        lvCustomers.Items.Clear()

        For Each rCustomer In Me.mrCustomers

            'Exclude members of the BuyingGroup/AffinityGroup 
            'in the List
            If rCustomer.SoldToID = 0 Then
                ' A customer is listed unless the active search says otherwise; with None or an
                ' empty search box nothing is filtered out.
                bAdd = True
                Select Case ieSearchBy
                    Case ECustomerSearchBy.Name
                        sSearchText = txtSearchByCustomerName.Text
                        If Not String.IsNullOrEmpty(sSearchText) Then
                            ' This is a case-insensitive prefix test: "ac" matches "Acme", while
                            ' "Acme Co" does not match a customer named "Acme" because Left
                            ' returns only the shorter whole name.
                            iSearchLength = Len(sSearchText)

                            If Not String.Equals(Strings.Left(rCustomer.Name, iSearchLength), sSearchText, StringComparison.OrdinalIgnoreCase) Then
                                bAdd = False
                            End If
                        End If
                    Case ECustomerSearchBy.Number

                        sSearchText = txtSearchByCustomerNumber.Text
                        If Not String.IsNullOrEmpty(sSearchText) Then
                            iSearchLength = Len(sSearchText)

                            ' Number searches use the same prefix test on EndCustomerID, e.g. "10"
                            ' matches "1042".
                            If Not String.Equals(Strings.Left(rCustomer.EndCustomerID, iSearchLength), sSearchText, StringComparison.OrdinalIgnoreCase) Then
                                bAdd = False
                            End If
                        End If
                End Select

                If bAdd Then
                    ' The item key and Name are the customer Key, so ContainsKey, Item(key) and
                    ' every later lookup map rows back to customers; subitems must follow the
                    ' column order built in RestoreFormUISettings.
                    lv = lvCustomers.Items.Add(rCustomer.Key, rCustomer.Name, String.Empty)
                    ' Parts are joined with ", " only after something has already been written,
                    ' e.g. Address "1 Main", no City, State "OH", Zip "44101" gives "1 Main, OH,
                    ' 44101".
                    Dim deliveryAddress = New Text.StringBuilder()
                    If Not String.IsNullOrEmpty(rCustomer.Address) Then deliveryAddress.Append(rCustomer.Address)
                    If deliveryAddress.Length > 0 AndAlso Not String.IsNullOrEmpty(rCustomer.City) Then deliveryAddress.Append(", ")
                    If Not String.IsNullOrEmpty(rCustomer.City) Then deliveryAddress.Append(rCustomer.City)
                    If deliveryAddress.Length > 0 AndAlso Not String.IsNullOrEmpty(rCustomer.State) Then deliveryAddress.Append(", ")
                    If Not String.IsNullOrEmpty(rCustomer.State) Then deliveryAddress.Append(rCustomer.State)
                    If deliveryAddress.Length > 0 AndAlso Not String.IsNullOrEmpty(rCustomer.Zip) Then deliveryAddress.Append(", ")
                    If Not String.IsNullOrEmpty(rCustomer.Zip) Then deliveryAddress.Append(rCustomer.Zip)
                    sDeliveryAddress = deliveryAddress.ToString()
                    deliveryAddress = Nothing

                    ' Each subitem is named with the same resource string as its column caption.
                    With lv.SubItems.Add(rCustomer.City)
                        .Name = My.Resources.I18nFCustomerList.City
                    End With
                    With lv.SubItems.Add(rCustomer.Contact)
                        .Name = My.Resources.I18nFCustomerList.Contact
                    End With
                    With lv.SubItems.Add(rCustomer.Phone)
                        .Name = My.Resources.I18nFCustomerList.Phone
                    End With
                    With lv.SubItems.Add(rCustomer.EMailAddress)
                        .Name = My.Resources.I18nFCustomerList.EMail
                    End With
                    ' Trim removes any surrounding spaces that came from the individual parts.
                    With lv.SubItems.Add(Trim$(sDeliveryAddress))
                        .Name = My.Resources.I18nFCustomerList.Address
                    End With
                    With lv.SubItems.Add(rCustomer.EndCustomerID)
                        .Name = My.Resources.I18nFCustomerList.Customer
                    End With
                End If
            End If
        Next rCustomer
        lvCustomers.EndUpdate()
        lvCustomers.Sort()

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.RefreshListView(ieSearchBy)", ieSearchBy)
    End Sub

    ''' <summary>
    ''' Adds the row to the current selection without clearing other selected rows; an empty or
    ''' unknown key selects nothing, but the buttons are still refreshed.
    ''' </summary>
    Private Sub SelectCustomer(ByVal isCustKey As String)
        On Error GoTo EH

        If Not String.IsNullOrEmpty(isCustKey) Then
            With lvCustomers.Items
                If .ContainsKey(isCustKey) Then
                    .Item(isCustKey).Selected = True
                    .Item(isCustKey).EnsureVisible()
                End If
            End With
        End If

        RefreshButtons()

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.SelectCustomer(isCustKey)", isCustKey)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        On Error GoTo EH
        ' Setting Cancel before closing tells the caller that no customer was chosen.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.cmdClose_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo EH

        DeleteSelectedCustomers()

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.cmdDelete_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        On Error GoTo EH
        ' Editing needs exactly one selected row, matching the Edit button rule in RefreshButtons.
        If lvCustomers.SelectedItems.Count = 1 Then
            EditCustomer(lvCustomers.SelectedItems(0).Name)
        End If
        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.cmdEdit_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        On Error GoTo EH
        AddCustomer()
        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.cmdNew_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        On Error GoTo EH
        ' Only the first selected row is kept; with nothing selected the key is emptied so an
        ' earlier choice is not returned.
        If lvCustomers.SelectedItems.Count > 0 Then
            m_sSelectedCustomerKey = lvCustomers.SelectedItems(0).Name
        Else
            m_sSelectedCustomerKey = [String].Empty
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.cmdOK_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    Private Sub frmCustomerList_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        On Error GoTo EH
        Dim KeyAscii As Integer

        ' Asc of the Escape character is 27, the same as Keys.Escape, so pressing Escape closes
        ' the form.
        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = Keys.Escape Then
            Me.Close()
        End If

        ' The character is written back unchanged; code 0 marks the key as handled.
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            'Do Nothing
            e.Handled = True
        End If

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.Form_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    Private Sub frmCustomerList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo EH
        ' Set before RestoreFormUISettings selects the first row, so the selection handler does
        ' not check it.
        m_isLoading = True
        LoadStandardIcon(Me)

        ' This builds the columns and fills the list, so it must run before RefreshButtons reads
        ' the selection.
        RestoreFormUISettings()

        RefreshButtons()

        SelectAllContactsCheckBox.Text = My.Resources.I18nFCustomerList.SelectAllContacts
        ' The two keys added here are the ones ColumnClick uses to draw the sort arrow.
        lvCustomers.SmallImageList = New ImageList
        With lvCustomers.SmallImageList.Images
            .Add("SortAscending", My.Resources.SortAscending)
            .Add("SortDescending", My.Resources.SortDescending)
        End With

        With Me
            ' Edit mode turns on row check boxes and starts export disabled until a row is
            ' selected; Select mode hides import and export.
            Select Case meMode
                Case ECustomerListModes.Edit
                    .cmdOK.Visible = False
                    uxImportButton.Visible = True
                    uxExportButton.Enabled = False
                    lvCustomers.CheckBoxes = True
                Case ECustomerListModes.Select
                    .cmdOK.Visible = True
                    uxImportButton.Visible = False
                    uxExportButton.Visible = False
            End Select

            'Update our form if we are using an external address book
            If MyQuickQuoteContainerProperty.QQContainer.Settings.UseExternalAddressBook Then
                If mrCustomers.IsReadOnly Then
                    .Text &= My.Resources.I18nFCustomerList.ExternalAddressBookReadOnly
                Else
                    .Text &= My.Resources.I18nFCustomerList.ExternalAddressBook
                End If
            End If

            'If the Quote addressbook is read only then we cannot
            'update anything here
            If Me.mrCustomers.IsReadOnly Then
                'Both New or Delete buttons should be invisible now
                .cmdNew.Visible = False
                ' With a read-only collection, only the renamed View button remains for opening
                ' customers.
                .cmdDelete.Visible = False
                'consolidate the Edit button with the View button
                With .cmdEdit
                    .Visible = True
                    .Text = My.Resources.I18nFCustomerList.View
                End With
            Else
                .cmdNew.Visible = True
                .cmdEdit.Visible = True
                .cmdDelete.Visible = True
            End If
        End With
        m_isLoading = False
        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.Form_Load(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    Private Sub lvCustomers_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvCustomers.ItemSelectionChanged
        ' Although named Click, this runs on every selection change, including those made in code.
        Dim currentCheckedBoxCounter As Integer
        Dim item As ListViewItem

        If Not m_isLoading AndAlso Not Me.m_isSorting Then
            'Count how many are checked and then compare to the total count. If both same, then check the select all box.
            currentCheckedBoxCounter = 0
            ' Each selection change is copied onto the row's check box, which in turn raises
            ' ItemChecked.
            e.Item.Checked = e.Item.Selected
            For Each item In lvCustomers.Items
                If item.Checked Then
                    currentCheckedBoxCounter += 1
                End If
            Next
            ' During a select-all pass the header box is not touched, because it is the box
            ' driving the change.
            If Not m_checkingallboxes Then
                ' The header box is checked only when every row is checked, e.g. 5 of 5, and
                ' unchecked otherwise.
                If currentCheckedBoxCounter = lvCustomers.Items.Count Then
                    SelectAllContactsCheckBox.Checked = True
                Else
                    SelectAllContactsCheckBox.Checked = False
                End If
            End If
        End If

        ' Runs even during loading or sorting so the buttons always reflect the current selection.
        RefreshButtons()
    End Sub

    ''' <summary>
    ''' When the user checks an individual box, set the selected flag to be the same. However, when the user checks a box of the select all and then
    ''' ctrl clicks, the group gets broken up and subsequent clicking changes from the group which is supposed to have the same state.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvCustomers_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvCustomers.ItemChecked
        Dim currentCheckedBoxCounter As Integer
        Dim item As ListViewItem

        If Not m_isLoading AndAlso Not Me.m_isSorting Then
            ' Marks that a single row caused the change, so unchecking the header box below does
            ' not clear the other rows.
            m_singleBoxChecked = True
            ' While Shift is held the row's selection is left alone and the header box is not
            ' updated.
            If Not My.Computer.Keyboard.ShiftKeyDown Then
                e.Item.Selected = e.Item.Checked
                currentCheckedBoxCounter = 0
                For Each item In lvCustomers.Items
                    If item.Checked Then
                        currentCheckedBoxCounter += 1
                    End If
                Next

                'Guarding the listview clicks...
                If Not m_checkingallboxes Then
                    ' Example: with 5 rows all checked, unchecking one leaves 4 of 5, so the
                    ' header box is cleared while the other 4 rows stay checked because
                    ' m_singleBoxChecked is set.
                    If currentCheckedBoxCounter = lvCustomers.Items.Count Then
                        SelectAllContactsCheckBox.Checked = True
                    Else
                        SelectAllContactsCheckBox.Checked = False
                    End If
                End If
            End If
            m_singleBoxChecked = False
        End If
        RefreshButtons()
    End Sub

    ''' <summary>
    ''' Any header click flips the sort order, even when the column changes: ascending on Name, then
    ''' a City click, sorts City descending.
    ''' </summary>
    Private Sub lvCustomers_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvCustomers.ColumnClick
        'Flag indicating the sorting is in progress
        Try
            m_isSorting = True
            'Toggle the sort order
            Dim column As Integer = e.Column
            If lvCustomers.Sorting = SortOrder.Ascending Then
                lvCustomers.Sorting = SortOrder.Descending
            Else
                lvCustomers.Sorting = SortOrder.Ascending
            End If
            'Set the next column index and sort order and sort
            m_listViewComparer.ColumnIndexToSort = column
            ' The comparer sorts on the clicked column index with the list's new order.
            m_listViewComparer.SortOrder = lvCustomers.Sorting
            lvCustomers.Sort()

            'Set the new column header images
            'Iterate through all of the columns
            For Each header As ColumnHeader In lvCustomers.Columns
                'Set the default imageKey to empty string which corresponds to no image
                Dim imageKey As String = String.Empty

                'If the current column is the target column then we need to set the
                'image according to the sort order
                If header.Index = e.Column Then
                    ' Only the clicked column gets an arrow; every other header has its image
                    ' cleared below.
                    Select Case lvCustomers.Sorting
                        Case SortOrder.Ascending
                            imageKey = "SortAscending"
                        Case SortOrder.Descending
                            imageKey = "SortDescending"
                        Case Else
                            'No image is displayed
                            imageKey = String.Empty
                    End Select
                End If

                'Set the images on all columns with the imageKey or the default image key
                If Not String.IsNullOrEmpty(imageKey) Then
                    'Set the image for the current column
                    ControlFunctions.SetListViewColumnHeaderImage(header, lvCustomers.SmallImageList.Images.IndexOfKey(imageKey))
                Else
                    header.ImageKey = String.Empty
                End If
            Next

            'Re-render the list
            lvCustomers.Refresh()
        Catch ex As Exception
            ' Sort errors are logged through NLog instead of the shared error routines, and the
            ' form stays open.
            Dim logger As Logger = LogManager.GetCurrentClassLogger()
            logger.ErrorException("FCustomerList.lvCustomers.Columnclick", ex)
        End Try
        ' Reset after the Try block, so it is cleared even when the sort fails.
        m_isSorting = False
    End Sub

    Private Sub lvCustomers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCustomers.DoubleClick
        On Error GoTo EH
        ' Uses the focused row, which may differ from the selected rows.
        If lvCustomers.FocusedItem IsNot Nothing Then
            EditCustomer(lvCustomers.FocusedItem.Name)
        End If

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.lvCustomers_DoubleClick(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    Private Sub lvCustomers_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvCustomers.KeyPress
        On Error GoTo EH
        Dim KeyAscii As Integer
        Dim iCounter As ListViewItem

        KeyAscii = Asc(e.KeyChar)

        Select Case KeyAscii

            ' In Select mode, Enter takes the focused row's key and closes; with no focused row
            ' the previous key is kept.
            Case Keys.Enter
                Select Case meMode
                    Case ECustomerListModes.Edit
                        If lvCustomers.FocusedItem IsNot Nothing Then EditCustomer(lvCustomers.FocusedItem.Name)
                    Case ECustomerListModes.Select
                        If lvCustomers.FocusedItem IsNot Nothing Then m_sSelectedCustomerKey = lvCustomers.FocusedItem.Name
                        Me.Close()
                End Select

            ' Character code 1 is what Ctrl+A produces in a key press, so this selects every row;
            ' each selection also checks its row through ItemSelectionChanged.
            Case 1
                'Bind CTRL-A to select all
                For Each iCounter In lvCustomers.Items
                    iCounter.Selected = True
                    iCounter.EnsureVisible()
                Next
                RefreshButtons()
        End Select

        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            'Do Nothing
            e.Handled = True
        End If

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.lvCustomers_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    Private Sub lvCustomers_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvCustomers.KeyUp
        On Error GoTo EH
        Dim iTotalCount As Integer = 0
        Dim iSelectedCount As Integer = 0

        iTotalCount = lvCustomers.Items.Count
        For Each liCustomer As ListViewItem In lvCustomers.Items
            If liCustomer.Selected Then
                iSelectedCount += 1
            End If
        Next

        ' And binds tighter than Or, so in effect the buttons refresh when at least one row is
        ' selected and Shift or Control is held.
        If iTotalCount > 0 AndAlso iSelectedCount > 0 AndAlso (e.Shift Or e.Control Or e.Control And e.KeyCode = Keys.A) Then
            RefreshButtons()
        End If

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.lvCustomers_KeyUp(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    ''' <summary>
    ''' Enable or disable search controls according to user selection and populates
    ''' customer list based on search text.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub optSearchBy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSearchByCustomerNumber.CheckedChanged, optSearchByCustomerName.CheckedChanged
        On Error GoTo EH

        Dim rRadio As RadioButton

        ' Both radio buttons raise this event on a switch; only the one that became checked does
        ' any work.
        rRadio = CType(sender, RadioButton)

        If rRadio.Checked Then
            ' Clearing both boxes raises TextChanged, and because the Tag still holds the old text
            ' the list is rebuilt without a filter.
            txtSearchByCustomerName.Text = String.Empty
            txtSearchByCustomerNumber.Text = String.Empty

            ' The active search box gets a white background and the other is disabled and greyed.
            Select Case True
                Case sender Is optSearchByCustomerName
                    txtSearchByCustomerName.Enabled = True
                    txtSearchByCustomerName.BackColor = Color.White
                    txtSearchByCustomerNumber.Enabled = False
                    txtSearchByCustomerNumber.BackColor = SystemColors.Control
                Case sender Is optSearchByCustomerNumber
                    txtSearchByCustomerName.Enabled = False
                    txtSearchByCustomerName.BackColor = SystemColors.Control
                    txtSearchByCustomerNumber.Enabled = True
                    txtSearchByCustomerNumber.BackColor = Color.White
            End Select
        End If
        rRadio = Nothing

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.optSearchBy_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchByCustomerName.TextChanged, txtSearchByCustomerNumber.TextChanged
        On Error GoTo EH
        ' Blanking a whitespace-only box raises this event again; the static flag makes that inner
        ' call return at once.
        Static recursing As Boolean
        If recursing Then Return

        Dim ctl As TextBox

        ctl = CType(sender, TextBox)

        If String.IsNullOrEmpty(Trim$(ctl.Text)) Then
            recursing = True
            ctl.Text = String.Empty
            recursing = False
        End If
        ' The list is rebuilt only when the box has text or had text before (kept in Tag): "ab" to
        ' "" rebuilds and shows everyone, but "" to "" is skipped.
        If Not String.IsNullOrEmpty(ctl.Text) OrElse Not String.IsNullOrEmpty(CStr(ctl.Tag)) Then
            Select Case True
                Case sender Is txtSearchByCustomerName
                    RefreshListView(ECustomerSearchBy.Name)
                Case sender Is txtSearchByCustomerNumber
                    RefreshListView(ECustomerSearchBy.Number)
            End Select
        End If

        'Save new text in Tag for testing whether it's changed
        ctl.Tag = ctl.Text
        ctl = Nothing
        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.txtSearch_Change(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    ''' <summary>
    ''' Counts selected rows but returns 0 while a sort is in progress, because sorting raises
    ''' selection events mid-reorder.
    ''' </summary>
    Private Function GetCustSelectedCount() As Integer
        On Error GoTo EH

        Dim iCount As Integer
        iCount = 0
        If Not Me.m_isSorting Then
            For Each li As ListViewItem In lvCustomers.Items
                If li.Selected Then
                    iCount += 1
                End If
            Next
        End If
        Return iCount

EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.GetCustSelectedCount")
    End Function

    Private Sub DeselectAllCustomers()
        On Error GoTo EH
        ' Deselecting also unchecks each row through the ItemSelectionChanged handler.
        For Each li As ListViewItem In lvCustomers.Items
            li.Selected = False
        Next li

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.DeselectAllCustomers")
    End Sub

    ''' <summary>
    ''' Allows the user to select a file to import.
    ''' </summary>
    ''' <param name="sender">The object that invoked the click event</param>
    ''' <param name="e">The arguments from the click event</param>
    Private Sub uxImportButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxImportButton.Click
        On Error GoTo EH
        ImportContacts()
        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.uxImportButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    Private Sub ImportContacts()
        On Error GoTo EH
        Dim fileName As String = String.Empty

        With uxOpenFileDialog
            ' The dialog accepts only existing files, and a cancelled dialog leaves the name empty
            ' so nothing is imported.
            .CheckFileExists = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                fileName = .FileName
            End If
        End With

        If Not String.IsNullOrEmpty(fileName) Then
            ' The import form receives the live collection and adds to it directly; the list is
            ' rebuilt and cleared afterwards whatever the outcome.
            Using resultsForm As New FImportContacts(fileName, Me.mrCustomers)
                resultsForm.ShowDialog()
            End Using
            RefreshListView()
            DeselectAllCustomers()
        End If
        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.ImportContacts")
    End Sub

    ''' <summary>
    ''' Save listview column widths to QuickQuote.ini
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveFormUISettings()
        On Error GoTo EH
        Dim sFormName As String
        Dim iColumnLayout As Integer

        ' Nothing is saved for a form that is not visible.
        If Me.Visible Then
            With Me
                sFormName = .Name

                With MyQuickQuoteContainerProperty.QQContainer.Settings
                    'only save settings if the windowstate is normal. There is no sense saving
                    'it if its maximized or minimized.

                    If Me.WindowState <> FormWindowState.Minimized And Me.WindowState <> FormWindowState.Maximized Then
                        .WriteProgramSetting(sFormName, "Top", Me.Top.ToString())
                        .WriteProgramSetting(sFormName, "Left", Me.Left.ToString())
                        .WriteProgramSetting(sFormName, "Height", Me.Height.ToString())
                        .WriteProgramSetting(sFormName, "Width", Me.Width.ToString())
                    End If
                End With

                ' Every column's width is saved as LVColWidth followed by its index, which
                ' RestoreFormUISettings reads back.
                For iColumnLayout = 0 To Me.lvCustomers.Columns.Count - 1

                    MyQuickQuoteContainerProperty.QQContainer.Settings.WriteProgramSetting(sFormName, "LVColWidth" & iColumnLayout, Me.lvCustomers.Columns(iColumnLayout).Width.ToString())
                Next

            End With
        End If

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.SaveFormUISettings")
    End Sub

    ''' <summary>
    ''' Restores listview column widths from QuickQuote.ini
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RestoreFormUISettings()
        On Error GoTo EH
        Dim sFormName As String
        Dim iTop As Integer
        Dim iLeft As Integer
        Dim iHeight As Integer
        Dim iWidth As Integer

        With Me
            sFormName = .Name

            'Format form
            With MyQuickQuoteContainerProperty.QQContainer.Settings
                'Bypass if the owner is nothing.
                If Me.Owner Is Nothing Then Exit Sub

                iTop = .ReadProgramSetting(sFormName, "Top", 0)
                iLeft = .ReadProgramSetting(sFormName, "Left", 0)
                iHeight = .ReadProgramSetting(sFormName, "Height", 300)
                iWidth = .ReadProgramSetting(sFormName, "Width", 300)

                ' Ensure form height and width does not 
                ' force it off the visible screen area
                If iHeight < Me.MinimumSize.Height OrElse iHeight > My.Computer.Screen.WorkingArea.Height Then
                    iHeight = Me.MinimumSize.Height
                End If

                If iWidth < Me.MinimumSize.Width OrElse iWidth > My.Computer.Screen.WorkingArea.Width Then
                    iWidth = Me.MinimumSize.Width
                End If

                Me.SetBounds(iLeft, iTop, iWidth, iHeight)
                ' The form is centred if any edge falls outside the working area, or if it sits at
                ' 0,0, which is also where the default Top and Left place it.
                If Me.Top >= My.Computer.Screen.WorkingArea.Height _
                    OrElse Me.Top < My.Computer.Screen.WorkingArea.Top _
                    OrElse Me.Left >= My.Computer.Screen.WorkingArea.Width _
                    OrElse Me.Left < My.Computer.Screen.WorkingArea.Left _
                    OrElse Me.Right >= My.Computer.Screen.WorkingArea.Right _
                    OrElse Me.Bottom >= My.Computer.Screen.WorkingArea.Bottom _
                    OrElse (Me.Top = 0 AndAlso Me.Left = 0) Then
                    CenterForm(Me)
                End If

            End With

            ' Checking the name option fires optSearchBy_CheckedChanged, which enables the name
            ' box.
            optSearchByCustomerName.Checked = True

            With Me.lvCustomers
                .BorderStyle = BorderStyle.Fixed3D
                .View = View.Details
                .FullRowSelect = True

                With .Columns
                    ' Val reads the leading number of each saved width, and the defaults are used
                    ' when no value is stored; the insertion order must match the subitem order in
                    ' RefreshListView.
                    .Insert(0, "name", My.Resources.I18nFCustomerList.Name, CInt(Val(MyQuickQuoteContainerProperty.QQContainer.Settings.ReadProgramSetting(sFormName, "LVColWidth0", "180"))))
                    .Insert(1, "city", My.Resources.I18nFCustomerList.City, CInt(Val(MyQuickQuoteContainerProperty.QQContainer.Settings.ReadProgramSetting(sFormName, "LVColWidth1", "120"))))
                    .Insert(2, "contact", My.Resources.I18nFCustomerList.Contact, CInt(Val(MyQuickQuoteContainerProperty.QQContainer.Settings.ReadProgramSetting(sFormName, "LVColWidth2", "120"))))
                    .Insert(3, "phone", My.Resources.I18nFCustomerList.Phone, CInt(Val(MyQuickQuoteContainerProperty.QQContainer.Settings.ReadProgramSetting(sFormName, "LVColWidth3", "130"))))
                    .Insert(4, "email", My.Resources.I18nFCustomerList.EMail, CInt(Val(MyQuickQuoteContainerProperty.QQContainer.Settings.ReadProgramSetting(sFormName, "LVColWidth4", "180"))))
                    .Insert(5, "address", My.Resources.I18nFCustomerList.Address, CInt(Val(MyQuickQuoteContainerProperty.QQContainer.Settings.ReadProgramSetting(sFormName, "LVColWidth5", "500"))))
                    .Insert(6, "number", My.Resources.I18nFCustomerList.Customer, CInt(Val(MyQuickQuoteContainerProperty.QQContainer.Settings.ReadProgramSetting(sFormName, "LVColWidth6", "100"))))
                End With

            End With
            RefreshListView()

            ' Clears the selection and then selects only the first row; m_isLoading is still set,
            ' so that row is not checked.
            DeselectAllCustomers()

            With Me.lvCustomers
                If .Items.Count > 0 Then
                    .Items(0).Selected = True
                End If
            End With
        End With

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FItem.RestoreFormUISettings")
    End Sub

    ''' <summary>
    ''' Save form UI settings and reset cursor.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FCustomerList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo EH
        ' A close caused by the parent MDI form closing is cancelled; any other close saves the
        ' layout first.
        If e.CloseReason = CloseReason.MdiFormClosing Then
            e.Cancel = True
        Else
            SaveFormUISettings()
        End If

        Cursor.Current = Cursors.Default

        Exit Sub
EH:
        If ErrMustStop() Then Resume
        ErrorIn("FCustomerList.FormClosing(sender,e)", New Object() {sender, e}, EA_NORERAISE)
        HandleError(True)
    End Sub

    ''' <summary>
    ''' Handles the Export button click, passing all of the checked contacts to the contact list exporter.
    ''' </summary>
    Private Sub uxExportButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxExportButton.Click
        ' Only checked rows are exported, not merely selected ones; the export button is hidden in
        ' Select mode, where rows have no check boxes.
        Dim checkedCustomers = New List(Of ICustomer)
        ' Each checked row adds the customer stored under its key, which is the item's Name.
        For index = 0 To lvCustomers.Items.Count - 1
            If lvCustomers.Items(index).Checked Then
                checkedCustomers.Add(mrCustomers.Item(lvCustomers.Items(index).Name))
            End If
        Next
        UIManager.ContactListExporter.Export(checkedCustomers)
    End Sub

    Private Sub SelectAllContactsCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SelectAllContactsCheckBox.CheckedChanged
        Dim Checked As Boolean = SelectAllContactsCheckBox.Checked
        ' Nothing changes while Ctrl is held, although m_checkingallboxes is still reset below.
        If Not My.Computer.Keyboard.CtrlKeyDown Then
            For Each liCustomer As ListViewItem In lvCustomers.Items
                ' While checking all rows the flag stops the per-row handlers from resetting the
                ' header box halfway through the loop.
                If Checked Then
                    'This block should be evaluated if the user clicks the Select All checkbox in the header
                    m_checkingallboxes = True 'This turns off the listview click event because the individual details and the header are independent
                    liCustomer.Checked = True
                ElseIf Not Checked AndAlso Not m_singleBoxChecked Then 'This block should only be evaluated if the user unchecks an individual box not from selecting an CTRL+A or by clicking in the listview
                    'This code only deals with clicking the checkbox on every occurring item on the listview
                    liCustomer.Checked = False
                End If
            Next
        End If
        ' Cleared after the loop so later single-row changes update the header box again.
        m_checkingallboxes = False
    End Sub
End Class
