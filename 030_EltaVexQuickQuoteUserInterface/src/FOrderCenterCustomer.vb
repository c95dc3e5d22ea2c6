' Lets the user choose the active order-center customer from the customer numbers the license
' offers. InitializeObject must run before the dialog is shown. It fills the list with items keyed
' "#" plus the customer number, selects the item matching the stored previous ID, and seeds the
' selection from the license's current customer. Selection events keep m_selectedOrderCtrCustomer
' in step with the list. OK or a double-click commits that number, records whether it changed,
' saves it as the previous ID and closes with OK; Cancel closes without touching the license or
' settings.
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager

Friend Class FOrderCenterCustomer
    Implements UIManager.IOrderCenterCustomerDialog

    ''' <summary>
    ''' Set only when a choice is committed: True when the committed number differs, ignoring case,
    ''' from the license's current customer number at that moment.
    ''' </summary>
    Private m_orderCtrCustomerChanged As Boolean
    Private m_caption As String
    ''' <summary>
    ''' Holds the bare customer number without the "#" key prefix; it is empty after a deselection,
    ''' which makes OK and double-click do nothing.
    ''' </summary>
    Private m_selectedOrderCtrCustomer As String
    Private m_title As String
    ''' <summary>
    ''' Both fields are read from the container when the form is constructed, so the container must
    ''' be ready before this form is created.
    ''' </summary>
    Private m_catalogManager As Interfaces.CatalogManager.ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    Private m_settings As Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings

    Public ReadOnly Property SelectedOrderCtrCustomer As String Implements UIManager.IOrderCenterCustomerDialog.SelectedOrderCtrCustomer
        Get
            Return m_selectedOrderCtrCustomer
        End Get
    End Property

    Public Property OrderCtrCustomerChanged As Boolean Implements UIManager.IOrderCenterCustomerDialog.OrderCtrCustomerChanged
        Get
            Return m_orderCtrCustomerChanged
        End Get
        Set(value As Boolean)
            m_orderCtrCustomerChanged = value
        End Set
    End Property

    Public Sub InitializeObject(title As String, caption As String) Implements UIManager.IOrderCenterCustomerDialog.InitializeObject
        On Error GoTo ErrorHandler
        'When initialized, set the current customer to the currently select one in the catalog manager
        m_selectedOrderCtrCustomer = m_catalogManager.License.CurrentCustomerNumber

        Dim customerList() As String = m_catalogManager.License.GetCustomerNumbers()

        Dim previousID As String = m_settings.ReadProgramSetting("SessionState", "OrderCenterCustomer.PreviousID")
        ' Prefixed the same way as the item keys below, so a stored "1234" becomes "#1234" and
        ' matches the item added for customer 1234.
        previousID = $"#{previousID}"

        Me.Text = title
        uxCaptionLabel.Text = caption
        uxCustomerListView.HeaderStyle = ColumnHeaderStyle.None
        uxCustomerListView.BorderStyle = BorderStyle.Fixed3D
        Dim itemDescription As String

        For Each customer As String In customerList
            itemDescription = m_catalogManager.License.Description(customer)
            ' Arguments are key, display text and image key; selecting an item here raises
            ' ItemSelectionChanged, which already updates the selected number.
            With uxCustomerListView.Items.Add($"#{customer}", $"{customer} - {itemDescription}", String.Empty)
                ' Ordinal comparison, so the stored ID must match the key's case exactly, unlike
                ' the case-insensitive comparison used when committing.
                If String.Equals(.Name, previousID, StringComparison.Ordinal) Then
                    .Selected = True
                End If
            End With
        Next

        ' Sorts by display text after selection has been applied, so the chosen item keeps its
        ' selection once it moves.
        uxCustomerListView.Sorting = SortOrder.Ascending
        uxCustomerListView.Sort()

        ' Only a single selected item replaces the license's current number; if the previous ID
        ' matched no item, the selection stays the license's current customer.
        If uxCustomerListView.SelectedItems IsNot Nothing AndAlso uxCustomerListView.SelectedItems.Count = 1 Then
            With uxCustomerListView.SelectedItems(0)
                ' Replace strips every "#" in the key, not only the leading one.
                m_selectedOrderCtrCustomer = Replace(.Name, "#", "")
                .EnsureVisible()
            End With
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.InitializeObject(title,caption)", New Object() {title, caption}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo ErrorHandler
        DialogResult = DialogResult.Cancel
        Me.Close()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
        On Error GoTo ErrorHandler
        ' With no customer chosen the dialog stays open and nothing is written.
        If Not String.IsNullOrEmpty(m_selectedOrderCtrCustomer) Then
            If String.Equals(m_catalogManager.License.CurrentCustomerNumber, m_selectedOrderCtrCustomer, StringComparison.OrdinalIgnoreCase) Then
                'The previously selected customer number is equal to the newly selected customer number.
                m_orderCtrCustomerChanged = False
            Else
                'The selected customer number is different. Let's set the new customer number and change the
                'Settings.CustNumber as well in case it gets changed during the session.
                m_orderCtrCustomerChanged = True
                m_catalogManager.License.CurrentCustomerNumber = m_selectedOrderCtrCustomer
                m_settings.CustNum = "SALES"
            End If
            ' Written whether or not the customer changed, so the next InitializeObject preselects
            ' this customer.
            m_settings.WriteProgramSetting("SessionState", "OrderCenterCustomer.PreviousID", m_selectedOrderCtrCustomer)
            DialogResult = DialogResult.OK
            Me.Close()
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Repeats the OK button's commit steps using the last selection rather than the item under the
    ''' cursor; keep the two handlers in step when changing either.
    ''' </summary>
    Private Sub uxCustomerListView_DoubleClick(sender As Object, e As EventArgs) Handles uxCustomerListView.DoubleClick
        On Error GoTo ErrorHandler
        If Not String.IsNullOrEmpty(m_selectedOrderCtrCustomer) Then
            If String.Equals(m_catalogManager.License.CurrentCustomerNumber, m_selectedOrderCtrCustomer, StringComparison.OrdinalIgnoreCase) Then
                'The previously selected customer number is equal to the newly selected customer number.
                m_orderCtrCustomerChanged = False
            Else
                'The selected customer number is different. Let's set the new customer number and change the
                'Settings.CustNumber as well in case it gets changed during the session.
                m_orderCtrCustomerChanged = True
                m_catalogManager.License.CurrentCustomerNumber = m_selectedOrderCtrCustomer
                m_settings.CustNum = "SALES"
            End If
            m_settings.WriteProgramSetting("SessionState", "OrderCenterCustomer.PreviousID", m_selectedOrderCtrCustomer)
            DialogResult = DialogResult.OK
            Me.Close()
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.uxCustomerListView_DoubleClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxCustomerListView_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles uxCustomerListView.ItemSelectionChanged
        On Error GoTo ErrorHandler
        ' Runs on deselection as well as selection: a selection takes the number from the item's
        ' key, and a deselection leaves no customer chosen.
        If e.IsSelected Then
            ' Reverses the "#" prefix added when the list was filled.
            m_selectedOrderCtrCustomer = Replace(e.Item.Name, "#", "")
        Else
            m_selectedOrderCtrCustomer = String.Empty
        End If
        ' Enabled even after a deselection; OK then does nothing because the selected number is
        ' empty.
        uxOkButton.Enabled = True
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.uxCustomerListView_ItemSelectionChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Function IOrderCenterCustomerDialog_ShowDialog() As DialogResult Implements UIManager.IOrderCenterCustomerDialog.ShowDialog
        On Error GoTo ErrorHandler
        ' Passing Nothing shows the dialog with no explicit owner; if an error is handled without
        ' resuming, the function falls through and returns DialogResult.None.
        Return ShowDialog(Nothing)
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.IOrderCenterCustomerDialog_ShowDialog", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub uxCustomerListView_Resize(sender As Object, e As EventArgs) Handles uxCustomerListView.Resize
        On Error GoTo ErrorHandler
        ' Keeps the single header-less column as wide as the list's client area, less one pixel,
        ' each time the list is resized.
        uxColumnHeader.Width = uxCustomerListView.ClientRectangle.Width - 1
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.uxCustomerListView_Resize(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

End Class
