' Copies the quote header form back into the quote and its customer records, then saves the quote;
' two helpers pick a valid price version per catalog and check one tax row. ApplyChanges first
' compares each visible catalog's discount table with the discounts stored on the quote and asks
' the user how to apply any difference. It then writes the remembered countries, the sold-to and
' ship-to customers, the header fields, taxes, payments and additional charges, and calls Save
' once at the end. The shared m_needsReprice flag is set or cleared by the discount step and set
' by the end-customer checks, and UpdatePriceVersions also raises it when it has to switch a stale
' price version. CheckTax stands apart and returns a message string that is empty when the tax row
' is acceptable.
#Region " Imports "
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31
#End Region

Partial Friend Class FQuoteHeader_NU
    Inherits Form

#Region " Methods "

    ''' <summary>
    ''' The discount check runs first because its outcome (lbAppliedDiscounts and m_needsReprice)
    ''' feeds the reprice decision further down. Every write to m_quote comes before the single Save
    ''' call, and any runtime error jumps to ErrorHandler.
    ''' </summary>
    Private Sub ApplyChanges()
        On Error GoTo ErrorHandler

        'Declare Variables
        Dim lsCheckExpirationDate As String = String.Empty
        ' lsFixedZip holds the trimmed ship-to country, not a zip; it and lsFixedState are
        ' replaced by "--" when blank, before they are stored on a ship-to customer record.
        Dim lsFixedZip As String
        Dim lsFixedState As String
        Dim loTaxRate As ITaxRate
        Dim lsAlert As String
        Dim loNewShipTo As ICustomer = Nothing
        Dim lcSoldToCustomer As ICustomer = Nothing
        Dim lnShipToItemID As Integer
        Dim lbSave As Boolean

        Dim lcPayments As IPayments
        ' Holds the catalog IDs whose table discounts differ from the quote's. An ID is added once
        ' for every differing entry, so the same ID can appear several times.
        Dim liDiscountsDirty As List(Of Guid) = New List(Of Guid)
        Dim liOriginalCount As Integer = m_quote.Details.Count
        ' Set whenever the discount prompt is shown, whatever the answer. With the reprice
        ' checkbox ticked, it later forces a reprice.
        Dim lbAppliedDiscounts As Boolean = False
        Dim lhsModes As UIManager.Enumerations.ELineItemDiscountChangeModes

        Dim lcCatalog As ICatalog
        Dim loDiscount As KeyValuePair(Of String, IDiscount)
        Dim lgCatalogID As Guid
        Dim lhoCustomerDiscounts As Dictionary(Of String, IDiscount)
        Dim lhoQuoteCustomerDiscounts As Dictionary(Of String, IDiscount)
        Dim lhoQuoteDiscount As IDiscount
        Dim lhoTableDiscount As IDiscount
        Dim lhoManuDiscount As IDiscount
        Dim lhoQuoteManuDiscount As IDiscount
        Dim ldQuoteDiscount As Double
        Dim ldTableDiscount As Double
        Dim lsCustomer As String
        Dim lsManufacturer As String
        Dim lhoDiscountDictionary As Dictionary(Of String, IDiscount)
        Dim lcLineItem As IDetail
        Dim lgDirtyCatalogID As Guid
        Dim lhoDiscounts As DiscountRepository

        Me.Cursor = Cursors.WaitCursor

        ' Only visible catalogs are compared, but the Applied and Saved branches below save
        ' discounts for every catalog.
        For Each lcCatalog In m_catalogManager.Catalogs
            'only care about catalog changes if the catalog is visible
            If lcCatalog.Visible = True Then
                lgCatalogID = lcCatalog.CatalogConfig.CatalogID
                If m_quote.IsQuote = True Then
                    ' For quotes the comparison uses customer discounts. Every key in the quote's
                    ' dictionary must also exist in the table's dictionary, because a missing key
                    ' makes Item raise an error that goes to ErrorHandler.
                    lhoCustomerDiscounts = m_discounts.GetCustomerDiscounts(lgCatalogID)
                    lhoQuoteCustomerDiscounts = m_quote.Discounts(lgCatalogID).GetCustomerDiscounts(lgCatalogID)
                    For Each loDiscount In lhoQuoteCustomerDiscounts
                        lhoQuoteDiscount = lhoQuoteCustomerDiscounts.Item(loDiscount.Key)
                        lhoTableDiscount = lhoCustomerDiscounts.Item(loDiscount.Key)
                        ' The union of customers from both sides lets a customer found on only one
                        ' side still be compared, and the side without it counts as 0. Example:
                        ' quote has A=10, table has A=10 and B=5; B compares 0 against 5 and marks
                        ' the catalog dirty.
                        For Each lsCustomer In loDiscount.Value.Keys.Union(lhoTableDiscount.Keys)
                            ' Assigning Nothing to a Double sets it to 0, so both values start
                            ' from 0 for each customer.
                            ldQuoteDiscount = Nothing
                            ldTableDiscount = Nothing
                            If lhoQuoteDiscount.Contains(lsCustomer) Then
                                ldQuoteDiscount = lhoQuoteDiscount.Item(lsCustomer)
                            End If
                            If lhoTableDiscount.Contains(lsCustomer) Then
                                ldTableDiscount = lhoTableDiscount.Item(lsCustomer)
                            End If
                            If ldQuoteDiscount <> ldTableDiscount Then
                                liDiscountsDirty.Add(lgCatalogID)
                            End If
                        Next
                    Next
                Else
                    ' For orders the comparison uses manufacturer discounts, and only the
                    ' manufacturers listed in the table are walked. An entry that exists only on
                    ' the quote's side is never compared.
                    lhoManuDiscount = m_discounts.GetManufacturerDiscount(lgCatalogID)
                    lhoQuoteManuDiscount = m_quote.Discounts(lgCatalogID).GetManufacturerDiscount(lgCatalogID)
                    For Each lsManufacturer In lhoManuDiscount.Keys
                        If lhoQuoteManuDiscount.Item(lsManufacturer) <> lhoManuDiscount.Item(lsManufacturer) Then
                            liDiscountsDirty.Add(lgCatalogID)
                        End If
                    Next
                End If
            End If
        Next

        ' The user is asked only when there are line items that could change. With differences but
        ' no lines, the ElseIf branch saves the catalog discounts without asking.
        If liDiscountsDirty.Count > 0 AndAlso m_quote.Details.Count > 0 Then
            lbAppliedDiscounts = True
            lhsModes = MiscFunctions.AskToUpdateAllDiscounts
            Select Case lhsModes
                ' Applied: a reprice is flagged only if some line item belongs to a dirty catalog.
                ' Discounts are saved for every catalog, and then each dirty catalog's lines are
                ' updated with no dictionary passed. A catalog ID listed twice is updated twice.
                Case UIManager.Enumerations.ELineItemDiscountChangeModes.Applied
                    For Each lcLineItem In m_quote.Details
                        If liDiscountsDirty.Contains(lcLineItem.CatalogID) Then
                            m_needsReprice = True
                            Exit For
                        End If
                    Next
                    For Each lcCatalog In m_catalogManager.Catalogs
                        SaveCatalogDiscounts(lcCatalog)
                    Next
                    For Each lgDirtyCatalogID In liDiscountsDirty
                        QuoteFunctions.UpdateLineItemDiscounts(m_quote, lhsModes, Nothing, lgDirtyCatalogID)
                    Next

                ' Saved: the quote's own discounts are copied into a fresh repository before
                ' SaveCatalogDiscounts runs for that catalog, and that copy is what the line items
                ' receive. Every catalog is processed, not only the dirty ones.
                Case UIManager.Enumerations.ELineItemDiscountChangeModes.Saved
                    m_needsReprice = False
                    For Each lcCatalog In m_catalogManager.Catalogs
                        lgCatalogID = lcCatalog.CatalogConfig.CatalogID
                        lhoDiscounts = New DiscountRepository
                        With m_quote.Discounts(lgCatalogID)
                            lhoDiscounts.CopyCustomerDiscounts(lgCatalogID, .GetCustomerDiscounts(lgCatalogID))
                            lhoDiscounts.CopyManufacturerDiscounts(lgCatalogID, .GetManufacturerDiscount(lgCatalogID))
                        End With
                        lhoDiscountDictionary = Nothing
                        If m_quote.IsQuote = True Then
                            ' A quote passes a copy of its customer-discount dictionary. An order
                            ' passes a one-entry dictionary with its manufacturer discount under
                            ' the key "Standard Discounts".
                            lhoDiscountDictionary = New Dictionary(Of String, IDiscount)(lhoDiscounts.GetCustomerDiscounts(lgCatalogID))
                        Else
                            lhoDiscountDictionary = New Dictionary(Of String, IDiscount)
                            lhoDiscountDictionary.Add("Standard Discounts", lhoDiscounts.GetManufacturerDiscount(lgCatalogID))
                        End If
                        SaveCatalogDiscounts(lcCatalog)
                        QuoteFunctions.UpdateLineItemDiscounts(m_quote, lhsModes, lhoDiscountDictionary, lgCatalogID)
                    Next
                ' Cancel, or any other mode: the reprice flag is cleared and the catalog list is
                ' reloaded, with no discounts saved.
                Case Else 'Cancel
                    m_needsReprice = False
                    LoadCatalogList()
            End Select
        ElseIf liDiscountsDirty.Count > 0 Then
            For Each lcCatalog In m_catalogManager.Catalogs
                SaveCatalogDiscounts(lcCatalog)
            Next
        End If


        ' Remembers the last-used countries in program settings under this form's name. Empty text
        ' leaves the stored value as it was.
        If Not String.IsNullOrEmpty(uxSoldToCountryComboBox.Text) Then
            m_settings.WriteProgramSetting(Me.Name, C_KEY_SOLDTOCOUNTRY, uxSoldToCountryComboBox.Text)
        End If
        If Not String.IsNullOrEmpty(uxShipToCountryComboBox.Text) Then
            m_settings.WriteProgramSetting(Me.Name, C_KEY_SHIPTOCOUNTRY, uxShipToCountryComboBox.Text)
        End If


        'Update the customer information
        If m_customers.IsReadOnly = False Then
            'find the selected customer
            With uxSoldToNameComboBox
                ' Customer records are edited only when the customer list is writable. The sold-to
                ' customer comes from the selected list entry, not from the typed name.
                If .SelectedItem IsNot Nothing Then
                    lcSoldToCustomer = DirectCast(.SelectedItem, MyCustomerListInfo).Customer
                End If
            End With
            If lcSoldToCustomer IsNot Nothing Then
                'Have any of the tax levels changed that they want to save them for the default customer for this location
                If m_taxInfoChanged = True Then
                    ' The prompt to save the form's two tax rows as the customer's defaults
                    ' appears only when the tax fields were changed and differ from the customer's
                    ' stored taxes. The customer's tax at index 0 is compared with row 1, and the
                    ' tax at index 1 with row 2.
                    lbSave = False
                    If lcSoldToCustomer.Taxes.Count > 0 Then
                        loTaxRate = lcSoldToCustomer.Taxes.Item(0)
                    Else
                        loTaxRate = Nothing
                    End If
                    If loTaxRate IsNot Nothing Then
                        ' For the first tax, a difference counts only when the stored description
                        ' is non-empty or the stored rate is non-zero. A customer whose first tax
                        ' is blank or 0 is never prompted over tax 1. A blank or non-numeric rate
                        ' compares as 0, the rate that Val saves for it below.
                        If (loTaxRate.Description <> uxTaxDescription1TextBox.Text _
                            AndAlso Not String.IsNullOrEmpty(loTaxRate.Description)) OrElse _
                            (loTaxRate.Rate <> If(IsNumeric(uxTaxRate1TextBox.Text), CSng(uxTaxRate1TextBox.Text), 0) AndAlso loTaxRate.Rate <> 0) Then
                            lbSave = True
                        End If
                    End If
                    ' Tax 2 is checked only if tax 1 did not already trigger the prompt. It has no
                    ' blank or zero guard: any difference in description or rate counts, and a
                    ' blank or non-numeric rate compares as 0.
                    If lbSave = False Then
                        If lcSoldToCustomer.Taxes.Count > 1 Then
                            loTaxRate = lcSoldToCustomer.Taxes.Item(1)
                        Else
                            loTaxRate = Nothing
                        End If
                        If loTaxRate IsNot Nothing Then
                            If loTaxRate.Description <> uxTaxDescription2TextBox.Text OrElse _
                                (loTaxRate.Rate <> If(IsNumeric(uxTaxRate2TextBox.Text), CSng(uxTaxRate2TextBox.Text), 0)) Then
                                lbSave = True
                            End If
                        End If
                    End If
                    If lbSave = True Then
                        lsAlert = String.Format(My.Resources.I18nFQuoteHeader.DoYouWantToSaveTheCurrentTaxesAsTheDefault, vbNewLine, lcSoldToCustomer.Name)
                        If MsgBoxResult.Yes = MsgBox(lsAlert, MsgBoxStyle.YesNo, My.Resources.I18nFQuoteHeader.SaveDefaultCustomerTaxes) Then
                            ' On Yes the customer's taxes are replaced. Val reads a blank or
                            ' non-numeric rate as 0, which passes the >= 0 test, so a blank row is
                            ' saved as a 0 tax; only a negative rate is dropped.
                            lcSoldToCustomer.Taxes.Clear()
                            If Val(uxTaxRate1TextBox.Text) >= 0 Then lcSoldToCustomer.Taxes.Add(uxTaxDescription1TextBox.Text, CSng(Val(uxTaxRate1TextBox.Text)))
                            If Val(uxTaxRate2TextBox.Text) >= 0 Then lcSoldToCustomer.Taxes.Add(uxTaxDescription2TextBox.Text, CSng(Val(uxTaxRate2TextBox.Text)))
                            lcSoldToCustomer.Dirty = True
                        End If
                    End If
                    ' Cleared whatever the user answered, including when no prompt was needed.
                    m_taxInfoChanged = False
                End If

                'save any dirty customer information
                If lcSoldToCustomer.Dirty = True Then m_customers.Flush()


                ''update ship to customer info
                If lcSoldToCustomer.Name <> uxShipToNameComboBox.Text AndAlso Not String.IsNullOrEmpty(uxShipToNameComboBox.Text) Then
                    ''make sure the state is not empty
                    lsFixedState = Trim(uxShipToStateComboBox.Text)
                    ' Ship-to is stored as its own customer record only when its name is not empty
                    ' and differs from the sold-to name.
                    If String.IsNullOrEmpty(lsFixedState) Then lsFixedState = "--"
                    ''make sure the country is not empty
                    lsFixedZip = Trim(uxShipToCountryComboBox.Text)
                    If String.IsNullOrEmpty(lsFixedZip) Then lsFixedZip = "--"
                    ''make sure there is a selected ship to customer
                    If uxShipToNameComboBox.SelectedItem IsNot Nothing Then
                        ''update the existing customer
                        loNewShipTo = DirectCast(uxShipToNameComboBox.SelectedItem, MyCustomerListInfo).Customer
                        ' The selected ship-to record is overwritten from the form and tied to the
                        ' sold-to through SoldToID, then flushed at once.
                        With loNewShipTo
                            .Name = uxShipToNameComboBox.Text
                            .Contact = uxShipToContactTextBox.Text
                            .Address = uxShipToAddressTextBox.Text
                            .City = uxShipToCityTextBox.Text
                            .State = lsFixedState
                            .Zip = uxShipToZipComboBox.Text
                            .Country = lsFixedZip
                            .Phone = uxShipToPhoneTextBox.Text
                            .CellPhone = uxShipToCellPhoneTextBox.Text
                            .EMailAddress = uxShipToEmailAddressTextBox.Text
                            .SoldToID = lcSoldToCustomer.ItemID ''have to make sure we have the parent id as the sold to
                            .Dirty = True
                        End With
                        m_customers.Flush()
                    ElseIf Not String.IsNullOrEmpty(Trim(uxShipToNameComboBox.Text)) Then
                        ''no existing ship to so add one
                        lnShipToItemID = 0
                        ' Reached only when the trimmed name is non-empty. A name of only spaces
                        ' passes the untrimmed outer test but adds nothing. The new ship-to gets
                        ' item ID 0 and is linked to the sold-to by its ItemID.
                        loNewShipTo = m_customers.Add(lnShipToItemID, uxShipToNameComboBox.Text, uxShipToContactTextBox.Text,
                                                      uxShipToPhoneTextBox.Text,
                            uxShipToAddressTextBox.Text, uxShipToCityTextBox.Text, lsFixedState, uxShipToZipComboBox.Text, lsFixedZip,
                            Nothing, lcSoldToCustomer.ItemID, Nothing, uxShipToEmailAddressTextBox.Text, uxShipToCellPhoneTextBox.Text,
                            Nothing)
                    End If
                End If
            End If
        End If

        ' The header text fields are copied as typed, with no trimming or checks.
        m_quote.Project = uxProjectTextBox.Text
        m_quote.Reference = uxReferenceTextBox.Text
        m_quote.CustomerPO = uxPoNumberTextBox.Text
        ''Set New Textboxes for Formally Items on Form
        m_quote.JobName = uxJobNameTextBox.Text
        m_quote.Phase = uxPhaseTextBox.Text
        m_quote.Model = uxModelTextBox.Text
        m_quote.Elevation = uxElevationTextBox.Text
        m_quote.LotNo = uxLotNoTextBox.Text
        m_quote.ContractNo = uxContractNoTextBox.Text
        m_quote.StoreNumber = uxStoreNumberTextBox.Text

        ' A partly filled mask stores an empty SDA code rather than the partial text.
        If uxSDACodextBox.MaskCompleted Then
            m_quote.SDACode = uxSDACodextBox.Text
        Else
            m_quote.SDACode = String.Empty
        End If

        If uxConstructionTypeComboBox.SelectedItem IsNot Nothing Then
            m_quote.ConstructionType = DirectCast(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
        Else
            ' With no construction type selected, None is stored.
            m_quote.ConstructionType = OrderEngine.ConstructionTypes.None
        End If

        ''Store Deposit Amount
        Double.TryParse(uxStoreDepositTextBox.Text, m_quote.StoreDeposit)

        ' The first checked radio button wins. If none is checked, ShippingMethod keeps its
        ' previous value.
        Select Case True
            Case uxShippingMethodNextDayRadioButton.Checked : m_quote.ShippingMethod = OrderEngine.EServiceOrderShippingMethod.NextDay
            Case uxShippingMethodPriorityRadioButton.Checked : m_quote.ShippingMethod = OrderEngine.EServiceOrderShippingMethod.Priority
            Case uxShippingMethodGroundRadioButton.Checked : m_quote.ShippingMethod = OrderEngine.EServiceOrderShippingMethod.Ground
        End Select

        ' Falls back to the selected entry when the customer block above was skipped, for example
        ' when the customer list is read-only.
        If lcSoldToCustomer Is Nothing Then
            With uxSoldToNameComboBox
                If .SelectedItem IsNot Nothing Then
                    lcSoldToCustomer = DirectCast(.SelectedItem, MyCustomerListInfo).Customer
                End If
            End With
        End If

        ' Name, price level and ID come from the customer record when one was found. A name that
        ' was only typed gets price level 0 and ID 0.
        With m_quote.SoldTo
            If lcSoldToCustomer IsNot Nothing Then
                .Name = lcSoldToCustomer.Name
                .PriceLevel = lcSoldToCustomer.PriceLevel
                .ItemID = lcSoldToCustomer.ItemID
            Else
                .Name = uxSoldToNameComboBox.Text
                .PriceLevel = 0
                .ItemID = 0
            End If
            .Contact = uxSoldToContactTextBox.Text
            .Address = uxSoldToAddressTextBox.Text
            .City = uxSoldToCityTextBox.Text
            .State = uxSoldToStateComboBox.Text
            .Zip = uxSoldToZipComboBox.Text
            .Footer = m_soldToCustomerFooter
            ' The country is kept only when some part of the address is filled. Example: with only
            ' a phone number entered, Country is stored empty.
            If Not String.IsNullOrEmpty(.Address) OrElse Not String.IsNullOrEmpty(.City) OrElse _
                Not String.IsNullOrEmpty(.State) OrElse Not String.IsNullOrEmpty(.Zip) Then
                .Country = uxSoldToCountryComboBox.Text
            Else
                .Country = String.Empty
            End If
            .Phone = uxSoldToPhoneTextBox.Text
            .CellPhone = uxSoldToCellPhoneTextBox.Text
            .Fax = uxSoldToFaxTextBox.Text
            .EMailAddress = uxSoldToEmailAddressTextBox.Text
            .EndCustomerID = uxEndCustomerTextBox.Text
        End With

        'this is used for cues, such as testing if there are discounts for the end cust
        m_quote.UseEndCustDiscount = uxUseEndCustDiscountCheckBox.Checked
        m_quote.RepriceQuote = uxRepriceQuoteCheckbox.Checked

        'Determine whether the charge Cust should be considered when checking whether the useEndCust need be repriced.
        Dim considerChargeCust As Boolean = False

        Dim lsEndCustomerId As String = uxEndCustomerTextBox.Text

        ' considerChargeCust is true only when CatalogInQuoteHasCatalogDiscounts is false for both
        ' the new end customer ID and m_previousCustomerId.
        If Not CatalogInQuoteHasCatalogDiscounts(lsEndCustomerId) AndAlso Not CatalogInQuoteHasCatalogDiscounts(m_previousCustomerId) Then
            considerChargeCust = True
        End If

        'NOTE: this code gets called a lot when the tab changes. m_quote.TestEndCustIDForDiscounts has changed value but fr lifetime of the particular quote, uxUseEndCustDiscountCheckBox.Checked may not have been set yet which causes the Reprice flag to set.
        ' Handle real end cust change
        If (m_endCustomerIdChanged AndAlso Not considerChargeCust AndAlso _
              String.Equals(m_settings.CustNum, "SALES", StringComparison.OrdinalIgnoreCase) AndAlso
              m_quote.Details.Count > 0 AndAlso
              m_quote.UseEndCustDiscount = True) OrElse _
           (uxRepriceQuoteCheckbox.Checked AndAlso (lbAppliedDiscounts OrElse m_endCustomerIdChanged)) Then

            ' A reprice is forced in either of two cases. In the first, the end customer changed,
            ' one of the two IDs has discounts, CustNum is "SALES" in any letter case, lines exist
            ' and end-customer discounts are on. In the second, the reprice box is ticked and
            ' either the discount prompt was shown or the end customer changed. The flag is only
            ' set here, never cleared, so an earlier True remains.
            m_needsReprice = True
        End If

        If m_endCustomerIdChanged Then
            ' Runs only after an end-customer change and may itself set m_needsReprice when a
            ' price version has to be switched.
            UpdatePriceVersions() 'End customer ID changed. Therefore the price version would be stale.
        End If


        'Update the ship to customer information
        If loNewShipTo Is Nothing Then
            ' Falls back to the selected ship-to entry when no ship-to record was edited or added
            ' above.
            With uxShipToNameComboBox
                If .SelectedItem IsNot Nothing Then
                    loNewShipTo = DirectCast(.SelectedItem, MyCustomerListInfo).Customer
                End If
            End With
        End If


        ' Filled like SoldTo, but the quote's ShipTo stores the raw state and country text, not
        ' the "--" values written to the customer record.
        With m_quote.ShipTo
            If loNewShipTo IsNot Nothing Then
                .Name = loNewShipTo.Name
                .ItemID = loNewShipTo.ItemID
            Else
                .Name = uxShipToNameComboBox.Text
                .ItemID = 0
            End If
            .Contact = uxShipToContactTextBox.Text
            .Address = uxShipToAddressTextBox.Text
            .City = uxShipToCityTextBox.Text
            .State = uxShipToStateComboBox.Text
            .Zip = uxShipToZipComboBox.Text
            If Not String.IsNullOrEmpty(.Address) OrElse Not String.IsNullOrEmpty(.City) OrElse _
                Not String.IsNullOrEmpty(.State) OrElse Not String.IsNullOrEmpty(.Zip) Then
                .Country = uxShipToCountryComboBox.Text
            Else
                .Country = String.Empty
            End If
            .Phone = uxShipToPhoneTextBox.Text
            .CellPhone = uxShipToCellPhoneTextBox.Text
            .EMailAddress = uxShipToEmailAddressTextBox.Text
        End With

        'update the tax structure for the quote
        With m_quote.Taxes
            .Clear()
            ' -1 marks a rate that is not numeric, and numeric text is converted to Double
            ' implicitly. Only rows with a rate of 0 or more are added. Example: "abc" stays -1
            ' and is skipped, while "0" is added as a 0 tax. This differs from the
            ' customer-default save above, where a blank rate is stored as 0.
            Dim lnTax1 As Double = -1
            Dim lnTax2 As Double = -1
            If IsNumeric(uxTaxRate1TextBox.Text) Then lnTax1 = uxTaxRate1TextBox.Text
            If IsNumeric(uxTaxRate2TextBox.Text) Then lnTax2 = uxTaxRate2TextBox.Text
            If lnTax1 >= 0 Then .Add(uxTaxDescription1TextBox.Text, lnTax1)
            If lnTax2 >= 0 Then .Add(uxTaxDescription2TextBox.Text, lnTax2)
        End With
        m_quote.AccrueTax2ToTax1 = uxAccrueTax2toTax1CheckBox.Checked

        m_quote.Comments = uxCommentTextBox.Text

        'update the payments
        If m_quote.IsOrder OrElse m_quote.IsReplacementOrder Then
            ' Payment details are written only for orders and replacement orders.
            lcPayments = m_quote.Payments
            If Not String.IsNullOrEmpty(uxPaymentTypeComboBox.Text) Then
                lcPayments.PaymentMethod = uxPaymentTypeComboBox.Text
                ' PaymentType is the combo index plus one, so the combo's item order must match
                ' the PaymentTypes numbering, which starts at 1.
                lcPayments.PaymentType = uxPaymentTypeComboBox.SelectedIndex + 1
            End If
            ' These fields are reset first so that only the details of the chosen payment type
            ' remain after the Select below.
            lcPayments.CustomerBankInfo = Nothing
            lcPayments.CheckNumber = Nothing
            lcPayments.AuthorizationNumber = Nothing
            lsCheckExpirationDate = String.Empty
            lcPayments.CardExpiryDate = Nothing
            lcPayments.CardType = Nothing
            lcPayments.CardLastDigits = Nothing

            Select Case uxPaymentTypeComboBox.SelectedIndex + 1
                Case PaymentTypes.BankCheck
                    If Not String.IsNullOrEmpty(uxBankNameTextBox.Text) Then
                        lcPayments.CustomerBankInfo = uxBankNameTextBox.Text
                    End If
                    If Not String.IsNullOrEmpty(uxCheckNumberTextBox.Text) Then
                        ' CInt on a non-numeric check number raises an error, which goes to
                        ' ErrorHandler before the quote is saved.
                        lcPayments.CheckNumber = CInt(uxCheckNumberTextBox.Text)
                    End If
                    If Not String.IsNullOrEmpty(uxAuthorizationNumber.Text) Then
                        lcPayments.AuthorizationNumber = uxAuthorizationNumber.Text
                    End If
                Case PaymentTypes.CreditCard, PaymentTypes.ATBCreditCard
                    If Not String.IsNullOrEmpty(uxCardExpirationDateMonthComboBox.Text) AndAlso _
                        Not String.IsNullOrEmpty(uxCardExpirationDateYearComboBox.Text) Then
                        ' Builds year-month-last-day so the card expires at the end of its month,
                        ' e.g. month 4 gives the year plus "-4-30".
                        lsCheckExpirationDate = String.Format("{2}-{0}-{1}", uxCardExpirationDateMonthComboBox.Text,
                            GetLastDayOfMonth(CInt(uxCardExpirationDateMonthComboBox.Text), CInt(uxCardExpirationDateYearComboBox.Text)),
                                                              uxCardExpirationDateYearComboBox.Text)
                    End If
                    If Not String.IsNullOrEmpty(uxCardTypeComboBox.Text) Then
                        ' The card type uses the same index-plus-one mapping as the payment type.
                        lcPayments.CardType = uxCardTypeComboBox.SelectedIndex + 1
                    End If
                    If Not String.IsNullOrEmpty(uxCardLast4DigitsTextBox.Text) Then lcPayments.CardLastDigits = CInt(uxCardLast4DigitsTextBox.Text)
                    lcPayments.CardSecurityCode = uxCardSecurityCodeTextBox.Text
                    lcPayments.CardBillingAddress = uxCardBillingAddressTextBox.Text
                    lcPayments.CardBillingZipcode = uxCardBillingZipCodeTextBox.Text

                    ' IsDate and CDate parse with the current culture, which reads this
                    ' year-first string in any culture.
                    If IsDate(lsCheckExpirationDate) Then
                        lcPayments.CardExpiryDate = CDate(lsCheckExpirationDate)
                    End If
            End Select


            ' A non-numeric deposit leaves the previous DepositAmount unchanged.
            If IsNumeric(uxCardDepositAmountTextBox.Text) Then
                lcPayments.DepositAmount = CDbl(uxCardDepositAmountTextBox.Text)
            End If

        End If


        'handle additional charges
        If uxTabControl.TabPages.Contains(uxChargesTabPage) Then
            ' The selected charge is recalculated before SaveAdditionalCharges, so an edit still
            ' pending in the list is included in the save.
            If m_chargesInfoChanged Then
                If uxChargeListView.SelectedItems.Count > 0 Then
                    CalculateChargeAmount(uxChargeListView.SelectedItems(0))
                End If
            End If
            SaveAdditionalCharges()
            ' StoreNumber and StoreDeposit are assigned again here. The deposit becomes 0 when its
            ' text is not numeric, which replaces the value parsed earlier with TryParse.
            m_quote.StoreNumber = uxStoreNumberTextBox.Text
            If IsNumeric(uxStoreDepositTextBox.Text) Then
                m_quote.StoreDeposit = CDbl(uxStoreDepositTextBox.Text)
            Else
                m_quote.StoreDeposit = 0
            End If
        End If

        'save the quote
        m_quote.Dirty = True
        ' The quote is marked dirty every time, whether or not any field changed, before Save is
        ' called.
        m_quote.Save()

        Me.Cursor = Cursors.Default
        Exit Sub
ErrorHandler:
        ' When ErrMustStop is true, Resume retries the failing statement. Otherwise ErrorIn
        ' reports the error under this method's name.
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.ApplyChanges", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' For each quote setting, checks that its price version is still valid for the effective end
    ''' customer. If it is not, the setting switches to the first valid version and a reprice is
    ''' flagged.
    ''' </summary>
    Private Sub UpdatePriceVersions()
        Dim endCustomerIdToUse As String = String.Empty
        Dim endCustomerIdChanged As Boolean = False

        ' A blank end-customer box falls back to the CustNum in the container settings.
        If Not String.IsNullOrEmpty(uxEndCustomerTextBox.Text) Then
            endCustomerIdToUse = uxEndCustomerTextBox.Text
        Else
            endCustomerIdToUse = MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum
        End If

        For Each loQuoteSetting As IQuoteSettings In m_quote.QuoteSettings
            Dim lcCatalog As ICatalog
            lcCatalog = m_catalogManager.Catalogs(loQuoteSetting.CatalogID)

            ' Settings whose catalog is not found in the catalog manager are skipped.
            If lcCatalog IsNot Nothing Then
                ' Lookups go from most to least specific: the customer with the setting's entity,
                ' the customer with "*", the charge customer with the entity, and finally the
                ' charge customer with "*". The first non-empty list is used.
                Dim prices As List(Of IPriceVersion) = lcCatalog.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(endCustomerIdToUse, loQuoteSetting.Entity, True)

                If prices.Count = 0 Then prices = lcCatalog.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(endCustomerIdToUse, "*", True)

                If prices.Count = 0 Then
                    Dim liChargeCustNum As String = lcCatalog.GetChargeCustForCustNo(endCustomerIdToUse, loQuoteSetting.Entity)
                    prices = lcCatalog.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(liChargeCustNum, loQuoteSetting.Entity, True)
                    If prices.Count = 0 Then prices = lcCatalog.PriceVersions.GetValidPriceVersionsByCustomerAndEntity(liChargeCustNum, "*", True)
                End If

                Dim lbcurrentVersion As IPriceVersion = Nothing
                If prices.Count > 0 Then
                    For Each lcPriceVersion As IPriceVersion In prices
                        ' The code comparison ignores case. Example: a stored "p2" matches "P2" in
                        ' the list [P1, P2] and is kept; against the list [P1, P3] the setting
                        ' switches to P1.
                        If String.Equals(lcPriceVersion.VersionCode, loQuoteSetting.PriceVersion, StringComparison.OrdinalIgnoreCase) Then
                            lbcurrentVersion = lcPriceVersion
                            Exit For
                        End If
                    Next
                    ' If no valid versions are found at all, the setting is left as it was and no
                    ' reprice is flagged for it.
                    If lbcurrentVersion Is Nothing Then
                        lbcurrentVersion = prices(0)
                        endCustomerIdChanged = True
                        loQuoteSetting.PriceVersion = lbcurrentVersion.VersionCode
                    End If
                End If
            End If

        Next

        ' m_needsReprice is only set here, never cleared.
        If endCustomerIdChanged Then
            m_needsReprice = True
        End If
    End Sub

    ''' <summary>
    ''' Returns an error message for tax row taxNumber, or an empty string when the row passes. Both
    ''' inputs are trimmed before the checks.
    ''' </summary>
    Private Function CheckTax(ByVal taxNumber As Integer, ByVal taxRate As String, ByVal taxDescription As String) As String
        On Error GoTo ErrorHandler

        'Declare Variables
        Dim lsError As String = String.Empty
        Dim lnRate As Double = -1

        taxRate = Trim(taxRate)
        taxDescription = Trim(taxDescription)

        ' A rate that is not numeric stays at -1, so it never counts as a positive rate.
        If IsNumeric(taxRate) Then lnRate = Val(taxRate)

        'Determine error status
        If lnRate > 0 AndAlso String.IsNullOrEmpty(taxDescription) Then
            ' Fires for a positive rate with a blank description. Example: rate "5" with
            ' description "" asks for a description, while rate "0" with a blank description
            ' passes.
            lsError = String.Format(My.Resources.I18nFQuoteHeader.PleaseEnterADescriptionForTax_0_, taxNumber)
        ElseIf String.IsNullOrEmpty(taxRate) AndAlso Not String.IsNullOrEmpty(taxDescription) Then
            ' Fires only when the trimmed rate is empty and a description exists. A non-numeric
            ' rate such as "abc" with a description returns no error.
            lsError = String.Format(My.Resources.I18nFQuoteHeader.PleaseEnterATaxRateForTax_0_, taxNumber)
        End If

        'Return
        Return lsError
ErrorHandler:
        ' As in ApplyChanges, Resume retries the failing statement when ErrMustStop is true.
        ' Otherwise the error is reported together with the three arguments.
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.CheckTax(taxNumber,taxRate,taxDescription)", New Object() {taxNumber, taxRate, taxDescription}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

#End Region

End Class
