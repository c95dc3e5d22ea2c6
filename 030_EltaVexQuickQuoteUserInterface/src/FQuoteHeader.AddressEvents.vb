' Event handlers for the quote header dialog: the sold-to and ship-to address fields, the SDA code
' box, the OK and Cancel buttons, disposal and tab-page switching from the keyboard. Handlers
' share the form's flags: m_loading suppresses change tracking while the form is being filled,
' m_infoChanged records that something was edited, and m_soldToNameChanged gates the
' customer-dependent updates done when the sold-to name is validated. Sold-to edits call
' SetShipToData, so the ship-to fields follow the sold-to fields. OK runs the form's validation,
' checks taxes, customer and shipping method, then applies the changes and reprices the quote when
' m_needsReprice is set. Errors go to ErrHand in every handler, where ErrorIn is called with
' EA_NORERAISE.
Imports System.ComponentModel
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.HuntERR31
Partial Friend Class FQuoteHeader
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------------------------
    ' Ship To's Customer Name changed
    '
    '   Populate all the controls with the selected customer's info (if there is one)
    '-------------------------------------------------------------------------------
    Private Sub uxShipToNameComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles uxShipToNameComboBox.SelectedIndexChanged
        ' On an error, control jumps to ErrHand; if ErrMustStop returns True, Resume re-runs the
        ' failing statement, otherwise ErrorIn is called with EA_NORERAISE and the handler ends.
        On Error GoTo ErrHand
        Dim oCust As Interfaces.OrderEngine.ICustomer = Nothing


        ' Both text and a selected list item are required, so a name typed without choosing an
        ' entry leaves oCust Nothing and the ship-to fields keep their current values.
        If Not String.IsNullOrEmpty(uxShipToNameComboBox.Text) AndAlso uxShipToNameComboBox.SelectedItem IsNot Nothing Then
            oCust = TryCast(uxShipToNameComboBox.SelectedItem, MyCustomerListInfo).Customer
        End If

        If oCust IsNot Nothing Then

            uxShipToContactTextBox.Text = oCust.Contact

            uxShipToAddressTextBox.Text = oCust.Address

            uxShipToCityTextBox.Text = oCust.City

            ' Country is selected first and the state label, zip label and state combo are
            ' refreshed from it before the state is chosen, so the state is selected in the combo
            ' as refreshed for the new country.
            ControlFunctions.SelectComboItem(uxShipToCountryComboBox, oCust.Country)

            ControlFunctions.RefreshStateCountryInfo(uxShipToStateLabel, uxShipToStateComboBox, uxShipToZipLabel, uxShipToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)

            ControlFunctions.SelectComboItem(uxShipToStateComboBox, oCust.State)

            ControlFunctions.SelectComboItem(uxShipToZipComboBox, oCust.Zip)

            uxShipToPhoneTextBox.Text = oCust.Phone

            uxShipToEmailAddressTextBox.Text = oCust.EMailAddress
            uxShipToCellPhoneTextBox.Text = oCust.CellPhone
        End If

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxShipToNameComboBox_SelectedIndexChanged(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)

    End Sub

    Private Sub uxShipToNameComboBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles uxShipToNameComboBox.TextChanged
        ' Text set by code while m_loading is True does not count as an edit.
        If Not m_loading Then
            m_shipToNameChanged = True
            m_infoChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Repeats the fill done on SelectedIndexChanged, so leaving the name box also copies the
    ''' selected customer's details; e.Cancel is never set, so focus is always allowed to leave.
    ''' </summary>
    Private Sub uxShipToNameComboBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxShipToNameComboBox.Validating
        On Error GoTo ErrHand
        'Name is not validated with code. Tentative workaround
        Dim oCust As Interfaces.OrderEngine.ICustomer = Nothing


        If Not String.IsNullOrEmpty(uxShipToNameComboBox.Text) AndAlso uxShipToNameComboBox.SelectedItem IsNot Nothing Then
            oCust = TryCast(uxShipToNameComboBox.SelectedItem, MyCustomerListInfo).Customer
        End If

        If oCust IsNot Nothing Then

            uxShipToContactTextBox.Text = oCust.Contact

            uxShipToAddressTextBox.Text = oCust.Address

            uxShipToCityTextBox.Text = oCust.City

            ControlFunctions.SelectComboItem(uxShipToCountryComboBox, oCust.Country)

            ControlFunctions.RefreshStateCountryInfo(uxShipToStateLabel, uxShipToStateComboBox, uxShipToZipLabel, uxShipToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)

            ControlFunctions.SelectComboItem(uxShipToStateComboBox, oCust.State)

            ControlFunctions.SelectComboItem(uxShipToZipComboBox, oCust.Zip)

            uxShipToPhoneTextBox.Text = oCust.Phone

            uxShipToEmailAddressTextBox.Text = oCust.EMailAddress
            uxShipToCellPhoneTextBox.Text = oCust.CellPhone
        End If

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxShipToNameComboBox_Validate(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Sub

    '-------------------------------------------------------------------------------
    ' the ship-to state changed.  If the user changed it, set the change flag
    '-------------------------------------------------------------------------------
    Private Sub uxShipToStateComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles uxShipToStateComboBox.SelectedIndexChanged
        On Error GoTo ErrHand
        ' Only user changes set the flag; the state is then checked against the selected country.
        If Not m_loading Then
            m_infoChanged = True
            ValidateState(uxShipToStateComboBox, uxShipToCountryComboBox)
        End If

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxShipToStateComboBox_SelectedIndexChanged(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxShipToZipComboBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxShipToZipComboBox.Validating
        On Error GoTo ErrHand

        ' Runs only outside loading; the zip is checked together with the city, state and country
        ' controls of the ship-to block, and the change flag is passed in with them.
        If Not m_loading Then
            ValidateZipCode(m_infoChanged, uxShipToZipComboBox, uxShipToCityTextBox, uxShipToStateComboBox, uxShipToCountryComboBox)
        End If

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxShipToZipComboBox_Validate(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    '-------------------------------------------------------------------------------
    ' Sold to's Country changed
    '
    '   * display the correct labels, 
    '   * default the ship-to info to the sold-to info,
    '   * set the change flag
    '-------------------------------------------------------------------------------
    Private Sub uxSoldToCountryComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles uxSoldToCountryComboBox.SelectedIndexChanged
        On Error GoTo ErrHand
        If Not m_loading Then
            m_infoChanged = True

            ' Labels are refreshed for the new country before SetShipToData copies the sold-to
            ' values across to ship-to.
            ControlFunctions.RefreshStateCountryInfo(uxSoldToStateLabel, uxSoldToStateComboBox, uxSoldToZipLabel, uxSoldToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)

            SetShipToData()
        End If

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxSoldToCountryComboBox_SelectedIndexChanged(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    '-------------------------------------------------------------------------------
    ' Sold to's Customer Name changed
    '
    '   * Check if the name changed against the name in the quote
    '   * Set the change flag
    '-------------------------------------------------------------------------------
    Private Sub uxSoldToNameComboBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles uxSoldToNameComboBox.TextChanged
        If Not m_loading Then
            ' The flags are set only when the text differs from the name stored on the quote, and
            ' nothing here clears them: with a stored name "Acme", typing "Acmex" sets them, and
            ' deleting back to "Acme" leaves them True.
            If Not m_quote.SoldTo.Name.Equals(uxSoldToNameComboBox.Text) Then
                m_soldToNameChanged = True
                m_infoChanged = True
            End If
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' Sold to's Customer Name changed
    '
    '   * set the change flag
    '-------------------------------------------------------------------------------
    Private Sub uxSoldToNameComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles uxSoldToNameComboBox.SelectedIndexChanged
        ' Picking a list entry sets the flags without comparing to the quote's name, and defaults
        ' the ship-to fields from the sold-to fields.
        If Not m_loading Then
            m_soldToNameChanged = True
            m_infoChanged = True

            SetShipToData()
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' Sold to's Customer Name changed
    '
    '   * Check if the name has changed
    '   * See what components need to be updated
    '       - Sold to
    '       - Taxes
    '       - Customer instructions
    '       - Customer specific discount
    '   * update the components
    '-------------------------------------------------------------------------------
    Private Sub uxSoldToNameComboBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxSoldToNameComboBox.Validating
        On Error GoTo ErrHand

        Dim oCust As Interfaces.OrderEngine.ICustomer = Nothing
        Dim oCat As Interfaces.CatalogManager.ICatalog
        Dim oTax As Interfaces.OrderEngine.ITaxRate

        ' AndAlso means ValidateSoldToCustomer is called only after the name was flagged as
        ' changed; customer-dependent data is copied only if that validation returns True.
        If m_soldToNameChanged AndAlso ValidateSoldToCustomer(True, True) Then
            'Update only the needed components if the name was changed and commit it to the quote
            If uxSoldToNameComboBox.SelectedItem IsNot Nothing AndAlso
                Not String.IsNullOrEmpty(uxSoldToNameComboBox.Text) Then
                ' CType here throws if the selected item is not a MyCustomerListInfo, and the
                ' error goes to ErrHand.
                oCust = CType(uxSoldToNameComboBox.SelectedItem, MyCustomerListInfo).Customer
            End If

            If oCust IsNot Nothing Then
                ' sold to customer changed
                uxTaxRate1TextBox.Text = String.Empty
                uxTaxDescription1TextBox.Text = String.Empty
                uxTaxRate2TextBox.Text = String.Empty
                uxTaxDescription2TextBox.Text = String.Empty
                If oCust.Taxes.Count >= 1 Then
                    oTax = oCust.Taxes.Item(0)
                    ' Rates are shown with four decimals and a leading zero, for example 0.0825 as
                    ' "0.0825" and .5 as "0.5000".
                    uxTaxRate1TextBox.Text = FormatNumber(oTax.Rate, 4, TriState.True)
                    uxTaxDescription1TextBox.Text = oTax.Description
                    oTax = Nothing
                End If
                If oCust.Taxes.Count >= 2 Then
                    oTax = oCust.Taxes.Item(1)
                    uxTaxRate2TextBox.Text = FormatNumber(oTax.Rate, 4, TriState.True)
                    uxTaxDescription2TextBox.Text = oTax.Description
                    oTax = Nothing
                End If

                ' The footer is written to the quote's sold-to object during validation, not in
                ' ApplyChanges on OK.
                m_quote.SoldTo.Footer = oCust.Footer

                'Don't apply changes to customer specific discount on a not quote
                '   the custom can be replaced on proposal or in order if need be
                If m_quote.IsQuote Then
                    ' m_catalogManager.ActiveCatalog.CatalogConfig.CatalogID does not always point at the current 
                    ' therfore we do not use this object here.
                    For Each oCat In m_catalogManager.Catalogs
                        ' Only visible catalogs get discounts; each one's CatalogID is used both
                        ' as the key for m_discounts and to look up the customer's discount for
                        ' that catalog.
                        If oCat.Visible Then
                            m_discounts.AddCustomerDiscounts(oCat.CatalogConfig.CatalogID, oCust.Discounts(oCat.CatalogConfig.CatalogID))
                        End If
                    Next
                End If

            End If
        End If


        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxSoldToNameComboBox_Validate(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    '-------------------------------------------------------------------------------
    ' the sold-to state changed.  If the user changed it, set the change flag
    '-------------------------------------------------------------------------------
    Private Sub uxSoldToStateComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles uxSoldToStateComboBox.SelectedIndexChanged
        On Error GoTo ErrHand

        If Not m_loading Then
            m_infoChanged = True
            ' Same as the ship-to state handler, plus the ship-to fields are defaulted from the
            ' sold-to fields.
            ValidateState(uxSoldToStateComboBox, uxSoldToCountryComboBox)
            SetShipToData()
        End If

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxSoldToStateComboBox_SelectedIndexChanged(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    '-------------------------------------------------------------------------------
    ' the sold-to zip changed
    '
    ' * set the change flag
    ' * default the ship-to info (when they use line items, the update only occurs when they change the grid)
    '-------------------------------------------------------------------------------
    Private Sub uxSoldToZipComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles uxSoldToZipComboBox.SelectedIndexChanged
        On Error GoTo ErrHand

        If Not m_loading Then
            m_infoChanged = True
            ' Both the ship-to defaults and the payment address are refreshed from the new sold-to
            ' zip.
            SetShipToData()
            SetPaymentAddress() 'for modal payment
        End If

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxSoldToZipComboBox_SelectedIndexChanged(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxSoldToZipComboBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxSoldToZipComboBox.Validating
        On Error GoTo ErrHand

        If Not m_loading Then
            ' Checks the sold-to zip together with the sold-to city, state and country controls,
            ' passing in the change flag.
            ValidateZipCode(m_infoChanged, uxSoldToZipComboBox, uxSoldToCityTextBox, uxSoldToStateComboBox, uxSoldToCountryComboBox)
        End If

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxSoldToZipComboBox_Validate(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    '-------------------------------------------------------------------------------
    ' Click the cancel button
    '-------------------------------------------------------------------------------
    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo ErrHand

        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxCancelButton_Click(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxSDACodextBox_Validating(sender As Object, e As CancelEventArgs) Handles uxSDACodextBox.Validating
        On Error GoTo ErrHand

        If Not m_loading Then
            ' Warns only when the mask is incomplete and more than one non-space character was
            ' typed, so an empty box or a single character passes; for "12 " the check counts
            ' "12", length 2. Focus is moved back with Focus() rather than by cancelling the
            ' event.
            If uxSDACodextBox.MaskCompleted = False AndAlso uxSDACodextBox.Text.Replace(" ", "").Length > 1 Then
                MsgBox(My.Resources.I18nFQuoteHeader.SDACodeValidation, MsgBoxStyle.Exclamation, "SDA Code Validation")
                uxSDACodextBox.Focus()
            End If
        End If

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxSDACodextBox_Validating(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    '-------------------------------------------------------------------------------
    ' Clicking the OK button
    '-------------------------------------------------------------------------------
    Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
        On Error GoTo ErrHand

        Dim oLineItem As Interfaces.OrderEngine.IDetail

        ' Both buttons are disabled while the checks and repricing run, and are enabled again
        ' after the Select Case.
        uxOkButton.Enabled = False
        uxCancelButton.Enabled = False

        ' make sure all the info is correct (otherwise, keep the window open)
        Validate()

        ' Ground is the default when no radio button is checked; Select Case True takes the first
        ' checked button in the listed order.
        Dim shippingMethod As EServiceOrderShippingMethod = EServiceOrderShippingMethod.Ground ' 2

        Select Case True
            Case uxShippingMethodNextDayRadioButton.Checked
                shippingMethod = EServiceOrderShippingMethod.NextDay     ' 0
            Case uxShippingMethodPriorityRadioButton.Checked
                shippingMethod = EServiceOrderShippingMethod.Priority   ' 1
            Case uxShippingMethodGroundRadioButton.Checked
                shippingMethod = EServiceOrderShippingMethod.Ground     ' 2
        End Select

        ' Cases are tried in order and stop at the first True one: an unchanged form closes
        ' without setting DialogResult. A failed tax check, customer check or shipping warning
        ' that does not return Ok leaves the dialog open. Later checks are skipped once an earlier
        ' case matches.
        Select Case True
            Case m_infoChanged = False
                Me.Close()

            Case CheckTaxes(False) = False

            Case ValidateSoldToCustomer(False, False) = False
                ' NOP - the function will show a msgbox and not allow them to continue
            Case (MsgBoxResult.Ok = MiscFunctions.ShowShippingMethodWarning(m_quote, shippingMethod)) = False

            Case Else
                ' make the changes
                ApplyChanges()

                ' When repricing is needed, every line item value is disposed and replaced by
                ' Nothing before the quote is repriced. ToList takes a snapshot of the keys, so
                ' the loop walks a separate list while entries are overwritten.
                If m_needsReprice Then

                    ' clear all the line items if the catalog changed
                    For Each oLineItem In m_lineitems.Keys.ToList
                        If m_lineitems(oLineItem) IsNot Nothing Then
                            CType(m_lineitems(oLineItem), IDisposable).Dispose()
                            m_lineitems(oLineItem) = Nothing
                        End If
                    Next

                    'Progress bar to ensure the program is not 'frozen'
                    Using progress As New FProgress(Me)
                        QuoteFunctions.RepriceQuote(m_quote, m_lineitems, True, True, progress, False)
                    End Using
                End If

                ' DialogResult OK is set only on this path, after ApplyChanges and any repricing.
                DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
        End Select

        uxOkButton.Enabled = True
        uxCancelButton.Enabled = True

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.uxOkButton_Click(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FQuoteHeader_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Each resource is released once and set to Nothing; the timer is disabled before it is
        ' disposed.
        If m_boldFont IsNot Nothing Then
            m_boldFont.Dispose()
            m_boldFont = Nothing
        End If
        If m_headerTimer IsNot Nothing Then
            m_headerTimer.Enabled = False
            m_headerTimer.Dispose()
            m_headerTimer = Nothing
        End If
    End Sub

    Private Sub FQuoteHeader_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        On Error GoTo ErrHand

        Const VK_TAB As Integer = &H9

        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = (e.KeyData \ &H10000)

        ' Shift+Tab without Ctrl moves to the next tab page and wraps around: with 3 pages, index
        ' 2 gives (2 + 1) Mod 3 = 0.
        If KeyCode = VK_TAB AndAlso e.Shift AndAlso Not e.Control Then
            With uxTabControl
                Dim index As Integer = (.SelectedIndex + 1) Mod .TabPages.Count
                .SelectTab(index)
            End With
            KeyCode = 0
            Exit Sub
        ElseIf KeyCode = VK_TAB AndAlso e.Shift AndAlso e.Control Then
            With uxTabControl
                ' Ctrl+Shift+Tab moves back one page. Adding Count keeps the operand non-negative,
                ' because VB's Mod keeps the sign of a negative operand: index 0 with 3 pages
                ' gives (0 - 1 + 3) Mod 3 = 2.
                Dim index As Integer = (.SelectedIndex - 1 + .TabPages.Count) Mod .TabPages.Count
                .SelectTab(index)
            End With
            KeyCode = 0
            Exit Sub
        End If

        Return

ErrHand:
        If ErrMustStop() Then Resume
        ErrorIn("FQuoteHeader.Form_KeyDown(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

End Class
