' Handles the quote header dialog's address, customer and button events. Sold-to and ship-to edits
' set m_infoChanged only while m_loading is False, so values written during loading are not
' counted as user changes, and sold-to edits also call SetShipToData. Once the sold-to name has
' changed, validating it copies the selected customer's taxes and footer into the quote and, for
' quotes, its per-catalog discounts. The OK button runs the checks in a fixed order, and only when
' every check passes does it apply the changes and reprice if needed. Most handlers send errors
' through the HuntERR31 routine.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces

Partial Friend Class FQuoteHeader_NU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A ship-to state change checks the state against the ship-to country; unlike the sold-to
    ''' handlers, it does not call SetShipToData.
    ''' </summary>
    Private Sub uxShipToStateComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxShipToStateComboBox.SelectedIndexChanged
        On Error GoTo L0
        If Not m_loading Then
            m_infoChanged = True
            ValidateState(uxShipToStateComboBox, uxShipToCountryComboBox)
        End If
        Exit Sub
L0:
        ' If ErrMustStop returns True, Resume re-executes the statement that failed. Otherwise
        ' ErrorIn records this method's name and arguments, and ErrorFunctions.HandleError is
        ' called; every handler below repeats this pattern.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxShipToStateComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs on Validating, so a typed zip is checked when focus leaves the box. ValidateZipCode
    ''' receives m_infoChanged and the city, state and country controls on the same side of the
    ''' address.
    ''' </summary>
    Private Sub uxShipToZipComboBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxShipToZipComboBox.Validating
        On Error GoTo L0
        If Not m_loading Then
            ValidateZipCode(m_infoChanged, uxShipToZipComboBox, uxShipToCityTextBox, uxShipToStateComboBox, uxShipToCountryComboBox)
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxShipToZipComboBox_Validate(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Refreshes the sold-to state and zip labels and the state list for the new country before
    ''' copying to ship-to, so SetShipToData sees the updated controls.
    ''' </summary>
    Private Sub uxSoldToCountryComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxSoldToCountryComboBox.SelectedIndexChanged
        On Error GoTo L0
        If Not m_loading Then
            m_infoChanged = True
            ControlFunctions.RefreshStateCountryInfo(uxSoldToStateLabel, uxSoldToStateComboBox, uxSoldToZipLabel, uxSoldToCountryComboBox, C_STATE_LABEL, C_ZIP_LABEL)
            SetShipToData()
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxSoldToCountryComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Compares the text with the stored name, so retyping the existing name leaves
    ''' m_soldToNameChanged False and the Validating handler skips the customer lookup.
    ''' </summary>
    Private Sub uxSoldToNameComboBox_TextChanged(sender As Object, e As EventArgs) Handles uxSoldToNameComboBox.TextChanged
        If Not m_loading AndAlso Not m_quote.SoldTo.Name.Equals(uxSoldToNameComboBox.Text) Then
            m_soldToNameChanged = True
            m_infoChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Picking from the list always counts as a change, with no comparison against the stored name.
    ''' </summary>
    Private Sub uxSoldToNameComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxSoldToNameComboBox.SelectedIndexChanged
        If Not m_loading Then
            m_soldToNameChanged = True
            m_infoChanged = True
            SetShipToData()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless the name changed and ValidateSoldToCustomer(True, True) returns True.
    ''' </summary>
    Private Sub uxSoldToNameComboBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxSoldToNameComboBox.Validating
        On Error GoTo L0
        Dim customer As ICustomer = Nothing
        If m_soldToNameChanged AndAlso ValidateSoldToCustomer(True, True) Then
            ' A customer is read only when a list item is selected and the text is non-empty. A
            ' name typed without a selection leaves customer as Nothing, so the taxes, footer and
            ' discounts are left unchanged.
            If (uxSoldToNameComboBox.SelectedItem IsNot Nothing) AndAlso Not String.IsNullOrEmpty(uxSoldToNameComboBox.Text) Then
                customer = DirectCast(uxSoldToNameComboBox.SelectedItem, MyCustomerListInfo).Customer
            End If

            If customer IsNot Nothing Then
                ' Both tax rows are cleared first so an earlier customer's values don't linger.
                ' For example, a customer with one tax leaves row 2 blank.
                uxTaxRate1TextBox.Text = String.Empty
                uxTaxDescription1TextBox.Text = String.Empty
                uxTaxRate2TextBox.Text = String.Empty
                uxTaxDescription2TextBox.Text = String.Empty

                If customer.Taxes.Count >= 1 Then
                    Dim Tax As ITaxRate = customer.Taxes(0)
                    ' Four decimals with a leading digit: a rate of .5 shows as "0.5000".
                    uxTaxRate1TextBox.Text = FormatNumber(Tax.Rate, 4, TriState.True)
                    uxTaxDescription1TextBox.Text = Tax.Description
                End If

                If customer.Taxes.Count >= 2 Then
                    Dim Tax As ITaxRate = customer.Taxes(1)
                    uxTaxRate2TextBox.Text = FormatNumber(Tax.Rate, 4, TriState.True)
                    uxTaxDescription2TextBox.Text = Tax.Description
                End If
                ' The footer goes straight onto the quote's SoldTo, not into a form control.
                m_quote.SoldTo.Footer = customer.Footer

                ' Discounts are added only for quotes. Each visible catalog gets the customer's
                ' discounts looked up by that catalog's CatalogID.
                If m_quote.IsQuote Then
                    For Each catalog As ICatalog In m_catalogManager.Catalogs
                        If catalog.Visible Then m_discounts.AddCustomerDiscounts(catalog.CatalogConfig.CatalogID,
                                                                                 customer.Discounts(catalog.CatalogConfig.CatalogID))
                    Next
                End If
            End If
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxSoldToNameComboBox_Validate(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The sold-to state is validated against the sold-to country before ship-to is synced.
    ''' </summary>
    Private Sub uxSoldToStateComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxSoldToStateComboBox.SelectedIndexChanged
        On Error GoTo L0
        If Not m_loading Then
            m_infoChanged = True
            ValidateState(uxSoldToStateComboBox, uxSoldToCountryComboBox)
            SetShipToData()
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxSoldToStateComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Besides syncing ship-to, a zip selection also calls SetPaymentAddress.
    ''' </summary>
    Private Sub uxSoldToZipComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxSoldToZipComboBox.SelectedIndexChanged
        On Error GoTo L0
        If Not m_loading Then
            m_infoChanged = True
            SetShipToData()
            SetPaymentAddress()
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxSoldToZipComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxSoldToZipComboBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxSoldToZipComboBox.Validating
        On Error GoTo L0
        If Not m_loading Then
            ValidateZipCode(m_infoChanged, uxSoldToZipComboBox, uxSoldToCityTextBox, uxSoldToStateComboBox, uxSoldToCountryComboBox)
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxSoldToZipComboBox_Validate(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' DialogResult is set before Close so the caller reads Cancel.
    ''' </summary>
    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo L0
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Warns only when the mask is incomplete and more than one non-space character was entered. An
    ''' empty box or a single character passes, while "12" in an incomplete mask warns.
    ''' </summary>
    Private Sub uxSDACodextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxSDACodextBox.Validating
        On Error GoTo L0
        If Not m_loading Then
            If Not uxSDACodextBox.MaskCompleted AndAlso uxSDACodextBox.Text.Replace(" ", "").Length > 1 Then
                MsgBox(My.Resources.I18nFQuoteHeader.SDACodeValidation, MsgBoxStyle.Exclamation, "SDA Code Validation")
                uxSDACodextBox.Focus()
            End If
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxSDACodextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
        On Error GoTo L1
        ' Both buttons are disabled while this runs, so a second click can't start another pass.
        uxOkButton.Enabled = False
        uxCancelButton.Enabled = False
        ' Validate() fires pending Validating events, such as zip, name or SDA code, before the
        ' values are read.
        Validate()
        ' Ground is the default if no shipping radio button is checked.
        Dim shippingMethod As EServiceOrderShippingMethod = EServiceOrderShippingMethod.SOSM_Ground
        Select Case True
            Case uxShippingMethodNextDayRadioButton.Checked
                shippingMethod = EServiceOrderShippingMethod.SOSM_NextDay
            Case uxShippingMethodPriorityRadioButton.Checked
                shippingMethod = EServiceOrderShippingMethod.SOSM_Priority
            Case uxShippingMethodGroundRadioButton.Checked
                shippingMethod = EServiceOrderShippingMethod.SOSM_Ground
        End Select

        ' Select Case False picks the first case that evaluates to False and evaluates no later
        ' ones, so the checks run in order and stop at the first failure. If nothing changed, the
        ' form simply closes without setting DialogResult. A failed check or a non-Ok answer to
        ' the shipping warning leaves the dialog open.
        Select Case False
            Case m_infoChanged
                Close()

            Case CheckTaxes(False)

            Case ValidateSoldToCustomer(False, False)

            Case (MsgBoxResult.Ok = ShowShippingMethodWarning(m_quote, shippingMethod))

            Case Else
                ' Runs only when every check returned True.
                ApplyChanges()
                If m_needsReprice Then
                    ' Keys are copied with ToList so entries can be reassigned inside the loop.
                    ' Each cached line item is disposed and set to Nothing before RepriceQuote is
                    ' given the dictionary.
                    For Each detail In m_lineitems.Keys.ToList()
                        If (m_lineitems(detail) IsNot Nothing) Then
                            m_lineitems(detail).Dispose()
                            m_lineitems(detail) = Nothing
                        End If
                    Next
                    ' The Using block disposes the progress form once RepriceQuote returns.
                    Using fProgress As New FProgress(Me)
                        Call RepriceQuote(m_quote, m_lineitems, True, True, fProgress, False)
                    End Using
                End If
                DialogResult = System.Windows.Forms.DialogResult.OK
                Close()
        End Select
        ' Reached after any outcome that raises no error, so after a failed check the user can
        ' correct the fields and press OK again.
        uxOkButton.Enabled = True
        uxCancelButton.Enabled = True
        Exit Sub
