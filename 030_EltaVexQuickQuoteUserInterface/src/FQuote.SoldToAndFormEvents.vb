Imports System.ComponentModel
Imports CustomControls
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Enumerations

Partial Friend Class FQuote
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

#Region " Private Data "
    ' Note - this is the current one

    'quote name changed info... they typed a new name into the component at some point

    'for inhibiting certain binding behaviors on init load

#End Region

#Region " Controls "

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Leaves the current selection unchanged when no entry matches the enumeration text exactly.
    ''' </summary>
    Private Sub SelectBuildingTypeFromQuote()
        Dim index As Integer = uxBuildingTypeComboBox.FindStringExact(EnumerationFunctions.GetText(m_quote.QuoteProject.BuildingType))
        If index > -1 Then
            uxBuildingTypeComboBox.SelectedIndex = index
        End If
    End Sub

    ''' <summary>
    ''' Leaves the current selection unchanged when no entry matches the enumeration text exactly.
    ''' </summary>
    Private Sub SelectConstructionTypeFromQuote()
        Dim index As Integer = uxConstructionTypeComboBox.FindStringExact(EnumerationFunctions.GetText(m_quote.ConstructionType))
        If index > -1 Then
            uxConstructionTypeComboBox.SelectedIndex = index
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the typed or selected customer must not be applied to the quote. Text
    ''' that exactly matches the quote's sold-to name (case-sensitive) skips every check and returns
    ''' True. If the error handler falls through, the Boolean default False is returned.
    ''' </summary>
    Private Function SoldToCustomerNameIsValid() As Boolean
        On Error GoTo ErrorHandler

        Dim valid As Boolean = True
        Dim customerData As MyCustomerData = Nothing
        Dim customerName As String
        Dim customerIndex As Integer
        Dim customerNumber As String
        Dim customerListIndex As Integer

        ' did name change?
        If m_quote IsNot Nothing AndAlso uxSoldToCustomerNameComboBox.Text <> m_quote.SoldTo.Name Then
            customerIndex = uxSoldToCustomerNameComboBox.SelectedIndex
            customerName = uxSoldToCustomerNameComboBox.Text

            ' A typed name has no selected index, so an exact list match is looked up.
            ' customerData stays Nothing when nothing matches, and every later use is guarded by
            ' the index.
            If (customerIndex < 0) Then
                customerIndex = uxSoldToCustomerNameComboBox.FindStringExact(customerName)
            End If
            If (customerIndex >= 0) Then
                customerData = DirectCast(uxSoldToCustomerNameComboBox.Items(customerIndex), MyCustomerData)
            End If

            ' has the name changed?
            If String.Equals(customerName, m_quote.SoldTo.Name, StringComparison.OrdinalIgnoreCase) Then
                'maybe we already have a full entry - where you selected someone from the drop down.
                'now if the names are the same... and the item IDs are the same then dont update the quote
                'only update the quote when a name change is made.

                If customerIndex > -1 Then
                    ' Reached only when the text differs from the saved name by letter case alone,
                    ' e.g. "acme" against "ACME". With the same nonzero ItemID this returns False,
                    ' so the caller clears the box or cancels validation.
                    If m_quote.SoldTo.ItemID <> 0 AndAlso m_quote.SoldTo.ItemID = customerData.Customer.ItemID Then
                        'if both are the same - then get out of this situation - they aren't different
                        'do not update the quote since updating the quote causes the ItemID to be 0 in the quote - (bad)
                        valid = False
                    End If
                End If
            End If

            If valid Then
                If customerIndex >= 0 Then
                    ' ItemID is padded to eight digits, e.g. 42 becomes "#00000042".
                    customerNumber = $"#{customerData.Customer.ItemID.ToString("00000000")}"
                    If String.IsNullOrEmpty(m_quote.SoldTo.Name) Then
                        UpdateQuoteWithCustomerInfo(m_quote, customerName, customerNumber)
                        RefreshScreen()
                    ElseIf m_formLoaded AndAlso m_quote.SoldTo.ItemID <> customerData.Customer.ItemID Then
                        Dim message As String = QuoteFunctions.GetUIString(EQuoteMessages.ChangeCustomer, m_quote)
                        If CustomControls.TaskDialog.TaskDialog.Show(message, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, My.Resources.I18nFQuote.ChangeCustomer) = MsgBoxResult.Yes Then
                            UpdateQuoteWithCustomerInfo(m_quote, customerName, customerNumber)
                        Else
                            'reset screen to customer
                            If m_quote.SoldTo.ItemID <> 0 Then
                                ' The flag stops SelectCustomer from re-entering the selection
                                ' handler and running this validation again.
                                m_ignoreSoldToCustomerSelectedIndexChanged = True
                                SelectCustomer(m_quote.SoldTo.ItemID)
                                m_ignoreSoldToCustomerSelectedIndexChanged = False
                            Else 'there is no quote end-user - re-point the combo box
                                m_ignoreSoldToCustomerSelectedIndexChanged = True
                                customerListIndex = uxSoldToCustomerNameComboBox.FindStringExact(m_quote.SoldTo.Name)
                                uxSoldToCustomerNameComboBox.SelectedIndex = customerListIndex
                                m_ignoreSoldToCustomerSelectedIndexChanged = False
                            End If
                        End If
                        RefreshScreen()
                    End If
                Else
                    ' A name that matches no list entry is only accepted when the customer file
                    ' can be written.
                    If Not m_orderEngine.Customers.IsReadOnly Then
                        If Not String.Equals(m_quote.SoldTo.Name, customerName, StringComparison.Ordinal) Then
                            ' Was a customer name deleted?
                            If String.IsNullOrEmpty(customerName) Then
                                ' reset the quote's sold-to customer
                                m_quote.SoldTo.ItemID = 0
                                ' Deleting the name detaches the quote from its customer record
                                ' and marks it for saving.
                                m_quote.SoldTo.EndCustomerID = String.Empty
                                m_quote.Dirty = True

                                ' refresh the screen
                                RefreshScreen()
                            Else
                                ' Begin tmrSoldToNameValidation when not in read-only mode to prompt user to select customer from list in Add New Customer screen OR select 'Exit' to clear customer in quote
                                tmrSoldToNameValidation.Interval = 100
                                tmrSoldToNameValidation.Enabled = True
                            End If
                        End If
                    Else
                        ' customer files read only
                        CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFQuote.PleaseSelectACustomerFromTheList, MsgBoxStyle.Exclamation)
                        ' With read-only customer files a free-typed name is always rejected.
                        valid = False
                    End If
                End If
            End If
        End If
        ' customer updates quote date and project:
        If valid AndAlso m_cusNameChangedInfo Then
            ' Price versions are updated only after a name change flagged by the selection
            ' handler, and only when the customer was accepted.
            UpdatePriceVersions()
        End If
        Return valid
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.SoldToCustomerIsValid", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing) ' Do not translate
    End Function

#End Region

#Region " Base Form Overrides "

    Private Sub uxSoldToCustomerNameComboBox_LostFocus(sender As Object, e As EventArgs) Handles uxSoldToCustomerNameComboBox.LostFocus
        If String.IsNullOrEmpty(uxSoldToCustomerNameComboBox.Text) Then
            ' While header info was changed, an empty box leaves the quote's sold-to customer
            ' untouched.
            If m_quote IsNot Nothing AndAlso m_quote.SoldTo IsNot Nothing AndAlso Not m_headerChangedInfo Then
                m_quote.SoldTo.Clear()
            End If
        End If
        ' The label turns red only when a customer is required and the box is empty.
        If m_settings.RequireCustomerInformationOnQuotes Then
            If String.IsNullOrEmpty(uxSoldToCustomerNameComboBox.Text) Then
                uxSoldToCustomerNameLabel.ForeColor = Color.Red
                ToolTip1.SetToolTip(uxSoldToCustomerNameComboBox, My.Resources.I18nFQuote.ACustomerMustBeSelectedBeforeThisQuoteCanBeSaved)
            Else
                uxSoldToCustomerNameLabel.ForeColor = Color.Black
            End If
        End If
    End Sub

    Private Sub uxSoldToCustomerNameComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxSoldToCustomerNameComboBox.SelectedIndexChanged
        ' Exits before the error handler is armed, so programmatic selections do no work at all.
        If m_ignoreSoldToCustomerSelectedIndexChanged Then Exit Sub
        On Error GoTo ErrorHandler

        ' Sets the flag that lets SoldToCustomerNameIsValid update price versions.
        If (Not m_quote.SoldTo.Name.Equals(uxSoldToCustomerNameComboBox.Text)) Then
            m_cusNameChangedInfo = True
        End If
        ' Validate the combo box and reset to previous if necessary
        If Not SoldToCustomerNameIsValid() Then
            uxSoldToCustomerNameComboBox.Text = String.Empty
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.uxSoldToCustomerNameComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) ' Do not translate
        HandleError(True, Nothing)
    End Sub

    Private Sub uxSoldToCustomerNameComboBox_Validating(sender As Object, e As CancelEventArgs) Handles uxSoldToCustomerNameComboBox.Validating
        On Error GoTo ErrorHandler

        ' Name empty?
        If String.IsNullOrEmpty(uxSoldToCustomerNameComboBox.Text) AndAlso Not m_headerChangedInfo Then
            ' With an empty box, Contains is True only for an empty saved name, so Clear runs only
            ' while the quote still holds a non-empty name.
            If m_quote IsNot Nothing AndAlso m_quote.SoldTo IsNot Nothing AndAlso m_quote.SoldTo.Name IsNot Nothing AndAlso Not uxSoldToCustomerNameComboBox.Text.Contains(m_quote.SoldTo.Name) Then
                m_quote.SoldTo.Clear()
            End If
            ' An empty name returns without validation, so an empty box never keeps focus.
            uxSoldToContactTextBox.Text = String.Empty
            uxSoldToPhoneTextBox.Text = String.Empty

            Exit Sub
        End If
        ' Cancelling keeps focus in the combo box until a valid customer is given.
        e.Cancel = Not SoldToCustomerNameIsValid()
        ' The header flag is reset only after a non-empty name has been validated.
        m_headerChangedInfo = False

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.uxSoldToCustomerNameComboBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) ' Do not translate
        HandleError(True, Nothing)
    End Sub

    Private Sub uxSoldToCustomerLookupButton_Click(sender As Object, e As EventArgs) Handles uxSoldToCustomerLookupButton.Click
        On Error GoTo ErrorHandler

        Using form As New FCustomerList
            With form
                .InitializeObject(FCustomerList.ECustomerListModes.Select)
                If .ShowDialog(Me) = DialogResult.OK Then
                    If .SelectedCustomer IsNot Nothing Then
                        ' UPDATE MAIN FORM WITH CUSTOMER CHOICE

                        m_ignoreSoldToCustomerSelectedIndexChanged = True
                        UpdateQuoteWithCustomerInfo(m_quote, .SelectedCustomer.Name, .SelectedCustomer.Key)
                        m_ignoreSoldToCustomerSelectedIndexChanged = False

                        ' refresh the form
                        RefreshScreen()
                    End If
                End If
            End With
        End Using
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.uxSoldToCustomerLookupButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) ' Do not translate
        HandleError(True, Nothing)
    End Sub

    Private Sub uxOkButton_Click(sender As Object, e As System.EventArgs) Handles uxOkButton.Click
        On Error GoTo ErrorHandler

        Cursor = Cursors.WaitCursor
        ' The form closes only after a successful save. Closing raises FormClosing, which saves
        ' the quote again before unlocking it.
        If TrySaveThisQuote() Then
            DialogResult = DialogResult.OK
            Me.Close()
        End If

        Cursor = Cursors.Default
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) ' Do not translate
        HandleError(True, Nothing)
        Cursor = Cursors.Default
    End Sub


#End Region

#Region " Form Events "
    Private Sub FQuote_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        On Error GoTo ErrorHandler

        SetWindowCaption()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.Activated(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) ' Do not translate
        HandleError(True, Nothing)
    End Sub

    Private Sub FQuote_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        On Error GoTo ErrorHandler

        Dim productCode As String
        Dim index As Integer
        Select Case True
            Case e.Alt AndAlso e.KeyCode = Keys.Enter
                If uxItemPropertiesMenuItem.Enabled Then EditItemProperties()
                e.Handled = True
            Case e.Alt AndAlso e.KeyCode >= Keys.D0 AndAlso e.KeyCode <= Keys.D9
                productCode = String.Empty

                ' Maps Alt+1..Alt+9 to drop-down index 0..8 and Alt+0 to 9, so Alt+3 adds
                ' the product of the third item.
                index = CInt(e.KeyCode - Keys.D1)
                If index < 0 Then index = 9

                ' The list needs index + 1 items for the index to exist, e.g. 4 items for index 3.
                If (uxItemNewMenuItem.DropDownItems.Count >= index + 1) Then
                    productCode = CStr(uxItemNewMenuItem.DropDownItems(index).Tag)
                End If
                ' An item with an empty Tag adds nothing, and the key is left unhandled so it
                ' still reaches the focused control.
                If (Not String.IsNullOrEmpty(productCode)) Then

                    AddNewLineItem(productCode)

                    ' mark as handled so the key alone won't get to a control
                    e.Handled = True

                End If
        End Select

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.Form_KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) ' Do not translate
        HandleError(True, Nothing)
    End Sub

    Private Sub FQuote_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        Dim loadingResult As Boolean = False

        ' Stays False if an error interrupts Load, because the handler never sets it.
        InitialLoadCompleted = False

        ' LOAD THE SMALL ICON SET INTO OUR IMAGE LIST
        For Each catalog As ICatalog In m_catalogManager.Catalogs
            If catalog.SmallIcon IsNot Nothing Then
                ' Icons are keyed by CatalogID text, and catalogs without one get the default icon
                ' so every key exists.
                ilsCatalogIcons.Images.Add(catalog.CatalogConfig.CatalogID.ToString, catalog.SmallIcon)
            Else
                'use the default QuickQuote default icon
                ilsCatalogIcons.Images.Add(catalog.CatalogConfig.CatalogID.ToString, My.Resources.QuickQuoteIcon)
            End If
        Next

        uxLineItemsListView.SmallImageList = ilsCatalogIcons

        'Set the listview columns tag so i know the original width. (qq_change)
        For Each myColumn As ColumnHeader In uxLineItemsListView.Columns
            ' The original width is stored as text in Tag.
            myColumn.Tag = myColumn.Width.ToString()
        Next

        RefreshListAndNetPriceVisible()

        ' RESTORE SIZE & STATE OF FORM
        RestoreFormUISettings()

        ' CREATE CATALOG-SPECIFIC MENUS AND TOOLSTRIP

        CreateCatalogMenus()
        ' m_activeCatalog must be set before Load runs.
        SelectNewActiveCatalog(m_activeCatalog.CatalogConfig.CatalogID)

        ' LOAD SALESMAN COMBO
        With uxSalesmanComboBox
            .BeginUpdate()
            .Items.Clear()
            For salesmanIndex As Integer = 0 To m_orderEngine.Salesmen.Count - 1
                .Items.Add(New MySalesmanData(m_orderEngine.Salesmen(salesmanIndex), salesmanIndex))
            Next
            ' Text is set after the single-item preselect, so the quote's saved salesman name
            ' wins.
            If .Items.Count = 1 Then
                .SelectedIndex = 0
            End If
            .Text = m_quote.SalesmanName
            SetComboBoxDropDownWidth(uxSalesmanComboBox)
            .EndUpdate()
        End With

        ' Populate Customer Combo
        PopulateSoldToCustomerComboBox()

        ' ADDITIONAL ENVIRONMENT SETTINGS FOR INTERNAL USE...
        ' allow item properties shortcut handles like Euro systems for internal use...
        uxItemPropertiesMenuItem.ShortcutKeys = Keys.Alt Or Keys.Enter

        ' The menu text is a format string with placeholders for the company short name and the
        ' product name.
        uxHelpAboutMenuItem.Text = String.Format(uxHelpAboutMenuItem.Text, QQContainer.Configuration.CompanyShortName, m_activeCatalog.CatalogConfig.ProductName)

        uxSoldToContactTextBox.MaxLength = 40

        'Initialize the help menus
        If Not HelpFunctions.ShowHelp(Me, -1) Then
            uxHelpContentsMenuItem.Visible = False
            uxHelpSearchMenuItem.Visible = False
            uxHelpSeparator1.Visible = False
            uxToolBarHelpButton.Visible = False
        End If
        'the release note button will show up IF the release file is found.
        If Not ConfigureReleaseNotesMenu(uxHelpReleaseNotesMenuItem) Then
            uxHelpReleaseNotesMenuItem.Visible = False
            uxHelpSeparator2.Visible = False
        End If

        ' LOAD TOOLBARS, IMAGELISTS
        InitializeToolBars()

        'Load the form icon
        LoadStandardIcon(Me)

        'set the max lengths after the polling.
        uxSoldToCustomerNameComboBox.MaxLength = 40

        ' Images read back from an ImageList are copies, so the button keeps its bitmap after the
        ' list is disposed. The list is only used to apply 24-bit depth, 16x16 size and magenta
        ' transparency to the resource.
        Using buttonImageList As New ImageList
            buttonImageList.ColorDepth = ColorDepth.Depth24Bit
            buttonImageList.ImageSize = New Size(16, 16)
            buttonImageList.TransparentColor = Color.Magenta
            buttonImageList.Images.Add(My.Resources.Magnify_16x16_8Bit)
            uxSoldToCustomerLookupButton.Image = buttonImageList.Images(0)
        End Using

        ' Read-only customer files also disable phone entry and the discounts view.
        If m_orderEngine.Customers.IsReadOnly Then
            ' Can't add customers, turn off input to customer fields:
            uxSoldToPhoneTextBox.BackColor = SystemColors.Control
            uxSoldToPhoneTextBox.Enabled = False
            uxViewDiscountsMenuItem.Enabled = False
        End If

        RefreshLineItems(Nothing, True)   'we will not select the last item so that we can just show the listview and quote info for the existing quote

        RefreshScreen()

        'set the tooltips here
        uxToolBarPrintButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.ToolStripPriceCalcSettings, m_quote)
        uxToolBarPreviewButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.ToolStripOrderPreview, m_quote)
        uxToolBarHeaderButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.ToolStripOrderHeader, m_quote)
        uxToolBarDiscountsButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.ToolStripDiscountPreview, m_quote)
        uxToolBarExportButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.ToolStripExportOptions, m_quote)

        'if we are dealing with an online async'ed customer that has an enduser, we can look up the value for their order.
        If m_quote.IsQuote Then
            'only enable any locator for leads - not for orders.
            uxViewOrderStatusMenuItem.Enabled = (Not String.IsNullOrEmpty(m_quote.SoldTo.EndCustomerID) AndAlso String.Equals(m_settings.CustNum, CurrentCustomerNumber.SALES, StringComparison.OrdinalIgnoreCase))
        Else
            uxViewOrderStatusMenuItem.Enabled = True
        End If

        ' The toolbar button mirrors the menu item.
        uxToolBarStatusButton.Enabled = uxViewOrderStatusMenuItem.Enabled

        'initialize the timer here.
        m_listViewScrollTimer = New Timer()
        ' Created disabled; it runs only once something else enables it.
        m_listViewScrollTimer.Interval = 100
        m_listViewScrollTimer.Enabled = False

        'fire off sorting of the product list or catalog list after form loads.
        m_postFormLoadTimer = New Timer()
        ' A 1 ms timer runs its first tick after Load returns and the form is shown.
        m_postFormLoadTimer.Interval = 1
        m_postFormLoadTimer.Enabled = True

        'the m_postFormLoadTimer also triggers the m_listvieweScrollTimer so we don't have to check for both.
        'the if isNqewQuote case only happens once per invocation of quotation system

        If m_isNewQuote Then
            'set the initial focus to the customer name.
            uxSoldToCustomerNameComboBox.Focus()
        Else
            'set the initial focus to the lisview or iterator
            'we can't set both because it "flashes" the iterator then focuses on the highlighted item in the listview.
            uxLineItemsListView.Focus()
        End If

        InitialLoadCompleted = True

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) ' Do not translate
        HandleError(True, Nothing)
    End Sub

    Private Sub FQuote_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo ErrorHandler

        ' Abort closes without saving or unlocking, but the cleanup below still runs.
        If DialogResult = Windows.Forms.DialogResult.Abort Then
            e.Cancel = False
        ElseIf e.CloseReason = CloseReason.MdiFormClosing Then
            ' form will be closed when logging on as a different user has been successful
            e.Cancel = True
        ElseIf (m_quote Is Nothing) Then
            e.Cancel = False
        Else
            Dim ok As Boolean = True
            ' Only an empty quote that is marked in use asks about saving. Any answer but Yes
            ' deletes it and skips the save and unlock.
            If m_quote.Details.Count = 0 AndAlso Not String.IsNullOrEmpty(m_quote.InUseBy) Then
                Dim saveDialogBoxResult As Integer = CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFQuote.WouldYouLikeToSaveThisQuote, vbYesNo Or vbDefaultButton2, My.Application.Info.Title)
                If saveDialogBoxResult <> vbYes Then
                    ok = False
                    'remove this blank quote from our db.
                    m_orderEngine.Quotes.Remove(m_quote.QuoteNumber, m_settings.UserName)
                    m_quote = Nothing
                End If
            End If
            ' Determine if we need to save the current quote
            If ok Then
                ' Save the current quote.
                If Not TrySaveThisQuote() Then
                    ' A failed save keeps the form open, and the quote stays locked.
                    e.Cancel = True
                Else
                    'we need to unlock the one that was previously locked.
                    m_orderEngine.Quotes.UnlockQuote(m_quote.QuoteNumber, m_settings.UserName)
                End If
            End If
        End If

        If (Not e.Cancel) Then
            ' Perform normal form unload cleanup tasks

            Cursor = Cursors.WaitCursor

            ' SAVE SIZE & STATE OF FORM
            SaveFormUISettings()

            ' Release all of our listview items
            For Each entry As KeyValuePair(Of IDetail, ILineItem) In m_lineItems
                ' This form owns the line items, so they are disposed here and the map is emptied.
                If entry.Value IsNot Nothing Then entry.Value.Dispose()
            Next entry
            m_lineItems.Clear()


            'clear the catalog cache if we have reached the cache size limit.

            'get the memory used by this application.
            Dim currentProcess As Process = Process.GetCurrentProcess()
            Dim physicalMemorySizeMB As Long = 0
            ' Working set is in bytes, e.g. 1,073,741,824 bytes gives 1024 MB. This is compared
            ' with CacheSize in MB.
            If currentProcess IsNot Nothing Then physicalMemorySizeMB = CLng(currentProcess.WorkingSet64 / 1048576)
            If currentProcess IsNot Nothing Then currentProcess.Dispose()
            ' Clears the caches of every catalog, not only the active one.
            If physicalMemorySizeMB > QQContainer.Settings.CacheSize Then
                For Each catalog As ICatalog In QQContainer.CatalogManager.Catalogs
                    catalog.CacheManager.ClearCache()
                Next
            End If


            Cursor = Cursors.Default

        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuote.FormClosing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
        Cursor = Cursors.Default
    End Sub

#End Region

End Class
