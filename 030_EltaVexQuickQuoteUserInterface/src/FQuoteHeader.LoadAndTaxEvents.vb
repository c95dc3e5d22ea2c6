' Fills the quote header form from the quote object when the form loads, then handles edits to
' shipping method, tabs, tax fields and the end customer. Form load sets m_loading first, so the
' change handlers here ignore the values it writes into the controls. It clears it again only
' after all fields, tabs and the per-tab focus table are ready. The handlers then set
' m_infoChanged and m_taxInfoChanged to record user edits. m_focusControls, built at load, is read
' by the tab click handler to move focus into the tab the user selects.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports EltaVex.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.CustomerEngine
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.QuoteEngine
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.QuoteEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.UIManager.UIRoot.CtlUIManager
Imports JQQ = EltaVex.QuickQuote.Interfaces.OrderEngine

Partial Friend Class FQuoteHeader
    Inherits Form

    ''' <summary>
    ''' Copies the quote into the controls and hides or removes what does not apply to this quote
    ''' type, license mode or customer. It then resets the change flags so the form starts with no
    ''' pending edits. Statement order matters: countries are selected before states, combo lists
    ''' are filled before items are selected, and tabs are removed before the focus table is sized.
    ''' </summary>
    Private Sub FQuoteHeader_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' On any error, control jumps to eh; later handlers in this file share the same pattern.
        On Error GoTo eh

        Dim ctlState As JQQ.IState = Nothing

        Dim strShipToCountry As String
        Dim nIndex As Integer
        Dim objTaxRates As JQQ.ITaxRateCollection = Nothing

        Dim objTaxRate1 As JQQ.ITaxRate
        Dim objTaxRate2 As JQQ.ITaxRate

        ' Stays False until the very end, so code reading it can tell a partly filled form from a
        ' finished one.
        InitialLoadCompleted = False
        uxCommentLabel.Text = String.Format(uxCommentLabel.Text, MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName)
        uxSoldToAddressGroupBox.Text = My.Resources.I18nFQuoteHeader.SoldToCustomer
        uxShipToAddressGroupBox.Text = My.Resources.I18nFQuoteHeader.ShipToCustomer

        ' Turn on the Load Flag so that other UI Control's Events will not fire
        ' In other words, we're loading data into the UI, not the Quote Object (Yet)
        m_loading = True

        ' Create a Timer.  This timer is used to start BG processing after the form loads
        m_headerTimer = New Timer
        ' The timer stays disabled during load and is switched on only as the last step, so it
        ' first ticks about 100 ms after the form is filled.
        m_headerTimer.Enabled = False
        m_headerTimer.Interval = 100

        uxProjectTextBox.Text = m_quote.Project
        uxProjectIDTextBox.Text = m_quote.QuoteProject.ProjectId

        ' QuoteProject info
        If m_quote.QuoteProject.NumberOfFloors.ToString = "0" Then
            ' A floor count of zero is treated as not entered and shown as a blank box.
            uxNumberOfFloorsTextBox.Text = ""
        Else
            uxNumberOfFloorsTextBox.Text = m_quote.QuoteProject.NumberOfFloors.ToString
        End If

        uxReferenceTextBox.Text = m_quote.Reference
        uxPoNumberTextBox.Text = m_quote.CustomerPO
        uxJobNameTextBox.Text = m_quote.JobName
        uxPhaseTextBox.Text = m_quote.Phase
        uxModelTextBox.Text = m_quote.Model
        uxElevationTextBox.Text = m_quote.Elevation
        uxLotNoTextBox.Text = m_quote.LotNo
        uxContractNoTextBox.Text = m_quote.ContractNo

        ' Find and select the Quote's Construction Type and Bulding Type from their corresponding ComboBoxes
        Dim objConstTypeCBItem As ConstructionTypeComboBoxItem
        ' Selects the combo item whose Value matches the quote; if none matches, the combo keeps
        ' its current selection.
        For Each objConstTypeCBItem In uxConstructionTypeComboBox.Items
            If (objConstTypeCBItem.Value = m_quote.ConstructionType) Then
                uxConstructionTypeComboBox.SelectedItem = objConstTypeCBItem
                Exit For
            End If
        Next

        Dim objBuildingTypeCBItem As BuildingTypeComboBoxItem
        For Each objBuildingTypeCBItem In uxBuildingTypeComboBox.Items
            If (objBuildingTypeCBItem.Value = m_quote.QuoteProject.BuildingType) Then
                uxBuildingTypeComboBox.SelectedItem = objBuildingTypeCBItem
                Exit For
            End If
        Next

        ' Handle the ShippinMethod that was saved on the quote
        Select Case m_quote.ShippingMethod
            ' Any shipping method other than the three listed falls back to Ground.
            Case EServiceOrderShippingMethod.NextDay
                uxShippingMethodNextDayRadioButton.Checked = True
            Case EServiceOrderShippingMethod.Priority
                uxShippingMethodPriorityRadioButton.Checked = True
            Case EServiceOrderShippingMethod.Ground
                uxShippingMethodGroundRadioButton.Checked = True
            Case Else
                uxShippingMethodGroundRadioButton.Checked = True
        End Select

        ' Handle Visibility of controls that depend upon whether LeadTimes are supported
        uxShippingMethodLabel.Visible = Not m_quote.SupportsLeadTime()
        ' The radio buttons are shown only when lead times are supported, and the label only when
        ' they are not, so exactly one of the two appears.
        uxShippingMethodNextDayRadioButton.Visible = m_quote.SupportsLeadTime()
        uxShippingMethodPriorityRadioButton.Visible = m_quote.SupportsLeadTime()
        uxShippingMethodGroundRadioButton.Visible = m_quote.SupportsLeadTime()

        ' Get the last Ship To Country from the registry (UIMANAGER entries under ProgramSettings)
        strShipToCountry = Trim(m_settings.ReadProgramSetting(Name, C_KEY_SHIPTOCOUNTRY, C_DEFAULT_COUNTRY))
        ' The setting is trimmed, so a value of only spaces also falls back to the default
        ' country.
        If (String.IsNullOrEmpty(strShipToCountry)) Then
            strShipToCountry = C_DEFAULT_COUNTRY
        End If

        ' Populate the combo boxes for Country, ZIP, and Customer
        PopulateSoldToCustomerComboBox()
        ' The remembered country is selected first as a default; the customer's own country, if
        ' any, replaces it further down.
        ControlFunctions.PopulateCountryComboBox(uxSoldToCountryComboBox)
        ControlFunctions.SelectComboItem(uxSoldToCountryComboBox, strShipToCountry)
        ControlFunctions.RefreshStateCountryInfo(uxSoldToStateLabel, uxSoldToStateComboBox, uxSoldToZipLabel, uxSoldToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)

        ControlFunctions.PopulateZipCodeComboBox(uxSoldToZipComboBox)

        ' Populate the Sold To Info Name/Contact/Phone/Email
        Dim objSoldTo As JQQ.ICustomer
        objSoldTo = m_quote.SoldTo
        ControlFunctions.SelectComboItem(uxSoldToNameComboBox, objSoldTo.Name)

        uxSoldToContactTextBox.Text = objSoldTo.Contact
        uxSoldToAddressTextBox.Text = objSoldTo.Address
        uxSoldToCityTextBox.Text = objSoldTo.City

        ControlFunctions.SelectComboItem(uxSoldToZipComboBox, objSoldTo.Zip)
        ' When the customer has a state but no country, the country is looked up from m_states by
        ' that state. If the state is unknown, the default country stays selected and only the
        ' state is chosen.
        If (Not String.IsNullOrEmpty(objSoldTo.State) AndAlso String.IsNullOrEmpty(objSoldTo.Country)) Then
            If (m_states.Contains(objSoldTo.State)) Then
                ctlState = m_states(objSoldTo.State)
            End If

            If (ctlState IsNot Nothing) Then
                ControlFunctions.SelectComboItem(uxSoldToCountryComboBox, ctlState.Country)
            End If

            ControlFunctions.SelectComboItem(uxSoldToStateComboBox, objSoldTo.State)
        Else
            ' With a country on the customer, or no state, the country is selected and the state
            ' and ZIP controls are refreshed for it before the state is picked.
            ControlFunctions.SelectComboItem(uxSoldToCountryComboBox, objSoldTo.Country)
            ControlFunctions.RefreshStateCountryInfo(uxSoldToStateLabel, uxSoldToStateComboBox, uxSoldToZipLabel, uxSoldToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)
            ControlFunctions.SelectComboItem(uxSoldToStateComboBox, objSoldTo.State)
        End If

        uxSoldToPhoneTextBox.Text = objSoldTo.Phone
        uxSoldToFaxTextBox.Text = objSoldTo.Fax
        uxSoldToCellPhoneTextBox.Text = objSoldTo.CellPhone
        uxSoldToEmailAddressTextBox.Text = objSoldTo.EMailAddress

        uxEndCustomerTextBox.Text = objSoldTo.EndCustomerID

        ' Kept in a field because the footer has no control on this form.
        m_soldToCustomerFooter = objSoldTo.Footer

        ' Add End Customer Selection Button if we are in Sales mode.
        If m_catalogManager.License.OrderCenterMode Then
            ' The image list exists only to load the magnifier bitmap with magenta as its
            ' transparent colour and is disposed after the button image is taken from it.
            Using oImageList As New ImageList
                oImageList.TransparentColor = Color.Magenta
                oImageList.ImageSize = New Size(16, 16)
                oImageList.Images.Add("magnify", My.Resources.Magnify_16x16_8Bit)
                uxEndCustomerButton.Image = oImageList.Images("magnify")
            End Using
            uxEndCustomerButton.Visible = True
            uxEndCustomerTextBox.Width -= uxEndCustomerButton.Width + 1
            uxEndCustomerTextBox.ReadOnly = True
            uxEndCustomerTextBox.BackColor = SystemColors.Control
        Else
            uxEndCustomerButton.Visible = False
        End If

        ' The ship-to block repeats the sold-to steps for the ship-to controls.
        objSoldTo = Nothing

        ' Populate the combo boxes for Country, ZIP, and Customer
        PopulateShipToCustomerComboBox()
        ControlFunctions.PopulateCountryComboBox(uxShipToCountryComboBox)
        ControlFunctions.SelectComboItem(uxShipToCountryComboBox, strShipToCountry)
        ControlFunctions.RefreshStateCountryInfo(uxShipToStateLabel, uxShipToStateComboBox, uxShipToZipLabel, uxShipToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)

        ControlFunctions.PopulateZipCodeComboBox(uxShipToZipComboBox)

        ' Populate the Ship To Info Name/Contact/Phone/Email
        Dim objShipTo As JQQ.ICustomer
        objShipTo = m_quote.ShipTo
        ControlFunctions.SelectComboItem(uxShipToNameComboBox, objShipTo.Name)

        uxShipToContactTextBox.Text = objShipTo.Contact
        uxShipToAddressTextBox.Text = objShipTo.Address
        uxShipToCityTextBox.Text = objShipTo.City

        ControlFunctions.SelectComboItem(uxShipToZipComboBox, objShipTo.Zip)
        If (Not String.IsNullOrEmpty(objShipTo.State) AndAlso String.IsNullOrEmpty(objShipTo.Country)) Then
            ' Reset so a state found for the sold-to customer is not reused when the ship-to state
            ' is not in m_states.
            ctlState = Nothing
            If (m_states.Contains(objShipTo.State)) Then
                ctlState = m_states(objShipTo.State)
            End If

            If (ctlState IsNot Nothing) Then
                ControlFunctions.SelectComboItem(uxShipToCountryComboBox, ctlState.Country)
            End If

            ControlFunctions.SelectComboItem(uxShipToStateComboBox, objShipTo.State)
        Else
            ControlFunctions.SelectComboItem(uxShipToCountryComboBox, objShipTo.Country)
            ControlFunctions.RefreshStateCountryInfo(uxShipToStateLabel, uxShipToStateComboBox, uxShipToZipLabel, uxShipToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)
            ControlFunctions.SelectComboItem(uxShipToStateComboBox, objShipTo.State)
        End If

        uxShipToPhoneTextBox.Text = objShipTo.Phone
        uxShipToEmailAddressTextBox.Text = objShipTo.EMailAddress
        uxShipToCellPhoneTextBox.Text = objShipTo.CellPhone

        objShipTo = Nothing

        ' See if ShipTo Address = SoldTo
        If ShipToMatchesSoldTo() Then
            ' Both "same as sold-to" checkboxes are checked and the ship-to controls disabled, so
            ' the user edits only the sold-to side.
            m_shipToSameAsSold = True
            uxUseSoldToForShipToCheckBox1.Checked = True
            uxUseSoldToForShipToCheckBox2.Checked = True
            EnableShipToControls(False)
        End If

        LoadCatalogList()

        ' Shows discounts for the selected catalog node, or the first node when none is selected.
        ' The outer count check means the ElseIf branch always runs when nothing is selected.
        If (uxCatalogTreeView.Nodes.Count > 0) Then
            Dim tvnDiscount As DiscountTreeNode = Nothing

            If (uxCatalogTreeView.SelectedNode IsNot Nothing) Then
                tvnDiscount = CType(uxCatalogTreeView.SelectedNode, DiscountTreeNode)
            ElseIf (uxCatalogTreeView.Nodes.Count > 0) Then
                tvnDiscount = CType(uxCatalogTreeView.Nodes(0), DiscountTreeNode)
            End If

            If (tvnDiscount IsNot Nothing) Then
                ShowDiscounts(tvnDiscount.CustomerDiscounts, tvnDiscount.ManufacturerDiscounts)
            End If
        End If

        ' Taxes
        objTaxRates = m_quote.Taxes
        ' The boxes are cleared first, so a quote with no tax rates, or only one, leaves the
        ' unused pair blank.
        uxTaxDescription1TextBox.Text = String.Empty
        uxTaxRate1TextBox.Text = String.Empty
        If (1 <= objTaxRates.Count) Then
            objTaxRate1 = objTaxRates(0)
            uxTaxDescription1TextBox.Text = objTaxRate1.Description
            ' Rates show four decimals with a leading zero, so a rate of .5 appears as 0.5000.
            uxTaxRate1TextBox.Text = FormatNumber(objTaxRate1.Rate, 4, TriState.True, TriState.UseDefault, TriState.UseDefault)
            objTaxRate1 = Nothing
        End If
        uxTaxDescription2TextBox.Text = String.Empty
        uxTaxRate2TextBox.Text = String.Empty
        If (2 <= objTaxRates.Count) Then
            objTaxRate2 = objTaxRates(1)
            uxTaxDescription2TextBox.Text = objTaxRate2.Description
            uxTaxRate2TextBox.Text = FormatNumber(objTaxRate2.Rate, 4, TriState.True, TriState.UseDefault, TriState.UseDefault)
            objTaxRate2 = Nothing
        End If
        uxAccrueTax2toTax1CheckBox.Checked = m_quote.AccrueTax2ToTax1
        objTaxRates = Nothing

        ' Fill the comment field
        uxCommentTextBox.Text = m_quote.Comments

        ' Payment, store and order number fields are filled only for orders, replacement orders
        ' and quotes.
        If m_quote.IsReplacementOrder OrElse m_quote.IsOrder OrElse m_quote.IsQuote() Then

            ' Set Payments
            Dim pay As JQQ.IPayments
            If m_quote.Payments IsNot Nothing Then
                pay = m_quote.Payments

                ' Payments
                Call PopulatePaymentTypeCombo()
                ' Payment type N selects combo index N-1, so type 2 selects the second entry; a
                ' value of 0 leaves the combo with no selection. The combo is filled just before,
                ' so the index exists.
                If CInt(pay.PaymentType) > 0 Then
                    uxPaymentTypeComboBox.SelectedIndex = CInt(pay.PaymentType) - 1
                    m_previousPaymentType = pay.PaymentType
                End If

                Call PopulateCardTypeCombo()
                If CInt(pay.CardType) > 0 Then
                    ' Card types use the same N-1 mapping as payment types.
                    uxCardTypeComboBox.SelectedIndex = CInt(pay.CardType) - 1
                End If

                If (pay.CardLastDigits <> 0) Then
                    uxCardLast4DigitsTextBox.Text = pay.CardLastDigits.ToString
                End If

                If (Not String.IsNullOrEmpty(pay.CardSecurityCode)) Then
                    uxCardSecurityCodeTextBox.Text = pay.CardSecurityCode
                End If

                If (Not String.IsNullOrEmpty(pay.CardBillingAddress)) Then
                    uxCardBillingAddressTextBox.Text = pay.CardBillingAddress
                End If

                If (Not String.IsNullOrEmpty(pay.CardBillingZipcode)) Then
                    uxCardBillingZipCodeTextBox.Text = pay.CardBillingZipcode
                End If

                If pay.DepositAmount > 0 Then
                    uxCardDepositAmountTextBox.Text = CStr(pay.DepositAmount)
                End If

                'only  take care not to blow up if card expiration date is nothing.
                Call PopulateCardExpiryMonthCombo()
                ' A card expiry equal to the default date is skipped; otherwise months 1 to 12 map
                ' to indexes 0 to 11.
                If pay.CardExpiryDate <> Nothing Then
                    uxCardExpirationDateMonthComboBox.SelectedIndex = Month(pay.CardExpiryDate) - 1
                End If

                Call PopulateCardExpiryYearCombo()
                If pay.CardExpiryDate <> Nothing Then
                    ' The year is written as text rather than selected by index.
                    uxCardExpirationDateYearComboBox.Text = Year(pay.CardExpiryDate).ToString
                End If

                If Not String.IsNullOrEmpty(pay.AuthorizationNumber) Then
                    uxAuthorizationNumber.Text = pay.AuthorizationNumber
                End If

                If Not String.IsNullOrEmpty(pay.CustomerBankInfo) Then
                    uxBankNameTextBox.Text = pay.CustomerBankInfo
                End If

                If pay.CheckNumber <> Nothing Then
                    uxCheckNumberTextBox.Text = CStr(pay.CheckNumber)
                End If

                pay = Nothing
            End If

            ' Handling StoreNumber and SDACode
            uxStoreNumberTextBox.Text = m_quote.StoreNumber
            uxSDACodextBox.Text = m_quote.SDACode

            ' If StoreDeposit has value set it in the UI
            If m_quote.StoreDeposit > 0 Then _
               uxStoreDepositTextBox.Text = CStr(m_quote.StoreDeposit)

            ' Chronos - Add Control for TitanOrderNumber
            uxTitanOrderNoTextBox.Text = m_quote.TitanOrderNumber

        End If

        ' Show or hide the "Use End Customer Discount" checkbox.
        If Not m_catalogManager.License.OrderCenterMode AndAlso
           String.Equals(m_settings.CustNum, "SALES", StringComparison.OrdinalIgnoreCase) Then
            uxUseEndCustDiscountCheckBox.Visible = True
            uxRepriceQuoteCheckbox.Visible = True
        Else
            uxSoldToAddressGroupBox.Height = uxSoldToAddressGroupBox.Height - uxUseEndCustDiscountCheckBox.Height
        End If

        uxUseEndCustDiscountCheckBox.Checked = m_quote.UseEndCustDiscount
        uxRepriceQuoteCheckbox.Checked = m_quote.RepriceQuote

        If uxUseEndCustDiscountCheckBox.Checked Then
            ' Using the end customer discount forces repricing on and locks that checkbox.
            uxRepriceQuoteCheckbox.Checked = uxUseEndCustDiscountCheckBox.Checked
            uxRepriceQuoteCheckbox.Enabled = False
        End If

        ToolTip1.SetToolTip(uxUseEndCustDiscountCheckBox, My.Resources.I18nFQuoteHeader.ThisEltaVexDiscountIsAppliedOnTheIndividualLinesAndNotTheHeader)

        ' Handle the ReadOnly properties of QuoteItem for
        'object level.
        If m_customers.IsReadOnly Then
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
            Call HideDiscountControls()
        End If

        ' Service cases that are not charged services never show discounts.
        If m_quote.IsServiceCase AndAlso Not m_quote.ServiceCase.IsChargedService Then
            HideDiscountControls()
        End If

        ' Additional Charges Tab
        PopulateAdditionalCharges()
        ' The charges tab is kept only when there are charges and the quote is not a service case;
        ' the first charge is selected and its details shown.
        If uxChargeListView.Items.Count > 0 _
           AndAlso Not m_quote.IsServiceCase Then
            Dim lvi As ListViewItem = uxChargeListView.Items(0)
            lvi.Selected = True
            DisplayAdditionalCharges(lvi)
        Else
            uxTabControl.TabPages.Remove(uxChargesTabPage)
        End If

        ' The payments tab is removed for plain quotes too, even though their payment fields were
        ' filled above.
        If Not m_quote.IsReplacementOrder AndAlso Not m_quote.IsOrder Then
            uxTabControl.TabPages.Remove(uxPaymentsTabPage)
        End If

        If Not m_quote.IsReplacementOrder AndAlso Not m_quote.IsOrder AndAlso Not m_quote.IsQuote Then
            uxStoreReferenceGroupBox.Visible = False
            uxTitanOrderNoTextBox.Visible = False
            uxTitanOrderNoLabel.Visible = False
        End If

        ' Reset the UI Change flag.  There has been NO user input
        m_infoChanged = False
        m_endCustomerIdChanged = False

        ' If the country shown differs from the customer's stored one, the form counts as changed.
        ' For example, a customer with no country shows the remembered default, so the default
        ' gets saved.
        If Not String.Equals(uxSoldToCountryComboBox.Text, m_quote.SoldTo.Country, StringComparison.OrdinalIgnoreCase) Then
            m_infoChanged = True
        ElseIf Not String.Equals(uxShipToCountryComboBox.Text, m_quote.ShipTo.Country, StringComparison.OrdinalIgnoreCase) Then
            m_infoChanged = True
        End If

        m_shipToNameChanged = False
        m_soldToNameChanged = False
        m_needsReprice = False

        ' The focus table is sized from the tab count left after removals. Each tab still present
        ' takes the next slot in this fixed order, so slot n matches tab n only if the pages sit
        ' in that same order.
        ReDim m_focusControls(uxTabControl.TabCount() - 1)
        nIndex = 0
        If uxTabControl.TabPages.Contains(uxSoldToAddressTabPage) Then
            m_focusControls(nIndex) = uxSoldToNameComboBox
            nIndex += 1
        End If

        If uxTabControl.TabPages.Contains(uxShipToAddressTabPage) Then
            m_focusControls(nIndex) = uxShipToNameComboBox
            nIndex += 1
        End If

        If uxTabControl.TabPages.Contains(uxDiscountsTaxesTabPage) Then
            m_focusControls(nIndex) = uxCatalogTreeView
            nIndex += 1
        End If

        If uxTabControl.TabPages.Contains(uxChargesTabPage) Then
            m_focusControls(nIndex) = uxChargeListView
            nIndex += 1
        End If

        If uxTabControl.TabPages.Contains(uxPaymentsTabPage) Then
            m_focusControls(nIndex) = uxCardTypeComboBox
            nIndex += 1
        End If

        If uxTabControl.TabPages.Contains(uxCommentsTabPage) Then
            m_focusControls(nIndex) = uxCommentTextBox
            nIndex += 1
        End If

        If uxTabControl.TabPages.Contains(uxMiscellaneousTabPage) Then
            m_focusControls(nIndex) = uxProjectTextBox
            nIndex += 1
        End If

        ' Reset the LoadFlag so UI events will work
        m_loading = False
        ' The timer starts only after m_loading is cleared and everything above has run.
        m_headerTimer.Enabled = True
        InitialLoadCompleted = True

        Exit Sub

