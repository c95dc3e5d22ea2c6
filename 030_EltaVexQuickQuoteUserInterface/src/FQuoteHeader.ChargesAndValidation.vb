' Helpers and event handlers for the quote header form. They copy cached discounts into the quote,
' work out additional-charge amounts, mirror sold-to fields into ship-to and card-billing fields,
' and check sold-to customers, states and zip codes against the lists. Every method here traps
' errors with On Error GoTo ErrorHandler. The private helpers report with EA_DEFAULT, while the
' event handlers report with EA_NORERAISE and then call HandleError. Change handlers do nothing
' while m_loading is set. Otherwise they set m_infoChanged, and the end-customer controls also
' drive the reprice checkbox and warning. Enter handlers select the control's text and record it
' per tab through SetLastVisitedControl.
Imports EltaVex.CustomEvents
Imports EltaVex.QuickQuote.Base
Imports EltaVex.QuickQuote.Controls
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.Logic
Imports EltaVex.QuickQuote.APIConnector
Imports EltaVex.QuickQuote.HuntERR31

Partial Friend Class FQuoteHeader
    Inherits System.Windows.Forms.Form

#Region " Private Methods "

    ''' <summary>
    ''' Writes the discounts cached in m_discounts for one catalog into the quote's discount
    ''' repository for that catalog. Hidden catalogs, and catalogs with no cached entry, are
    ''' skipped. For a quote (IsQuote), only customer product-line discounts are written, and only
    ''' for product lines that have a cached value. For anything else, every key of the cached
    ''' manufacturer discount is written through UpdateManufacturerDiscount.
    ''' </summary>
    Private Sub SaveCatalogDiscounts(ByVal catalog As ICatalog)
        On Error GoTo ErrorHandler
        If catalog.Visible Then
            Dim catalogID As Guid = catalog.CatalogConfig.CatalogID
            If m_discounts.ContainsCatalog(catalogID) Then
                Dim customerDiscounts As IDiscount
                If m_quote.IsQuote Then
                    For Each productLine As IProductLine In catalog.ProductLines
                        Dim productLineID As String = productLine.ProductLineID
                        customerDiscounts = Nothing
                        ' A product line with no cached customer discount is left as it is in the
                        ' quote's repository.
                        If m_discounts.GetCustomerDiscounts(catalogID).TryGetValue(productLineID, customerDiscounts) Then
                            m_quote.Discounts(catalogID).UpdateCustomerProductLineDiscounts(catalogID, productLineID, customerDiscounts)
                        End If
                    Next
                Else
                    Dim manufacturerDiscounts As IDiscount = m_discounts.GetManufacturerDiscount(catalogID)
                    Dim discs As IDiscountRepository = m_quote.Discounts(catalogID)
                    For Each key As String In manufacturerDiscounts.Keys
                        discs.UpdateManufacturerDiscount(catalogID, key, manufacturerDiscounts.Item(key))
                    Next
                End If
            End If
        End If
        Exit Sub
' When ErrMustStop returns True, Resume re-runs the failing statement. Otherwise ErrorIn reports
' the error with the method name and its arguments. The same pattern ends every method in this
' file.
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.SaveCatalogDiscounts(catalog)", catalog, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Selects the whole text of the active control when it is a TextBox. Other control types are
    ''' left untouched.
    ''' </summary>
    Private Sub SelectText()
        On Error GoTo ErrorHandler
        ' When the value from GetButtonKeyState has its &H8000 bit set, the method returns at once
        ' and the current selection is kept.
        If GetButtonKeyState() And &H8000 Then Exit Sub

        If TypeOf (ActiveControl) Is TextBox Then
            With CType(ActiveControl, TextBox)
                .SelectionStart = 0
                ' The selection runs from character 0 over Len(.Text) characters, so an empty box
                ' gets a zero-length selection.
                .SelectionLength = Len(.Text)
            End With
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.SelectText", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Entry point for a list view item. It takes the MyAdditionalChargeItem from the item's Tag,
    ''' or Nothing when the Tag is missing or of another type, and runs the full calculation with
    ''' the UI update on. A Nothing charge makes the inner overload exit without changing anything.
    ''' </summary>
    Private Sub CalculateChargeAmount(ByVal lvi As ListViewItem)
        On Error GoTo ErrorHandler
        Dim chargeInfo As MyAdditionalChargeItem = Nothing
        If lvi IsNot Nothing AndAlso lvi.Tag IsNot Nothing Then chargeInfo = TryCast(lvi.Tag, MyAdditionalChargeItem)

        CalculateChargeAmount(chargeInfo, lvi, True)
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.CalculateChargeAmount(lvi)", lvi, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Computes the value of one additional charge and stores both the input and the value on
    ''' chargeInfo. With a formula, the active catalog's DotP engine evaluates it. Without one, the
    ''' value is Val of the input text. The list item turns bold when input was entered. With
    ''' updateUI False, only the item font and chargeInfo change, and both text boxes keep their
    ''' text.
    ''' </summary>
    Private Sub CalculateChargeAmount(ByVal chargeInfo As MyAdditionalChargeItem, ByVal lvi As ListViewItem, ByVal updateUI As Boolean)
        On Error GoTo ErrorHandler
        If chargeInfo Is Nothing OrElse lvi Is Nothing Then Exit Sub

        ' The input always comes from the shared uxChargeUserInputTextBox, even when updateUI is
        ' False. It is never taken from chargeInfo.UserInput.
        Dim amount As String = uxChargeUserInputTextBox.Text

        Dim value As Double = 0
        If Not String.IsNullOrEmpty(chargeInfo.AddFormula) Then
            Dim dotPReplaceInputWithResult As Boolean = chargeInfo.AutoCalc
            ' The replace flag passed to the formula engine follows AutoCalc only for replacement
            ' orders. For any other quote it is forced to False.
            If dotPReplaceInputWithResult AndAlso (Not m_quote.IsReplacementOrder) Then dotPReplaceInputWithResult = False
            value = m_activeCatalog.DotPEngine.RunAdditChargeFormula(m_quote, chargeInfo.AddFormula, chargeInfo.ChargeCode, dotPReplaceInputWithResult, amount)
        ElseIf Not String.IsNullOrEmpty(amount) Then
            ' Val reads the leading numeric part of the text. For example, "12.5abc" gives 12.5
            ' and "abc" gives 0.
            value = Val(amount)
        End If

        ' The check is an ordinal compare against "0", so "0.00" or "00" still counts as entered
        ' and turns the item bold. Only empty input or exactly "0" restores the form font.
        If Not String.IsNullOrEmpty(amount) AndAlso Not String.Equals(amount, "0", StringComparison.Ordinal) Then
            lvi.Font = m_boldFont
        Else
            lvi.Font = Me.Font
        End If

        If updateUI Then
            ' A value of zero or below shows as an empty amount box. For example, input "-5" with
            ' no formula gives -5 and a blank amount. Positive values are formatted with
            ' ConvertToCurrency.
            If value > 0 Then
                uxChargeAmountTextBox.Text = ConvertToCurrency(value)
            Else
                uxChargeAmountTextBox.Text = String.Empty
            End If
        End If

        ' For AutoCalc charges, input that is not a positive number is dropped. For example, "abc"
        ' or "0" becomes empty, and the input box is cleared too when updateUI is set. Positive
        ' numeric input is kept.
        If chargeInfo.AutoCalc Then
            If IsNumeric(amount) AndAlso Val(amount) > 0 Then
                If updateUI Then uxChargeUserInputTextBox.Text = amount
            Else
                amount = String.Empty
                If updateUI Then uxChargeUserInputTextBox.Text = String.Empty
            End If
        End If

        ' UserInput is stored after the AutoCalc clearing, so it can differ from the box text when
        ' updateUI is False. ChargeAmount is stored as computed, even when the box shows it blank.
        chargeInfo.UserInput = amount
        chargeInfo.ChargeAmount = value
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.CalculateChargeAmount(chargeInfo,lvi,updateUI)", New Object() {chargeInfo, lvi, updateUI}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns True as soon as any catalog used by a quote detail reports price discounts for the
    ''' given end customer through CustomerHasPricDisc. A detail whose catalog is not found in
    ''' QQContainer.CatalogManager.Catalogs is skipped, and a quote with no details gives False.
    ''' </summary>
    Private Function CatalogInQuoteHasCatalogDiscounts(ByVal endCustomerNum As String) As Boolean
        On Error GoTo ErrorHandler
        Dim bln_CatalogInQuoteHasCatalogDiscounts As Boolean = False

        For Each det As IDetail In m_quote.Details
            Dim cat As ICatalog = QQContainer.CatalogManager.Catalogs(det.CatalogID)
            If cat IsNot Nothing Then
                If cat.CustomerHasPricDisc(endCustomerNum) Then
                    bln_CatalogInQuoteHasCatalogDiscounts = True
                    Exit For
                End If
            End If
        Next
        Return bln_CatalogInQuoteHasCatalogDiscounts
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.CatalogInQuoteHasCatalogDiscounts(endCustomerNum)", endCustomerNum, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Stores the active control in m_focusControls under the index of the selected tab. A later
    ''' Enter on the same tab replaces that entry. Both Enter handlers below call this after
    ''' selecting text.
    ''' </summary>
    Private Sub SetLastVisitedControl()
        On Error GoTo ErrorHandler
        m_focusControls(uxTabControl.SelectedIndex) = ActiveControl
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.SetLastVisitedControl", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Copies the sold-to address and zip into the card billing fields, but only while
    ''' m_billingAddrSameAsSoldTo is set.
    ''' </summary>
    Private Sub SetPaymentAddress()
        On Error GoTo ErrorHandler
        If Not m_billingAddrSameAsSoldTo Then Exit Sub

        uxCardBillingAddressTextBox.Text = uxSoldToAddressTextBox.Text
        uxCardBillingZipCodeTextBox.Text = uxSoldToZipComboBox.Text
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.SetPaymentAddress", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Copies the sold-to controls into the ship-to controls, but only while m_shipToSameAsSold is
    ''' set. OnSoldToTextChanged calls this on every sold-to edit.
    ''' </summary>
    Private Sub SetShipToData()
        On Error GoTo ErrorHandler
        If Not m_shipToSameAsSold Then Exit Sub

        ' The ship-to name selection is cleared first, so the Text assignment holds the sold-to
        ' name as typed text rather than a list entry.
        uxShipToNameComboBox.SelectedIndex = -1
        uxShipToNameComboBox.Text = uxSoldToNameComboBox.Text
        uxShipToContactTextBox.Text = uxSoldToContactTextBox.Text
        uxShipToAddressTextBox.Text = uxSoldToAddressTextBox.Text
        uxShipToCityTextBox.Text = uxSoldToCityTextBox.Text
        ' State and country are set through SelectComboItem on the ship-to combos instead of by
        ' assigning Text directly.
        SelectComboItem(uxShipToStateComboBox, uxSoldToStateComboBox.Text)
        uxShipToZipComboBox.Text = uxSoldToZipComboBox.Text
        SelectComboItem(uxShipToCountryComboBox, uxSoldToCountryComboBox.Text)
        uxShipToPhoneTextBox.Text = uxSoldToPhoneTextBox.Text
        uxShipToEmailAddressTextBox.Text = uxSoldToEmailAddressTextBox.Text
        uxShipToCellPhoneTextBox.Text = uxSoldToCellPhoneTextBox.Text
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.SetShipToData", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Compares the quote's stored SoldTo and ShipTo records, not the form controls. A SoldTo whose
    ''' twelve fields are all empty returns False, so a blank header never counts as a match.
    ''' Otherwise the result is True only when all twelve fields are equal.
    ''' </summary>
    Private Function ShipToMatchesSoldTo() As Boolean
        On Error GoTo ErrorHandler
        Dim matches As Boolean = True

        With m_quote
            If String.IsNullOrEmpty(.SoldTo.Name) AndAlso _
               String.IsNullOrEmpty(.SoldTo.Contact) AndAlso _
               String.IsNullOrEmpty(.SoldTo.Address) AndAlso _
               String.IsNullOrEmpty(.SoldTo.City) AndAlso _
               String.IsNullOrEmpty(.SoldTo.State) AndAlso _
               String.IsNullOrEmpty(.SoldTo.Zip) AndAlso _
               String.IsNullOrEmpty(.SoldTo.Country) AndAlso _
               String.IsNullOrEmpty(.SoldTo.Phone) AndAlso _
               String.IsNullOrEmpty(.SoldTo.Fax) AndAlso _
               String.IsNullOrEmpty(.SoldTo.CellPhone) AndAlso _
               String.IsNullOrEmpty(.SoldTo.EMailAddress) AndAlso _
               String.IsNullOrEmpty(.SoldTo.Footer) Then Return False

            ' VB string = treats Nothing and an empty string as equal, so a field that is Nothing
            ' on one side and "" on the other still matches.
            If .ShipTo.Name = .SoldTo.Name AndAlso _
               .ShipTo.Contact = .SoldTo.Contact AndAlso _
               .ShipTo.Address = .SoldTo.Address AndAlso _
               .ShipTo.City = .SoldTo.City AndAlso _
               .ShipTo.State = .SoldTo.State AndAlso _
               .ShipTo.Zip = .SoldTo.Zip AndAlso _
               .ShipTo.Country = .SoldTo.Country AndAlso _
               .ShipTo.Phone = .SoldTo.Phone AndAlso _
               .ShipTo.Fax = .SoldTo.Fax AndAlso _
               .ShipTo.CellPhone = .SoldTo.CellPhone AndAlso _
               .ShipTo.EMailAddress = .SoldTo.EMailAddress AndAlso _
               .ShipTo.Footer = .SoldTo.Footer Then
                matches = True
            Else
                matches = False
            End If
        End With
        Return matches
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.ShipToMatchesSoldTo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Loads uxMarkupControl with the customer and manufacturer discounts and a third argument of
    ''' 0.0, then calls CheckPanels. The standard-discount area is shown only for orders and
    ''' replacement orders.
    ''' </summary>
    Private Sub ShowDiscounts(ByVal customerDiscounts As IDiscount, ByVal manufacturerDiscounts As IDiscount)
        On Error GoTo ErrorHandler
        uxMarkupControl.StandardDiscountVisible = m_quote.IsOrder OrElse m_quote.IsReplacementOrder
        uxMarkupControl.InitializeObject(customerDiscounts, manufacturerDiscounts, 0.0)
        uxMarkupControl.CheckPanels()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.ShowCatalogDiscounts(customerDiscounts, manufacturerDiscounts)", New Object() {customerDiscounts, manufacturerDiscounts}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns whether the sold-to name is acceptable, and fills the sold-to fields when a customer
    ''' is resolved. When m_soldToNameChanged is False, it returns True and touches nothing. An
    ''' empty name is valid and only refreshes the ship-to list. A name that is not in the list is
    ''' invalid when silent. It is also invalid when the customer list is read-only or the add
    ''' dialog is cancelled. When the user declines to add the name, it is valid but no customer is
    ''' applied.
    ''' </summary>
    Private Function ValidateSoldToCustomer(Optional ByVal silent As Boolean = True, Optional ByVal replace As Boolean = True) As Boolean
        On Error GoTo ErrorHandler
        Dim custName As String = Trim(uxSoldToNameComboBox.Text)
        Dim customer As ICustomer = Nothing
        Dim isValid As Boolean = False

        If Not m_soldToNameChanged Then
            customer = Nothing
            isValid = True
        Else
            If String.IsNullOrEmpty(custName) Then
                PopulateShipToCustomerComboBox()
                isValid = True
            ElseIf uxSoldToNameComboBox.FindStringExact(custName) = -1 Then
                ' The end-customer box is cleared only while it still holds the quote's saved
                ' EndCustomerID, and never in OrderCenterMode. A different ID the user typed is
                ' kept.
                If String.Equals(uxEndCustomerTextBox.Text, m_quote.SoldTo.EndCustomerID, StringComparison.OrdinalIgnoreCase) Then
                    If Not m_catalogManager.License.OrderCenterMode Then uxEndCustomerTextBox.Text = String.Empty
                End If
                If Not silent Then
                    If m_customers.IsReadOnly Then
                        MsgBox(My.Resources.I18nFQuoteHeader.PleaseSelectACustomerFromTheList, MsgBoxStyle.Exclamation)
                    Else
                        Dim msg As String
                        msg = String.Format(My.Resources.I18nFQuoteHeader.IsNotOnTheListOfCustomers, custName)
                        ' Answering No keeps the typed name as a free-form customer. The result is
                        ' valid, but customer stays Nothing, so no sold-to field is overwritten.
                        If MsgBoxResult.No = MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.I18nFQuoteHeader.AddNewCustomer) Then
                            isValid = True
                        Else
                            ' The edit dialog is seeded with the current sold-to control values,
                            ' with an empty string as the last argument.
                            Using custForm As New FCustomerEdit(custName, uxSoldToAddressTextBox.Text, uxSoldToCityTextBox.Text, uxSoldToStateComboBox.Text, uxSoldToZipComboBox.Text, uxSoldToCountryComboBox.Text, uxSoldToPhoneTextBox.Text, uxSoldToFaxTextBox.Text, uxSoldToContactTextBox.Text, uxEndCustomerTextBox.Text, uxSoldToEmailAddressTextBox.Text, uxSoldToCellPhoneTextBox.Text, String.Empty)
                                If custForm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                                    customer = Nothing
                                Else
                                    isValid = True
                                    ' The sold-to list is repopulated before the new customer's
                                    ' name is selected in it by SelectComboItem below.
                                    PopulateSoldToCustomerComboBox()
                                    customer = custForm.Customer
                                End If
                            End Using
                        End If
                    End If
                End If
            Else
                isValid = True

                ' When the text matches an entry but nothing is selected, customer stays Nothing.
                ' The name is still reported valid, and the fields are not filled.
                If uxSoldToNameComboBox.SelectedItem IsNot Nothing Then
                    customer = DirectCast(uxSoldToNameComboBox.SelectedItem, MyCustomerListInfo).Customer
                End If
            End If

            ' Once a customer is resolved, the end-customer controls are shown and every sold-to
            ' field is replaced from the customer record. The customer's Footer is kept in
            ' m_soldToCustomerFooter.
            If customer IsNot Nothing Then
                uxEndCustomerLabel.Visible = True
                uxEndCustomerTextBox.Visible = True

                SelectComboItem(uxSoldToNameComboBox, customer.Name)
                uxSoldToContactTextBox.Text = customer.Contact
                uxSoldToAddressTextBox.Text = customer.Address
                uxSoldToCityTextBox.Text = customer.City
                SelectComboItem(uxSoldToCountryComboBox, customer.Country)
                SelectComboItem(uxSoldToStateComboBox, customer.State)
                SelectComboItem(uxSoldToZipComboBox, customer.Zip)
                uxSoldToPhoneTextBox.Text = customer.Phone
                uxSoldToFaxTextBox.Text = customer.Fax
                uxSoldToEmailAddressTextBox.Text = customer.EMailAddress
                uxSoldToCellPhoneTextBox.Text = customer.CellPhone
                m_soldToCustomerFooter = customer.Footer
                ' With replace False, the end-customer box keeps its current text. In
                ' OrderCenterMode, it is never written here at all.
                If replace Then
                    If Not m_catalogManager.License.OrderCenterMode Then uxEndCustomerTextBox.Text = customer.EndCustomerID
                End If
                PopulateShipToCustomerComboBox()
            ElseIf m_soldToNameChanged Then
                If Not m_catalogManager.License.OrderCenterMode Then uxEndCustomerTextBox.Text = String.Empty
            End If
        End If
        Return isValid
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.ValidateSoldToCustomer(ibSilent,ibReplace)", New Object() {silent, replace}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Looks up the state by a "Country-State" key. For example, country "US" and state "CA" give
    ''' "US-CA". If that key is missing, it falls back to m_states indexed by the state text alone.
    ''' A match selects its country and abbreviation and puts the full state name in the tooltip. No
    ''' match leaves both combos unchanged.
    ''' </summary>
    Private Sub ValidateState(ByVal cboState As ComboBox, ByVal cboCountry As ComboBox)
        On Error GoTo ErrorHandler
        Dim key As String
        Dim state As IState = Nothing
        key = String.Format("{0}-{1}", cboCountry.Text, cboState.Text)

        If m_states.Contains(key) Then
            state = m_states(key)
        End If

        If state Is Nothing Then state = m_states(cboState.Text)

        If state IsNot Nothing Then
            SelectComboItem(cboCountry, state.Country)
            SelectComboItem(cboState, state.Abbrev)
            ToolTip1.SetToolTip(cboState, state.Name)
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.ValidateState(irCboState,irCboCountry)", New Object() {cboState, cboCountry}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Resolves the zip code to an IZipCode and writes its city, state and country back to the
    ''' given controls. Typed zip text (no list selection) is resolved only when hasChanged is True
    ''' on entry, and hasChanged is reset to False after that attempt. It is set True again whenever
    ''' the state or zip combo is updated, so the caller learns through the ByRef flag whether
    ''' fields changed.
    ''' </summary>
    Private Sub ValidateZipCode(ByRef hasChanged As Boolean, ByVal cboZip As ComboBox, ByVal txtCity As TextBox, ByVal cboState As ComboBox, ByVal cboCountry As ComboBox)
        On Error GoTo ErrorHandler
        Dim state As IState = Nothing
        Dim zip As IZipCode = Nothing
        Dim zipCodes As IZipCodeCollection = QQContainer.OrderEngine.ZipCodes

        If cboZip.SelectedIndex = -1 AndAlso Not String.IsNullOrEmpty(cboZip.Text) Then
            If hasChanged Then
                ' A known typed zip reloads the collection before its entry is read.
                If zipCodes.Contains(cboZip.Text) Then
                    zipCodes.Reload()
                    zip = zipCodes.Item(cboZip.Text)
                ElseIf String.IsNullOrEmpty(txtCity.Text) OrElse String.IsNullOrEmpty(cboState.Text) Then
                    Using zForm As New FZipCodeEdit
                        zForm.InitializeObject(txtCity.Text, cboState.Text, cboZip.Text)
                        If zForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            zip = Nothing
                            If zipCodes.Contains(zForm.Zip) Then zip = zipCodes.Item(zForm.Zip)
                        End If
                    End Using
                ElseIf cboState.SelectedIndex <> -1 AndAlso cboCountry.SelectedIndex <> -1 Then
                    zip = zipCodes.Add(cboZip.Text, cboState.Text, txtCity.Text)
                End If

                hasChanged = False
            End If
        ElseIf cboZip.SelectedIndex <> -1 Then
            zip = zipCodes(cboZip.Text)
        End If

        If zip IsNot Nothing Then
            If txtCity.Text <> zip.City Then txtCity.Text = zip.City

            ' The state is refreshed when it differs from the zip's state or has no selection. The
            ' country is selected from the state record first, and the state list is repopulated
            ' for that country before zip.State is selected. If m_states has no such state, the
            ' list is not repopulated, but the selection is still attempted.
            If cboState.Text <> zip.State OrElse cboState.SelectedIndex = -1 Then
                state = m_states(zip.State)
                If state IsNot Nothing Then
                    SelectComboItem(cboCountry, state.Country)
                    PopulateStateComboBox(cboState, cboCountry)
                End If
                SelectComboItem(cboState, zip.State)
                hasChanged = True
            End If

            ' For example, a typed "12345" found in the collection with SelectedIndex -1 makes the
            ' zip list reload, selects "12345", and sets hasChanged.
            If cboZip.Text <> zip.Zip OrElse cboZip.SelectedIndex = -1 Then
                PopulateZipCodeComboBox(cboZip)
                SelectComboItem(cboZip, zip.Zip)
                hasChanged = True
            End If
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.ValidateZipCode(obHasChanged,irCboZip,irTxtCity,irCboState,irCboCountry)", New Object() {hasChanged, cboZip, txtCity, cboState, cboCountry}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region " Control Event Handlers "

    ''' <summary>
    ''' Shared Enter handler for the listed combo boxes. It selects the text, passing False, and
    ''' then records the combo as the last visited control on its tab.
    ''' </summary>
    Private Sub OnComboBoxEnter(ByVal sender As Object, ByVal e As EventArgs) Handles _
            uxSoldToNameComboBox.Enter, uxCardTypeComboBox.Enter, _
            uxSoldToStateComboBox.Enter, uxSoldToZipComboBox.Enter, uxSoldToCountryComboBox.Enter, _
            uxShipToNameComboBox.Enter, uxShipToStateComboBox.Enter, uxShipToZipComboBox.Enter, uxShipToCountryComboBox.Enter, _
            uxCardExpirationDateMonthComboBox.Enter, uxCardExpirationDateYearComboBox.Enter, _
            uxPaymentTypeComboBox.Enter

        On Error GoTo ErrorHandler
        SelectTextOnEnter(CType(sender, ComboBox), False)
        SetLastVisitedControl()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.OnComboBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ' Unlike the private helpers, the event handlers report with EA_NORERAISE and then call
        ' HandleError(True, Nothing).
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Marks the header as edited for every listed control, but does nothing while m_loading is
    ''' set. The end-customer box, the use-end-customer-discount checkbox and the reprice checkbox
    ''' also set m_endCustomerIdChanged. With no quote details, only those two flags are set.
    ''' </summary>
    Private Sub OnControlChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
            uxContractNoTextBox.TextChanged, uxCommentTextBox.TextChanged, _
            uxLotNoTextBox.TextChanged, uxElevationTextBox.TextChanged, uxModelTextBox.TextChanged, _
            uxPhaseTextBox.TextChanged, uxReferenceTextBox.TextChanged, uxProjectTextBox.TextChanged, _
            uxPoNumberTextBox.TextChanged, _
            uxShipToCityTextBox.TextChanged, uxShipToZipComboBox.TextChanged, uxShipToZipComboBox.SelectedIndexChanged, uxShipToAddressTextBox.TextChanged, _
            uxShipToContactTextBox.TextChanged, uxShipToPhoneTextBox.TextChanged, uxShipToCellPhoneTextBox.TextChanged, _
            uxCardSecurityCodeTextBox.TextChanged, uxCardLast4DigitsTextBox.TextChanged, _
            uxCardTypeComboBox.SelectedValueChanged, uxCardTypeComboBox.SelectedIndexChanged, _
            uxCardDepositAmountTextBox.TextChanged, uxCardBillingZipCodeTextBox.TextChanged, uxCardBillingAddressTextBox.TextChanged, uxCardExpirationDateMonthComboBox.TextChanged, uxCardExpirationDateYearComboBox.TextChanged, uxCardExpirationDateMonthComboBox.SelectedIndexChanged, uxCardExpirationDateYearComboBox.SelectedIndexChanged, _
            uxStoreDepositTextBox.TextChanged, uxStoreNumberTextBox.TextChanged, uxBankNameTextBox.TextChanged, _
            uxCheckNumberTextBox.TextChanged, uxAuthorizationNoTextBox.TextChanged, _
            uxAccrueTax2toTax1CheckBox.CheckStateChanged, _
            uxUseEndCustDiscountCheckBox.CheckStateChanged, uxRepriceQuoteCheckbox.CheckStateChanged, uxEndCustomerTextBox.TextChanged, _
            uxJobNameTextBox.TextChanged

        On Error GoTo ErrorHandler
        If m_loading Then Exit Sub
        m_infoChanged = True

        If (sender Is uxEndCustomerTextBox OrElse sender Is uxUseEndCustDiscountCheckBox OrElse sender Is uxRepriceQuoteCheckbox) Then
            m_endCustomerIdChanged = True
            If Not m_quote.Details.Count > 0 Then
                Exit Sub
            End If
            ' Turning on end-customer discounts forces reprice on and locks that checkbox. Turning
            ' it off only unlocks the checkbox and leaves reprice checked. When setting Checked
            ' changes the value, CheckStateChanged fires, which re-enters this handler with the
            ' reprice checkbox as sender.
            If sender Is uxUseEndCustDiscountCheckBox Then
                If uxUseEndCustDiscountCheckBox.Checked Then
                    uxRepriceQuoteCheckbox.Checked = True
                    uxRepriceQuoteCheckbox.Enabled = False
                Else
                    uxRepriceQuoteCheckbox.Enabled = True
                End If
            End If
            If sender Is uxEndCustomerTextBox Then
                ' This check is case-sensitive, while the one below ignores case. For example, a
                ' previous ID "ab12" changed to "AB12" turns reprice on but then resets
                ' m_endCustomerIdChanged.
                If uxEndCustomerTextBox.Text <> m_previousCustomerId Then
                    uxRepriceQuoteCheckbox.Checked = True
                End If
            End If
            ' When the settings' CustNum is "SALES" in any case and either checkbox is checked,
            ' ShowQuoteRepriceWarning runs and the handler stops, so the hiding below and the
            ' reset of m_needsReprice are skipped.
            If String.Equals(m_settings.CustNum, "SALES", StringComparison.OrdinalIgnoreCase) Then
                If uxUseEndCustDiscountCheckBox.Checked OrElse uxRepriceQuoteCheckbox.Checked Then
                    ShowQuoteRepriceWarning()
                    Exit Sub
                End If
            End If
            uxRePriceWarningPictureBox.Visible = False
            uxRePriceWarningLabel.Visible = False
            ToolTip1.SetToolTip(uxRePriceWarningPictureBox, Nothing)
            m_needsReprice = False

            ' Typing back the previous end-customer ID, ignoring case, clears
            ' m_endCustomerIdChanged again.
            If String.Equals(m_previousCustomerId, uxEndCustomerTextBox.Text, StringComparison.OrdinalIgnoreCase) Then
                m_endCustomerIdChanged = False
            End If
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.OnControlChanged(sender, e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Edits in the six listed sold-to boxes mark the header changed and re-copy the sold-to data
    ''' into ship-to. SetShipToData does nothing unless m_shipToSameAsSold is set.
    ''' </summary>
    Private Sub OnSoldToTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
            uxSoldToEmailAddressTextBox.TextChanged, uxSoldToCellPhoneTextBox.TextChanged, _
            uxSoldToCityTextBox.TextChanged, uxSoldToContactTextBox.TextChanged, _
            uxSoldToFaxTextBox.TextChanged, uxSoldToPhoneTextBox.TextChanged

        On Error GoTo ErrorHandler
        If m_loading Then Exit Sub
        m_infoChanged = True
        SetShipToData()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.OnSoldToTextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Shared Enter handler for the listed text boxes. It works the same way as OnComboBoxEnter: it
    ''' selects the text, passing False, and records the box for its tab.
    ''' </summary>
    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As EventArgs) Handles _
            uxEndCustomerTextBox.Enter, uxSoldToAddressTextBox.Enter, uxSoldToCityTextBox.Enter, uxSoldToContactTextBox.Enter, _
            uxSoldToPhoneTextBox.Enter, uxSoldToFaxTextBox.Enter, uxTaxDescription1TextBox.Enter, uxTaxDescription2TextBox.Enter, _
            uxTaxRate1TextBox.Enter, uxTaxRate2TextBox.Enter, uxCommentTextBox.Enter, uxContractNoTextBox.Enter, _
            uxLotNoTextBox.Enter, uxElevationTextBox.Enter, uxModelTextBox.Enter, uxPhaseTextBox.Enter, _
            uxReferenceTextBox.Enter, uxProjectTextBox.Enter, uxPoNumberTextBox.Enter, _
            uxShipToCityTextBox.Enter, uxShipToAddressTextBox.Enter, uxShipToContactTextBox.Enter, uxShipToPhoneTextBox.Enter, _
            uxSoldToEmailAddressTextBox.Enter, uxSoldToCellPhoneTextBox.Enter, _
            uxShipToEmailAddressTextBox.Enter, uxShipToCellPhoneTextBox.Enter, _
            uxChargeUserInputTextBox.Enter, _
            uxCardSecurityCodeTextBox.Enter, uxCardLast4DigitsTextBox.Enter, _
            uxCardDepositAmountTextBox.Enter, uxCardBillingZipCodeTextBox.Enter, uxCardBillingAddressTextBox.Enter, _
            uxStoreDepositTextBox.Enter, uxStoreNumberTextBox.Enter, uxBankNameTextBox.Enter, _
            uxCheckNumberTextBox.Enter, uxAuthorizationNoTextBox.Enter, uxJobNameTextBox.Enter

        On Error GoTo ErrorHandler
        SelectTextOnEnter(CType(sender, TextBox), False)
        SetLastVisitedControl()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' A change of ship-to country marks the header changed and calls RefreshStateCountryInfo. It
    ''' passes the ship-to state label, state combo, zip label and country combo, with the
    ''' C_STATE_LABEL and C_ZIP_LABEL constants. Nothing happens while the form is loading.
    ''' </summary>
    Private Sub uxShipToCountryComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxShipToCountryComboBox.SelectedIndexChanged
        On Error GoTo ErrorHandler
        If m_loading Then Exit Sub
        m_infoChanged = True

        RefreshStateCountryInfo(uxShipToStateLabel, uxShipToStateComboBox, uxShipToZipLabel, uxShipToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxShipToCountryComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region

End Class
