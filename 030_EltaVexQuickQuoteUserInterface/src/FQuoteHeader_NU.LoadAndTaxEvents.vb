' Fills the quote header form from m_quote when the form loads, then responds to user edits of
' shipping method, tabs, tax fields, end customer and billing address. The handlers share a few
' fields. m_loading is True for the whole load, so change handlers ignore the values the load
' writes into controls. m_infoChanged and m_taxInfoChanged record real edits. m_focusControls,
' built at the end of the load, maps a tab index to the control that the tab click handler
' focuses. The tax rate boxes are filtered key by key as the user types and checked again on
' Validating, where the text is rewritten in a four-decimal format.
Option Compare Text

Imports System.ComponentModel
Imports EltaVex.QuickQuote.Enums
Imports EltaVex.QuickQuote.Logic.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Presenters.OrderEngine.Utilities
Imports EltaVex.QuickQuote.Resources
Imports EltaVex.QuickQuote.Services
Imports EltaVex.UI.Controls
Imports System.Configuration
Imports EltaVex.UI.Common
Imports EltaVex.UI.Framework
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31
Imports System.Text.RegularExpressions

Partial Friend Class FQuoteHeader_NU
    Inherits Form

    ''' <summary>
    ''' Copies every part of the quote into controls, then hides tabs and controls that do not
    ''' apply. For each address, the country combo is filled and set to the default before the
    ''' quote's own values are applied. RefreshStateCountryInfo runs between choosing a country and
    ''' choosing a state, so the state list belongs to that country. Change flags are reset near the
    ''' end, and the focus map is built only after tabs have been removed.
    ''' </summary>
    Private Sub FQuoteHeader_Load(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every handler here uses the same pattern: an error jumps to the labelled block at the
        ' end of the method.
        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "FQuoteHeader.Form_Load(sender,e)"

        Dim versionNumber As String = MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName
        ' The label's designer text is used as a format pattern, and the configured company short
        ' name fills its placeholder; text without a placeholder is returned unchanged.
        uxCommentLabel.Text = String.Format(uxCommentLabel.Text, versionNumber)
        uxSoldToAddressGroupBox.Text = My.Resources.I18nFQuoteHeader.SoldToCustomer
        uxShipToAddressGroupBox.Text = My.Resources.I18nFQuoteHeader.ShipToCustomer

        ' This must be set before any control is assigned, because those assignments raise
        ' CheckedChanged and TextChanged, and the handlers check this flag to skip setting
        ' m_infoChanged.
        m_loading = True

        'Put a delay on displaying selected catalog discounts so we don't get flashing when using arrow keys
        m_headerTimer = New Windows.Forms.Timer

        ' The timer starts disabled and is switched on only as the last step of a successful load.
        With m_headerTimer
            .Enabled = False
            .Interval = 100  ''100 milliseconds
        End With

        'Populate Header
        uxProjectTextBox.Text = m_quote.Project
        uxReferenceTextBox.Text = m_quote.Reference
        uxPoNumberTextBox.Text = m_quote.CustomerPO

        'Service Case Info
        uxJobNameTextBox.Text = m_quote.JobName

        uxPhaseTextBox.Text = m_quote.Phase
        uxModelTextBox.Text = m_quote.Model
        uxElevationTextBox.Text = m_quote.Elevation
        uxLotNoTextBox.Text = m_quote.LotNo
        uxContractNoTextBox.Text = m_quote.ContractNo

        ' Only the first matching item is selected; if nothing matches, the combo keeps whatever
        ' selection it had.
        For Each finish As ConstructionTypeComboBoxItem In uxConstructionTypeComboBox.Items
            If finish.Value = m_quote.ConstructionType Then
                uxConstructionTypeComboBox.SelectedItem = finish
                Exit For
            End If
        Next finish

        ' Any value other than NextDay or Priority, including an unset one, shows as Ground.
        Select Case m_quote.ShippingMethod
            Case OrderEngine.EServiceOrderShippingMethod.NextDay
                uxShippingMethodNextDayRadioButton.Checked = True
            Case OrderEngine.EServiceOrderShippingMethod.Priority
                uxShippingMethodPriorityRadioButton.Checked = True
            Case OrderEngine.EServiceOrderShippingMethod.Ground
                uxShippingMethodGroundRadioButton.Checked = True
            Case Else
                uxShippingMethodGroundRadioButton.Checked = True
        End Select

        ' The radio button state above is always set, even though the buttons are hidden and
        ' replaced by a label when the quote does not support lead time.
        uxShippingMethodLabel.Visible = Not m_quote.SupportsLeadTime
        uxShippingMethodNextDayRadioButton.Visible = m_quote.SupportsLeadTime
        uxShippingMethodPriorityRadioButton.Visible = m_quote.SupportsLeadTime
        uxShippingMethodGroundRadioButton.Visible = m_quote.SupportsLeadTime

        'Get default country
        Dim defaultCountry As String = Trim(m_settings.ReadProgramSetting(Me.Name, C_KEY_SHIPTOCOUNTRY, C_DEFAULT_COUNTRY))
        ' A setting made only of spaces trims to empty, so it falls back to the default country as
        ' well.
        If String.IsNullOrEmpty(defaultCountry) Then defaultCountry = C_DEFAULT_COUNTRY

        'Get Customers
        PopulateSoldToCustomerComboBox()

        'populate the Sold-To zip codes
        PopulateCountryComboBox(uxSoldToCountryComboBox)
        ' The default country must be selected before RefreshStateCountryInfo, so the state list
        ' and labels match it; the quote's own country may replace it below.
        SelectComboItem(uxSoldToCountryComboBox, defaultCountry)
        RefreshStateCountryInfo(uxSoldToStateLabel, uxSoldToStateComboBox, uxSoldToZipLabel, uxSoldToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)
        PopulateZipCodeComboBox(uxSoldToZipComboBox)

        ' This is shared by the sold-to and ship-to blocks, which is why the ship-to lookup
        ' explicitly resets it when no state matches.
        Dim state As IState = Nothing

        'Show Sold To
        With m_quote.SoldTo
            SelectComboItem(uxSoldToNameComboBox, .Name)

            uxSoldToContactTextBox.Text = .Contact
            uxSoldToAddressTextBox.Text = .Address
            uxSoldToCityTextBox.Text = .City
            SelectComboItem(uxSoldToZipComboBox, .Zip)

            ' With a state but no country, the country is taken from the m_states entry keyed by
            ' that state. If the state is unknown, the default country stays selected, and the
            ' state combo is not refreshed in this branch.
            If Not String.IsNullOrEmpty(.State) AndAlso String.IsNullOrEmpty(.Country) Then
                'Ensure that this is the first matching state. This scenario would be 
                'rather rare and from Titan only so we'll just take the first one and
                'kindly ask that they send us the country next time.
                If m_states.Contains(.State) Then state = m_states.Item(.State)

                If state IsNot Nothing Then SelectComboItem(uxSoldToCountryComboBox, state.Country)
                SelectComboItem(uxSoldToStateComboBox, .State)
            Else
                ' This branch also handles an empty state, or both fields empty. Selecting the
                ' country and then refreshing rebuilds the state list before the quote's state is
                ' looked up in it.
                SelectComboItem(uxSoldToCountryComboBox, .Country)
                RefreshStateCountryInfo(uxSoldToStateLabel, uxSoldToStateComboBox, uxSoldToZipLabel, uxSoldToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)
                SelectComboItem(uxSoldToStateComboBox, .State)
            End If

            uxSoldToPhoneTextBox.Text = .Phone
            uxSoldToFaxTextBox.Text = .Fax
            uxSoldToCellPhoneTextBox.Text = .CellPhone
            uxSoldToEmailAddressTextBox.Text = .EMailAddress
            uxEndCustomerTextBox.Text = .EndCustomerID
            ' The footer has no control on this form; it is kept in a field.
            m_soldToCustomerFooter = .Footer
        End With

        ' Display end customer information based on the ordercenteronly boolean
        If m_catalogManager.License.OrderCenterMode Then
            ' The button image is drawn at 16x16 through an image list whose transparent colour is
            ' magenta; the list is disposed when the Using block ends.
            Using imgList As New System.Windows.Forms.ImageList()
                imgList.TransparentColor = Color.Magenta
                imgList.ImageSize = New Size(16, 16)

                imgList.Images.Add("magnify", My.Resources.Magnify_16x16_8Bit)
                uxEndCustomerButton.Image = imgList.Images("magnify")
            End Using

            uxEndCustomerButton.Visible = True
            ' The text box narrows by the button width plus one pixel, so the button fits beside
            ' it. It becomes read-only, so in this mode the end customer ID changes only through
            ' uxEndCustomerButton_Click.
            uxEndCustomerTextBox.Width -= uxEndCustomerButton.Width + 1
            uxEndCustomerTextBox.ReadOnly = True
            uxEndCustomerTextBox.BackColor = SystemColors.Control
        Else
            uxEndCustomerButton.Visible = False
        End If

        'Get Customers
        PopulateShipToCustomerComboBox()

        'populate the Ship-To zip codes
        PopulateCountryComboBox(uxShipToCountryComboBox)
        SelectComboItem(uxShipToCountryComboBox, defaultCountry)
        RefreshStateCountryInfo(uxShipToStateLabel, uxShipToStateComboBox, uxShipToZipLabel, uxShipToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)
        PopulateZipCodeComboBox(uxShipToZipComboBox)

        'Show Ship To
        With m_quote.ShipTo
            SelectComboItem(uxShipToNameComboBox, .Name)

            uxShipToContactTextBox.Text = .Contact
            uxShipToAddressTextBox.Text = .Address
            uxShipToCityTextBox.Text = .City
            SelectComboItem(uxShipToZipComboBox, .Zip)

            ' The ship-to block follows the same rules as sold-to, except that state is reset to
            ' Nothing when not found, so a value left over from the sold-to lookup is not reused.
            If Not String.IsNullOrEmpty(.State) AndAlso String.IsNullOrEmpty(.Country) Then
                'Ensure that this is the first matching state. This scenario would be 
                'rather rare and from Titan only so we'll just take the first one and
                'kindly ask that they send us the country next time.
                If m_states.Contains(.State) Then state = m_states.Item(.State) Else state = Nothing

                If state IsNot Nothing Then SelectComboItem(uxShipToCountryComboBox, state.Country)
                SelectComboItem(uxShipToStateComboBox, .State)
            Else
                SelectComboItem(uxShipToCountryComboBox, .Country)
                RefreshStateCountryInfo(uxShipToStateLabel, uxShipToStateComboBox, uxShipToZipLabel, uxShipToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)
                SelectComboItem(uxShipToStateComboBox, .State)
            End If

            uxShipToPhoneTextBox.Text = .Phone
            uxShipToEmailAddressTextBox.Text = .EMailAddress
            uxShipToCellPhoneTextBox.Text = .CellPhone
        End With

        ' When ShipToMatchesSoldTo returns True, both "use sold-to" checkboxes are checked
        ' together and the ship-to controls are disabled.
        If ShipToMatchesSoldTo() Then
            m_shipToSameAsSold = True
            uxUseSoldToForShipToCheckBox1.Checked = True
            uxUseSoldToForShipToCheckBox2.Checked = True
            EnableShipToControls(False)
        End If

        ' LoadCatalogList must run first, because the discount display below reads nodes from the
        ' tree it fills.
        LoadCatalogList()

        'Show any customer discounts for the current selected catalog
        If uxCatalogTreeView.Nodes.Count > 0 Then
            Dim tn As DiscountTreeNode = Nothing
            If uxCatalogTreeView.SelectedNode IsNot Nothing Then
                ' The node is cast to DiscountTreeNode; a node of any other type raises an error,
                ' which goes to ErrorHandler.
                tn = uxCatalogTreeView.SelectedNode
            Else
                If uxCatalogTreeView.Nodes.Count > 0 Then tn = uxCatalogTreeView.Nodes(0)
            End If

            ' If no node is selected, the discounts of the first root node are shown.
            If tn IsNot Nothing Then ShowDiscounts(tn.CustomerDiscounts, tn.ManufacturerDiscounts)
        End If

        'Show Taxes
        With m_quote.Taxes
            'Display our default tax in the first slot
            uxTaxDescription1TextBox.Text = String.Empty
            ' The boxes are cleared first, so a quote with no taxes shows blanks. Only the first
            ' two taxes appear; any further items have no field here.
            uxTaxRate1TextBox.Text = String.Empty
            If 1 <= .Count Then
                Dim tax As ITaxRate = .Item(0)
                uxTaxDescription1TextBox.Text = tax.Description
                ' Rates are shown with four decimals and a leading zero, so a rate of 7.5 shows as
                ' 7.5000 and 0.25 as 0.2500.
                uxTaxRate1TextBox.Text = FormatNumber(tax.Rate, 4, TriState.True, TriState.UseDefault, TriState.UseDefault)
                tax = Nothing
            End If

            '-- Account tax seperate
            uxTaxDescription2TextBox.Text = String.Empty
            uxTaxRate2TextBox.Text = String.Empty
            If 2 <= .Count Then
                Dim tax As ITaxRate = .Item(1)
                uxTaxDescription2TextBox.Text = tax.Description
                uxTaxRate2TextBox.Text = FormatNumber(tax.Rate, 4, TriState.True, TriState.UseDefault, TriState.UseDefault)
                tax = Nothing
            End If

            uxAccrueTax2toTax1CheckBox.Checked = m_quote.AccrueTax2ToTax1
        End With

        uxCommentTextBox.Text = m_quote.Comments

        'Payments
        Select Case True
            ' Select Case True runs this branch when any of the three flags is True; for any other
            ' quote type, the payment and store fields stay empty.
            Case m_quote.IsReplacementOrder, m_quote.IsOrder, m_quote.IsQuote
                If m_quote.Payments IsNot Nothing Then
                    With m_quote.Payments
                        PopulatePaymentTypeCombo()

                        ' Enum value n maps to combo index n - 1, so PaymentType 3 selects index
                        ' 2; the combo's item order is relied on to match the enum order. A value
                        ' of zero or less leaves nothing selected.
                        If CInt(.PaymentType) > 0 Then
                            uxPaymentTypeComboBox.SelectedIndex = CInt(.PaymentType) - 1
                            ' m_previousPaymentType is recorded only when the quote has a payment
                            ' type.
                            m_previousPaymentType = .PaymentType
                        End If

                        PopulateCardTypeCombo()

                        If CInt(.CardType) > 0 Then uxCardTypeComboBox.SelectedIndex = CInt(.CardType) - 1
                        If .CardLastDigits <> 0 Then uxCardLast4DigitsTextBox.Text = .CardLastDigits.ToString
                        If Not String.IsNullOrEmpty(.CardSecurityCode) Then uxCardSecurityCodeTextBox.Text = .CardSecurityCode
                        If Not String.IsNullOrEmpty(.CardBillingAddress) Then uxCardBillingAddressTextBox.Text = .CardBillingAddress
                        If Not String.IsNullOrEmpty(.CardBillingZipcode) Then uxCardBillingZipCodeTextBox.Text = .CardBillingZipcode
                        ' The amount is put into Text by implicit conversion, so it appears
                        ' unformatted.
                        If .DepositAmount > 0 Then uxCardDepositAmountTextBox.Text = .DepositAmount

                        PopulateCardExpiryMonthCombo()

                        ' Date.MinValue means no expiry date is stored. Otherwise month 1 to 12
                        ' maps to index 0 to 11, so a March expiry selects index 2.
                        If .CardExpiryDate <> Date.MinValue Then uxCardExpirationDateMonthComboBox.SelectedIndex = Month(.CardExpiryDate) - 1

                        PopulateCardExpiryYearCombo()

                        ' The year is written as text rather than through an index, because the
                        ' year list is not aligned with any enum.
                        If .CardExpiryDate <> Date.MinValue Then uxCardExpirationDateYearComboBox.Text = Year(.CardExpiryDate).ToString

                        If Not String.IsNullOrEmpty(.AuthorizationNumber) Then uxAuthorizationNumber.Text = .AuthorizationNumber
                        If Not String.IsNullOrEmpty(.CustomerBankInfo) Then uxBankNameTextBox.Text = .CustomerBankInfo
                        If .CheckNumber <> 0 Then uxCheckNumberTextBox.Text = CStr(.CheckNumber)

                    End With
                End If

                'Store/Reference info is displayed on replacement, orders quotes
                uxStoreNumberTextBox.Text = m_quote.StoreNumber
                uxSDACodextBox.Text = m_quote.SDACode
                If m_quote.StoreDeposit > 0 Then uxStoreDepositTextBox.Text = m_quote.StoreDeposit
                uxTitanOrderNoTextBox.Text = m_quote.TitanOrderNumber
        End Select

        ' Both checkboxes are shown only outside OrderCenterMode, and only when CustNum equals
        ' SALES in any letter case. Otherwise the sold-to group box shrinks by one checkbox
        ' height, closing the gap the hidden checkbox leaves.
        If Not m_catalogManager.License.OrderCenterMode AndAlso String.Equals(m_settings.CustNum, "SALES", StringComparison.OrdinalIgnoreCase) Then
            uxUseEndCustDiscountCheckBox.Visible = True
            uxRepriceQuoteCheckbox.Visible = True
        Else
            uxSoldToAddressGroupBox.Height -= uxUseEndCustDiscountCheckBox.Height
        End If

        uxUseEndCustDiscountCheckBox.Checked = m_quote.UseEndCustDiscount

        uxRepriceQuoteCheckbox.Checked = m_quote.RepriceQuote

        ' Using the end-customer discount forces repricing on and locks that checkbox, whatever
        ' the quote stored for RepriceQuote.
        If uxUseEndCustDiscountCheckBox.Checked Then
            uxRepriceQuoteCheckbox.Checked = uxUseEndCustDiscountCheckBox.Checked
            uxRepriceQuoteCheckbox.Enabled = False
        End If

        ToolTip1.SetToolTip(uxUseEndCustDiscountCheckBox, My.Resources.I18nFQuoteHeader.ThisEltaVexDiscountIsAppliedOnTheIndividualLinesAndNotTheHeader)

        'If encrypt fails then the customer was loaded from the database. Disabled Sold to when customer was not imported from oasis only encrypted oasis sold to.
        If m_customers.IsReadOnly Then

            ' With a read-only customer list, every sold-to address field is locked; the sold-to
            ' name combo and the ship-to fields stay editable.
            EnableControl(uxSoldToCountryComboBox, False)
            EnableControl(uxSoldToStateComboBox, False)
            EnableControl(uxSoldToZipComboBox, False)
            EnableControl(uxSoldToContactTextBox, False)
            EnableControl(uxSoldToAddressTextBox, False)
            EnableControl(uxSoldToCityTextBox, False)
            EnableControl(uxSoldToPhoneTextBox, False)
            EnableControl(uxSoldToFaxTextBox, False)
            EnableControl(uxSoldToEmailAddressTextBox, False)
            EnableControl(uxSoldToCellPhoneTextBox, False)

            'Repricing needs to remain consistent in studio or OCO mode
            'Regardless, the tab should be hidden if a customer is selected in the header
            ' (This detail is in the Quote_Load method in the call to CheckForRepriceDisplay)
            HideDiscountControls()
        End If

        'If the quote is a service case and it's not a charged service case, we want to hide the 
        'the reprice quote checkbox as all entries are non-taxed non-discounted.
        If m_quote.IsServiceCase AndAlso Not m_quote.ServiceCase.IsChargedService Then
            HideDiscountControls()
        End If

        'Show addition charges
        PopulateAdditionalCharges()

        ' The charges tab stays only when at least one charge exists and the quote is not a
        ' service case. In that case the first charge is selected and its details are displayed.
        If (uxChargeListView.Items.Count > 0) AndAlso (Not m_quote.IsServiceCase) Then
            Dim item As ListViewItem = uxChargeListView.Items(0)
            item.Selected = True
            DisplayAdditionalCharges(item)
        Else
            uxTabControl.TabPages.Remove(uxChargesTabPage)
        End If

        'remove payments tab if not an order or replacement order
        If Not m_quote.IsReplacementOrder AndAlso Not m_quote.IsOrder Then
            ' Removing tab pages shifts the indices of the pages after them, which the focus map
            ' built below takes into account.
            uxTabControl.TabPages.Remove(uxPaymentsTabPage)
        End If

        'remove store reference if not an order
        If Not m_quote.IsReplacementOrder AndAlso Not m_quote.IsOrder AndAlso Not m_quote.IsQuote Then
            uxStoreReferenceGroupBox.Visible = False
            uxTitanOrderNoTextBox.Visible = False
            uxTitanOrderNoLabel.Visible = False
        End If

        ' The change flags are cleared after all controls have been filled, so the form opens in
        ' an unchanged state.
        m_infoChanged = False
        m_endCustomerIdChanged = False

        'If the sold-to or ship-to country on the quote does not match studio then we have a problem
        'mark as info changed so that we will get a chance to reprice the quote.
        If Not String.Equals(uxSoldToCountryComboBox.Text, m_quote.SoldTo.Country, StringComparison.OrdinalIgnoreCase) Then
            m_infoChanged = True
        ElseIf Not String.Equals(uxShipToCountryComboBox.Text, m_quote.ShipTo.Country, StringComparison.OrdinalIgnoreCase) Then
            m_infoChanged = True
        End If

        m_shipToNameChanged = False
        m_soldToNameChanged = False

        m_needsReprice = False

        ' The array has one slot per remaining tab and is filled in a fixed page order, skipping
        ' removed pages. Slot i therefore belongs to tab i only if the tab control's pages are in
        ' this same order. Unused trailing slots stay Nothing.
        ReDim m_focusControls(uxTabControl.TabCount - 1)
        Dim index As Integer = 0
        If uxTabControl.TabPages.Contains(uxSoldToAddressTabPage) Then
            m_focusControls(index) = uxSoldToNameComboBox
            index += 1
        End If

        If uxTabControl.TabPages.Contains(uxShipToAddressTabPage) Then
            m_focusControls(index) = uxShipToNameComboBox
            index += 1
        End If

        If uxTabControl.TabPages.Contains(uxDiscountsTaxesTabPage) Then
            m_focusControls(index) = uxCatalogTreeView
            index += 1
        End If

        If uxTabControl.TabPages.Contains(uxChargesTabPage) Then
            m_focusControls(index) = uxChargeListView
            index += 1
        End If

        If uxTabControl.TabPages.Contains(uxPaymentsTabPage) Then
            m_focusControls(index) = uxCardTypeComboBox
            index += 1
        End If

        If uxTabControl.TabPages.Contains(uxCommentsTabPage) Then
            m_focusControls(index) = uxCommentTextBox
            index += 1
        End If

        If uxTabControl.TabPages.Contains(uxMiscellaneousTabPage) Then
            m_focusControls(index) = uxProjectTextBox
            index += 1
        End If

        ' Loading ends only here. If an error happens earlier and is not resumed, m_loading stays
        ' True and the timer stays off.
        m_loading = False
        m_headerTimer.Enabled = True

        Exit Sub

' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise the method
' name and arguments go to ErrorIn with EA_NORERAISE, and then to HandleError.
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(ThisMethodName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnShippingMethodCheckedChanged(ByVal sender As Object, _
                                               ByVal e As System.EventArgs) Handles uxShippingMethodGroundRadioButton.CheckedChanged, uxShippingMethodPriorityRadioButton.CheckedChanged, uxShippingMethodNextDayRadioButton.CheckedChanged
        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "FQuoteHeader.OnShippingMethodCheckedChanged(sender,e)"

        ' This skips the checked state set during load, which would otherwise mark the quote
        ' changed and show the message.
        If m_loading Then Exit Sub

        ' Switching buttons raises this event for both the unchecked and the newly checked button,
        ' so the flag is set twice; that does no harm.
        m_infoChanged = True

        Dim shippingButton As RadioButton = CType(sender, RadioButton)

        ' Only the button being checked passes this test, so moving from Next Day to Priority
        ' shows the message once, and moving to Ground shows none.
        If shippingButton.Checked AndAlso (shippingButton Is uxShippingMethodNextDayRadioButton _
                                        OrElse shippingButton Is uxShippingMethodPriorityRadioButton) Then

            'Display a disclaimer that additional charges may be due.
            MsgBox(My.Resources.I18nFQuoteHeader.AdditionalShippingChargesWillApplyContactThePlantForDetails, _
                MsgBoxStyle.Information)
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(ThisMethodName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxTabControl_Click(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) Handles uxTabControl.Click
        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "FQuoteHeader.uxTabControl_Click(sender,e)"

        ' SelectedIndex indexes m_focusControls. The array was sized to the tab count, so any
        ' index from a click fits.
        Dim index As Integer = uxTabControl.SelectedIndex

        ' The discounts are redisplayed on every click of this tab, so they follow the node
        ' currently selected in the tree.
        If uxTabControl.SelectedTab Is uxDiscountsTaxesTabPage Then
            'Show any customer discounts for the current selected catalog
            If uxCatalogTreeView.SelectedNode IsNot Nothing Then
                Dim tn As DiscountTreeNode = uxCatalogTreeView.SelectedNode
                ShowDiscounts(tn.CustomerDiscounts, tn.ManufacturerDiscounts)
                tn = Nothing
            End If
        End If

        If m_focusControls(index) IsNot Nothing Then
            With m_focusControls(index)
                ' A control on a hidden or disabled page cannot take focus, so it is skipped
                ' rather than raising an error.
                If .CanFocus Then .Focus()
            End With
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(ThisMethodName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxTaxDescription1TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxTaxDescription1TextBox.KeyPress, uxTaxDescription2TextBox.KeyPress
        ' Letters, digits, whitespace, hyphen and backspace pass; a key such as "%" or "," is
        ' marked handled and never reaches the description box.
        If Not (Regex.IsMatch(e.KeyChar, "[0-9a-zA-Z\s-]")) Then
            If Not (e.KeyChar.Equals(ChrW(Keys.Back))) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub OnTaxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxTaxDescription1TextBox.TextChanged, uxTaxDescription2TextBox.TextChanged, _
                                                                                           uxTaxRate1TextBox.TextChanged, uxTaxRate2TextBox.TextChanged
        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "OnTaxTextChanged(sender, e)"

        ' TextChanged also fires when the load fills the tax boxes and when OnTaxRateValidating
        ' reformats a rate. Only the second sets the flags, so tidying "7.25" to "7.2500" still
        ' counts as a tax change.
        If Not m_loading Then
            m_infoChanged = True
            m_taxInfoChanged = True
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(ThisMethodName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnTaxRateKeyPress(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxTaxRate1TextBox.KeyPress, uxTaxRate2TextBox.KeyPress
        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "FQuoteHeader.OnTaxRateKeyPress(sender,e)"

        ' The key is kept or replaced by code 0, which the end of the method turns into a
        ' swallowed keystroke.
        Dim code As Integer = Asc(e.KeyChar)
        Dim rateTextBox As TextBox = CType(sender, TextBox)

        Select Case code
            Case 48 To 57         '"0" to "9"
            Case 8, 24            'bkspc, cut
            Case 3, 22            'copy, paste
            Case 45               '"-" only allowed once
                ' InStr returns the position of an existing "-" (zero if none), and any nonzero
                ' position counts as True. This searches the whole text, so a second "-" is
                ' refused even when the first is selected for replacement.
                If InStr(1, rateTextBox.Text, "-") Then code = 0
            Case 46               '"." only allowed once
                ' With "7.5" in the box, pressing "." finds position 2, so the key is discarded.
                If InStr(1, rateTextBox.Text, ".") Then code = 0
            Case Else
                code = 0
        End Select

        ' Chr(0) plus Handled means nothing is inserted; an allowed key is passed through
        ' unchanged.
        e.KeyChar = Chr(code)
        If code = 0 Then e.Handled = True

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(ThisMethodName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub OnTaxRateValidating(ByVal sender As Object, _
                                    ByVal e As CancelEventArgs) Handles uxTaxRate1TextBox.Validating, uxTaxRate2TextBox.Validating
        On Error GoTo ErrorHandler

        Const ThisMethodName As String = "FQuoteHeader.OnTaxRateValidating(sender,e)"

        Dim tb As TextBox = CType(sender, TextBox)
        Dim rateText As String = tb.Text

        ' Select Case False runs the first case whose expression evaluates to False, so the checks
        ' run in order: empty, then not numeric, then not below 100, then not above -100.
        ' IsNumeric comes before the comparisons, so the implicit conversion of the string to a
        ' number only happens on numeric text.
        Select Case False
            Case Not String.IsNullOrEmpty(rateText)
                ' An empty box becomes 0.0000 but still cancels, so focus stays on the field once.
                rateText = FormatNumber(0, 4, TriState.True, TriState.UseDefault, TriState.UseDefault)
                e.Cancel = True

            Case IsNumeric(rateText)

                MsgBox(My.Resources.I18nFQuoteHeader.TheTaxRateMustHaveNumericValuesOnly, _
                       MsgBoxStyle.Exclamation)

                e.Cancel = True

            ' The string is converted to a number for the comparison, so "150" fails here and
            ' "-150" fails in the next case.
            Case rateText < 100
                MsgBox(My.Resources.I18nFQuoteHeader.TheTaxRateMustBeLessThan100, _
                       MsgBoxStyle.Exclamation)

                e.Cancel = True

            Case rateText > -100
                MsgBox(My.Resources.I18nFQuoteHeader.TheTaxRateMustBeGreaterThan100, _
                       MsgBoxStyle.Exclamation)

                e.Cancel = True

            Case Else
                ' Valid text is normalised to four decimals, for example "7.25" becomes "7.2500".
                rateText = FormatNumber(rateText, 4, TriState.True, TriState.UseDefault, TriState.UseDefault)
                e.Cancel = False
        End Select
        'Always update the item whether is passes validation or not
        tb.Text = rateText
        ' Focus is forced back only when validation failed; the rejected text stays visible for
        ' correction.
        If e.Cancel Then tb.Focus()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(ThisMethodName, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxEndCustomerButton_Click(sender As System.Object, e As System.EventArgs) Handles uxEndCustomerButton.Click

        On Error GoTo ErrorHandler

        ' The Using block disposes the dialog on every path, including Cancel.
        Using custDlg As New FOrderCenterCustomer
            custDlg.InitializeObject(My.Resources.I18nFQuoteHeader.SelectEndCustomerNumber, My.Resources.I18nFQuoteHeader.CustomerNumberDescription)
            If custDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Catalogs are re-enabled only when the dialog reports a different customer. The
                ' text box is updated on any OK, even when the same customer is chosen again.
                If custDlg.OrderCtrCustomerChanged Then
                    m_catalogManager.EnableCatalogs(custDlg.SelectedOrderCtrCustomer, m_catalogManager.License.ToBase64String)
                End If
                uxEndCustomerTextBox.Text = custDlg.SelectedOrderCtrCustomer
            End If
        End Using

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxEndCustomerButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxBillingAddressSameAsSoldToCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles uxBillingAddressSameAsSoldToCheckBox.CheckedChanged
        On Error GoTo ErrorHandler

        ' During load the checkbox state is not copied into m_billingAddrSameAsSoldTo and the
        ' quote is not marked changed.
        If Not m_loading Then
            m_infoChanged = True

            m_billingAddrSameAsSoldTo = uxBillingAddressSameAsSoldToCheckBox.Checked

            ' Only checking the box fills the payment address; unchecking it leaves the copied
            ' values in place.
            If m_billingAddrSameAsSoldTo Then
                SetPaymentAddress()
            End If
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxBillingAddressSameAsSoldToCheckBox_CheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub
End Class
