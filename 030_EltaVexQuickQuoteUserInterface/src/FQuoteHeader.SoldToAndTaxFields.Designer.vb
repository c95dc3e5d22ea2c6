Partial Class FQuoteHeader
    Inherits System.Windows.Forms.Form

    'Tab Pages & Page Controls
    Private WithEvents uxSoldToAddressTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxTabControl As System.Windows.Forms.TabControl
    Private WithEvents uxDiscountsTaxesTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxCommentsTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxMiscellaneousTabPage As System.Windows.Forms.TabPage

    'Other Form Controls on Base Form
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxCancelButton As System.Windows.Forms.Button

    'Sold To Address Tab Page Controls
    Private WithEvents uxSoldToAddressGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxEndCustomerTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSoldToNameComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxSoldToAddressTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSoldToCityTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSoldToZipComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxSoldToCountryComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxSoldToStateComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxSoldToContactTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSoldToPhoneTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSoldToFaxTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxEndCustomerLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToPhoneLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToNameLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToAddressLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToCityLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToStateLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToFaxLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToZipLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToCountryLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToContactLabel As System.Windows.Forms.Label

    'Taxes Tab Page Controls
    Private WithEvents uxTaxesGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxAccrueTax2toTax1CheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxTaxDescription1TextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTaxDescription2TextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTaxRate1TextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTaxRate2TextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTaxDescriptionLabel As System.Windows.Forms.Label
    Private WithEvents uxTaxRateLabel As System.Windows.Forms.Label
    Private WithEvents uxTax1Label As System.Windows.Forms.Label
    Private WithEvents uxTax2Label As System.Windows.Forms.Label
    Private WithEvents uxTaxPercentage2Label As System.Windows.Forms.Label
    Private WithEvents uxTaxPercentage1Label As System.Windows.Forms.Label

    'Comments Tab Page Controls
    Private WithEvents uxCommentTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCommentLabel As System.Windows.Forms.Label

    'Miscellaneous Tab Page Controls
    Private WithEvents uxShippingMethodGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxShippingMethodGroundRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxShippingMethodPriorityRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxShippingMethodNextDayRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxShippingMethodLabel As System.Windows.Forms.Label
    Private WithEvents uxContractBillingGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxContractNoTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLotNoTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxElevationTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxModelTextBox As System.Windows.Forms.TextBox
End Class
