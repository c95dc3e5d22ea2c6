' Handles the quote header form's control events: sold-to versus ship-to syncing, the
' additional-charge list and its input box, key filtering for numeric fields, payment-type
' switching, tab focus, and catalog discount editing. Most handlers do nothing while m_loading is
' set and raise m_infoChanged when the user edits something, so changes made while the form fills
' itself are not counted. Discount editing runs in two steps: selecting a DiscountTreeNode loads
' its discounts into uxMarkupControl, and validating that control writes edited values back to
' both the node and m_discounts. Every handler traps errors with On Error, reports them through
' HuntERR31.ErrorIn and, except the reprice warning, calls HandleError. Two private nested classes
' hold charge rows and customer entries.
Imports EltaVex.QuickQuote.UserInterface.ConfigurationFunctions
Imports EltaVex.QuickQuote.Core
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Presenters
Imports EltaVex.QuickQuote.UserInterface.MiscFunctions.MarkupFunctions
Imports EltaVex.QuickQuote.UserInterface.MyQuickQuoteContainerProperty
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions

Partial Class FQuoteHeader_NU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both checkboxes share this handler and are kept in the same state. The Static inHandler flag
    ''' blocks re-entry, because setting Checked on either box at the end raises CheckedChanged
    ''' again. Without the flag, each write would run the prompt and copy logic a second time.
    ''' </summary>
    Private Sub OnUseSoldToForShipToCheckBoxCheckedChanged(sender As Object, e As EventArgs) Handles uxUseSoldToForShipToCheckBox1.CheckedChanged, uxUseSoldToForShipToCheckBox2.CheckedChanged
        'If the user wants to use the same info for Ship To, fill in the Ship To with the Sold To Information

        'Check to see if text has to be replaced before assigning the checkbox.checked value. (This
        'handler is called before m_ShipToSameAsSold is assigned the correct value.)

        Static inHandler As Boolean = False

        ' Starts False and is set True only when the user opts in; a declined prompt clears it
        ' again.
        Dim reallyDoIt As Boolean

        On Error GoTo ErrorHandler

        If Not m_loading Then
            If Not inHandler Then
                inHandler = True
                ' Marked as changed even when the user later declines the replace prompt.
                m_infoChanged = True
                m_shipToSameAsSold = CType(sender, CheckBox).Checked
                If m_shipToSameAsSold Then
                    reallyDoIt = True

                    ' The confirmation is shown only when ship-to already has a name. With an
                    ' empty ship-to, the data is copied without asking.
                    If Not String.IsNullOrEmpty(uxShipToNameComboBox.Text) Then
                        If MsgBoxResult.No = MiscFunctions.DontShowThisMessageTaskDialog("ReplaceYourCurrentShipToInformation", My.Resources.I18nFQuoteHeader.ThisWillReplaceYourCurrentShipToInformationAreYouSureYouWantToDoThis, False, My.Resources.I18nFQuoteHeader.ReplaceShipToInformation) Then
                            reallyDoIt = False
                        End If
                    End If

                    If reallyDoIt Then
                        EnableShipToControls(False)
                        SetShipToData()
                    Else
                        ' The user declined, so the same-as-sold state is turned back off. The
                        ' lines below then clear both checkboxes.
                        m_shipToSameAsSold = False
                    End If
                Else
                    EnableShipToControls(True)
                End If
                ' Writing both checkboxes here re-enters this handler, which inHandler turns into
                ' a no-op.
                uxUseSoldToForShipToCheckBox1.Checked = m_shipToSameAsSold
                uxUseSoldToForShipToCheckBox2.Checked = m_shipToSameAsSold
                inHandler = False
            End If
        End If
        Return

ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the failing statement. Otherwise the guard
        ' flag is cleared so later clicks are not ignored forever.
        If HuntERR31.ErrMustStop() Then Resume
        inHandler = False
        HuntERR31.ErrorIn("FQuoteHeader.OnUseSoldToForShipToCheckBoxCheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxChargeListView_Click(sender As Object, e As System.EventArgs) Handles uxChargeListView.Click
        On Error GoTo ErrorHandler

        ' Details are refreshed only for a single selection. Clicks that leave zero or several
        ' rows selected change nothing.
        If uxChargeListView.SelectedItems IsNot Nothing AndAlso uxChargeListView.SelectedItems.Count = 1 Then
            DisplayAdditionalCharges(uxChargeListView.SelectedItems(0))
        End If
        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuoteHeader.uxChargeListView_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxChargeListView_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles uxChargeListView.KeyUp
        On Error GoTo ErrorHandler

        ' KeyUp fires after the arrow key has already moved the selection, so SelectedItems(0) is
        ' the newly highlighted row.
        Select Case e.KeyCode
            Case Keys.Up, Keys.Down
                If uxChargeListView.SelectedItems IsNot Nothing AndAlso uxChargeListView.SelectedItems.Count = 1 Then
                    DisplayAdditionalCharges(uxChargeListView.SelectedItems(0))
                End If
            Case Keys.Right
        End Select

        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuoteHeader.uxChargeListView_KeyUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnDecimalsOnlyTextBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxChargeUserInputTextBox.KeyPress, uxCardDepositAmountTextBox.KeyPress, uxStoreDepositTextBox.KeyPress
        On Error GoTo ErrorHandler

        Dim keyAscii As Integer
        keyAscii = Asc(e.KeyChar)

        ' Allowed keys keep their code. Any other key becomes 0, and e.Handled suppresses it.
        ' Keys.D0 to Keys.D9 have the same values as the character codes for '0' to '9'.
        Select Case keyAscii

            Case 8, 24, 3, 22 'backspace, ctrl+x, ctrl+c, ctrl+v
            Case Keys.D0 To Keys.D9
            Case 46 'decimal point
                ' Only one decimal point is allowed. For example, if the text is "12.5", InStr
                ' returns 3, so a second '.' becomes 0 and is rejected.
                If InStr(1, CType(sender, TextBox).Text, ".", CompareMethod.Text) <> 0 Then
                    keyAscii = 0
                End If
            Case Else
                keyAscii = 0
        End Select

        e.KeyChar = Chr(keyAscii)

        ' Handled = True stops the TextBox from inserting the rejected character.
        If keyAscii = 0 Then
            e.Handled = True
        End If

        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuoteHeader.OnDecimalsOnlyTextBoxKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Same filter as OnDecimalsOnlyTextBoxKeyPress, but with no decimal point. Only digits,
    ''' backspace and the cut, copy and paste codes get through.
    ''' </summary>
    Private Sub OnNumbersOnlyTextBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxCardSecurityCodeTextBox.KeyPress, uxCardLast4DigitsTextBox.KeyPress, uxCheckNumberTextBox.KeyPress
        On Error GoTo ErrorHandler

        Dim keyAscii As Integer
        keyAscii = Asc(e.KeyChar)

        Select Case keyAscii
            Case 8, 24, 3, 22 'backspace, ctrl+x, ctrl+c, ctrl+v
            Case Keys.D0 To Keys.D9
            Case Else
                keyAscii = 0
        End Select

        e.KeyChar = Chr(keyAscii)

        If keyAscii = 0 Then
            e.Handled = True
        End If

        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuoteHeader.OnNumbersOnlyTextBoxKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxChargeUserInputTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxChargeUserInputTextBox.TextChanged
        On Error GoTo ErrorHandler

        If Not m_loading Then
            ' Text set by code while the box is disabled does not mark the charges as changed or
            ' recalculate them.
            If uxChargeUserInputTextBox.Enabled Then
                m_infoChanged = True
                m_chargesInfoChanged = True
                '################################
                'Scenario I: While IT CHARGE selected and value in text box prior to this changed. When user changed the ship to state value in screen below the value in text box remain same. Now in grid it is liking for what for selected is by default charge calculation method Calculate
                'amout 3%. But it should be calculating amount 3% .
                'Scenario II: While IT CHARGE selected and no value in text box prior to this changed. When user changed   the ship to state value in screen below the value is shown in text box. Now in grid it is liking for what for selected is     by default charge calculation method Calculate amout. But it should not be calculating amout.
                'Solution for calculation added under if condition: uxChargeListView.SelectedItems.Count = 1. After adding this calculataion giving right values in both cases.
                '################################

                If uxChargeListView.SelectedItems.Count = 1 Then
                    CalculateChargeAmount(uxChargeListView.SelectedItems(0))
                End If
            End If
        End If

        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuoteHeader.uxChargeUserInputTextBox_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxSoldToAddressTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxSoldToAddressTextBox.TextChanged
        On Error GoTo ErrorHandler

        ' Every edit to the sold-to address, outside loading, re-runs both SetShipToData and
        ' SetPaymentAddress.
        If Not m_loading Then
            m_infoChanged = True
            SetShipToData()
            SetPaymentAddress()
        End If

        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuoteHeader.uxSoldToAddressTextBox_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub ShowQuoteRepriceWarning()
        On Error GoTo ErrorHandler

        ' Shows both the warning icon and the label, and sets m_needsReprice. The wording depends
        ' on whether m_quote is an order or a quote.
        uxRePriceWarningPictureBox.Visible = True
        ToolTip1.SetToolTip(uxRePriceWarningPictureBox, My.Resources.I18nFQuoteHeader.ClickingOKWillRepriceThisQuoteClickCancelToAvoidRepricing)

        If m_quote.IsOrder Then
            uxRePriceWarningLabel.Text = My.Resources.I18nFQuoteHeader.OrderWillBeRepriced
        Else
            uxRePriceWarningLabel.Text = My.Resources.I18nFQuoteHeader.QuoteWillBeRepriced
        End If

        uxRePriceWarningLabel.Visible = True
        m_needsReprice = True

        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        ' Unlike the event handlers, this passes EA_DEFAULT and does not call HandleError.
        HuntERR31.ErrorIn("FQuoteHeader.ShowQuoteRepriceWarning", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub uxPaymentTypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxPaymentTypeComboBox.SelectedIndexChanged
        On Error GoTo ErrorHandler

        If uxPaymentTypeComboBox.SelectedItem IsNot Nothing Then
            ' SelectedIndex + 1 turns the list position into a 1-based payment type. That value is
            ' what gets stored in m_previousPaymentType and compared against it.
            Select Case uxPaymentTypeComboBox.SelectedIndex + 1
                Case 1, 4
                    uxCreditDetailsGroupBox.Visible = True
                    uxBankDetailsGroupBox.Visible = False
                Case 2
                    uxCreditDetailsGroupBox.Visible = False
                    uxBankDetailsGroupBox.Visible = True
                    ' The bank group box is moved onto the credit box's location, so whichever one
                    ' is visible sits in the same place.
                    uxBankDetailsGroupBox.Location = uxCreditDetailsGroupBox.Location
                Case 3
                    uxBankDetailsGroupBox.Visible = False
                    uxCreditDetailsGroupBox.Visible = False
            End Select
            'If the payment method is changed 
            If m_previousPaymentType > 0 Then
                ' A value of 0 in m_previousPaymentType means no type was chosen before, so the
                ' first selection never prompts. For example, going from type 1 to list index 2
                ' (type 3) compares 1 with 3 and asks.
                If m_previousPaymentType <> uxPaymentTypeComboBox.SelectedIndex + 1 Then
                    ' Only Yes clears the card and bank fields. On No the
                    ' old values stay, although the group boxes have already switched above.
                    If MsgBoxResult.Yes = CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFQuoteHeader.PaymentTypeChangeWillClearPreviousValues, MsgBoxStyle.YesNo) Then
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
            End If
            ' Stored whatever the answer was. After a No, the next change is compared against the
            ' newly shown type, not the one whose values were kept.
            m_previousPaymentType = uxPaymentTypeComboBox.SelectedIndex + 1

        End If
        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuoteHeader.uxPaymentTypeComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub m_headerTimer_Tick(sender As Object, e As EventArgs) Handles m_headerTimer.Tick

        On Error GoTo ErrorHandler

        ' m_focusControls is indexed by the selected tab, so each tab focuses its own control.
        Dim ctrl As Control = m_focusControls(uxTabControl.SelectedIndex)

        ' The timer is switched off so that each time it is enabled, the focus change happens only
        ' once.
        m_headerTimer.Enabled = False

        If ctrl IsNot Nothing Then
            ' CanFocus is checked because a hidden or disabled control cannot take focus.
            If ctrl.CanFocus Then
                ctrl.Focus()
            End If
        End If

        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuoteHeader.m_HeaderTimer_Tick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxCatalogTreeView_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles uxCatalogTreeView.AfterSelect
        On Error GoTo ErrorHandler

        Dim tv As TreeView = CType(sender, TreeView)
        Dim node As DiscountTreeNode
        Dim catalogMgr As ICatalogManager
        Dim custNum As String

        If tv.SelectedNode IsNot Nothing Then
            ' Every node in this tree is expected to be a DiscountTreeNode. Any other node type
            ' fails the cast and goes to the error handler.
            node = CType(tv.SelectedNode, DiscountTreeNode)
            ' Nodes with no product line description hide the markup control instead of showing
            ' discounts.
            If String.IsNullOrEmpty(node.ProductLineDescription) Then
                uxMarkupControl.Visible = False
            Else
                'See if there are special discounts for this customer
                catalogMgr = QQContainer.CatalogManager
                custNum = GetCustomerNumber(m_quote)
                ' The EltaVex style is used only when none of three sources has discounts: the
                ' license for CatalogEPCID, the customer's own CustomerHasPricDisc, or the SALES
                ' case. For example, custNum "sales" (compared case-insensitively) with
                ' UseEndCustDiscount True and an end customer that has discounts selects
                ' SpecialDiscount.
                If Not catalogMgr.License.GetDiscounts(node.CatalogEPCID).ContainsDiscounts() _
                    AndAlso Not catalogMgr.Catalogs.Item(node.CustomerDiscounts.CatalogID).CustomerHasPricDisc(custNum) _
                    AndAlso Not (String.Equals(custNum, "SALES", StringComparison.OrdinalIgnoreCase) AndAlso m_quote.UseEndCustDiscount AndAlso catalogMgr.Catalogs.Item(node.CustomerDiscounts.CatalogID).CustomerHasPricDisc(m_quote.SoldTo.EndCustomerID)) Then
                    uxMarkupControl.ManufacturerDiscountStyle = ManufacturerDiscountStyle.EltaVex
                Else
                    uxMarkupControl.ManufacturerDiscountStyle = ManufacturerDiscountStyle.SpecialDiscount
                End If

                ShowDiscounts(node.CustomerDiscounts, node.ManufacturerDiscounts)
                uxMarkupControl.Visible = True
            End If
        End If

        tv = Nothing
        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FOptions.uxCatalogTreeView_AfterSelect(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxMarkupControl_Validated(sender As Object, e As EventArgs) Handles uxMarkupControl.Validated
        On Error GoTo ErrorHandler

        Dim node As DiscountTreeNode

        ' Assumes a node is selected. This handler reads the node that AfterSelect loaded into
        ' uxMarkupControl.
        node = CType(uxCatalogTreeView.SelectedNode, DiscountTreeNode)

        ' Nothing is written back unless the control reports an edited value.
        If uxMarkupControl.ValueChanged Then
            If m_discounts.ContainsCatalog(node.CatalogID) Then
                ' Customer discounts are written only for a product line that m_discounts already
                ' holds. Edits for unknown lines update neither the node nor m_discounts.
                If m_discounts.GetCustomerDiscounts(node.CatalogID).ContainsKey(node.ProductLineID) Then
                    Dim custDiscounts As Core.Discount = New Core.Discount(node.ProductLineID, node.CatalogID)
                    custDiscounts.CopyObject(uxMarkupControl.GetCustomerDiscounts())
                    node.CustomerDiscounts.CopyObject(custDiscounts)
                    ' The new values go to the tree node, so reselecting it shows them, and to
                    ' m_discounts, which keeps the form's discount data.
                    m_discounts.UpdateCustomerProductLineDiscounts(node.CatalogID, node.ProductLineID, custDiscounts)
                End If

                If m_discounts.GetManufacturerDiscount(node.CatalogID) IsNot Nothing Then
                    Dim mfgDiscounts As Core.Discount = New Core.Discount(node.ProductLineID, node.CatalogID)
                    Dim key As String
                    mfgDiscounts.CopyObject(uxMarkupControl.GetManufacturerDiscount())
                    node.ManufacturerDiscounts.CopyObject(mfgDiscounts)
                    ' Manufacturer discounts are pushed into m_discounts one key at a time, rather
                    ' than as a whole object.
                    For Each key In mfgDiscounts.Keys
                        m_discounts.UpdateManufacturerDiscount(node.CatalogID, key, mfgDiscounts.Item(key))
                    Next key
                End If
            End If
            ' Set whenever the control changed, even if the catalog was not in m_discounts and
            ' nothing was stored.
            m_infoChanged = True
        End If

        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FOptions.uxMarkupControl_Validated(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxViewSoldToFooterButton_Click(sender As Object, e As EventArgs) Handles uxViewSoldToFooterButton.Click
        On Error GoTo ErrorHandler

        ' The dialog opens with the current footer text. Using disposes it after it closes.
        Using f = New FText(My.Resources.I18nFQuoteHeader.CustomerFooter, My.Resources.I18nFQuoteHeader.AdditionalFooterInformationForThisQuote, m_soldToCustomerFooter)
            ' Only OK replaces the footer; Cancel keeps the earlier text.
            If f.ShowDialog(Me) = DialogResult.OK Then
                m_soldToCustomerFooter = f.EnteredText
            End If
        End Using

        Return

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuoteHeader.uxViewSoldToFooterButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#Region "Private Classes"

    ''' <summary>
    ''' Holds one additional charge. Code, description, unit charge, formula and the AutoCalc flag
    ''' are fixed at construction. Only UserInput and ChargeAmount can change afterwards.
    ''' </summary>
    Private NotInheritable Class MyAdditionalChargeItem
        Private m_chargeCode As String
        Private m_description As String
        ''' <summary>
        ''' Unit charge and formula are stored as text, not numbers.
        ''' </summary>
        Private m_unitCharge As String
        Private m_addFormula As String
        Private m_userInput As String
        Private m_chargeAmount As Double
        Private m_autoCalc As Boolean

        Public Sub New(ByVal chargecode As String, ByVal description As String, ByVal unitcharge As String, ByVal addformula As String, ByVal autoCalc As Boolean)
            m_chargeCode = chargecode
            m_description = description
            m_unitCharge = unitcharge
            m_addFormula = addformula
            ' A new charge starts with no user input and an amount of 0.0.
            m_userInput = String.Empty
            m_chargeAmount = 0.0
            m_autoCalc = autoCalc
        End Sub

        Public ReadOnly Property AutoCalc() As Boolean
            Get
                Return m_autoCalc
            End Get
        End Property

        Public ReadOnly Property ChargeCode() As String
            Get
                Return m_chargeCode
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return m_description
            End Get
        End Property

        Public ReadOnly Property UnitCharge() As String
            Get
                Return m_unitCharge
            End Get
        End Property

        Public ReadOnly Property AddFormula() As String
            Get
                Return m_addFormula
            End Get
        End Property

        Public Property UserInput() As String
            Get
                Return m_userInput
            End Get
            Set(ByVal value As String)
                m_userInput = value
            End Set
        End Property

        Public Property ChargeAmount() As Double
            Get
                Return m_chargeAmount
            End Get
            Set(ByVal value As Double)
                m_chargeAmount = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Wraps an ICustomer for display. ToString returns the customer's name, which is what WinForms
    ''' list controls show for an item when no DisplayMember is set.
    ''' </summary>
    Private NotInheritable Class MyCustomerListInfo

        Private m_customer As ICustomer

        Public Sub New(customer As ICustomer)
            m_customer = customer
        End Sub

        Public ReadOnly Property Customer As ICustomer
            Get
                Return m_customer
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' Throws NullReferenceException if the object was built with Nothing.
            Return m_customer.Name
        End Function

    End Class

#End Region

End Class
