' Handles the quote header form's control events. Checkbox, list, text and combo handlers copy
' user edits into form fields such as m_infoChanged and into the quote object m_quote, while
' m_loading and InitialLoadCompleted keep them from acting while the form is being filled.
' Keystroke filters restrict the numeric fields, the payment-type combo swaps the card and bank
' detail groups, and the markup tree writes edited discounts from uxMarkupControl back into
' m_discounts. Choosing a commercial building and construction type runs LoadAgreementProject,
' which checks the stored agreement settings, may show email, agreement and project-search dialogs
' in turn, and then writes the chosen project into m_quote and the project text boxes. Most
' procedures trap errors with On Error, retry the failing statement when HuntERR31.ErrMustStop is
' true, and otherwise report the procedure name and arguments.
Imports CustomControls.TaskDialog
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.CatalogManager
Imports EltaVex.QuickQuote.Core
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.QuickquoteAPI
Imports EltaVex.QuickQuote.QuoteState
Imports EltaVex.QuickQuote.UIManager

Partial Class FQuoteHeader
    Inherits System.Windows.Forms.Form

    Private Sub uxBillingAddressSameAsSoldToCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles uxBillingAddressSameAsSoldToCheckBox.CheckedChanged
        On Error GoTo ErrorHandler

        ' m_loading is checked so that setting the checkbox while the form is being populated does
        ' not mark the header as changed or overwrite the payment address.
        If Not m_loading Then
            m_infoChanged = True
            m_billingAddrSameAsSoldTo = uxBillingAddressSameAsSoldToCheckBox.Checked
            ' Only checking the box copies the sold-to address into the payment address;
            ' unchecking it leaves the payment address as it was.
            If m_billingAddrSameAsSoldTo Then SetPaymentAddress()
        End If

        Exit Sub