L1:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The timer is disabled before disposal, and both fields are set to Nothing, so a repeated
    ''' Disposed call does nothing.
    ''' </summary>
    Private Sub FQuoteHeader_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If (m_boldFont IsNot Nothing) Then
            m_boldFont.Dispose()
            m_boldFont = Nothing
        End If
        If (m_headerTimer IsNot Nothing) Then
            m_headerTimer.Enabled = False
            m_headerTimer.Dispose()
            m_headerTimer = Nothing
        End If
    End Sub

    Private Sub FQuoteHeader_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        On Error GoTo L0
        Select Case True
            ' Shift+Tab without Ctrl moves to the next tab and wraps: with 3 pages, index 2 gives
            ' (2+1) Mod 3 = 0.
            Case e.KeyCode = Keys.Tab AndAlso e.Shift AndAlso Not e.Control
                With uxTabControl
                    .SelectTab((.SelectedIndex + 1) Mod .TabPages.Count)
                End With

            Case e.KeyCode = Keys.Tab AndAlso e.Shift AndAlso e.Control
                With uxTabControl
                    ' Adding Count keeps the dividend non-negative, because VB Mod takes the
                    ' dividend's sign. From index 0 with 3 pages, (0-1+3) Mod 3 = 2, the last tab.
                    .SelectTab((.SelectedIndex - 1 + .TabPages.Count) Mod .TabPages.Count)
                End With
        End Select
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteHeader.Form_KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

End Class
