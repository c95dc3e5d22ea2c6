Partial Class FQuoteHeader_NU
    Inherits System.Windows.Forms.Form

    Private WithEvents uxPhaseTextBox As TextBox
    Private WithEvents uxContractNoLabel As Label
    Private WithEvents uxLotNoLabel As Label
    Private WithEvents uxElevationLabel As Label
    Private WithEvents uxModelLabel As Label
    Private WithEvents uxPhaseLabel As Label
    Private WithEvents uxProjectReferenceGroupBoxOLD As GroupBox
    Private WithEvents uxReferenceTextBox As TextBox
    Private WithEvents uxProjectTextBox As TextBox
    Private WithEvents uxPoNumberTextBox As TextBox
    Private WithEvents uxProjectLabel As Label
    Private WithEvents uxReferenceLabel As Label
    Private WithEvents uxPoNumberLabel As Label
    Private WithEvents uxEndCustomerButton As Button

    Private WithEvents uxShipToAddressTabPage As TabPage
    Private WithEvents uxShipToAddressGroupBox As GroupBox
    Private WithEvents uxShipToZipComboBox As ComboBox
    Private WithEvents uxShipToCityTextBox As TextBox
    Private WithEvents uxShipToAddressTextBox As TextBox
    Private WithEvents uxShipToCountryComboBox As ComboBox
    Private WithEvents uxShipToContactTextBox As TextBox
    Private WithEvents uxShipToStateComboBox As ComboBox
    Private WithEvents uxShipToPhoneTextBox As TextBox
    Private WithEvents uxShipToNameComboBox As ComboBox
    Private WithEvents uxShipToZipLabel As Label
    Private WithEvents uxShipToStateLabel As Label
    Private WithEvents uxShipToCityLabel As Label
    Private WithEvents uxShipToAddressLabel As Label
    Private WithEvents uxShipToNameLabel As Label
    Private WithEvents uxShipToPhoneLabel As Label
    Private WithEvents uxShipToCountryLabel As Label
    Private WithEvents uxShipToContactLabel As Label

    Private WithEvents uxChargesTabPage As TabPage
    Private WithEvents uxPaymentsTabPage As TabPage

    Private WithEvents uxSoldToCellPhoneLabel As Label
    Private WithEvents uxSoldToEmailAddressLabel As Label
    Private WithEvents uxSoldToEmailAddressTextBox As TextBox
    Private WithEvents uxSoldToCellPhoneTextBox As TextBox
    Private WithEvents uxUseSoldToForShipToCheckBox1 As CheckBox
    Private WithEvents uxUseSoldToForShipToCheckBox2 As CheckBox
    Private WithEvents uxShipToEmailAddressTextBox As TextBox
    Private WithEvents uxShipToCellPhoneTextBox As TextBox
    Private WithEvents uxShipToCellPhoneLabel As Label
    Private WithEvents uxShipToEmailAddressLabel As Label

    Private WithEvents uxAdditionalChargesLabel As Label
    Private WithEvents uxChargeLineLabel As Label
    Private WithEvents uxChargeDescriptionLabel As Label
    Private WithEvents uxChargeNameLabel As Label
    Private WithEvents uxChargeAmountTextBox As TextBox
    Private WithEvents uxChargeUserInputTextBox As TextBox
    Private WithEvents uxChargeAmountLabel As Label
    Private WithEvents uxBillingAddressSameAsSoldToCheckBox As CheckBox

    Private WithEvents uxCreditDetailsGroupBox As GroupBox
    Private WithEvents uxCardDepositAmountLabel As Label
    Private WithEvents uxCardBillingZipCodeLabel As Label
    Private WithEvents uxCardBillingAddressLabel As Label
    Private WithEvents uxCardExpirationDateLabel As Label
    Private WithEvents uxCardLast4DigitsLabel As Label
    Private WithEvents uxCardTypeLabel As Label
    Private WithEvents uxCardSecurityCodeLabel As Label


End Class
