Imports System.ComponentModel
Imports System.Configuration
Imports EltaVex.CatalogManager
Imports EltaVex.QuickQuote.DataContainers.Billing
Imports EltaVex.QuickQuote.Logging
Imports EltaVex.QuickQuote.Presenters.Contracts
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.UserInterface
Imports QUT = EltaVex.QuickQuote.UIManager.QuoteUserTypeBeltevexImplementation
Imports IGAM = EltaVex.QuickQuote.UIManager.IGAMBeltevexImplementation
Imports OQ = EltaVex.QuickQuote.UIManager.OrderQualityBeltevexImplementation
Imports QQ = EltaVex.QuickQuote.UIManager.OQQuoteQualityBeltevexMultiLevel

Partial Class FQuote
    Inherits Form
    Implements IMdiChildToolStrip

#Region "Methods - Refresh"

    ''' <summary>
    ''' Makes the various calls needed to update the form when first displayed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshScreen()
        Try
            ' Everything inside this block needs a quote. The installation materials button
            ' below is set even when m_quote is Nothing.
            If m_quote IsNot Nothing Then
                SetWindowCaption()

                'set building type combo
                SelectBuildingTypeFromQuote()

                'set constuction type
                SelectConstructionTypeFromQuote()

                '2.11.077-

                QuoteFunctions.WeightedAverageCalculation(m_quote)
                ' Both averages come from the WeightedAverageCalculation call just above. A
                ' value of zero or less shows an empty box instead of "0.00"; 1.234 shows as
                ' "1.23".
                If m_quote.WeightedAvguFactor > 0 Then
                    UFactorAverageWeight.Text = m_quote.WeightedAvguFactor.ToString("0.00")
                Else
                    UFactorAverageWeight.Text = String.Empty
                End If

                If m_quote.WeightedAvgShgc > 0 Then
                    SHGCWeightedAverage.Text = m_quote.WeightedAvgShgc.ToString("0.00")
                Else
                    SHGCWeightedAverage.Text = String.Empty
                End If

                '2.11.077+

                'calculate list total of line items
                Dim listTotal As Double = 0.0
                ' Mull sublines are left out of the list total. Example: lines of 100 x 2 and
                ' 50 x 1, with a mull subline of 30 x 1, give 250, and the custom colour
                ' charge total is then added.
                For Each lineItem As Interfaces.OrderEngine.IDetail In m_quote.Details
                    If Not lineItem.IsMullSubline Then
                        listTotal += lineItem.BaseListPrice * lineItem.Quantity
                    End If
                Next
                'include colour charges (custom colour surcharge)
                listTotal += m_quote.CustomColourChargeTotal

                ' The read-only look is reset on each refresh, whatever colour the box had
                ' before.
                With uxListTotalTextBox
                    .BackColor = System.Drawing.SystemColors.Control
                    .Text = ConvertToCurrency(listTotal)
                End With

                With uxNetTotalTextBox
                    .Text = ConvertToCurrency(m_quote.NetTotal)
                    .BackColor = System.Drawing.SystemColors.Control
                End With

                'all replacement orders show payment 
                If (m_quote.IsReplacementOrder) Then
                    'for replacement order show Payment
                    If m_quote.Payments.DepositAmount > 0 Then
                        uxDepositAmountLabel.Text = My.Resources.I18nFQuote.Payment
                        uxDepositAmountTextBox.Text = ConvertToCurrency(m_quote.Payments.DepositAmount)
                    ElseIf m_quote.StoreDeposit > 0 Then
                        uxDepositAmountLabel.Text = My.Resources.I18nFQuote.StoreDeposit
                        uxDepositAmountTextBox.Text = ConvertToCurrency(m_quote.StoreDeposit)
                    Else
                        uxDepositAmountLabel.Text = My.Resources.I18nFQuote.DepositAmt
                        uxDepositAmountTextBox.Text = String.Empty
                    End If
                End If

                '2.32.600s
                'quote project
                uxProjectTextBox.Text = m_quote.Project
                ' The project id comes from QuoteProject, while the project text comes from
                ' the quote itself.
                uxProjectIdTextBox.Text = m_quote.QuoteProject.ProjectId
                '2.32.600e

                'set PO number, Reference or Project box
                uxPoNumberTextBox.Text = m_quote.CustomerPO
                uxReferenceTextBox.Text = m_quote.Reference

                'set "sold to" customer info
                Dim soldToCustomer As Interfaces.OrderEngine.ICustomer = m_quote.SoldTo
                ' A nonzero ItemID that is not found in the combo list is set back to 0 on
                ' soldToCustomer, so it is treated like a one-time customer.
                If soldToCustomer.ItemID <> 0 Then
                    'compile the list of customers, only if we've quote with one-time customer
                    PopulateSoldToCustomerComboBox()

                    'set dropdown to item, if it exists in the list; reset customer id to zero if it doesn't
                    SelectCustomer(soldToCustomer.ItemID)
                    If uxSoldToCustomerNameComboBox.SelectedIndex = -1 Then
                        soldToCustomer.ItemID = 0
                    End If
                Else
                    uxSoldToCustomerNameComboBox.Text = soldToCustomer.Name
                End If

                'if customer name is not in list, display custom text
                If uxSoldToCustomerNameComboBox.SelectedIndex = -1 Then
                    uxSoldToCustomerNameComboBox.Text = soldToCustomer.Name
                End If

                uxSoldToContactTextBox.Text = soldToCustomer.Contact
                uxSoldToPhoneTextBox.Text = soldToCustomer.Phone

                soldToCustomer = Nothing

                'enable/disable items on some interface controls
                CheckItemMenu()
                CheckQuoteMenu()
                CheckToolsMenu()

                'check or uncheck the comments icon
                SetCommentsIcon(m_quote)
                'check or uncheck the notes icon
                SetNotesIcon(m_quote)

                'read/write discount permissions
                uxToolBarDiscountsButton.Enabled = (Not m_orderEngine.Customers.IsReadOnly)

                'read only permission to always have access to the comments?
                uxToolBarCommentsButton.Enabled = True
            End If

            '2.11.061s "(Installation Materials)
            'set status of installation materials button
            Select Case InstallationMaterialsProcessor.GetInstallationMaterialStatus(m_quote, m_lineItems)
                ' Only these four states change the button; any other status leaves its
                ' enabled state and colour as they were.
                Case InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasNoInstMat_NoUpdateNeeded,
                     InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_NoUpdateNeeded
                    uxInstallationMaterialsButton.Enabled = False
                    uxInstallationMaterialsButton.BackColor = System.Drawing.SystemColors.Control
                    uxInstallationMaterialsButton.UseVisualStyleBackColor = True
                Case InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasNoInstMat_UpdateNeeded,
                     InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_UpdateNeeded
                    uxInstallationMaterialsButton.Enabled = True
                    uxInstallationMaterialsButton.BackColor = System.Drawing.Color.Lime
            End Select

            'display the installation materials button only if required
            'Order to maintain sequence: Call ButtonCaption before setting Visible 
            uxInstallationMaterialsButton.Text = InstallationMaterialsProcessor.ButtonCaption(m_quote)
            ' An empty caption hides the button, so the caption decides whether the button is
            ' visible at all.
            uxInstallationMaterialsButton.Visible = (Not String.IsNullOrEmpty(uxInstallationMaterialsButton.Text))
            '2.11.061e

        Catch ex As Exception
            ' The error is logged and a message is shown. It is not rethrown, so the caller
            ' continues with a partly refreshed screen.
            m_logger.ErrorException("FQuote.RefreshScreen(), Quote Number is " & If(m_quote Is Nothing, String.Empty, m_quote.QuoteNumber), ex)
            MessageBox.Show("Quick Quote having difficulty to open the Quote, please contact Quick Quote support",
                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Public Sub RefreshListAndNetPriceVisible()
        'manage visibility for list and net prices on interface
        uxListTotalLabel.Visible = m_settings.ShowListAndNetPricesOnQuote
        uxListTotalTextBox.Visible = m_settings.ShowListAndNetPricesOnQuote
        uxNetTotalLabel.Visible = m_settings.ShowListAndNetPricesOnQuote
        uxNetTotalTextBox.Visible = m_settings.ShowListAndNetPricesOnQuote
    End Sub

    ''' <summary>
    ''' Update status bar with active catalog, output counts, etc
    ''' </summary>
    Private Sub RefreshStatusBar()
        ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise
        ' the error goes to ErrorIn and the method ends.
        On Error GoTo ErrorHandler

        Dim netTotalAmount As Double
        Dim catguid As Guid

        'set status for line item count
        Dim lineItemCount As Integer
        ' Both stay empty when there is no quote or no details, and the count of 0 then shows
        ' the "no line items" text.
        Dim unitQuantity As String = String.Empty

        If m_quote Is Nothing Then
            lineItemCount = 0
            unitQuantity = String.Empty
        ElseIf m_quote.Details Is Nothing Then
            lineItemCount = 0
            unitQuantity = String.Empty
        Else
            lineItemCount = 0
            'need to count all line items, including parent lines; not children lines
            For Each lineItem As Interfaces.OrderEngine.IDetail In m_quote.Details
                ' Only top-level lines are counted; child lines are not. Example: one parent
                ' with two children plus one standalone line gives a count of 2.
                If lineItem.ParentLineNumber = 0 Then
                    lineItemCount += 1
                End If
            Next

            'calculate net total and update label
            netTotalAmount = m_quote.NetTotal
            ' The net total box is updated here as well as in RefreshScreen, so the status bar
            ' refresh alone keeps it current.
            uxNetTotalTextBox.Text = ConvertToCurrency(netTotalAmount)

            unitQuantity = GetUnitQuantity()
        End If

        'check if the quote has an active catalog
        Dim activeCatalogText As String
        If m_activeCatalog Is Nothing Then
            activeCatalogText = My.Resources.I18nFQuote.NoCatalogsAvailable
        ElseIf m_activeCatalog.Entities.Count = 1 Then
            activeCatalogText = m_activeCatalog.CatalogConfig.CatalogName
        Else
            'for CE the catalog version (settings entity) is shown at the status bar instead of the entity description
            'display catalog name with its entity name on the status bar
            If String.Equals(Me.m_quoteSettings.Entity, "CE", StringComparison.OrdinalIgnoreCase) Then

                ' For the CE entity the second part is the catalog settings entity, which is
                ' the catalog version, not the entity description.
                activeCatalogText = String.Format("{0} ({1})", m_activeCatalog.CatalogConfig.GetCatalogDisplayName(Me.m_quoteSettings.Entity), m_activeCatalog.CatalogSettings.Entity)
            Else

                activeCatalogText = String.Format("{0} ({1})", m_activeCatalog.CatalogConfig.GetCatalogDisplayName(Me.m_quoteSettings.Entity), m_activeCatalog.Entities(Me.m_quoteSettings.Entity).Description)
            End If
        End If
        uxCatalogNameLabel.Text = activeCatalogText

        '2.7.307s
        'check if the quote has a price version
        If m_activeCatalog IsNot Nothing Then catguid = m_activeCatalog.CatalogConfig.CatalogID
        Dim priceVersionText As String
        priceVersionText = String.Empty
        'get price version and look up the description
        'using the base product description fixes the currency converter display issue
        If m_quote IsNot Nothing AndAlso m_activeCatalog IsNot Nothing AndAlso m_quote.QuoteSettings.Contains(catguid) Then
            priceVersionText = getPriceVersionsDescription(catguid)
        End If
        If m_activeCatalog IsNot Nothing AndAlso String.IsNullOrEmpty(priceVersionText) Then
            'no price version from base product; revert to price version at the quoteSettings level
            If m_quote IsNot Nothing AndAlso m_quote.QuoteSettings.Contains(catguid) Then
                priceVersionText = m_quote.QuoteSettings(catguid).PriceVersion
            End If
            ' If no price version matches the code, priceVersionText keeps the raw version
            ' code, so the status bar shows the code instead of a description.
            For Each item As Interfaces.CatalogManager.IPriceVersion In m_activeCatalog.PriceVersions
                If String.Equals(item.VersionCode, priceVersionText, StringComparison.OrdinalIgnoreCase) Then

                    priceVersionText = item.Description
                    Exit For
                End If
            Next
        End If

        'inability to lookup the price version description; display a default value
        If String.IsNullOrEmpty(priceVersionText) Then
            priceVersionText = My.Resources.I18nFQuote.NoDescriptionAvailable
        End If

        uxPriceVersionLabel.Text = priceVersionText
        '2.7.307e


        'set line item count
        Dim formattedLineItemCount As String = String.Empty

        ' Zero and one use their own resource strings; larger counts fill NLineItems with the
        ' number.
        If lineItemCount = 0 Then
            formattedLineItemCount = My.Resources.I18nFQuote.NoLineItems
        ElseIf lineItemCount = 1 Then
            formattedLineItemCount = My.Resources.I18nFQuote.OneLineItem
        Else
            formattedLineItemCount = String.Format(My.Resources.I18nFQuote.NLineItems, lineItemCount)
        End If

        'format text and show on the status bar
        Dim createdDateText As String = If(m_quote Is Nothing, String.Empty, String.Format(My.Resources.I18nFQuote.Created_0_, GetFormattedDateString(m_quote.QuoteDate)))
        Dim modifiedDateText As String = If(m_quote Is Nothing, String.Empty, String.Format(My.Resources.I18nFQuote.Modified_0_, GetFormattedDateString(m_quote.ModifiedDate)))
        ' The first status text is always empty; the other parts are the created date,
        ' modified date, line count and unit quantity.
        RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs(String.Empty, createdDateText, modifiedDateText, formattedLineItemCount, unitQuantity))
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.RefreshStatusBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    'format date and time to show on quote status bar
    Private Function GetFormattedDateString(ByVal value As DateTime) As String
        ' The date uses the current culture's short date, then a 12-hour time without a
        ' leading zero, for example "3:05 PM".
        Return String.Format("{0} {1}", value.ToShortDateString, value.ToString("h:mm tt"))
    End Function

    ''' <summary>
    ''' Handle the FItem form being closed
    ''' </summary>
    ''' <param name="sender">Reference to object that raised the event</param>
    ''' <param name="e">Event arguments</param>
    ''' <remarks></remarks>
    Private Sub OnFItemFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        On Error GoTo ErrorHandler

        'make this form active again if it's not already
        If ParentForm IsNot Nothing AndAlso Not ParentForm.Visible Then
            ParentForm.Visible = True
        End If

        'refresh the line item list and the screen to reflect
        'any changes made in the FItem form
        RefreshLineItems(Nothing, True)
        RefreshScreen()

        'manage click state of items on certain interface controls
        CheckQuoteMenu()
        CheckItemMenu()
        CheckToolsMenu()

        If uxLineItemsListView IsNot Nothing Then
            uxLineItemsListView.Focus()
        End If

        'clear out all previous messages
        If m_userWarningMessages IsNot Nothing Then
            ' Warning messages collected while the item form was open are discarded, so the
            ' next item form starts with an empty list.
            m_userWarningMessages.Clear()
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnFItemFormClosed(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnFItemResize(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrorHandler

        Dim itemForm As Form = TryCast(sender, Form)
        If itemForm IsNot Nothing Then
            ' The parent form is hidden while the item form is minimized and shown again when
            ' it is restored or maximized.
            ParentForm.Visible = Not (itemForm.WindowState = FormWindowState.Minimized)
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnFItemResize(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnFItemShowUserWarning(ByVal sender As Object, ByVal e As FItem.ShowWarningMessageEventArgs)
        On Error GoTo ErrorHandler

        ' Setting Cancel to true tells FItem not to go on when CheckUserWarning returns False.
        e.Cancel = Not CheckUserWarning(e.WarningMessage)
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnFItemShowUserWarning(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Handle request to update the quote screen
    ''' </summary>
    ''' <param name="sender">Reference to object that raised the event</param>
    ''' <param name="e">Event arguments</param>
    ''' <remarks></remarks>
    Private Sub OnFItemRefreshQuoteScreen(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrorHandler

        'refresh the line item list and the screen
        RefreshLineItems(Nothing, True)
        RefreshScreen()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnFItemRefreshQuoteScreen(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Process double-click on a line item to show the form window
    ''' </summary>
    ''' <param name="sender">Reference to object that raised the event</param>
    ''' <param name="e">Event arguments</param>
    ''' <remarks></remarks>
    Private Sub uxLineItemsListView_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxLineItemsListView.DoubleClick
        On Error GoTo ErrorHandler

        DisplayCurrentlySelectedLineItem()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_DblClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Handle a change in the selected line item(s)
    ''' </summary>
    ''' <param name="sender">Reference to object that raised the event</param>
    ''' <param name="e">Event arguments</param>
    ''' <remarks></remarks>
    Private Sub uxLineItemsListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxLineItemsListView.SelectedIndexChanged
        On Error GoTo ErrorHandler

        'enable/disable items for the currently selected line item(s)
        CheckItemMenu()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Process key press on the list of line items
    ''' </summary>
    ''' <param name="sender">Reference to object that raised the event</param>
    ''' <param name="e">Event arguments</param>
    ''' <remarks></remarks>
    Private Sub uxLineItemsListView_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles uxLineItemsListView.KeyPress
        On Error GoTo ErrorHandler

        'handle command to select all items in the list
        Select Case Asc(e.KeyChar)
            ' Ctrl+A arrives in KeyPress as character code 1. Handled stops the key from being
            ' processed any further.
            Case 1  'ctrl+a
                Dim lvIndex As Integer
                For lvIndex = 0 To uxLineItemsListView.Items.Count - 1
                    Dim item As ListViewItem = uxLineItemsListView.Items(lvIndex)
                    item.Selected = True
                    ' EnsureVisible is called for each item, so the list ends up scrolled to
                    ' the last item.
                    item.EnsureVisible()
                    item = Nothing
                Next lvIndex
                e.Handled = True
        End Select
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Process key-up action against line items list
    ''' </summary>
    ''' <param name="sender">Reference to object that raised the event</param>
    ''' <param name="e">Event arguments</param>
    ''' <remarks></remarks>
    Private Sub uxLineItemsListView_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles uxLineItemsListView.KeyUp
        On Error GoTo ErrorHandler

        ' Every other key release, including Delete with nothing selected, refreshes the whole
        ' screen.
        If (e.KeyCode = Keys.Delete) AndAlso (uxLineItemsListView.SelectedItems.Count > 0) Then
            'delete selected items from list
            DeleteSelectedLineItems()
        Else
            'refresh the screen to reflect any added or removed items
            RefreshScreen()
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_KeyUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Process click on a catalog in the CATALOGS pop-up menu
    ''' </summary>
    ''' <param name="sender">Reference to object that raised the event</param>
    ''' <param name="e">Event arguments</param>
    ''' <remarks></remarks>
    Private Sub OnCatalogsItemClick(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrorHandler

        Dim menuItem As Guid = Guid.Empty
        If TypeOf (sender) Is ToolStripMenuItem Then
            menuItem = DirectCast(DirectCast(sender, ToolStripMenuItem).Tag, Guid)
        End If

        ' A menu item whose tag is not a Guid, or is Guid.Empty, is ignored.
        If menuItem <> Guid.Empty Then
            SelectNewActiveCatalog(menuItem)
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnCatalogsItemClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Handle click on NEW ITEM pop-up menu or tool-bar item.
    ''' Add a new line item when clicked for the specified product line.
    ''' </summary>
    ''' <param name="sender">Reference to object that raised the event</param>
    ''' <param name="e">Event arguments</param>
    ''' <remarks></remarks>
    Private Sub OnNewItemClick(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrorHandler

        Dim menuItemEntity As String = String.Empty
        If TypeOf (sender) Is ToolStripMenuItem Then
            'selected from pop-up menu
            menuItemEntity = CType(CType(sender, ToolStripMenuItem).Tag, String)
        ElseIf TypeOf (sender) Is ToolStripButton Then
            'selected from the tool bar
            menuItemEntity = CType(CType(sender, ToolStripButton).Tag, String)
        End If

        ' A menu item or button without an entity tag adds a non-JW item. Otherwise the tag
        ' names the entity for the new line.
        If String.IsNullOrEmpty(menuItemEntity) Then
            NewNonJWItem()
        Else
            AddNewLineItem(menuItemEntity)
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnNewItemClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnItemOpenClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemOpenMenuItem.Click, uxContextOpenMenuItem.Click, uxToolBarOpenButton.Click
        On Error GoTo ErrorHandler

        DisplayCurrentlySelectedLineItem()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemOpenClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnItemCloneClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemCloneMenuItem.Click, uxContextCloneMenuItem.Click, uxToolBarCloneButton.Click
        On Error GoTo ErrorHandler

        CloneCurrentlySelectedLineItem()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemCloneClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnItemCopyLineItemsClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemCopyLineItemsMenuItem.Click, uxContextCopyLineItemsMenuItem.Click
        On Error GoTo ErrorHandler

        'copy selected items
        CopySelectedLineItems()
        ' The item menu is checked again after copying, so its enabled items match the new
        ' copy state.
        CheckItemMenu()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemCopyLineItemsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnItemPasteLineItemsClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemPasteLineItemsMenuItem.Click, uxContextPasteLineItemsMenuItem.Click
        On Error GoTo ErrorHandler

        'paste copied items
        PasteLineItems()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemPasteLineItemsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnItemDeleteClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemDeleteMenuItem.Click, uxContextDeleteMenuItem.Click, uxToolBarDeleteButton.Click
        On Error GoTo ErrorHandler

        'delete the selected line items
        DeleteSelectedLineItems()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemDeleteClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnItemMoveDownClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemMoveDownMenuItem.Click, uxContextMoveLineItemDownMenuItem.Click
        On Error GoTo ErrorHandler

        ' Moving only runs with exactly one item selected; +1 moves it down one position and
        ' -1 moves it up one.
        If uxLineItemsListView.SelectedItems.Count = 1 Then
            'move the currently selected line item one position down in the quote
            MoveListItem(uxLineItemsListView.SelectedItems(0), +1)
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemMoveDownClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnItemMoveUpClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemMoveUpMenuItem.Click, uxContextMoveLineItemUpMenuItem.Click
        On Error GoTo ErrorHandler

        If uxLineItemsListView.SelectedItems.Count = 1 Then
            'move the currently selected line item one position up in the quote
            MoveListItem(uxLineItemsListView.SelectedItems(0), -1)
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemMoveUpClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnItemExportDxfClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemExportDxfMenuItem.Click, uxContextExportDxfMenuItem.Click
        On Error GoTo ErrorHandler

        Export_DXF()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemExportDxfClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnItemPrintClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemPrintMenuItem.Click, uxContextPrintMenuItem.Click
        On Error GoTo ErrorHandler

        PrintSelectedLineItem()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemPrintClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnItemPropertiesClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemPropertiesMenuItem.Click, uxContextPropertiesMenuItem.Click
        On Error GoTo ErrorHandler

        EditItemProperties()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemPropertiesClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnItemMenuClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxItemMenuItem.Click
        ' Menu item enabled states are worked out again each time the menu is opened, so they
        ' reflect the current selection.
        On Error GoTo ErrorHandler

        CheckItemMenu()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnItemMenuClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnQuoteMenuClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxQuoteMenuItem.Click
        On Error GoTo ErrorHandler

        CheckQuoteMenu()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnQuoteMenuClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnToolsMenuClick(ByVal sender As Object, ByVal e As EventArgs) Handles uxToolsMenuItem.Click
        On Error GoTo ErrorHandler

        CheckToolsMenu()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnToolsMenuClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

End Class