ErrorHandler:
        ' When ErrMustStop is true, Resume re-executes the statement that raised the error;
        ' otherwise the error is reported without re-raising (EA_NORERAISE) and then passed to
        ' HandleError.
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuoteHeader.uxBillingAddressSameAsSoldToCheckBox_CheckedChanged(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Both ship-to checkboxes share this handler, so they end up showing the same state.
    ''' </summary>
    Private Sub OnUseSoldToForShipToCheckBoxCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles uxUseSoldToForShipToCheckBox1.CheckedChanged, uxUseSoldToForShipToCheckBox2.CheckedChanged
        On Error GoTo ErrorHandler


        ' The Static flag keeps its value across calls and blocks the nested CheckedChanged events
        ' that fire when this handler sets both checkboxes below.
        Static inHandler As Boolean = False

        If Not m_loading Then
            If inHandler = False Then
                inHandler = True
                m_infoChanged = True
                ' The sender is whichever checkbox the user clicked, so its state becomes the
                ' shared setting.
                m_shipToSameAsSold = CType(sender, CheckBox).Checked

                If m_shipToSameAsSold Then
                    Dim reallyDoIt As Boolean = True
                    ' Confirmation is asked for only when a ship-to name is already filled in;
                    ' with an empty name nothing is replaced, so no prompt appears.
                    If Not String.IsNullOrEmpty(uxShipToNameComboBox.Text) Then
                        If MsgBoxResult.No =
                            DontShowThisMessageTaskDialog("ReplaceYourCurrentShipToInformation",
                                                          My.Resources.I18nFQuoteHeader.ThisWillReplaceYourCurrentShipToInformationAreYouSureYouWantToDoThis,
                                                          False,
                                                          My.Resources.I18nFQuoteHeader.ReplaceShipToInformation) Then

                            reallyDoIt = False
                        End If
                    End If

                    If reallyDoIt Then
                        EnableShipToControls(False)
                        SetShipToData()
                    Else
                        ' Declining the replacement turns the setting back off, and the sync below
                        ' then unchecks the box the user just checked.
                        m_shipToSameAsSold = False
                    End If
                Else
                    EnableShipToControls(True)
                End If


                ' Both boxes are set to the final value; the CheckedChanged events this raises
                ' return early because inHandler is still True.
                uxUseSoldToForShipToCheckBox1.Checked = m_shipToSameAsSold
                uxUseSoldToForShipToCheckBox2.Checked = m_shipToSameAsSold
                inHandler = False
            End If
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        ' The flag is also cleared on error; otherwise the static would stay True and every later
        ' click would be ignored.
        inHandler = False
        Const cProcName As String = "FQuoteHeader.OnUseSoldToForShipToCheckBoxCheckedChanged(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Details are shown only when exactly one row is selected; an empty or multiple selection
    ''' leaves the detail controls unchanged.
    ''' </summary>
    Private Sub uxChargeListView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxChargeListView.Click
        On Error GoTo ErrorHandler
        If uxChargeListView.SelectedItems IsNot Nothing AndAlso uxChargeListView.SelectedItems.Count = 1 Then
            DisplayAdditionalCharges(uxChargeListView.SelectedItems(0))
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuoteHeader.uxChargeListView_Click(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxChargeListView_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles uxChargeListView.KeyUp
        On Error GoTo ErrorHandler
        ' Arrow keys are handled on KeyUp because by then the list view has already moved the
        ' selection, so SelectedItems holds the new row.
        Select Case e.KeyCode
            Case Keys.Up, Keys.Down
                If uxChargeListView.SelectedItems IsNot Nothing AndAlso uxChargeListView.SelectedItems.Count = 1 Then
                    DisplayAdditionalCharges(uxChargeListView.SelectedItems(0))
                End If
        End Select
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuoteHeader.uxChargeListView_KeyUp(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Filters keystrokes for the amount fields: digits, backspace and the clipboard control
    ''' characters pass, and at most one decimal point is allowed.
    ''' </summary>
    Private Sub OnDecimalsOnlyTextBoxKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) _
        Handles uxChargeUserInputTextBox.KeyPress, uxCardDepositAmountTextBox.KeyPress, uxStoreDepositTextBox.KeyPress
        On Error GoTo ErrorHandler
        Dim lKeyCode As Integer = Asc(e.KeyChar)

        Select Case lKeyCode
            Case 8 ' backspace 
                ' do nothing
            Case 48 To 57 ' numbers 0 to 9 
                ' do nothing
            Case 24 ' cut with Ctrl+X
                ' do nothing
            Case 3 ' copy with Ctrl+C 
                ' do nothing
            Case 22 ' paste with Ctrl+V 
                ' do nothing
            Case 46 ' decimal point 
                ' InStr returns the 1-based position of an existing point, and any nonzero value
                ' counts as True. For example, with text "12.5" it returns 3 and the new point is
                ' rejected; with "125" it returns 0 and the point is accepted.
                If InStr(1, CType(sender, TextBox).Text, ".", CompareMethod.Text) Then lKeyCode = 0
            Case Else
                lKeyCode = 0
        End Select
        ' Rejected keys are replaced by Chr(0) and marked Handled, so the text box does not insert
        ' them.
        e.KeyChar = Chr(lKeyCode)
        If lKeyCode = 0 Then e.Handled = True
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuoteHeader.OnDecimalsOnlyTextBoxKeyPress(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Applies the same filter as the decimal handler but allows no decimal point, for fields that
    ''' take whole digits only.
    ''' </summary>
    Private Sub OnNumbersOnlyTextBoxKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) _
        Handles uxCardSecurityCodeTextBox.KeyPress, uxCardLast4DigitsTextBox.KeyPress, uxCheckNumberTextBox.KeyPress
        On Error GoTo ErrorHandler
        Dim lKeyCode As Integer = Asc(e.KeyChar)

        Select Case lKeyCode
            Case 8 ' backspace 
                ' do nothing
            Case 48 To 57 ' numbers 0 to 9 
                ' do nothing
            Case 24 ' cut with Ctrl+X
                ' do nothing
            Case 3 ' copy with Ctrl+C 
                ' do nothing
            Case 22 ' paste with Ctrl+V 
                ' do nothing
            Case Else
                lKeyCode = 0
        End Select
        e.KeyChar = Chr(lKeyCode)
        If lKeyCode = 0 Then e.Handled = True
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuoteHeader.OnNumbersOnlyTextBoxKeyPress(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxChargeUserInputTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles uxChargeUserInputTextBox.TextChanged
        On Error GoTo ErrorHandler

        ' Changes made while the input box is disabled are ignored, as are changes during loading.
        If Not m_loading AndAlso uxChargeUserInputTextBox.Enabled Then
            m_infoChanged = True
            ' m_chargesInfoChanged is set in addition to m_infoChanged, so the charges are flagged
            ' as edited separately from the header.
            m_chargesInfoChanged = True
            If uxChargeListView.SelectedItems.Count = 1 Then
                ' The selected charge is recalculated from the new input; without a single
                ' selected row there is no charge to update.
                CalculateChargeAmount(uxChargeListView.SelectedItems(0))
            End If
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuoteHeader.uxChargeUserInputTextBox_TextChanged(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxSoldToAddressTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles uxSoldToAddressTextBox.TextChanged
        On Error GoTo ErrorHandler
        If Not m_loading Then
            m_infoChanged = True
            ' Each sold-to address edit is passed to both SetShipToData and SetPaymentAddress,
            ' with no check of either checkbox here.
            SetShipToData()
            SetPaymentAddress()
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuoteHeader.uxSoldToAddressTextBox_TextChanged(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the warning icon, tooltip and label saying the quote or order will be repriced, and
    ''' records the pending reprice in m_needsReprice.
    ''' </summary>
    Private Sub ShowQuoteRepriceWarning()
        On Error GoTo ErrorHandler
        uxRePriceWarningPictureBox.Visible = True
        ToolTip1.SetToolTip(uxRePriceWarningPictureBox,
                            My.Resources.I18nFQuoteHeader.ClickingOKWillRepriceThisQuoteClickCancelToAvoidRepricing)
        If m_quote.IsOrder Then
            uxRePriceWarningLabel.Text = My.Resources.I18nFQuoteHeader.OrderWillBeRepriced
        Else
            uxRePriceWarningLabel.Text = My.Resources.I18nFQuoteHeader.QuoteWillBeRepriced
        End If
        uxRePriceWarningLabel.Visible = True
        m_needsReprice = True

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuoteHeader.ShowQuoteRepriceWarning"
        ' Unlike the event handlers, this procedure reports with EA_DEFAULT and does not call
        ' HandleError.
        HuntERR31.ErrorIn(cProcName, Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub uxPaymentTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles uxPaymentTypeComboBox.SelectedIndexChanged
        On Error GoTo ErrorHandler

        If uxPaymentTypeComboBox.SelectedItem Is Nothing Then Exit Sub

        ' The combo's zero-based index plus one is compared with PaymentTypes values, so the item
        ' order must match the enum numbering starting at one.
        Select Case uxPaymentTypeComboBox.SelectedIndex + 1

            Case Interfaces.OrderEngine.PaymentTypes.CreditCard, Interfaces.OrderEngine.PaymentTypes.Deposit
                uxCreditDetailsGroupBox.Visible = True
                uxBankDetailsGroupBox.Visible = False
            Case Interfaces.OrderEngine.PaymentTypes.Check
                uxCreditDetailsGroupBox.Visible = False
                uxBankDetailsGroupBox.Visible = True
                ' The bank group is moved to the credit group's position, so whichever group is
                ' visible appears in the same place.
                uxBankDetailsGroupBox.Location = uxCreditDetailsGroupBox.Location
            ' COD needs neither card nor bank details, so both groups are hidden; an index that
            ' matches no case leaves visibility unchanged.
            Case Interfaces.OrderEngine.PaymentTypes.COD
                uxBankDetailsGroupBox.Visible = False
                uxCreditDetailsGroupBox.Visible = False
        End Select
        ' if there is a previously selected value (<> "Select One"), and the new value is different
        ' Warn that selecting a different payment type will result in clearing the other fields
        If m_previousPaymentType > 0 AndAlso m_previousPaymentType <> (uxPaymentTypeComboBox.SelectedIndex + 1) Then
            Dim criResult As MsgBoxResult =
                    TaskDialog.Show(My.Resources.I18nFQuoteHeader.PaymentTypeChangeWillClearPreviousValues,
                                    MsgBoxStyle.YesNo)

            ' Only Yes clears the card, expiry and bank fields; No keeps them, but the new type is
            ' still recorded below.
            If MsgBoxResult.Yes = criResult Then
                ' reset values that wont apply since changing payment type
                uxCardTypeComboBox.SelectedIndex = -1
                uxCardLast4DigitsTextBox.Text = String.Empty
                uxCardSecurityCodeTextBox.Text = String.Empty
                uxCardBillingAddressTextBox.Text = String.Empty
                uxCardBillingZipCodeTextBox.Text = String.Empty

                uxCardExpirationDateMonthComboBox.SelectedIndex = -1
                uxCardExpirationDateYearComboBox.SelectedIndex = -1

                uxBankNameTextBox.Text = String.Empty
                uxCheckNumberTextBox.Text = String.Empty
                uxAuthorizationNumber.Text = String.Empty
            End If
        End If

        ' The value is recorded after the prompt so that the next change is compared against this
        ' selection.
        m_previousPaymentType = uxPaymentTypeComboBox.SelectedIndex + 1

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuoteHeader.uxPaymentTypeComboBox_SelectedIndexChanged(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#Region "Save Methods"

    ''' <summary>
    ''' One-shot focus timer: it disables itself and focuses the control stored in m_focusControls
    ''' for the current tab index, skipping a Nothing or unfocusable control.
    ''' </summary>
    Private Sub m_headerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_headerTimer.Tick
        On Error GoTo ErrorHandler

        Dim lControl As Control = m_focusControls(uxTabControl.SelectedIndex)
        m_headerTimer.Enabled = False
        If lControl IsNot Nothing Then
            If lControl.CanFocus Then
                lControl.Focus()
            End If
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuoteHeader.m_HeaderTimer_Tick(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region "Markup Tab Methods"

    Private Sub uxCatalogTreeView_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) _
        Handles uxCatalogTreeView.AfterSelect
        ' if a node is selected in the treeview, display its discounts
        On Error GoTo ErrorHandler


        Dim tv As TreeView = CType(sender, TreeView)
        Dim treeNode As DiscountTreeNode

        If tv.SelectedNode IsNot Nothing Then
            ' The cast assumes every node in this tree is a DiscountTreeNode.
            treeNode = CType(tv.SelectedNode, DiscountTreeNode)
            ' Nodes with no product line description hide the markup editor instead of showing
            ' discounts.
            If String.IsNullOrEmpty(treeNode.ProductLineDescription) Then
                uxMarkupControl.Visible = False
            Else
                Dim theCatalogManager As ICatalogManager =
                    MyQuickQuoteContainerProperty.QQContainer.CatalogManager

                Dim theLocalCustomerNumber As String = ConfigurationFunctions.GetCustomerNumber(m_quote)

                ' The special style is chosen when the license has discounts for the node's
                ' catalog, or when the local customer has pricing discounts in that catalog, or
                ' when the customer number is SALES in any case, the quote uses end-customer
                ' discounts and that end customer has pricing discounts. For example, SALES with
                ' UseEndCustDiscount False gets the default style unless one of the first two
                ' tests holds.
                If theCatalogManager.License.GetDiscounts(treeNode.CatalogEPCID).ContainsDiscounts() OrElse
                   theCatalogManager.Catalogs(treeNode.CustomerDiscounts.CatalogID).CustomerHasPricDisc(
                       theLocalCustomerNumber) _
                   OrElse
                   (String.Equals(theLocalCustomerNumber, "SALES", StringComparison.OrdinalIgnoreCase) AndAlso
                    m_quote.UseEndCustDiscount AndAlso
                    theCatalogManager.Catalogs(treeNode.CustomerDiscounts.CatalogID).CustomerHasPricDisc(
                        m_quote.SoldTo.EndCustomerID)) Then

                    uxMarkupControl.ManufacturerDiscountStyle = ManufacturerDiscountStyle.SpecialDiscount
                Else
                    uxMarkupControl.ManufacturerDiscountStyle = ManufacturerDiscountStyle.EltaVex
                End If

                ShowDiscounts(treeNode.CustomerDiscounts, treeNode.ManufacturerDiscounts)
                uxMarkupControl.Visible = True
            End If
        End If
        tv = Nothing

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FOptions.uxCatalogTreeView_AfterSelect(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxMarkupControl_Validated(ByVal sender As Object, ByVal e As EventArgs) _
        Handles uxMarkupControl.Validated
        ' the observer will be called if the viewed discounts change
        On Error GoTo ErrorHandler
        ' The selected node's edits are written back only when the control reports a change.
        Dim lTreeNode As DiscountTreeNode = CType(uxCatalogTreeView.SelectedNode, DiscountTreeNode)
        If uxMarkupControl.ValueChanged Then
            Dim lCustomerDiscounts As Core.Discount
            Dim lManufacturerDiscounts As Core.Discount
            ' A catalog that is not in m_discounts gets no update, but m_infoChanged is still set
            ' below.
            If m_discounts.ContainsCatalog(lTreeNode.CatalogID) Then
                ' Handle customer Discounts
                If m_discounts.GetCustomerDiscounts(lTreeNode.CatalogID).ContainsKey(lTreeNode.ProductLineID) _
                    Then
                    ' A fresh Discount is filled from the control and copied into both the tree
                    ' node and m_discounts, so reselecting the node shows the edited values.
                    lCustomerDiscounts = New Core.Discount(lTreeNode.ProductLineID, lTreeNode.CatalogID)
                    lCustomerDiscounts.CopyObject(uxMarkupControl.GetCustomerDiscounts())
                    lTreeNode.CustomerDiscounts.CopyObject(lCustomerDiscounts)
                    m_discounts.UpdateCustomerProductLineDiscounts(lTreeNode.CatalogID, lTreeNode.ProductLineID,
                                                                   lCustomerDiscounts)
                End If
                ' Handle manufacturer Discounts
                If m_discounts.GetManufacturerDiscount(lTreeNode.CatalogID) IsNot Nothing Then
                    lManufacturerDiscounts = New Core.Discount(lTreeNode.ProductLineID, lTreeNode.CatalogID)
                    lManufacturerDiscounts.CopyObject(uxMarkupControl.GetManufacturerDiscount())
                    lTreeNode.ManufacturerDiscounts.CopyObject(lManufacturerDiscounts)
                    Dim lKey As String
                    ' Manufacturer discounts are written back one key at a time rather than as a
                    ' whole object.
                    For Each lKey In lManufacturerDiscounts.Keys
                        m_discounts.UpdateManufacturerDiscount(lTreeNode.CatalogID, lKey,
                                                               lManufacturerDiscounts.Item(lKey))
                    Next
                End If
            End If
            m_infoChanged = True
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FOptions.uxMarkupControl_Validated(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region


#Region "Customer Tab Methods"

    ''' <summary>
    ''' Edits the sold-to footer in an FText dialog seeded with the current text; only OK replaces
    ''' m_soldToCustomerFooter, and Using disposes the dialog either way.
    ''' </summary>
    Private Sub uxViewSoldToFooterButton_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles uxViewSoldToFooterButton.Click
        On Error GoTo ErrorHandler

        Using lFooterForm As FText = New FText(My.Resources.I18nFQuoteHeader.CustomerFooter,
                                                  My.Resources.I18nFQuoteHeader.
                                                      AdditionalFooterInformationForThisQuote,
                                                  m_soldToCustomerFooter)
            If lFooterForm.ShowDialog(Me) = DialogResult.OK Then
                m_soldToCustomerFooter = lFooterForm.EnteredText
            End If
        End Using

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuoteHeader.uxViewSoldToFooterButton_Click(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

#Region " BuildingType / ConstructionType "

    Private Sub uxbuildingTypeComboBox_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles _
        uxBuildingTypeComboBox.SelectionChangeCommitted
        ' Each choice the user commits resets the building selection counter to zero.
        cntBuildingSelectionChanged = 0
    End Sub

    Private Sub uxbuildingTypeComboBox_SelectionEnter(sender As Object, e As EventArgs) Handles _
        uxBuildingTypeComboBox.Enter
        ' Stores the selection held when the combo gains focus in prevBuildingIndex.
        prevBuildingIndex = uxBuildingTypeComboBox.SelectedIndex
    End Sub

    Private Sub SelectBuildingTypeFromQuote()
        ' Selects the item whose text exactly matches the quote's building type text; when none
        ' matches, FindStringExact returns -1 and the selection is left unchanged.
        Dim index As Integer =
                uxBuildingTypeComboBox.FindStringExact(
                    EnumerationFunctions.GetText(Of OrderEngine.BuildingTypes)(m_quote.QuoteProject.BuildingType))

        If index > -1 Then
            uxBuildingTypeComboBox.SelectedIndex = index
        End If
    End Sub

    Private Sub SelectConstructionTypeFromQuote()
        ' Uses the same exact-text lookup for the construction type, leaving the combo unchanged
        ' when no item matches.
        Dim index As Integer =
                uxConstructionTypeComboBox.FindStringExact(
                    EnumerationFunctions.GetText(Of OrderEngine.ConstructionTypes)(m_quote.ConstructionType))
        If index > -1 Then
            uxConstructionTypeComboBox.SelectedIndex = index
        End If
    End Sub

    ''' <summary>
    ''' Clears the project title, ID, floor count and approval status on the quote and blanks the
    ''' matching text boxes; ApprovalStatus is set to -1 cast to the enum, and ProjectGuid is not
    ''' cleared.
    ''' </summary>
    Private Sub ResetQuoteProject()
        m_quote.Project = ""
        m_quote.QuoteProject.ProjectId = ""
        m_quote.QuoteProject.NumberOfFloors = 0
        m_quote.QuoteProject.ApprovalStatus = CType(-1, OrderEngine.ApprovalStatusTypes)
        uxProjectTextBox.Text = ""
        uxProjectIDTextBox.Text = ""
        uxNumberOfFloorsTextBox.Text = ""
    End Sub

    ''' <summary>
    ''' The handler is bound to SelectedValueChanged, so it also runs for programmatic selection
    ''' changes; InitialLoadCompleted keeps it from acting during form load.
    ''' </summary>
    Private Sub uxConstructionTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles uxConstructionTypeComboBox.SelectedValueChanged
        On Error GoTo ErrorHandler
        If Not InitialLoadCompleted Then
            Exit Sub
        End If
        ' With no selection, the quote stores UNSPECIFIED, the label turns red and the tooltip is
        ' cleared.
        If uxConstructionTypeComboBox.SelectedItem Is Nothing Then
            m_quote.ConstructionType = OrderEngine.ConstructionTypes.UNSPECIFIED
            uxConstructionTypeLabel.ForeColor = Color.Red
            ToolTip1.SetToolTip(uxConstructionTypeComboBox, String.Empty)
            ' handles case where the user has selected a construction type and then wants to de-select.
        Else
            uxConstructionTypeLabel.ForeColor = System.Drawing.SystemColors.ControlText
            m_quote.ConstructionType = CType(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
            ' Branches are tested in order. A commercial building with the construction counter
            ' below 1 opens the agreement flow. With the counter at 1 or more, a commercial
            ' building still opens it when the quote has no project ID. A non-commercial building
            ' with the counter below 1 clears the project; otherwise nothing happens. The
            ' commercial test is a case-sensitive substring match on the item's text.
            If uxBuildingTypeComboBox.SelectedItem IsNot Nothing AndAlso
               uxBuildingTypeComboBox.SelectedItem.ToString().Contains("Commercial") AndAlso
               uxConstructionTypeComboBox.SelectedItem IsNot Nothing AndAlso
               cntConstructionSelectionChanged < 1 AndAlso
               InitialLoadCompleted Then
                LoadAgreementProject()
            ElseIf uxBuildingTypeComboBox.SelectedItem IsNot Nothing AndAlso
                   uxBuildingTypeComboBox.SelectedItem.ToString().Contains("Commercial") AndAlso
                   uxConstructionTypeComboBox.SelectedItem IsNot Nothing AndAlso
                   m_quote.QuoteProject.ProjectId = String.Empty AndAlso
                   InitialLoadCompleted Then
                ' Only this branch copies the combo's building type into the quote before
                ' LoadAgreementProject, which passes m_quote.QuoteProject.BuildingType to its
                ' dialogs.
                m_quote.QuoteProject.BuildingType = CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value
                LoadAgreementProject()

            ElseIf cntConstructionSelectionChanged < 1 AndAlso InitialLoadCompleted Then
                ResetQuoteProject()

            End If

        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        Const cProcName As String = "FQuote.uxConstructionTypeComboBox_SelectedIndexChanged(sender,e)"
        HuntERR31.ErrorIn(cProcName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs the commercial project flow. Without stored agreement settings, it either collects a
    ''' dealer staff email or shows the agreement dialog. With an agreement and an email address, it
    ''' opens the project search and copies the chosen project into the quote.
    ''' </summary>
    Private Sub LoadAgreementProject()
        If Not InitialLoadCompleted Then
            Exit Sub
        End If
        Dim hasAgreement As Boolean = CheckAgreement()
        ' Both selection counters are reset on every run, so the counter checks in the
        ' construction handler pass again afterwards.
        cntConstructionSelectionChanged = 0
        cntBuildingSelectionChanged = 0

        ' The notice is shown when either the agreement or the email address is absent, before the
        ' dialog that follows is chosen.
        If Not hasAgreement OrElse m_settings.CustEmailAddress = String.Empty Then
            TaskDialog.Show(My.Resources.I18nFQuoteSetupConstructionType.AgreementChecking,
                            MsgBoxStyle.DefaultButton2,
                            My.Application.Info.Title)
            Cursor = Cursors.WaitCursor
        End If

        ' With no agreement and no email, the email dialog is shown and its result is ignored;
        ' hasAgreement stays False, so the project search below is not reached in this call.
        If Not hasAgreement AndAlso m_settings.CustEmailAddress = String.Empty Then
            Cursor = Cursors.WaitCursor

            Using lEmailForm As FDealerStaffEmail = New FDealerStaffEmail

                lEmailForm.InitializeObject(m_quote.QuoteProject.BuildingType, m_quote.ConstructionType)
                If lEmailForm.ShowDialog(Me) = DialogResult.OK Then
                    ' OK
                End If
            End Using
            Cursor = Cursors.Default
        End If

        If Not hasAgreement AndAlso m_settings.CustEmailAddress <> String.Empty Then
            Cursor = Cursors.WaitCursor
            Using lAgreement As FCommercialAgreement = New FCommercialAgreement

                lAgreement.InitializeObject()
                If lAgreement IsNot Nothing Then
                    ' If the agreement could not be fetched, the method returns here with the
                    ' default cursor and no project changes.
                    If Not lAgreement.IsAgreementFetched Then
                        Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If

                If lAgreement.ShowDialog(Me) = DialogResult.OK Then
                    If lAgreement.IsAgreementApproved Then
                        ' An approved agreement re-reads the settings, so hasAgreement can become
                        ' True and the project search below then runs in the same call.
                        hasAgreement = CheckAgreement()
                    End If
                Else
                    ' Cancelling without approval resets the quote to residential new construction
                    ' and reselects both combos to match; setting SelectedIndex can raise the
                    ' construction combo's SelectedValueChanged handler.
                    If Not lAgreement.IsAgreementApproved Then
                        hasAgreement = False
                        m_quote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.RESIDENTIAL
                        m_quote.ConstructionType = OrderEngine.ConstructionTypes.NEW_CONSTRUCTION
                        SelectBuildingTypeFromQuote()
                        SelectConstructionTypeFromQuote()
                    End If
                End If

            End Using
            Cursor = Cursors.Default

        End If
        If hasAgreement AndAlso m_settings.CustEmailAddress <> String.Empty Then
            Cursor = Cursors.WaitCursor
            Using lProjSearch As FCommercialProject = New FCommercialProject
                lProjSearch.InitializeObject(m_quote.QuoteProject.BuildingType, m_quote.ConstructionType, uxEndCustomerTextBox.Text.Trim(), m_quote.QuoteProject.ProjectGuid, False)
                ' The quote's project is cleared before the search dialog opens, so cancelling
                ' leaves the quote with no project.
                ResetQuoteProject()
                If lProjSearch.ShowDialog(Me) = DialogResult.OK Then
                    m_quote.Project = lProjSearch.Project.ProjectTitle
                    m_quote.QuoteProject.ProjectId = lProjSearch.Project.ProjectId
                    ' Guid.Parse throws on a malformed string; this method has no handler of its
                    ' own, so the exception goes to the caller.
                    m_quote.QuoteProject.ProjectGuid = Guid.Parse(lProjSearch.Project.Guid)
                    m_SelectedBuildingType = m_quote.QuoteProject.BuildingType
                    m_SelectedConstructionType = m_quote.ConstructionType
                    m_quote.QuoteProject.NumberOfFloors = lProjSearch.Project.NumberOfFloors
                    uxProjectIDTextBox.Text = lProjSearch.Project.ProjectId
                    uxNumberOfFloorsTextBox.Text = lProjSearch.Project.NumberOfFloors.ToString()
                    uxProjectTextBox.Text = m_quote.Project
                    Cursor = Cursors.Default
                    Exit Sub
                End If

            End Using
            Cursor = Cursors.Default
        End If
        ' Paths that reach the end restore the default cursor, including a cancelled project
        ' search.
        Cursor = Cursors.Default
    End Sub

    Private Function CheckAgreement() As Boolean
        ' Returns True only when the reference ID, expiration date and dealer staff agreement GUID
        ' settings are all non-empty; the date is checked only for presence, not for whether it
        ' has passed.
        If Not String.IsNullOrEmpty(m_settings.CommercialAgreementReferenceId) AndAlso
           Not String.IsNullOrEmpty(m_settings.CommercialExpirationDate) AndAlso
           Not String.IsNullOrEmpty(m_settings.DealerStaffAgreementGuid) Then
            Return True
        End If
        Return False
    End Function

#End Region

End Class