eh:
        ' If ErrMustStop returns true, Resume retries the statement that failed. Otherwise ErrorIn
        ' and HandleError report it, and the method ends without finishing the load.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.Form_Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Handles both the old and the new button of a switch; the Checked test below keeps the notice
    ''' to the newly checked one.
    ''' </summary>
    Private Sub OnShippingMethodCheckedChanged(sender As Object, e As EventArgs) Handles uxShippingMethodGroundRadioButton.CheckedChanged, uxShippingMethodPriorityRadioButton.CheckedChanged, uxShippingMethodNextDayRadioButton.CheckedChanged

        On Error GoTo eh

        ' Changes made by form load are ignored; only user changes mark the header as edited.
        If Not m_loading Then
            m_infoChanged = True

            Dim rb As RadioButton = DirectCast(sender, RadioButton)
            If rb.Checked Then
                ' Next day and priority shipping show a notice that extra charges apply; ground
                ' does not.
                If (rb Is uxShippingMethodNextDayRadioButton) OrElse (rb Is uxShippingMethodPriorityRadioButton) Then _
                    Call MsgBox(My.Resources.I18nFQuoteHeader.AdditionalShippingChargesWillApplyContactThePlantForDetails, MsgBoxStyle.Information)
            End If

        End If

        Exit Sub

eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.OnShippingMethodCheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Refreshes the discount view when the discounts tab is chosen, then moves focus to the
    ''' control stored for the selected tab index.
    ''' </summary>
    Private Sub uxTabControl_Click(sender As Object, e As EventArgs) Handles uxTabControl.Click

        On Error GoTo eh

        Dim nIndex As Integer
        Dim ctlFocus As Control
        Dim tvnDiscount As DiscountTreeNode

        nIndex = uxTabControl.SelectedIndex

        If uxTabControl.SelectedTab Is uxDiscountsTaxesTabPage Then
            If (uxCatalogTreeView.SelectedNode IsNot Nothing) Then
                tvnDiscount = CType(uxCatalogTreeView.SelectedNode, DiscountTreeNode)
                ShowDiscounts(tvnDiscount.CustomerDiscounts, tvnDiscount.ManufacturerDiscounts)
                tvnDiscount = Nothing
            End If
        End If

        ' Tabs with no control assigned leave focus where it is, and controls that cannot take
        ' focus are skipped.
        If m_focusControls(nIndex) IsNot Nothing Then
            ctlFocus = m_focusControls(nIndex)
            If (ctlFocus.CanFocus) Then ctlFocus.Focus()
            ctlFocus = Nothing
        End If

        Exit Sub

eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxTabControl_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Blocks any key that is not a letter, digit, whitespace or dash, except backspace. Other
    ''' control keys, such as Ctrl+V, are also blocked because the pattern does not match them.
    ''' </summary>
    Private Sub uxTaxDescription1TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles uxTaxDescription1TextBox.KeyPress, uxTaxDescription2TextBox.KeyPress
        ' The Tax Description must be alpha numeric, dash and space only.

        If Not Regex.IsMatch(e.KeyChar, "[0-9a-zA-Z\s-]") Then
            If Not e.KeyChar.Equals(ChrW(Keys.Back)) Then _
                e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Edits to either tax description or rate mark both the header and the tax data as changed,
    ''' but not while form load fills them.
    ''' </summary>
    Private Sub OnTaxTextChanged(sender As Object, e As EventArgs) Handles uxTaxDescription1TextBox.TextChanged, uxTaxDescription2TextBox.TextChanged, uxTaxRate1TextBox.TextChanged, uxTaxRate2TextBox.TextChanged
        On Error GoTo eh

        If Not m_loading Then
            m_infoChanged = True
            m_taxInfoChanged = True
        End If

        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("OnTaxTextChanged(sender, e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Lets through digits, backspace and the cut, copy and paste control codes 24, 3 and 22. A
    ''' minus sign or decimal point is allowed only when the text has none yet.
    ''' </summary>
    Private Sub OnTaxRateKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles uxTaxRate1TextBox.KeyPress, uxTaxRate2TextBox.KeyPress

        On Error GoTo eh

        Dim nChar As Integer
        Dim txtwhen As TextBox

        nChar = Asc(e.KeyChar)
        txtwhen = DirectCast(sender, TextBox)

        Select Case nChar
            Case 48 To 57, 8, 24, 3, 22
                ' ok
            Case 45
                ' The minus check searches the whole text, not just the cursor position, so a
                ' second minus is refused wherever it would go.
                If 0 <> InStr(1, txtwhen.Text, "-", CompareMethod.Text) Then nChar = 0 'no double negative
            Case 46
                If 0 <> InStr(1, txtwhen.Text, ".", CompareMethod.Text) Then nChar = 0 ' only one decimal
            Case Else
                nChar = 0
        End Select

        ' A rejected key becomes character 0 and is marked handled, so nothing is typed.
        e.KeyChar = Chr(nChar)
        If nChar = 0 Then e.Handled = True

        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.OnTaxRateKeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub


    ''' <summary>
    ''' Checks and reformats a tax rate when its box loses focus. A bad value keeps focus in the box
    ''' by cancelling the event.
    ''' </summary>
    Private Sub OnTaxRateValidating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles uxTaxRate1TextBox.Validating, uxTaxRate2TextBox.Validating

        On Error GoTo eh

        Dim txtWhen As TextBox
        Dim strRate As String

        txtWhen = DirectCast(sender, TextBox)
        strRate = txtWhen.Text

        ' Select Case False runs the first case whose test is False, so the checks run in order
        ' and CDbl is reached only for numeric text. For example, 150 fails the under-100 check,
        ' while 7.25 passes every check and becomes 7.2500.
        Select Case False
            Case Not String.IsNullOrEmpty(strRate)
                ' An empty box is filled with 0.0000, but the event is still cancelled, so focus
                ' stays in the box.
                strRate = FormatNumber(0, 4, TriState.True, TriState.UseDefault, TriState.UseDefault)
                e.Cancel = True
            Case IsNumeric(strRate)
                MsgBox(My.Resources.I18nFQuoteHeader.TheTaxRateMustHaveNumericValuesOnly, MsgBoxStyle.Exclamation)
                e.Cancel = True
            Case CDbl(strRate) < 100
                MsgBox(My.Resources.I18nFQuoteHeader.TheTaxRateMustBeLessThan100, MsgBoxStyle.Exclamation)
                e.Cancel = True
            Case CDbl(strRate) > -100
                MsgBox(My.Resources.I18nFQuoteHeader.TheTaxRateMustBeGreaterThan100, MsgBoxStyle.Exclamation)
                e.Cancel = True
            Case Else
                strRate = FormatNumber(strRate, 4, TriState.True, TriState.UseDefault, TriState.UseDefault)
                e.Cancel = False
        End Select

        ' The text is written back in every case: reformatted when valid or empty, unchanged
        ' otherwise.
        txtWhen.Text = strRate
        If e.Cancel Then txtWhen.Focus()

        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.OnTaxRateValidating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxEndCustomerButton_Click(sender As Object, e As EventArgs) Handles uxEndCustomerButton.Click
        ' Sales Mode only.  Show the list of Order Center Customers using a new form.

        On Error GoTo eh

        ' The dialog is disposed when the Using block ends, after its chosen customer has been
        ' read.
        Using _ordercenterCust As New FOrderCenterCustomer
            With _ordercenterCust
                .InitializeObject(My.Resources.I18nFQuoteHeader.SelectEndCustomerNumber, My.Resources.I18nFQuoteHeader.CustomerNumberDescription)
                If .ShowDialog(Me) = DialogResult.OK Then
                    ' Catalogs are re-enabled only when the dialog reports a different customer.
                    ' The end customer box is updated on every OK, even when the customer is the
                    ' same.
                    If .OrderCtrCustomerChanged Then m_catalogManager.EnableCatalogs(.SelectedOrderCtrCustomer, m_catalogManager.License.ToBase64String())
                    uxEndCustomerTextBox.Text = .SelectedOrderCtrCustomer
                End If
            End With
        End Using
        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxEndCustomerButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub


End Class
