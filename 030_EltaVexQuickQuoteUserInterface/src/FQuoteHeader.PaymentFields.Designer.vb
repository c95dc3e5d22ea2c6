Partial Class FQuoteHeader
	Inherits System.Windows.Forms.Form

    Private WithEvents uxCardSecurityCodeTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxChargeListView As System.Windows.Forms.ListView
    Private WithEvents uxCardLast4DigitsTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCardTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxCardDepositAmountTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCardBillingZipCodeTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCardBillingAddressTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCardExpirationDateYearComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxCardExpirationDateMonthComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxChargeDescriptionColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxStoreReferenceGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxStoreDepositTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxStoreNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxStoreDepositLabel As System.Windows.Forms.Label
    Private WithEvents uxStoreNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxRePriceWarningLabel As System.Windows.Forms.Label
    Private WithEvents uxRePriceWarningPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxBankDetailsGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxBankNameTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxBankNameLabel As System.Windows.Forms.Label
    Private WithEvents uxAuthorizationNumber As System.Windows.Forms.Label
    Private WithEvents uxCheckNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCheckNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxAuthorizationNoTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxPaymentTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxPaymentTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxTitanOrderNoTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTitanOrderNoLabel As System.Windows.Forms.Label
    Private WithEvents uxUseEndCustDiscountCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxSelectCatalogLabel As System.Windows.Forms.Label
    Private WithEvents uxDiscountsGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxCatalogTreeView As System.Windows.Forms.TreeView
    Private WithEvents uxMarkupControl As EltaVex.QuickQuote.UserInterface.MarkupControl
    Private WithEvents uxJobNameTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxConstructionTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxConstructionTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxViewSoldToFooterButton As System.Windows.Forms.Button
    Private WithEvents uxJobNameLabel As System.Windows.Forms.Label
    Friend WithEvents uxRepriceQuoteCheckbox As System.Windows.Forms.CheckBox
    Private WithEvents uxProjectIDTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxProjectdLabel As System.Windows.Forms.Label
    Private WithEvents uxNumberOfFloorsTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxNumbeOfFloorsLabel As System.Windows.Forms.Label
    Private WithEvents uxProjectDetailedReferenceGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxBuildingTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxBuildingTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxSDACodeLabel As System.Windows.Forms.Label
    Friend WithEvents uxSDACodextBox As System.Windows.Forms.MaskedTextBox
    Private WithEvents m_headerTimer As System.Windows.Forms.Timer

End Class
