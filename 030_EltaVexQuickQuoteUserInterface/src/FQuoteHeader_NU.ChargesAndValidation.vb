' Backs the quote header form: it computes additional-charge amounts, copies and compares sold-to
' and ship-to addresses, checks the sold-to customer against the customer list, and matches typed
' state and zip entries to the state and zip collections. Event handlers at the bottom feed the
' helpers. Enter handlers record the last focused control per tab, and change handlers set
' m_infoChanged. Sold-to text edits are pushed into ship-to through SetShipToData when
' m_shipToSameAsSold is set. While m_loading is True, the change handlers return at once, so
' filling the form does not mark it dirty. Every method except the ship-to name TextChanged
' handler jumps to ERH on error, retries the failing statement with Resume when ErrMustStop() is
' True, and otherwise reports through ErrorIn.
Imports EltaVex.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.ProgramManager
Imports System.ComponentModel
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31

Partial Friend Class FQuoteHeader_NU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works out one additional charge and writes both the user input and the amount back onto
    ''' chargeInfo. The list item's font shows whether the charge has input, and the updateUI flag
    ''' decides whether the two text boxes are rewritten. If chargeInfo or lvi is Nothing, nothing
    ''' happens.
    ''' </summary>
    Private Sub CalculateChargeAmount(ByVal chargeInfo As MyAdditionalChargeItem, ByVal lvi As ListViewItem, ByVal updateUI As Boolean)
        On Error GoTo ERH
        If chargeInfo IsNot Nothing AndAlso lvi IsNot Nothing Then
            ' The user's text is the starting value. When a formula exists, that text is passed to
            ' RunAdditChargeFormula along with the quote.
            Dim ls_Results As String = uxChargeUserInputTextBox.Text
            Dim ldbl_Amount As Double = 0.0
            Dim lb_AutoCalc As Boolean
            If Not String.IsNullOrEmpty(chargeInfo.AddFormula) Then
                lb_AutoCalc = chargeInfo.AutoCalc
                ' The auto-calc flag is only passed to the formula as True for replacement orders;
                ' for any other quote it is sent as False even when the charge is marked AutoCalc.
                If lb_AutoCalc AndAlso Not m_quote.IsReplacementOrder Then
                    lb_AutoCalc = False
                End If
                ldbl_Amount = m_activeCatalog.DotPEngine.RunAdditChargeFormula(m_quote, chargeInfo.AddFormula, chargeInfo.ChargeCode, lb_AutoCalc, ls_Results)
            ElseIf Not String.IsNullOrEmpty(ls_Results) Then
                ' With no formula, Val reads the leading number of the text: "12.5x" gives 12.5
                ' and "abc" gives 0.
                ldbl_Amount = Val(ls_Results)
            End If

            ' Bold marks any non-empty input other than the exact string "0". For example, "0.0"
            ' still shows bold, because the test is an ordinal string comparison and not a numeric
            ' one.
            If (Not String.IsNullOrEmpty(ls_Results)) AndAlso Not (String.Equals(ls_Results, "0", StringComparison.Ordinal)) Then
                lvi.Font = m_boldFont
            Else
                lvi.Font = Me.Font
            End If

            If updateUI Then
                ' A zero or negative amount leaves the amount box blank instead of showing a zero
                ' currency value.
                If ldbl_Amount > 0 Then
                    uxChargeAmountTextBox.Text = I18nFunctions.ConvertToCurrency(ldbl_Amount)
                Else
                    uxChargeAmountTextBox.Text = String.Empty
                End If
            End If

            ' This test uses chargeInfo.AutoCalc itself, not the flag adjusted above for
            ' replacement orders. For auto-calc charges, only a numeric input above zero is kept;
            ' anything else is blanked, so UserInput is stored as an empty string.
            If chargeInfo.AutoCalc Then
                If IsNumeric(ls_Results) AndAlso Val(ls_Results) > 0 Then
                    If updateUI Then
                        uxChargeUserInputTextBox.Text = ls_Results
                    End If
                Else
                    ls_Results = String.Empty
                    If updateUI Then
                        uxChargeUserInputTextBox.Text = String.Empty
                    End If
                End If
            End If

            chargeInfo.UserInput = ls_Results
            chargeInfo.ChargeAmount = ldbl_Amount
        End If

        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.CalculateChargeAmount(chargeInfo,lvi,updateUI)", New Object() {chargeInfo, lvi, updateUI}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Returns True as soon as the catalog of any quote detail reports CustomerHasPricDisc for the
    ''' given end customer. Details whose CatalogID finds no catalog are skipped, and a quote with
    ''' no details yields False.
    ''' </summary>
    Private Function CatalogInQuoteHasCatalogDiscounts(ByVal endCustomerNum As String) As Boolean
        On Error GoTo ERH
        Dim lb_Result As Boolean = False
        For Each detail As Interfaces.OrderEngine.IDetail In m_quote.Details
            Dim catalog As Interfaces.CatalogManager.ICatalog
            catalog = QQContainer.CatalogManager.Catalogs(detail.CatalogID)
            If catalog IsNot Nothing Then
                If catalog.CustomerHasPricDisc(endCustomerNum) Then
                    lb_Result = True
                    Exit For
                End If
            End If
        Next

        Return lb_Result

ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.CatalogInQuoteHasCatalogDiscounts(endCustomerNum)", endCustomerNum, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub SetLastVisitedControl()
        On Error GoTo ERH
        ' Stores the focused control under the index of the currently selected tab, so each tab
        ' keeps its own last-visited control. Both Enter handlers call this on every focus entry.
        m_focusControls(uxTabControl.SelectedIndex) = Me.ActiveControl
        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.SetLastVisitedControl", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub SetPaymentAddress()
        On Error GoTo ERH
        ' Does nothing unless the billing address is flagged as the same as sold-to; only the
        ' address and zip are copied.
        If m_billingAddrSameAsSoldTo Then
            uxCardBillingAddressTextBox.Text = uxSoldToAddressTextBox.Text
            uxCardBillingZipCodeTextBox.Text = uxSoldToZipComboBox.Text
        End If
        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.SetPaymentAddress", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub SetShipToData()
        On Error GoTo ERH
        ' Mirrors the sold-to fields into ship-to only while the same-as-sold-to flag is set.
        ' OnSoldToTextChanged calls this after each sold-to edit.
        If m_shipToSameAsSold Then
            ' The selection is cleared before the name text is assigned, so the ship-to combo
            ' holds the copied name as typed text. With no selected item, the ship-to
            ' SelectedIndexChanged handler finds no customer and changes nothing.
            uxShipToNameComboBox.SelectedIndex = -1
            uxShipToNameComboBox.Text = uxSoldToNameComboBox.Text
            uxShipToContactTextBox.Text = uxSoldToContactTextBox.Text
            uxShipToAddressTextBox.Text = uxSoldToAddressTextBox.Text
            uxShipToCityTextBox.Text = uxSoldToCityTextBox.Text
            ' State and country are picked through SelectComboItem so they line up with entries in
            ' those lists, while zip is set as plain text.
            ControlFunctions.SelectComboItem(uxShipToStateComboBox, uxSoldToStateComboBox.Text)
            uxShipToZipComboBox.Text = uxSoldToZipComboBox.Text
            ControlFunctions.SelectComboItem(uxShipToCountryComboBox, uxSoldToCountryComboBox.Text)
            uxShipToPhoneTextBox.Text = uxSoldToPhoneTextBox.Text
            uxShipToEmailAddressTextBox.Text = uxSoldToEmailAddressTextBox.Text
            uxShipToCellPhoneTextBox.Text = uxSoldToCellPhoneTextBox.Text
        End If
        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.SetShipToData", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Compares the quote's stored SoldTo and ShipTo records field by field, not the on-screen
    ''' controls.
    ''' </summary>
    Private Function ShipToMatchesSoldTo() As Boolean
        On Error GoTo ERH
        Dim lb_Result As Boolean = True

        With m_quote
            ' An entirely empty sold-to (every field Nothing or "") counts as no match, even when
            ' ship-to is empty too.
            If String.IsNullOrEmpty(.SoldTo.Name) AndAlso String.IsNullOrEmpty(.SoldTo.Contact) AndAlso
               String.IsNullOrEmpty(.SoldTo.Address) AndAlso String.IsNullOrEmpty(.SoldTo.City) AndAlso
               String.IsNullOrEmpty(.SoldTo.State) AndAlso String.IsNullOrEmpty(.SoldTo.Zip) AndAlso
               String.IsNullOrEmpty(.SoldTo.Country) AndAlso String.IsNullOrEmpty(.SoldTo.Phone) AndAlso
               String.IsNullOrEmpty(.SoldTo.Fax) AndAlso String.IsNullOrEmpty(.SoldTo.CellPhone) AndAlso
               String.IsNullOrEmpty(.SoldTo.EMailAddress) AndAlso String.IsNullOrEmpty(.SoldTo.Footer) Then
                lb_Result = False
            Else
                ' All twelve fields must be equal. VB's string = treats Nothing and "" as equal,
                ' so a missing field matches an empty one.
                lb_Result = (
                               .ShipTo.Name = .SoldTo.Name AndAlso
                               .ShipTo.Contact = .SoldTo.Contact AndAlso
                               .ShipTo.Address = .SoldTo.Address AndAlso
                               .ShipTo.City = .SoldTo.City AndAlso
                               .ShipTo.State = .SoldTo.State AndAlso
                               .ShipTo.Zip = .SoldTo.Zip AndAlso
                               .ShipTo.Country = .SoldTo.Country AndAlso
                               .ShipTo.Phone = .SoldTo.Phone AndAlso
                               .ShipTo.Fax = .SoldTo.Fax AndAlso
                               .ShipTo.CellPhone = .SoldTo.CellPhone AndAlso
                               .ShipTo.EMailAddress = .SoldTo.EMailAddress AndAlso
                               .ShipTo.Footer = .SoldTo.Footer
                            )
            End If
        End With
        Return lb_Result

ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.ShipToMatchesSoldTo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub ShowDiscounts(ByVal customerDiscounts As Interfaces.IDiscount, ByVal manufacturerDiscounts As Interfaces.IDiscount)
        On Error GoTo ERH
        ' The standard discount panel is shown only for orders and replacement orders. The flag is
        ' set before the control is initialized with the customer and manufacturer discounts and
        ' its panels are checked.
        uxMarkupControl.StandardDiscountVisible = (m_quote.IsOrder OrElse m_quote.IsReplacementOrder)
        uxMarkupControl.InitializeObject(customerDiscounts, manufacturerDiscounts, 0)
        uxMarkupControl.CheckPanels()

        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.ShowCatalogDiscounts(customerDiscounts, manufacturerDiscounts)", New Object() {customerDiscounts, manufacturerDiscounts}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns True when the sold-to name is acceptable. The name may be unchanged, blank, on the
    ''' list, declined for adding, or newly added. When a customer is resolved, it also fills the
    ''' sold-to fields from that customer. With silent = True, an unlisted name returns False
    ''' without any prompt. With replace = False, a resolved customer does not overwrite the end
    ''' customer ID.
    ''' </summary>
    Private Function ValidateSoldToCustomer(Optional ByVal silent As Boolean = True, Optional ByVal replace As Boolean = True) As Boolean
        On Error GoTo ERH
        Dim lo_Customer As Interfaces.OrderEngine.ICustomer
        Dim ls_Name As String
        Dim ls_Prompt As String
        Dim lb_Result As Boolean

        lo_Customer = Nothing
        lb_Result = False

        ls_Name = Trim(uxSoldToNameComboBox.Text)

        ' If the name was not edited, nothing is loaded and the fields stay as they are; the Else
        ' branch below also skips clearing because m_soldToNameChanged is False.
        If Not m_soldToNameChanged Then
            lo_Customer = Nothing
            lb_Result = True
        ElseIf String.IsNullOrEmpty(ls_Name) Then
            PopulateShipToCustomerComboBox()
            lb_Result = True
        ElseIf uxSoldToNameComboBox.FindStringExact(ls_Name) = -1 Then
            ' The end customer ID is cleared only if it still equals the quote's stored ID
            ' (ignoring case) and the license is not in OrderCenterMode. An ID the user typed
            ' separately is left alone.
            If String.Equals(uxEndCustomerTextBox.Text, m_quote.SoldTo.EndCustomerID, StringComparison.OrdinalIgnoreCase) Then
                If Not (m_catalogManager.License.OrderCenterMode) Then
                    uxEndCustomerTextBox.Text = String.Empty
                End If
            End If
            If Not silent Then
                ' A read-only customer list cannot take a new entry, so the user is only told to
                ' pick from the list and the result stays False.
                If m_customers.IsReadOnly Then
                    MsgBox(My.Resources.I18nFQuoteHeader.PleaseSelectACustomerFromTheList, MsgBoxStyle.Exclamation)
                Else
                    ls_Prompt = String.Format(My.Resources.I18nFQuoteHeader.IsNotOnTheListOfCustomers, ls_Name)
                    ' Answering No accepts the free-typed name without loading a customer.
                    ' Answering Yes opens the customer editor, prefilled with the current sold-to
                    ' fields.
                    If MsgBoxResult.No = MsgBox(ls_Prompt, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.I18nFQuoteHeader.AddNewCustomer) Then
                        lb_Result = True
                    Else
                        Using lEdit As New FCustomerEdit(ls_Name, uxSoldToAddressTextBox.Text, uxSoldToCityTextBox.Text,
                                                         uxSoldToStateComboBox.Text, uxSoldToZipComboBox.Text, uxSoldToCountryComboBox.Text,
                                                         uxSoldToPhoneTextBox.Text, uxSoldToFaxTextBox.Text, uxSoldToContactTextBox.Text,
                                                         uxEndCustomerTextBox.Text, uxSoldToEmailAddressTextBox.Text, uxSoldToCellPhoneTextBox.Text, String.Empty)
                            ' A cancelled edit leaves the result False. On OK the sold-to list is
                            ' refilled before the new customer is taken, so the SelectComboItem
                            ' call below can find the new name.
                            If lEdit.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                                lo_Customer = Nothing
                            Else
                                lb_Result = True
                                PopulateSoldToCustomerComboBox()
                                lo_Customer = lEdit.Customer
                            End If
                        End Using
                    End If
                End If
            End If
        Else
            lb_Result = True
            ' The name can match the list while nothing is selected; then the result is True but
            ' no fields are loaded.
            If uxSoldToNameComboBox.SelectedItem IsNot Nothing Then
                lo_Customer = (DirectCast(uxSoldToNameComboBox.SelectedItem, MyCustomerListInfo)).Customer
            End If
        End If

        If lo_Customer IsNot Nothing Then
            uxEndCustomerLabel.Visible = True
            uxEndCustomerTextBox.Visible = True
            ControlFunctions.SelectComboItem(uxSoldToNameComboBox, lo_Customer.Name)
            uxSoldToContactTextBox.Text = lo_Customer.Contact
            uxSoldToAddressTextBox.Text = lo_Customer.Address
            uxSoldToCityTextBox.Text = lo_Customer.City
            ControlFunctions.SelectComboItem(uxSoldToCountryComboBox, lo_Customer.Country)
            ControlFunctions.SelectComboItem(uxSoldToStateComboBox, lo_Customer.State)
            ControlFunctions.SelectComboItem(uxSoldToZipComboBox, lo_Customer.Zip)
            uxSoldToPhoneTextBox.Text = lo_Customer.Phone
            uxSoldToFaxTextBox.Text = lo_Customer.Fax
            uxSoldToEmailAddressTextBox.Text = lo_Customer.EMailAddress
            uxSoldToCellPhoneTextBox.Text = lo_Customer.CellPhone
            ' The footer has no control on this form and is held in a field.
            m_soldToCustomerFooter = lo_Customer.Footer
            If replace Then
                If Not (m_catalogManager.License.OrderCenterMode) Then
                    uxEndCustomerTextBox.Text = lo_Customer.EndCustomerID
                End If
            Else
                ' Leave the end customer id alone.
            End If
            ' The ship-to customer list is rebuilt after a sold-to customer is loaded.
            PopulateShipToCustomerComboBox()
        Else
            ' A changed name that resolved to no customer clears the end customer ID, except in
            ' OrderCenterMode.
            If m_soldToNameChanged Then
                If Not (m_catalogManager.License.OrderCenterMode) Then
                    uxEndCustomerTextBox.Text = String.Empty
                End If
            End If
        End If

        Return lb_Result

ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.ValidateSoldToCustomer(ibSilent,ibReplace)", New Object() {silent, replace}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub ValidateState(ByVal cboState As ComboBox, ByVal cboCountry As ComboBox)
        On Error GoTo ERH
        Dim key As String
        Dim state As Interfaces.OrderEngine.IState

        state = Nothing
        ' Tries a country-qualified key first. For example, country "CA" and state "ON" look up
        ' "CA-ON". If that fails, it tries the state text alone.
        key = String.Format("{0}-{1}", cboCountry.Text, cboState.Text)
        If m_states.Contains(key) Then
            state = m_states(key)
        End If

        If state Is Nothing Then
            state = m_states(cboState.Text)
        End If

        ' When a state is found, the country and state combos are reset to that state's country
        ' and abbreviation, and the tooltip shows its full name. When none is found, both combos
        ' keep what the user typed.
        If state IsNot Nothing Then
            ControlFunctions.SelectComboItem(cboCountry, state.Country)
            ControlFunctions.SelectComboItem(cboState, state.Abbrev)
            ToolTip1.SetToolTip(cboState, state.Name)
        End If

        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.ValidateState(irCboState,irCboCountry)", New Object() {cboState, cboCountry}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Resolves a zip code from the zip combo, then brings city, state, country and the zip entry
    ''' into line with it. hasChanged is both input and output: on entry it allows a typed zip to be
    ''' looked up; on exit it is True if this call reselected the state or zip combos.
    ''' </summary>
    Private Sub ValidateZipCode(ByRef hasChanged As Boolean, ByVal cboZip As ComboBox, ByVal txtCity As TextBox, ByVal cboState As ComboBox, ByVal cboCountry As ComboBox)
        On Error GoTo ERH
        Dim state As Interfaces.OrderEngine.IState = Nothing
        Dim zip As Interfaces.OrderEngine.IZipCode = Nothing
        Dim zips As Interfaces.OrderEngine.IZipCodeCollection
        zips = QQContainer.OrderEngine.ZipCodes

        ' Typed text that is not a list item is only looked up when the caller reports a change. A
        ' zip chosen from the list is looked up directly.
        If (cboZip.SelectedIndex = -1) AndAlso Not (String.IsNullOrEmpty(cboZip.Text)) Then
            If hasChanged Then
                If zips.Contains(cboZip.Text) Then
                    ' The collection is reloaded before the known zip is read.
                    zips.Reload()
                    zip = zips(cboZip.Text)
                ElseIf (String.IsNullOrEmpty(txtCity.Text)) OrElse (String.IsNullOrEmpty(cboState.Text)) Then
                    Using zipEdit As New FZipCodeEdit
                        zipEdit.InitializeObject(txtCity.Text, cboState.Text, cboZip.Text)
                        If zipEdit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            zip = Nothing
                            If zips.Contains(zipEdit.Zip) Then
                                zip = zips(zipEdit.Zip)
                            End If
                        End If
                    End Using
                ElseIf (cboState.SelectedIndex <> -1) AndAlso (cboCountry.SelectedIndex <> -1) Then
                    zip = zips.Add(cboZip.Text, cboState.Text, txtCity.Text)
                End If
                ' The flag is cleared after the lookup; the sync steps below set it again only if
                ' they change a combo.
                hasChanged = False
            End If
        ElseIf cboZip.SelectedIndex <> -1 Then
            zip = zips(cboZip.Text)
        End If

        If zip IsNot Nothing Then
            If txtCity.Text <> zip.City Then
                txtCity.Text = zip.City
            End If
            ' The state is reset when it differs from the zip's state or was typed rather than
            ' chosen.
            If (cboState.Text <> zip.State) OrElse (cboState.SelectedIndex = -1) Then
                state = m_states(zip.State)
                If state IsNot Nothing Then
                    ControlFunctions.SelectComboItem(cboCountry, state.Country)     'This will set the country combo box correctly by using the parent combobox
                    ControlFunctions.PopulateStateComboBox(cboState, cboCountry)    'but that resets the state combo box to its primary list only
                End If
                ControlFunctions.SelectComboItem(cboState, zip.State)     'now select the correct state value
                hasChanged = True
            End If
            ' The zip list is refilled before the zip is selected, so a zip just added or picked
            ' in the editor becomes a list item. For example, typing an unlisted "12345" that the
            ' collection holds ends with the combo selected on it and hasChanged True.
            If (cboZip.Text <> zip.Zip) OrElse (cboZip.SelectedIndex = -1) Then
                ControlFunctions.PopulateZipCodeComboBox(cboZip)
                ControlFunctions.SelectComboItem(cboZip, zip.Zip)
                hasChanged = True
            End If
        End If

        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.ValidateZipCode(obHasChanged,irCboZip,irTxtCity,irCboState,irCboCountry)", New Object() {hasChanged, cboZip, txtCity, cboState, cboCountry}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub OnComboBoxEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxSoldToNameComboBox.Enter, uxSoldToZipComboBox.Enter, uxSoldToCountryComboBox.Enter, uxSoldToStateComboBox.Enter, uxShipToZipComboBox.Enter, uxShipToCountryComboBox.Enter, uxShipToStateComboBox.Enter, uxShipToNameComboBox.Enter, uxCardTypeComboBox.Enter, uxCardExpirationDateYearComboBox.Enter, uxCardExpirationDateMonthComboBox.Enter, uxPaymentTypeComboBox.Enter
        On Error GoTo ERH
        ' Runs when any of these combos gains focus: it selects the text, then records the combo
        ' as the tab's last-visited control. Event handlers report errors with EA_NORERAISE and
        ' then call ErrorFunctions.HandleError.
        ControlFunctions.SelectTextOnEnter(DirectCast(sender, ComboBox), False)
        SetLastVisitedControl()
        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.OnComboBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnControlChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxEndCustomerTextBox.TextChanged, uxAccrueTax2toTax1CheckBox.CheckStateChanged, uxCommentTextBox.TextChanged, uxContractNoTextBox.TextChanged, uxLotNoTextBox.TextChanged, uxElevationTextBox.TextChanged, uxModelTextBox.TextChanged, uxPhaseTextBox.TextChanged, uxReferenceTextBox.TextChanged, uxProjectTextBox.TextChanged, uxPoNumberTextBox.TextChanged, uxShipToZipComboBox.TextChanged, uxShipToZipComboBox.SelectedIndexChanged, uxShipToCityTextBox.TextChanged, uxShipToAddressTextBox.TextChanged, uxShipToContactTextBox.TextChanged, uxShipToPhoneTextBox.TextChanged, uxShipToCellPhoneTextBox.TextChanged, uxCardSecurityCodeTextBox.TextChanged, uxCardLast4DigitsTextBox.TextChanged, uxCardTypeComboBox.SelectedValueChanged, uxCardTypeComboBox.SelectedIndexChanged, uxCardDepositAmountTextBox.TextChanged, uxCardBillingZipCodeTextBox.TextChanged, uxCardBillingAddressTextBox.TextChanged, uxCardExpirationDateYearComboBox.TextChanged, uxCardExpirationDateYearComboBox.SelectedIndexChanged, uxCardExpirationDateMonthComboBox.TextChanged, uxCardExpirationDateMonthComboBox.SelectedIndexChanged, uxStoreDepositTextBox.TextChanged, uxStoreNumberTextBox.TextChanged, uxBankNameTextBox.TextChanged, uxCheckNumberTextBox.TextChanged, uxAuthorizationNoTextBox.TextChanged, uxUseEndCustDiscountCheckBox.CheckStateChanged, uxJobNameTextBox.TextChanged, uxRepriceQuoteCheckbox.CheckStateChanged
        On Error GoTo ERH
        ' Changes made while the form is loading neither mark it dirty nor touch the reprice
        ' controls.
        If m_loading Then
            Exit Sub
        End If

        m_infoChanged = True

        ' The end customer ID, the end-customer-discount box and the reprice box all feed the
        ' reprice decision. For a quote with no details, only the flags are set.
        If sender Is uxEndCustomerTextBox OrElse sender Is uxUseEndCustDiscountCheckBox OrElse sender Is uxRepriceQuoteCheckbox Then
            m_endCustomerIdChanged = True
            If m_quote.Details.Count > 0 Then
                If sender Is uxUseEndCustDiscountCheckBox Then
                    ' Turning on the end-customer discount forces repricing and locks the reprice
                    ' box. Setting Checked here fires that box's CheckStateChanged, which
                    ' re-enters this handler with the reprice box as sender.
                    If uxUseEndCustDiscountCheckBox.Checked = True Then
                        uxRepriceQuoteCheckbox.Checked = True
                        uxRepriceQuoteCheckbox.Enabled = False
                    Else
                        uxRepriceQuoteCheckbox.Enabled = True
                    End If
                End If
                If sender Is uxEndCustomerTextBox Then
                    ' A case-sensitive difference from the previous ID forces repricing. For
                    ' example, "abc" against "ABC" checks the reprice box.
                    If uxEndCustomerTextBox.Text <> m_previousCustomerId Then
                        uxRepriceQuoteCheckbox.Checked = True
                    End If
                End If
                ' The reprice warning is shown only when the settings customer number is "SALES"
                ' (any case) and either box is checked.
                If String.Equals(m_settings.CustNum, "SALES", StringComparison.OrdinalIgnoreCase) AndAlso (uxUseEndCustDiscountCheckBox.Checked OrElse uxRepriceQuoteCheckbox.Checked) Then
                    ShowQuoteRepriceWarning()
                Else
                    uxRePriceWarningPictureBox.Visible = False
                    uxRePriceWarningLabel.Visible = False
                    ToolTip1.SetToolTip(uxRePriceWarningPictureBox, Nothing)
                    m_needsReprice = False
                    ' Otherwise the warning is hidden and no reprice is pending. The ID counts as
                    ' unchanged again if it matches the previous one, ignoring case.
                    If String.Equals(m_previousCustomerId, uxEndCustomerTextBox.Text, StringComparison.OrdinalIgnoreCase) Then
                        m_endCustomerIdChanged = False
                    End If
                End If
            End If
        End If

        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.OnControlChanged(sender, e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnSoldToTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxSoldToCityTextBox.TextChanged, uxSoldToContactTextBox.TextChanged, uxSoldToPhoneTextBox.TextChanged, uxSoldToFaxTextBox.TextChanged, uxSoldToEmailAddressTextBox.TextChanged, uxSoldToCellPhoneTextBox.TextChanged
        On Error GoTo ERH
        If m_loading Then
            Exit Sub
        End If

        ' Each sold-to text edit marks the form dirty and, when ship-to mirrors sold-to, copies
        ' the fields across.
        m_infoChanged = True
        SetShipToData()

        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.OnSoldToTextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxEndCustomerTextBox.Enter, uxSoldToAddressTextBox.Enter, uxSoldToCityTextBox.Enter, uxSoldToContactTextBox.Enter, uxSoldToPhoneTextBox.Enter, uxSoldToFaxTextBox.Enter, uxTaxDescription1TextBox.Enter, uxTaxDescription2TextBox.Enter, uxTaxRate1TextBox.Enter, uxTaxRate2TextBox.Enter, uxCommentTextBox.Enter, uxContractNoTextBox.Enter, uxLotNoTextBox.Enter, uxElevationTextBox.Enter, uxModelTextBox.Enter, uxPhaseTextBox.Enter, uxReferenceTextBox.Enter, uxProjectTextBox.Enter, uxPoNumberTextBox.Enter, uxShipToCityTextBox.Enter, uxShipToAddressTextBox.Enter, uxShipToContactTextBox.Enter, uxShipToPhoneTextBox.Enter, uxSoldToEmailAddressTextBox.Enter, uxSoldToCellPhoneTextBox.Enter, uxShipToEmailAddressTextBox.Enter, uxShipToCellPhoneTextBox.Enter, uxChargeUserInputTextBox.Enter, uxCardSecurityCodeTextBox.Enter, uxCardLast4DigitsTextBox.Enter, uxCardDepositAmountTextBox.Enter, uxCardBillingZipCodeTextBox.Enter, uxCardBillingAddressTextBox.Enter, uxStoreDepositTextBox.Enter, uxStoreNumberTextBox.Enter, uxBankNameTextBox.Enter, uxCheckNumberTextBox.Enter, uxAuthorizationNoTextBox.Enter, uxJobNameTextBox.Enter
        On Error GoTo ERH
        ' Same as the combo Enter handler, for text boxes: the text is selected and the box
        ' becomes the tab's last-visited control.
        ControlFunctions.SelectTextOnEnter(DirectCast(sender, TextBox), False)
        SetLastVisitedControl()
        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxShipToCountryComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxShipToCountryComboBox.SelectedIndexChanged
        On Error GoTo ERH
        If m_loading Then
            Exit Sub
        End If

        ' A new ship-to country marks the form dirty and refreshes the ship-to state and zip
        ' labels and the state combo for that country.
        m_infoChanged = True
        ControlFunctions.RefreshStateCountryInfo(uxShipToStateLabel, uxShipToStateComboBox, uxShipToZipLabel, uxShipToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)

        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.uxShipToCountryComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxShipToNameComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxShipToNameComboBox.SelectedIndexChanged
        On Error GoTo ERH
        Dim lo_Customer As Interfaces.OrderEngine.ICustomer

        lo_Customer = Nothing

        ' Only a selected list item carries a customer. Typed text or a cleared selection leaves
        ' lo_Customer as Nothing, and the fields are left alone.
        If Not String.IsNullOrEmpty(uxShipToNameComboBox.Text) Then
            If uxShipToNameComboBox.SelectedItem IsNot Nothing Then
                lo_Customer = (TryCast(uxShipToNameComboBox.SelectedItem, MyCustomerListInfo)).Customer
            End If
        End If

        If lo_Customer IsNot Nothing Then
            uxShipToContactTextBox.Text = lo_Customer.Contact
            uxShipToAddressTextBox.Text = lo_Customer.Address
            uxShipToCityTextBox.Text = lo_Customer.City
            ' The country is selected and the state/country info refreshed before the state is
            ' chosen, so the state is matched in the list refreshed for that country.
            ControlFunctions.SelectComboItem(uxShipToCountryComboBox, lo_Customer.Country)
            ControlFunctions.RefreshStateCountryInfo(uxShipToStateLabel, uxShipToStateComboBox, uxShipToZipLabel, uxShipToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)
            ControlFunctions.SelectComboItem(uxShipToStateComboBox, lo_Customer.State)
            ControlFunctions.SelectComboItem(uxShipToZipComboBox, lo_Customer.Zip)
            uxShipToPhoneTextBox.Text = lo_Customer.Phone
            uxShipToEmailAddressTextBox.Text = lo_Customer.EMailAddress
            uxShipToCellPhoneTextBox.Text = lo_Customer.CellPhone
        End If

        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.uxShipToNameComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub uxShipToNameComboBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxShipToNameComboBox.TextChanged
        ' Has no error handler. It only flags the ship-to name and the form as changed, unless the
        ' form is loading.
        If m_loading Then
            Exit Sub
        End If

        m_shipToNameChanged = True
        m_infoChanged = True
    End Sub

    ''' <summary>
    ''' Repeats the selection fill when focus leaves the ship-to name combo. e.Cancel is never set,
    ''' so leaving the box is never blocked.
    ''' </summary>
    Private Sub uxShipToNameComboBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxShipToNameComboBox.Validating
        On Error GoTo ERH
        Dim lo_Customer As Interfaces.OrderEngine.ICustomer

        lo_Customer = Nothing

        ' Typed text that matches no selected item leaves the ship-to fields as they are.
        If Not String.IsNullOrEmpty(uxShipToNameComboBox.Text) Then
            If uxShipToNameComboBox.SelectedItem IsNot Nothing Then
                lo_Customer = (TryCast(uxShipToNameComboBox.SelectedItem, MyCustomerListInfo)).Customer
            End If
        End If

        If lo_Customer IsNot Nothing Then
            uxShipToContactTextBox.Text = lo_Customer.Contact
            uxShipToAddressTextBox.Text = lo_Customer.Address
            uxShipToCityTextBox.Text = lo_Customer.City
            ControlFunctions.SelectComboItem(uxShipToCountryComboBox, lo_Customer.Country)
            ControlFunctions.RefreshStateCountryInfo(uxShipToStateLabel, uxShipToStateComboBox, uxShipToZipLabel, uxShipToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)
            ControlFunctions.SelectComboItem(uxShipToStateComboBox, lo_Customer.State)
            ControlFunctions.SelectComboItem(uxShipToZipComboBox, lo_Customer.Zip)
            uxShipToPhoneTextBox.Text = lo_Customer.Phone
            uxShipToEmailAddressTextBox.Text = lo_Customer.EMailAddress
            uxShipToCellPhoneTextBox.Text = lo_Customer.CellPhone
        End If

        Exit Sub
ERH:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FQuoteHeader.uxShipToNameComboBox_Validate(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
