Partial Class FQuoteHeader_NU
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FQuoteHeader_NU))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxTaxRate1TextBox = New System.Windows.Forms.TextBox()
        Me.uxTaxRate2TextBox = New System.Windows.Forms.TextBox()
        Me.uxSoldToEmailAddressTextBox = New System.Windows.Forms.TextBox()
        Me.uxShipToEmailAddressTextBox = New System.Windows.Forms.TextBox()
        Me.uxUseEndCustDiscountCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxSDACodextBox = New System.Windows.Forms.MaskedTextBox()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxTabControl = New System.Windows.Forms.TabControl()
        Me.uxSoldToAddressTabPage = New System.Windows.Forms.TabPage()
        Me.uxViewSoldToFooterButton = New System.Windows.Forms.Button()
        Me.uxUseSoldToForShipToCheckBox1 = New System.Windows.Forms.CheckBox()
        Me.uxSoldToAddressGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxRepriceQuoteCheckbox = New System.Windows.Forms.CheckBox()
        Me.uxRePriceWarningLabel = New System.Windows.Forms.Label()
        Me.uxRePriceWarningPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxSoldToCellPhoneTextBox = New System.Windows.Forms.TextBox()
        Me.uxSoldToCellPhoneLabel = New System.Windows.Forms.Label()
        Me.uxSoldToEmailAddressLabel = New System.Windows.Forms.Label()
        Me.uxEndCustomerButton = New System.Windows.Forms.Button()
        Me.uxEndCustomerTextBox = New System.Windows.Forms.TextBox()
        Me.uxSoldToNameComboBox = New System.Windows.Forms.ComboBox()
        Me.uxSoldToAddressTextBox = New System.Windows.Forms.TextBox()
        Me.uxSoldToCityTextBox = New System.Windows.Forms.TextBox()
        Me.uxSoldToZipComboBox = New System.Windows.Forms.ComboBox()
        Me.uxSoldToCountryComboBox = New System.Windows.Forms.ComboBox()
        Me.uxSoldToStateComboBox = New System.Windows.Forms.ComboBox()
        Me.uxSoldToContactTextBox = New System.Windows.Forms.TextBox()
        Me.uxSoldToPhoneTextBox = New System.Windows.Forms.TextBox()
        Me.uxSoldToFaxTextBox = New System.Windows.Forms.TextBox()
        Me.uxEndCustomerLabel = New System.Windows.Forms.Label()
        Me.uxSoldToPhoneLabel = New System.Windows.Forms.Label()
        Me.uxSoldToNameLabel = New System.Windows.Forms.Label()
        Me.uxSoldToAddressLabel = New System.Windows.Forms.Label()
        Me.uxSoldToCityLabel = New System.Windows.Forms.Label()
        Me.uxSoldToStateLabel = New System.Windows.Forms.Label()
        Me.uxSoldToFaxLabel = New System.Windows.Forms.Label()
        Me.uxSoldToZipLabel = New System.Windows.Forms.Label()
        Me.uxSoldToCountryLabel = New System.Windows.Forms.Label()
        Me.uxSoldToContactLabel = New System.Windows.Forms.Label()
        Me.uxShipToAddressTabPage = New System.Windows.Forms.TabPage()
        Me.uxUseSoldToForShipToCheckBox2 = New System.Windows.Forms.CheckBox()
        Me.uxShipToAddressGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxShipToCellPhoneTextBox = New System.Windows.Forms.TextBox()
        Me.uxShipToCellPhoneLabel = New System.Windows.Forms.Label()
        Me.uxShipToEmailAddressLabel = New System.Windows.Forms.Label()
        Me.uxShipToZipComboBox = New System.Windows.Forms.ComboBox()
        Me.uxShipToCityTextBox = New System.Windows.Forms.TextBox()
        Me.uxShipToAddressTextBox = New System.Windows.Forms.TextBox()
        Me.uxShipToCountryComboBox = New System.Windows.Forms.ComboBox()
        Me.uxShipToContactTextBox = New System.Windows.Forms.TextBox()
        Me.uxShipToStateComboBox = New System.Windows.Forms.ComboBox()
        Me.uxShipToPhoneTextBox = New System.Windows.Forms.TextBox()
        Me.uxShipToNameComboBox = New System.Windows.Forms.ComboBox()
        Me.uxShipToZipLabel = New System.Windows.Forms.Label()
        Me.uxShipToStateLabel = New System.Windows.Forms.Label()
        Me.uxShipToCityLabel = New System.Windows.Forms.Label()
        Me.uxShipToAddressLabel = New System.Windows.Forms.Label()
        Me.uxShipToNameLabel = New System.Windows.Forms.Label()
        Me.uxShipToPhoneLabel = New System.Windows.Forms.Label()
        Me.uxShipToCountryLabel = New System.Windows.Forms.Label()
        Me.uxShipToContactLabel = New System.Windows.Forms.Label()
        Me.uxDiscountsTaxesTabPage = New System.Windows.Forms.TabPage()
        Me.uxDiscountsGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxMarkupControl = New EltaVex.QuickQuote.UserInterface.MarkupControl()
        Me.uxCatalogTreeView = New System.Windows.Forms.TreeView()
        Me.uxTaxesGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxAccrueTax2toTax1CheckBox = New System.Windows.Forms.CheckBox()
        Me.uxTaxDescription1TextBox = New System.Windows.Forms.TextBox()
        Me.uxTaxPercentage1Label = New System.Windows.Forms.Label()
        Me.uxTaxDescription2TextBox = New System.Windows.Forms.TextBox()
        Me.uxTaxDescriptionLabel = New System.Windows.Forms.Label()
        Me.uxTaxRateLabel = New System.Windows.Forms.Label()
        Me.uxTax1Label = New System.Windows.Forms.Label()
        Me.uxTax2Label = New System.Windows.Forms.Label()
        Me.uxTaxPercentage2Label = New System.Windows.Forms.Label()
        Me.uxChargesTabPage = New System.Windows.Forms.TabPage()
        Me.uxChargeAmountTextBox = New System.Windows.Forms.TextBox()
        Me.uxChargeUserInputTextBox = New System.Windows.Forms.TextBox()
        Me.uxChargeAmountLabel = New System.Windows.Forms.Label()
        Me.uxChargeNameLabel = New System.Windows.Forms.Label()
        Me.uxChargeDescriptionLabel = New System.Windows.Forms.Label()
        Me.uxChargeLineLabel = New System.Windows.Forms.Label()
        Me.uxChargeListView = New System.Windows.Forms.ListView()
        Me.uxChargeDescriptionColumnHeader = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.uxAdditionalChargesLabel = New System.Windows.Forms.Label()
        Me.uxPaymentsTabPage = New System.Windows.Forms.TabPage()
        Me.uxPaymentTypeLabel = New System.Windows.Forms.Label()
        Me.uxPaymentTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxBankDetailsGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxAuthorizationNoTextBox = New System.Windows.Forms.TextBox()
        Me.uxAuthorizationNumber = New System.Windows.Forms.Label()
        Me.uxCheckNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxCheckNumberLabel = New System.Windows.Forms.Label()
        Me.uxBankNameTextBox = New System.Windows.Forms.TextBox()
        Me.uxBankNameLabel = New System.Windows.Forms.Label()
        Me.uxCreditDetailsGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxCardSecurityCodeLabel = New System.Windows.Forms.Label()
        Me.uxCardSecurityCodeTextBox = New System.Windows.Forms.TextBox()
        Me.uxCardBillingZipCodeTextBox = New System.Windows.Forms.TextBox()
        Me.uxCardBillingAddressTextBox = New System.Windows.Forms.TextBox()
        Me.uxCardExpirationDateYearComboBox = New System.Windows.Forms.ComboBox()
        Me.uxBillingAddressSameAsSoldToCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCardExpirationDateMonthComboBox = New System.Windows.Forms.ComboBox()
        Me.uxCardLast4DigitsTextBox = New System.Windows.Forms.TextBox()
        Me.uxCardTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxCardBillingZipCodeLabel = New System.Windows.Forms.Label()
        Me.uxCardBillingAddressLabel = New System.Windows.Forms.Label()
        Me.uxCardExpirationDateLabel = New System.Windows.Forms.Label()
        Me.uxCardLast4DigitsLabel = New System.Windows.Forms.Label()
        Me.uxCardTypeLabel = New System.Windows.Forms.Label()
        Me.uxCardDepositAmountTextBox = New System.Windows.Forms.TextBox()
        Me.uxCardDepositAmountLabel = New System.Windows.Forms.Label()
        Me.uxCommentsTabPage = New System.Windows.Forms.TabPage()
        Me.uxCommentTextBox = New System.Windows.Forms.TextBox()
        Me.uxCommentLabel = New System.Windows.Forms.Label()
        Me.uxMiscellaneousTabPage = New System.Windows.Forms.TabPage()
        Me.uxSDACodeLabel = New System.Windows.Forms.Label()
        Me.uxConstructionTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxConstructionTypeLabel = New System.Windows.Forms.Label()
        Me.uxTitanOrderNoTextBox = New System.Windows.Forms.TextBox()
        Me.uxTitanOrderNoLabel = New System.Windows.Forms.Label()
        Me.uxStoreReferenceGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxStoreDepositTextBox = New System.Windows.Forms.TextBox()
        Me.uxStoreNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxStoreDepositLabel = New System.Windows.Forms.Label()
        Me.uxStoreNumberLabel = New System.Windows.Forms.Label()
        Me.uxShippingMethodGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxShippingMethodGroundRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxShippingMethodPriorityRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxShippingMethodNextDayRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxShippingMethodLabel = New System.Windows.Forms.Label()
        Me.uxContractBillingGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxContractNoTextBox = New System.Windows.Forms.TextBox()
        Me.uxLotNoTextBox = New System.Windows.Forms.TextBox()
        Me.uxElevationTextBox = New System.Windows.Forms.TextBox()
        Me.uxModelTextBox = New System.Windows.Forms.TextBox()
        Me.uxPhaseTextBox = New System.Windows.Forms.TextBox()
        Me.uxContractNoLabel = New System.Windows.Forms.Label()
        Me.uxLotNoLabel = New System.Windows.Forms.Label()
        Me.uxElevationLabel = New System.Windows.Forms.Label()
        Me.uxModelLabel = New System.Windows.Forms.Label()
        Me.uxPhaseLabel = New System.Windows.Forms.Label()
        Me.uxProjectReferenceGroupBoxOLD = New System.Windows.Forms.GroupBox()
        Me.uxJobNameLabel = New System.Windows.Forms.Label()
        Me.uxJobNameTextBox = New System.Windows.Forms.TextBox()
        Me.uxReferenceTextBox = New System.Windows.Forms.TextBox()
        Me.uxProjectTextBox = New System.Windows.Forms.TextBox()
        Me.uxPoNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxProjectLabel = New System.Windows.Forms.Label()
        Me.uxReferenceLabel = New System.Windows.Forms.Label()
        Me.uxPoNumberLabel = New System.Windows.Forms.Label()
        Me.uxTabControl.SuspendLayout
        Me.uxSoldToAddressTabPage.SuspendLayout
        Me.uxSoldToAddressGroupBox.SuspendLayout
        CType(Me.uxRePriceWarningPictureBox,System.ComponentModel.ISupportInitialize).BeginInit
        Me.uxShipToAddressTabPage.SuspendLayout
        Me.uxShipToAddressGroupBox.SuspendLayout
        Me.uxDiscountsTaxesTabPage.SuspendLayout
        Me.uxDiscountsGroupBox.SuspendLayout
        Me.uxTaxesGroupBox.SuspendLayout
        Me.uxChargesTabPage.SuspendLayout
        Me.uxPaymentsTabPage.SuspendLayout
        Me.uxBankDetailsGroupBox.SuspendLayout
        Me.uxCreditDetailsGroupBox.SuspendLayout
        Me.uxCommentsTabPage.SuspendLayout
        Me.uxMiscellaneousTabPage.SuspendLayout
        Me.uxStoreReferenceGroupBox.SuspendLayout
        Me.uxShippingMethodGroupBox.SuspendLayout
        Me.uxContractBillingGroupBox.SuspendLayout
        Me.uxProjectReferenceGroupBoxOLD.SuspendLayout
        Me.SuspendLayout
        '
        'uxTaxRate1TextBox
        '
        Me.uxTaxRate1TextBox.AcceptsReturn = true
        Me.uxTaxRate1TextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTaxRate1TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxTaxRate1TextBox, "uxTaxRate1TextBox")
        Me.uxTaxRate1TextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTaxRate1TextBox.Name = "uxTaxRate1TextBox"
        Me.ToolTip1.SetToolTip(Me.uxTaxRate1TextBox, resources.GetString("uxTaxRate1TextBox.ToolTip"))
        '
        'uxTaxRate2TextBox
        '
        Me.uxTaxRate2TextBox.AcceptsReturn = true
        Me.uxTaxRate2TextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTaxRate2TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxTaxRate2TextBox, "uxTaxRate2TextBox")
        Me.uxTaxRate2TextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTaxRate2TextBox.Name = "uxTaxRate2TextBox"
        Me.ToolTip1.SetToolTip(Me.uxTaxRate2TextBox, resources.GetString("uxTaxRate2TextBox.ToolTip"))
        '
        'uxSoldToEmailAddressTextBox
        '
        Me.uxSoldToEmailAddressTextBox.AcceptsReturn = true
        Me.uxSoldToEmailAddressTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSoldToEmailAddressTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxSoldToEmailAddressTextBox, "uxSoldToEmailAddressTextBox")
        Me.uxSoldToEmailAddressTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSoldToEmailAddressTextBox.Name = "uxSoldToEmailAddressTextBox"
        Me.ToolTip1.SetToolTip(Me.uxSoldToEmailAddressTextBox, resources.GetString("uxSoldToEmailAddressTextBox.ToolTip"))
        '
        'uxShipToEmailAddressTextBox
        '
        Me.uxShipToEmailAddressTextBox.AcceptsReturn = true
        Me.uxShipToEmailAddressTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxShipToEmailAddressTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxShipToEmailAddressTextBox, "uxShipToEmailAddressTextBox")
        Me.uxShipToEmailAddressTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxShipToEmailAddressTextBox.Name = "uxShipToEmailAddressTextBox"
        Me.ToolTip1.SetToolTip(Me.uxShipToEmailAddressTextBox, resources.GetString("uxShipToEmailAddressTextBox.ToolTip"))
        '
        'uxUseEndCustDiscountCheckBox
        '
        resources.ApplyResources(Me.uxUseEndCustDiscountCheckBox, "uxUseEndCustDiscountCheckBox")
        Me.uxUseEndCustDiscountCheckBox.Name = "uxUseEndCustDiscountCheckBox"
        Me.ToolTip1.SetToolTip(Me.uxUseEndCustDiscountCheckBox, resources.GetString("uxUseEndCustDiscountCheckBox.ToolTip"))
        Me.uxUseEndCustDiscountCheckBox.UseVisualStyleBackColor = true
        '
        'uxSDACodextBox
        '
        Me.uxSDACodextBox.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.uxSDACodextBox, "uxSDACodextBox")
        Me.uxSDACodextBox.Name = "uxSDACodextBox"
        Me.ToolTip1.SetToolTip(Me.uxSDACodextBox, resources.GetString("uxSDACodextBox.ToolTip"))
        '
        'uxOkButton
        '
        Me.uxOkButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = true
        '
        'uxCancelButton
        '
        Me.uxCancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCancelButton.CausesValidation = false
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = true
        '
        'uxTabControl
        '
        resources.ApplyResources(Me.uxTabControl, "uxTabControl")
        Me.uxTabControl.Controls.Add(Me.uxSoldToAddressTabPage)
        Me.uxTabControl.Controls.Add(Me.uxShipToAddressTabPage)
        Me.uxTabControl.Controls.Add(Me.uxDiscountsTaxesTabPage)
        Me.uxTabControl.Controls.Add(Me.uxChargesTabPage)
        Me.uxTabControl.Controls.Add(Me.uxPaymentsTabPage)
        Me.uxTabControl.Controls.Add(Me.uxCommentsTabPage)
        Me.uxTabControl.Controls.Add(Me.uxMiscellaneousTabPage)
        Me.uxTabControl.Name = "uxTabControl"
        Me.uxTabControl.SelectedIndex = 0
        '
        'uxSoldToAddressTabPage
        '
        Me.uxSoldToAddressTabPage.Controls.Add(Me.uxViewSoldToFooterButton)
        Me.uxSoldToAddressTabPage.Controls.Add(Me.uxUseSoldToForShipToCheckBox1)
        Me.uxSoldToAddressTabPage.Controls.Add(Me.uxSoldToAddressGroupBox)
        resources.ApplyResources(Me.uxSoldToAddressTabPage, "uxSoldToAddressTabPage")
        Me.uxSoldToAddressTabPage.Name = "uxSoldToAddressTabPage"
        Me.uxSoldToAddressTabPage.UseVisualStyleBackColor = true
        '
        'uxViewSoldToFooterButton
        '
        resources.ApplyResources(Me.uxViewSoldToFooterButton, "uxViewSoldToFooterButton")
        Me.uxViewSoldToFooterButton.Name = "uxViewSoldToFooterButton"
        Me.uxViewSoldToFooterButton.UseVisualStyleBackColor = true
        '
        'uxUseSoldToForShipToCheckBox1
        '
        resources.ApplyResources(Me.uxUseSoldToForShipToCheckBox1, "uxUseSoldToForShipToCheckBox1")
        Me.uxUseSoldToForShipToCheckBox1.Name = "uxUseSoldToForShipToCheckBox1"
        Me.uxUseSoldToForShipToCheckBox1.UseVisualStyleBackColor = true
        '
        'uxSoldToAddressGroupBox
        '
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxRepriceQuoteCheckbox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxUseEndCustDiscountCheckBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxRePriceWarningLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxRePriceWarningPictureBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToEmailAddressTextBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToCellPhoneTextBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToCellPhoneLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToEmailAddressLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxEndCustomerButton)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxEndCustomerTextBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToNameComboBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToAddressTextBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToCityTextBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToZipComboBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToCountryComboBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToStateComboBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToContactTextBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToPhoneTextBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToFaxTextBox)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxEndCustomerLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToPhoneLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToNameLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToAddressLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToCityLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToStateLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToFaxLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToZipLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToCountryLabel)
        Me.uxSoldToAddressGroupBox.Controls.Add(Me.uxSoldToContactLabel)
        resources.ApplyResources(Me.uxSoldToAddressGroupBox, "uxSoldToAddressGroupBox")
        Me.uxSoldToAddressGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToAddressGroupBox.Name = "uxSoldToAddressGroupBox"
        Me.uxSoldToAddressGroupBox.TabStop = false
        '
        'uxRepriceQuoteCheckbox
        '
        resources.ApplyResources(Me.uxRepriceQuoteCheckbox, "uxRepriceQuoteCheckbox")
        Me.uxRepriceQuoteCheckbox.Name = "uxRepriceQuoteCheckbox"
        Me.uxRepriceQuoteCheckbox.UseVisualStyleBackColor = true
        '
        'uxRePriceWarningLabel
        '
        resources.ApplyResources(Me.uxRePriceWarningLabel, "uxRePriceWarningLabel")
        Me.uxRePriceWarningLabel.Name = "uxRePriceWarningLabel"
        '
        'uxRePriceWarningPictureBox
        '
        resources.ApplyResources(Me.uxRePriceWarningPictureBox, "uxRePriceWarningPictureBox")
        Me.uxRePriceWarningPictureBox.Name = "uxRePriceWarningPictureBox"
        Me.uxRePriceWarningPictureBox.TabStop = false
        '
        'uxSoldToCellPhoneTextBox
        '
        Me.uxSoldToCellPhoneTextBox.AcceptsReturn = true
        Me.uxSoldToCellPhoneTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSoldToCellPhoneTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxSoldToCellPhoneTextBox, "uxSoldToCellPhoneTextBox")
        Me.uxSoldToCellPhoneTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSoldToCellPhoneTextBox.Name = "uxSoldToCellPhoneTextBox"
        '
        'uxSoldToCellPhoneLabel
        '
        Me.uxSoldToCellPhoneLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToCellPhoneLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToCellPhoneLabel, "uxSoldToCellPhoneLabel")
        Me.uxSoldToCellPhoneLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToCellPhoneLabel.Name = "uxSoldToCellPhoneLabel"
        '
        'uxSoldToEmailAddressLabel
        '
        Me.uxSoldToEmailAddressLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToEmailAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToEmailAddressLabel, "uxSoldToEmailAddressLabel")
        Me.uxSoldToEmailAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToEmailAddressLabel.Name = "uxSoldToEmailAddressLabel"
        '
        'uxEndCustomerButton
        '
        resources.ApplyResources(Me.uxEndCustomerButton, "uxEndCustomerButton")
        Me.uxEndCustomerButton.Name = "uxEndCustomerButton"
        Me.uxEndCustomerButton.UseVisualStyleBackColor = true
        '
        'uxEndCustomerTextBox
        '
        Me.uxEndCustomerTextBox.AcceptsReturn = true
        Me.uxEndCustomerTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxEndCustomerTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxEndCustomerTextBox, "uxEndCustomerTextBox")
        Me.uxEndCustomerTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxEndCustomerTextBox.Name = "uxEndCustomerTextBox"
        '
        'uxSoldToNameComboBox
        '
        Me.uxSoldToNameComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxSoldToNameComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxSoldToNameComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSoldToNameComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToNameComboBox, "uxSoldToNameComboBox")
        Me.uxSoldToNameComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSoldToNameComboBox.Name = "uxSoldToNameComboBox"
        Me.uxSoldToNameComboBox.Sorted = true
        '
        'uxSoldToAddressTextBox
        '
        Me.uxSoldToAddressTextBox.AcceptsReturn = true
        Me.uxSoldToAddressTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSoldToAddressTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxSoldToAddressTextBox, "uxSoldToAddressTextBox")
        Me.uxSoldToAddressTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSoldToAddressTextBox.Name = "uxSoldToAddressTextBox"
        '
        'uxSoldToCityTextBox
        '
        Me.uxSoldToCityTextBox.AcceptsReturn = true
        Me.uxSoldToCityTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSoldToCityTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxSoldToCityTextBox, "uxSoldToCityTextBox")
        Me.uxSoldToCityTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSoldToCityTextBox.Name = "uxSoldToCityTextBox"
        '
        'uxSoldToZipComboBox
        '
        Me.uxSoldToZipComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxSoldToZipComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxSoldToZipComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSoldToZipComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToZipComboBox, "uxSoldToZipComboBox")
        Me.uxSoldToZipComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSoldToZipComboBox.Name = "uxSoldToZipComboBox"
        Me.uxSoldToZipComboBox.Sorted = true
        '
        'uxSoldToCountryComboBox
        '
        Me.uxSoldToCountryComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSoldToCountryComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSoldToCountryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxSoldToCountryComboBox, "uxSoldToCountryComboBox")
        Me.uxSoldToCountryComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSoldToCountryComboBox.Name = "uxSoldToCountryComboBox"
        '
        'uxSoldToStateComboBox
        '
        Me.uxSoldToStateComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSoldToStateComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSoldToStateComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxSoldToStateComboBox, "uxSoldToStateComboBox")
        Me.uxSoldToStateComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSoldToStateComboBox.Name = "uxSoldToStateComboBox"
        '
        'uxSoldToContactTextBox
        '
        Me.uxSoldToContactTextBox.AcceptsReturn = true
        Me.uxSoldToContactTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSoldToContactTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxSoldToContactTextBox, "uxSoldToContactTextBox")
        Me.uxSoldToContactTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSoldToContactTextBox.Name = "uxSoldToContactTextBox"
        '
        'uxSoldToPhoneTextBox
        '
        Me.uxSoldToPhoneTextBox.AcceptsReturn = true
        Me.uxSoldToPhoneTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSoldToPhoneTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxSoldToPhoneTextBox, "uxSoldToPhoneTextBox")
        Me.uxSoldToPhoneTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSoldToPhoneTextBox.Name = "uxSoldToPhoneTextBox"
        '
        'uxSoldToFaxTextBox
        '
        Me.uxSoldToFaxTextBox.AcceptsReturn = true
        Me.uxSoldToFaxTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSoldToFaxTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxSoldToFaxTextBox, "uxSoldToFaxTextBox")
        Me.uxSoldToFaxTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSoldToFaxTextBox.Name = "uxSoldToFaxTextBox"
        '
        'uxEndCustomerLabel
        '
        Me.uxEndCustomerLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxEndCustomerLabel, "uxEndCustomerLabel")
        Me.uxEndCustomerLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxEndCustomerLabel.Name = "uxEndCustomerLabel"
        '
        'uxSoldToPhoneLabel
        '
        Me.uxSoldToPhoneLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToPhoneLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToPhoneLabel, "uxSoldToPhoneLabel")
        Me.uxSoldToPhoneLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToPhoneLabel.Name = "uxSoldToPhoneLabel"
        '
        'uxSoldToNameLabel
        '
        Me.uxSoldToNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToNameLabel, "uxSoldToNameLabel")
        Me.uxSoldToNameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToNameLabel.Name = "uxSoldToNameLabel"
        '
        'uxSoldToAddressLabel
        '
        Me.uxSoldToAddressLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToAddressLabel, "uxSoldToAddressLabel")
        Me.uxSoldToAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToAddressLabel.Name = "uxSoldToAddressLabel"
        '
        'uxSoldToCityLabel
        '
        Me.uxSoldToCityLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToCityLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToCityLabel, "uxSoldToCityLabel")
        Me.uxSoldToCityLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToCityLabel.Name = "uxSoldToCityLabel"
        '
        'uxSoldToStateLabel
        '
        Me.uxSoldToStateLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToStateLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToStateLabel, "uxSoldToStateLabel")
        Me.uxSoldToStateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToStateLabel.Name = "uxSoldToStateLabel"
        '
        'uxSoldToFaxLabel
        '
        Me.uxSoldToFaxLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToFaxLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToFaxLabel, "uxSoldToFaxLabel")
        Me.uxSoldToFaxLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToFaxLabel.Name = "uxSoldToFaxLabel"
        '
        'uxSoldToZipLabel
        '
        Me.uxSoldToZipLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToZipLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToZipLabel, "uxSoldToZipLabel")
        Me.uxSoldToZipLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToZipLabel.Name = "uxSoldToZipLabel"
        '
        'uxSoldToCountryLabel
        '
        Me.uxSoldToCountryLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToCountryLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToCountryLabel, "uxSoldToCountryLabel")
        Me.uxSoldToCountryLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToCountryLabel.Name = "uxSoldToCountryLabel"
        '
        'uxSoldToContactLabel
        '
        Me.uxSoldToContactLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToContactLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToContactLabel, "uxSoldToContactLabel")
        Me.uxSoldToContactLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSoldToContactLabel.Name = "uxSoldToContactLabel"
        '
        'uxShipToAddressTabPage
        '
        Me.uxShipToAddressTabPage.Controls.Add(Me.uxUseSoldToForShipToCheckBox2)
        Me.uxShipToAddressTabPage.Controls.Add(Me.uxShipToAddressGroupBox)
        resources.ApplyResources(Me.uxShipToAddressTabPage, "uxShipToAddressTabPage")
        Me.uxShipToAddressTabPage.Name = "uxShipToAddressTabPage"
        Me.uxShipToAddressTabPage.UseVisualStyleBackColor = true
        '
        'uxUseSoldToForShipToCheckBox2
        '
        resources.ApplyResources(Me.uxUseSoldToForShipToCheckBox2, "uxUseSoldToForShipToCheckBox2")
        Me.uxUseSoldToForShipToCheckBox2.Name = "uxUseSoldToForShipToCheckBox2"
        Me.uxUseSoldToForShipToCheckBox2.UseVisualStyleBackColor = true
        '
        'uxShipToAddressGroupBox
        '
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToEmailAddressTextBox)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToCellPhoneTextBox)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToCellPhoneLabel)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToEmailAddressLabel)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToZipComboBox)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToCityTextBox)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToAddressTextBox)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToCountryComboBox)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToContactTextBox)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToStateComboBox)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToPhoneTextBox)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToNameComboBox)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToZipLabel)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToStateLabel)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToCityLabel)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToAddressLabel)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToNameLabel)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToPhoneLabel)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToCountryLabel)
        Me.uxShipToAddressGroupBox.Controls.Add(Me.uxShipToContactLabel)
        resources.ApplyResources(Me.uxShipToAddressGroupBox, "uxShipToAddressGroupBox")
        Me.uxShipToAddressGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShipToAddressGroupBox.Name = "uxShipToAddressGroupBox"
        Me.uxShipToAddressGroupBox.TabStop = false
        '
        'uxShipToCellPhoneTextBox
        '
        Me.uxShipToCellPhoneTextBox.AcceptsReturn = true
        Me.uxShipToCellPhoneTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxShipToCellPhoneTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxShipToCellPhoneTextBox, "uxShipToCellPhoneTextBox")
        Me.uxShipToCellPhoneTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxShipToCellPhoneTextBox.Name = "uxShipToCellPhoneTextBox"
        '
        'uxShipToCellPhoneLabel
        '
        Me.uxShipToCellPhoneLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxShipToCellPhoneLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToCellPhoneLabel, "uxShipToCellPhoneLabel")
        Me.uxShipToCellPhoneLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShipToCellPhoneLabel.Name = "uxShipToCellPhoneLabel"
        '
        'uxShipToEmailAddressLabel
        '
        Me.uxShipToEmailAddressLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxShipToEmailAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToEmailAddressLabel, "uxShipToEmailAddressLabel")
        Me.uxShipToEmailAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShipToEmailAddressLabel.Name = "uxShipToEmailAddressLabel"
        '
        'uxShipToZipComboBox
        '
        Me.uxShipToZipComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxShipToZipComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxShipToZipComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxShipToZipComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToZipComboBox, "uxShipToZipComboBox")
        Me.uxShipToZipComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxShipToZipComboBox.Name = "uxShipToZipComboBox"
        Me.uxShipToZipComboBox.Sorted = true
        '
        'uxShipToCityTextBox
        '
        Me.uxShipToCityTextBox.AcceptsReturn = true
        Me.uxShipToCityTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxShipToCityTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxShipToCityTextBox, "uxShipToCityTextBox")
        Me.uxShipToCityTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxShipToCityTextBox.Name = "uxShipToCityTextBox"
        '
        'uxShipToAddressTextBox
        '
        Me.uxShipToAddressTextBox.AcceptsReturn = true
        Me.uxShipToAddressTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxShipToAddressTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxShipToAddressTextBox, "uxShipToAddressTextBox")
        Me.uxShipToAddressTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxShipToAddressTextBox.Name = "uxShipToAddressTextBox"
        '
        'uxShipToCountryComboBox
        '
        Me.uxShipToCountryComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxShipToCountryComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxShipToCountryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxShipToCountryComboBox, "uxShipToCountryComboBox")
        Me.uxShipToCountryComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxShipToCountryComboBox.Name = "uxShipToCountryComboBox"
        '
        'uxShipToContactTextBox
        '
        Me.uxShipToContactTextBox.AcceptsReturn = true
        Me.uxShipToContactTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxShipToContactTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxShipToContactTextBox, "uxShipToContactTextBox")
        Me.uxShipToContactTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxShipToContactTextBox.Name = "uxShipToContactTextBox"
        '
        'uxShipToStateComboBox
        '
        Me.uxShipToStateComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxShipToStateComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxShipToStateComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxShipToStateComboBox, "uxShipToStateComboBox")
        Me.uxShipToStateComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxShipToStateComboBox.Name = "uxShipToStateComboBox"
        '
        'uxShipToPhoneTextBox
        '
        Me.uxShipToPhoneTextBox.AcceptsReturn = true
        Me.uxShipToPhoneTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxShipToPhoneTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxShipToPhoneTextBox, "uxShipToPhoneTextBox")
        Me.uxShipToPhoneTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxShipToPhoneTextBox.Name = "uxShipToPhoneTextBox"
        '
        'uxShipToNameComboBox
        '
        Me.uxShipToNameComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxShipToNameComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxShipToNameComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxShipToNameComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToNameComboBox, "uxShipToNameComboBox")
        Me.uxShipToNameComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxShipToNameComboBox.Name = "uxShipToNameComboBox"
        Me.uxShipToNameComboBox.Sorted = true
        '
        'uxShipToZipLabel
        '
        Me.uxShipToZipLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxShipToZipLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToZipLabel, "uxShipToZipLabel")
        Me.uxShipToZipLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShipToZipLabel.Name = "uxShipToZipLabel"
        '
        'uxShipToStateLabel
        '
        Me.uxShipToStateLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxShipToStateLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToStateLabel, "uxShipToStateLabel")
        Me.uxShipToStateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShipToStateLabel.Name = "uxShipToStateLabel"
        '
        'uxShipToCityLabel
        '
        Me.uxShipToCityLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxShipToCityLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToCityLabel, "uxShipToCityLabel")
        Me.uxShipToCityLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShipToCityLabel.Name = "uxShipToCityLabel"
        '
        'uxShipToAddressLabel
        '
        Me.uxShipToAddressLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxShipToAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToAddressLabel, "uxShipToAddressLabel")
        Me.uxShipToAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShipToAddressLabel.Name = "uxShipToAddressLabel"
        '
        'uxShipToNameLabel
        '
        Me.uxShipToNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxShipToNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToNameLabel, "uxShipToNameLabel")
        Me.uxShipToNameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShipToNameLabel.Name = "uxShipToNameLabel"
        '
        'uxShipToPhoneLabel
        '
        Me.uxShipToPhoneLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxShipToPhoneLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToPhoneLabel, "uxShipToPhoneLabel")
        Me.uxShipToPhoneLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShipToPhoneLabel.Name = "uxShipToPhoneLabel"
        '
        'uxShipToCountryLabel
        '
        Me.uxShipToCountryLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxShipToCountryLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToCountryLabel, "uxShipToCountryLabel")
        Me.uxShipToCountryLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShipToCountryLabel.Name = "uxShipToCountryLabel"
        '
        'uxShipToContactLabel
        '
        Me.uxShipToContactLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxShipToContactLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShipToContactLabel, "uxShipToContactLabel")
        Me.uxShipToContactLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShipToContactLabel.Name = "uxShipToContactLabel"
        '
        'uxDiscountsTaxesTabPage
        '
        Me.uxDiscountsTaxesTabPage.Controls.Add(Me.uxDiscountsGroupBox)
        Me.uxDiscountsTaxesTabPage.Controls.Add(Me.uxTaxesGroupBox)
        resources.ApplyResources(Me.uxDiscountsTaxesTabPage, "uxDiscountsTaxesTabPage")
        Me.uxDiscountsTaxesTabPage.Name = "uxDiscountsTaxesTabPage"
        Me.uxDiscountsTaxesTabPage.UseVisualStyleBackColor = true
        '
        'uxDiscountsGroupBox
        '
        Me.uxDiscountsGroupBox.Controls.Add(Me.uxMarkupControl)
        Me.uxDiscountsGroupBox.Controls.Add(Me.uxCatalogTreeView)
        resources.ApplyResources(Me.uxDiscountsGroupBox, "uxDiscountsGroupBox")
        Me.uxDiscountsGroupBox.Name = "uxDiscountsGroupBox"
        Me.uxDiscountsGroupBox.TabStop = false
        '
        'uxMarkupControl
        '
        resources.ApplyResources(Me.uxMarkupControl, "uxMarkupControl")
        Me.uxMarkupControl.ManufacturerDiscountStyle = EltaVex.QuickQuote.UserInterface.ManufacturerDiscountStyle.None
        Me.uxMarkupControl.Name = "uxMarkupControl"
        Me.uxMarkupControl.StandardDiscountVisible = false
        Me.uxMarkupControl.UpdateDiscounts = false
        '
        'uxCatalogTreeView
        '
        Me.uxCatalogTreeView.FullRowSelect = true
        Me.uxCatalogTreeView.HideSelection = false
        resources.ApplyResources(Me.uxCatalogTreeView, "uxCatalogTreeView")
        Me.uxCatalogTreeView.Name = "uxCatalogTreeView"
        '
        'uxTaxesGroupBox
        '
        Me.uxTaxesGroupBox.Controls.Add(Me.uxAccrueTax2toTax1CheckBox)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTaxDescription1TextBox)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTaxPercentage1Label)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTaxDescription2TextBox)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTaxRate1TextBox)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTaxRate2TextBox)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTaxDescriptionLabel)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTaxRateLabel)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTax1Label)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTax2Label)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTaxPercentage2Label)
        resources.ApplyResources(Me.uxTaxesGroupBox, "uxTaxesGroupBox")
        Me.uxTaxesGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxesGroupBox.Name = "uxTaxesGroupBox"
        Me.uxTaxesGroupBox.TabStop = false
        '
        'uxAccrueTax2toTax1CheckBox
        '
        resources.ApplyResources(Me.uxAccrueTax2toTax1CheckBox, "uxAccrueTax2toTax1CheckBox")
        Me.uxAccrueTax2toTax1CheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAccrueTax2toTax1CheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAccrueTax2toTax1CheckBox.Name = "uxAccrueTax2toTax1CheckBox"
        Me.uxAccrueTax2toTax1CheckBox.UseVisualStyleBackColor = false
        '
        'uxTaxDescription1TextBox
        '
        Me.uxTaxDescription1TextBox.AcceptsReturn = true
        Me.uxTaxDescription1TextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTaxDescription1TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxTaxDescription1TextBox, "uxTaxDescription1TextBox")
        Me.uxTaxDescription1TextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTaxDescription1TextBox.Name = "uxTaxDescription1TextBox"
        '
        'uxTaxPercentage1Label
        '
        resources.ApplyResources(Me.uxTaxPercentage1Label, "uxTaxPercentage1Label")
        Me.uxTaxPercentage1Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTaxPercentage1Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxPercentage1Label.Name = "uxTaxPercentage1Label"
        '
        'uxTaxDescription2TextBox
        '
        Me.uxTaxDescription2TextBox.AcceptsReturn = true
        Me.uxTaxDescription2TextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTaxDescription2TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxTaxDescription2TextBox, "uxTaxDescription2TextBox")
        Me.uxTaxDescription2TextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTaxDescription2TextBox.Name = "uxTaxDescription2TextBox"
        '
        'uxTaxDescriptionLabel
        '
        resources.ApplyResources(Me.uxTaxDescriptionLabel, "uxTaxDescriptionLabel")
        Me.uxTaxDescriptionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTaxDescriptionLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxDescriptionLabel.Name = "uxTaxDescriptionLabel"
        '
        'uxTaxRateLabel
        '
        resources.ApplyResources(Me.uxTaxRateLabel, "uxTaxRateLabel")
        Me.uxTaxRateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTaxRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxRateLabel.Name = "uxTaxRateLabel"
        '
        'uxTax1Label
        '
        resources.ApplyResources(Me.uxTax1Label, "uxTax1Label")
        Me.uxTax1Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTax1Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTax1Label.Name = "uxTax1Label"
        '
        'uxTax2Label
        '
        resources.ApplyResources(Me.uxTax2Label, "uxTax2Label")
        Me.uxTax2Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTax2Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTax2Label.Name = "uxTax2Label"
        '
        'uxTaxPercentage2Label
        '
        resources.ApplyResources(Me.uxTaxPercentage2Label, "uxTaxPercentage2Label")
        Me.uxTaxPercentage2Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTaxPercentage2Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxPercentage2Label.Name = "uxTaxPercentage2Label"
        '
        'uxChargesTabPage
        '
        Me.uxChargesTabPage.Controls.Add(Me.uxChargeAmountTextBox)
        Me.uxChargesTabPage.Controls.Add(Me.uxChargeUserInputTextBox)
        Me.uxChargesTabPage.Controls.Add(Me.uxChargeAmountLabel)
        Me.uxChargesTabPage.Controls.Add(Me.uxChargeNameLabel)
        Me.uxChargesTabPage.Controls.Add(Me.uxChargeDescriptionLabel)
        Me.uxChargesTabPage.Controls.Add(Me.uxChargeLineLabel)
        Me.uxChargesTabPage.Controls.Add(Me.uxChargeListView)
        Me.uxChargesTabPage.Controls.Add(Me.uxAdditionalChargesLabel)
        resources.ApplyResources(Me.uxChargesTabPage, "uxChargesTabPage")
        Me.uxChargesTabPage.Name = "uxChargesTabPage"
        Me.uxChargesTabPage.UseVisualStyleBackColor = true
        '
        'uxChargeAmountTextBox
        '
        Me.uxChargeAmountTextBox.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.uxChargeAmountTextBox, "uxChargeAmountTextBox")
        Me.uxChargeAmountTextBox.Name = "uxChargeAmountTextBox"
        Me.uxChargeAmountTextBox.ReadOnly = true
        '
        'uxChargeUserInputTextBox
        '
        resources.ApplyResources(Me.uxChargeUserInputTextBox, "uxChargeUserInputTextBox")
        Me.uxChargeUserInputTextBox.Name = "uxChargeUserInputTextBox"
        '
        'uxChargeAmountLabel
        '
        resources.ApplyResources(Me.uxChargeAmountLabel, "uxChargeAmountLabel")
        Me.uxChargeAmountLabel.Name = "uxChargeAmountLabel"
        '
        'uxChargeNameLabel
        '
        resources.ApplyResources(Me.uxChargeNameLabel, "uxChargeNameLabel")
        Me.uxChargeNameLabel.Name = "uxChargeNameLabel"
        '
        'uxChargeDescriptionLabel
        '
        resources.ApplyResources(Me.uxChargeDescriptionLabel, "uxChargeDescriptionLabel")
        Me.uxChargeDescriptionLabel.Name = "uxChargeDescriptionLabel"
        '
        'uxChargeLineLabel
        '
        Me.uxChargeLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxChargeLineLabel, "uxChargeLineLabel")
        Me.uxChargeLineLabel.Name = "uxChargeLineLabel"
        '
        'uxChargeListView
        '
        Me.uxChargeListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.uxChargeDescriptionColumnHeader})
        Me.uxChargeListView.FullRowSelect = true
        Me.uxChargeListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        resources.ApplyResources(Me.uxChargeListView, "uxChargeListView")
        Me.uxChargeListView.MultiSelect = false
        Me.uxChargeListView.Name = "uxChargeListView"
        Me.uxChargeListView.UseCompatibleStateImageBehavior = false
        Me.uxChargeListView.View = System.Windows.Forms.View.Details
        '
        'uxChargeDescriptionColumnHeader
        '
        resources.ApplyResources(Me.uxChargeDescriptionColumnHeader, "uxChargeDescriptionColumnHeader")
        '
        'uxAdditionalChargesLabel
        '
        resources.ApplyResources(Me.uxAdditionalChargesLabel, "uxAdditionalChargesLabel")
        Me.uxAdditionalChargesLabel.Name = "uxAdditionalChargesLabel"
        '
        'uxPaymentsTabPage
        '
        Me.uxPaymentsTabPage.Controls.Add(Me.uxPaymentTypeLabel)
        Me.uxPaymentsTabPage.Controls.Add(Me.uxPaymentTypeComboBox)
        Me.uxPaymentsTabPage.Controls.Add(Me.uxBankDetailsGroupBox)
        Me.uxPaymentsTabPage.Controls.Add(Me.uxCreditDetailsGroupBox)
        Me.uxPaymentsTabPage.Controls.Add(Me.uxCardDepositAmountTextBox)
        Me.uxPaymentsTabPage.Controls.Add(Me.uxCardDepositAmountLabel)
        resources.ApplyResources(Me.uxPaymentsTabPage, "uxPaymentsTabPage")
        Me.uxPaymentsTabPage.Name = "uxPaymentsTabPage"
        Me.uxPaymentsTabPage.UseVisualStyleBackColor = true
        '
        'uxPaymentTypeLabel
        '
        resources.ApplyResources(Me.uxPaymentTypeLabel, "uxPaymentTypeLabel")
        Me.uxPaymentTypeLabel.Name = "uxPaymentTypeLabel"
        '
        'uxPaymentTypeComboBox
        '
        Me.uxPaymentTypeComboBox.FormattingEnabled = true
        resources.ApplyResources(Me.uxPaymentTypeComboBox, "uxPaymentTypeComboBox")
        Me.uxPaymentTypeComboBox.Name = "uxPaymentTypeComboBox"
        '
        'uxBankDetailsGroupBox
        '
        Me.uxBankDetailsGroupBox.Controls.Add(Me.uxAuthorizationNoTextBox)
        Me.uxBankDetailsGroupBox.Controls.Add(Me.uxAuthorizationNumber)
        Me.uxBankDetailsGroupBox.Controls.Add(Me.uxCheckNumberTextBox)
        Me.uxBankDetailsGroupBox.Controls.Add(Me.uxCheckNumberLabel)
        Me.uxBankDetailsGroupBox.Controls.Add(Me.uxBankNameTextBox)
        Me.uxBankDetailsGroupBox.Controls.Add(Me.uxBankNameLabel)
        resources.ApplyResources(Me.uxBankDetailsGroupBox, "uxBankDetailsGroupBox")
        Me.uxBankDetailsGroupBox.Name = "uxBankDetailsGroupBox"
        Me.uxBankDetailsGroupBox.TabStop = false
        '
        'uxAuthorizationNoTextBox
        '
        resources.ApplyResources(Me.uxAuthorizationNoTextBox, "uxAuthorizationNoTextBox")
        Me.uxAuthorizationNoTextBox.Name = "uxAuthorizationNoTextBox"
        '
        'uxAuthorizationNumber
        '
        resources.ApplyResources(Me.uxAuthorizationNumber, "uxAuthorizationNumber")
        Me.uxAuthorizationNumber.Name = "uxAuthorizationNumber"
        '
        'uxCheckNumberTextBox
        '
        resources.ApplyResources(Me.uxCheckNumberTextBox, "uxCheckNumberTextBox")
        Me.uxCheckNumberTextBox.Name = "uxCheckNumberTextBox"
        '
        'uxCheckNumberLabel
        '
        resources.ApplyResources(Me.uxCheckNumberLabel, "uxCheckNumberLabel")
        Me.uxCheckNumberLabel.Name = "uxCheckNumberLabel"
        '
        'uxBankNameTextBox
        '
        resources.ApplyResources(Me.uxBankNameTextBox, "uxBankNameTextBox")
        Me.uxBankNameTextBox.Name = "uxBankNameTextBox"
        '
        'uxBankNameLabel
        '
        resources.ApplyResources(Me.uxBankNameLabel, "uxBankNameLabel")
        Me.uxBankNameLabel.Name = "uxBankNameLabel"
        '
        'uxCreditDetailsGroupBox
        '
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardSecurityCodeLabel)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardSecurityCodeTextBox)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardBillingZipCodeTextBox)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardBillingAddressTextBox)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardExpirationDateYearComboBox)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxBillingAddressSameAsSoldToCheckBox)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardExpirationDateMonthComboBox)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardLast4DigitsTextBox)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardTypeComboBox)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardBillingZipCodeLabel)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardBillingAddressLabel)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardExpirationDateLabel)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardLast4DigitsLabel)
        Me.uxCreditDetailsGroupBox.Controls.Add(Me.uxCardTypeLabel)
        resources.ApplyResources(Me.uxCreditDetailsGroupBox, "uxCreditDetailsGroupBox")
        Me.uxCreditDetailsGroupBox.Name = "uxCreditDetailsGroupBox"
        Me.uxCreditDetailsGroupBox.TabStop = false
        '
        'uxCardSecurityCodeLabel
        '
        resources.ApplyResources(Me.uxCardSecurityCodeLabel, "uxCardSecurityCodeLabel")
        Me.uxCardSecurityCodeLabel.Name = "uxCardSecurityCodeLabel"
        '
        'uxCardSecurityCodeTextBox
        '
        resources.ApplyResources(Me.uxCardSecurityCodeTextBox, "uxCardSecurityCodeTextBox")
        Me.uxCardSecurityCodeTextBox.Name = "uxCardSecurityCodeTextBox"
        '
        'uxCardBillingZipCodeTextBox
        '
        resources.ApplyResources(Me.uxCardBillingZipCodeTextBox, "uxCardBillingZipCodeTextBox")
        Me.uxCardBillingZipCodeTextBox.Name = "uxCardBillingZipCodeTextBox"
        '
        'uxCardBillingAddressTextBox
        '
        resources.ApplyResources(Me.uxCardBillingAddressTextBox, "uxCardBillingAddressTextBox")
        Me.uxCardBillingAddressTextBox.Name = "uxCardBillingAddressTextBox"
        '
        'uxCardExpirationDateYearComboBox
        '
        Me.uxCardExpirationDateYearComboBox.FormattingEnabled = true
        resources.ApplyResources(Me.uxCardExpirationDateYearComboBox, "uxCardExpirationDateYearComboBox")
        Me.uxCardExpirationDateYearComboBox.Name = "uxCardExpirationDateYearComboBox"
        '
        'uxBillingAddressSameAsSoldToCheckBox
        '
        resources.ApplyResources(Me.uxBillingAddressSameAsSoldToCheckBox, "uxBillingAddressSameAsSoldToCheckBox")
        Me.uxBillingAddressSameAsSoldToCheckBox.Name = "uxBillingAddressSameAsSoldToCheckBox"
        Me.uxBillingAddressSameAsSoldToCheckBox.UseVisualStyleBackColor = true
        '
        'uxCardExpirationDateMonthComboBox
        '
        Me.uxCardExpirationDateMonthComboBox.FormattingEnabled = true
        resources.ApplyResources(Me.uxCardExpirationDateMonthComboBox, "uxCardExpirationDateMonthComboBox")
        Me.uxCardExpirationDateMonthComboBox.Name = "uxCardExpirationDateMonthComboBox"
        '
        'uxCardLast4DigitsTextBox
        '
        resources.ApplyResources(Me.uxCardLast4DigitsTextBox, "uxCardLast4DigitsTextBox")
        Me.uxCardLast4DigitsTextBox.Name = "uxCardLast4DigitsTextBox"
        '
        'uxCardTypeComboBox
        '
        Me.uxCardTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxCardTypeComboBox.FormattingEnabled = true
        resources.ApplyResources(Me.uxCardTypeComboBox, "uxCardTypeComboBox")
        Me.uxCardTypeComboBox.Name = "uxCardTypeComboBox"
        '
        'uxCardBillingZipCodeLabel
        '
        resources.ApplyResources(Me.uxCardBillingZipCodeLabel, "uxCardBillingZipCodeLabel")
        Me.uxCardBillingZipCodeLabel.Name = "uxCardBillingZipCodeLabel"
        '
        'uxCardBillingAddressLabel
        '
        resources.ApplyResources(Me.uxCardBillingAddressLabel, "uxCardBillingAddressLabel")
        Me.uxCardBillingAddressLabel.Name = "uxCardBillingAddressLabel"
        '
        'uxCardExpirationDateLabel
        '
        resources.ApplyResources(Me.uxCardExpirationDateLabel, "uxCardExpirationDateLabel")
        Me.uxCardExpirationDateLabel.Name = "uxCardExpirationDateLabel"
        '
        'uxCardLast4DigitsLabel
        '
        resources.ApplyResources(Me.uxCardLast4DigitsLabel, "uxCardLast4DigitsLabel")
        Me.uxCardLast4DigitsLabel.Name = "uxCardLast4DigitsLabel"
        '
        'uxCardTypeLabel
        '
        resources.ApplyResources(Me.uxCardTypeLabel, "uxCardTypeLabel")
        Me.uxCardTypeLabel.Name = "uxCardTypeLabel"
        '
        'uxCardDepositAmountTextBox
        '
        resources.ApplyResources(Me.uxCardDepositAmountTextBox, "uxCardDepositAmountTextBox")
        Me.uxCardDepositAmountTextBox.Name = "uxCardDepositAmountTextBox"
        '
        'uxCardDepositAmountLabel
        '
        resources.ApplyResources(Me.uxCardDepositAmountLabel, "uxCardDepositAmountLabel")
        Me.uxCardDepositAmountLabel.Name = "uxCardDepositAmountLabel"
        '
        'uxCommentsTabPage
        '
        Me.uxCommentsTabPage.Controls.Add(Me.uxCommentTextBox)
        Me.uxCommentsTabPage.Controls.Add(Me.uxCommentLabel)
        resources.ApplyResources(Me.uxCommentsTabPage, "uxCommentsTabPage")
        Me.uxCommentsTabPage.Name = "uxCommentsTabPage"
        Me.uxCommentsTabPage.UseVisualStyleBackColor = true
        '
        'uxCommentTextBox
        '
        Me.uxCommentTextBox.AcceptsReturn = true
        Me.uxCommentTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCommentTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxCommentTextBox, "uxCommentTextBox")
        Me.uxCommentTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCommentTextBox.Name = "uxCommentTextBox"
        '
        'uxCommentLabel
        '
        Me.uxCommentLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCommentLabel, "uxCommentLabel")
        Me.uxCommentLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCommentLabel.Name = "uxCommentLabel"
        '
        'uxMiscellaneousTabPage
        '
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxSDACodextBox)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxSDACodeLabel)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxConstructionTypeComboBox)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxConstructionTypeLabel)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxTitanOrderNoTextBox)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxTitanOrderNoLabel)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxStoreReferenceGroupBox)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxShippingMethodGroupBox)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxContractBillingGroupBox)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxProjectReferenceGroupBoxOLD)
        resources.ApplyResources(Me.uxMiscellaneousTabPage, "uxMiscellaneousTabPage")
        Me.uxMiscellaneousTabPage.Name = "uxMiscellaneousTabPage"
        Me.uxMiscellaneousTabPage.UseVisualStyleBackColor = true
        '
        'uxSDACodeLabel
        '
        resources.ApplyResources(Me.uxSDACodeLabel, "uxSDACodeLabel")
        Me.uxSDACodeLabel.Name = "uxSDACodeLabel"
        '
        'uxConstructionTypeComboBox
        '
        Me.uxConstructionTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxConstructionTypeComboBox.FormattingEnabled = true
        resources.ApplyResources(Me.uxConstructionTypeComboBox, "uxConstructionTypeComboBox")
        Me.uxConstructionTypeComboBox.Name = "uxConstructionTypeComboBox"
        '
        'uxConstructionTypeLabel
        '
        resources.ApplyResources(Me.uxConstructionTypeLabel, "uxConstructionTypeLabel")
        Me.uxConstructionTypeLabel.Name = "uxConstructionTypeLabel"
        '
        'uxTitanOrderNoTextBox
        '
        Me.uxTitanOrderNoTextBox.ForeColor = System.Drawing.SystemColors.Highlight
        resources.ApplyResources(Me.uxTitanOrderNoTextBox, "uxTitanOrderNoTextBox")
        Me.uxTitanOrderNoTextBox.Name = "uxTitanOrderNoTextBox"
        Me.uxTitanOrderNoTextBox.ReadOnly = true
        '
        'uxTitanOrderNoLabel
        '
        resources.ApplyResources(Me.uxTitanOrderNoLabel, "uxTitanOrderNoLabel")
        Me.uxTitanOrderNoLabel.Name = "uxTitanOrderNoLabel"
        '
        'uxStoreReferenceGroupBox
        '
        Me.uxStoreReferenceGroupBox.Controls.Add(Me.uxStoreDepositTextBox)
        Me.uxStoreReferenceGroupBox.Controls.Add(Me.uxStoreNumberTextBox)
        Me.uxStoreReferenceGroupBox.Controls.Add(Me.uxStoreDepositLabel)
        Me.uxStoreReferenceGroupBox.Controls.Add(Me.uxStoreNumberLabel)
        resources.ApplyResources(Me.uxStoreReferenceGroupBox, "uxStoreReferenceGroupBox")
        Me.uxStoreReferenceGroupBox.Name = "uxStoreReferenceGroupBox"
        Me.uxStoreReferenceGroupBox.TabStop = false
        '
        'uxStoreDepositTextBox
        '
        resources.ApplyResources(Me.uxStoreDepositTextBox, "uxStoreDepositTextBox")
        Me.uxStoreDepositTextBox.Name = "uxStoreDepositTextBox"
        '
        'uxStoreNumberTextBox
        '
        resources.ApplyResources(Me.uxStoreNumberTextBox, "uxStoreNumberTextBox")
        Me.uxStoreNumberTextBox.Name = "uxStoreNumberTextBox"
        '
        'uxStoreDepositLabel
        '
        resources.ApplyResources(Me.uxStoreDepositLabel, "uxStoreDepositLabel")
        Me.uxStoreDepositLabel.Name = "uxStoreDepositLabel"
        '
        'uxStoreNumberLabel
        '
        resources.ApplyResources(Me.uxStoreNumberLabel, "uxStoreNumberLabel")
        Me.uxStoreNumberLabel.Name = "uxStoreNumberLabel"
        '
        'uxShippingMethodGroupBox
        '
        Me.uxShippingMethodGroupBox.Controls.Add(Me.uxShippingMethodGroundRadioButton)
        Me.uxShippingMethodGroupBox.Controls.Add(Me.uxShippingMethodPriorityRadioButton)
        Me.uxShippingMethodGroupBox.Controls.Add(Me.uxShippingMethodNextDayRadioButton)
        Me.uxShippingMethodGroupBox.Controls.Add(Me.uxShippingMethodLabel)
        resources.ApplyResources(Me.uxShippingMethodGroupBox, "uxShippingMethodGroupBox")
        Me.uxShippingMethodGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShippingMethodGroupBox.Name = "uxShippingMethodGroupBox"
        Me.uxShippingMethodGroupBox.TabStop = false
        '
        'uxShippingMethodGroundRadioButton
        '
        resources.ApplyResources(Me.uxShippingMethodGroundRadioButton, "uxShippingMethodGroundRadioButton")
        Me.uxShippingMethodGroundRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxShippingMethodGroundRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShippingMethodGroundRadioButton.Name = "uxShippingMethodGroundRadioButton"
        Me.uxShippingMethodGroundRadioButton.TabStop = true
        Me.uxShippingMethodGroundRadioButton.UseVisualStyleBackColor = false
        '
        'uxShippingMethodPriorityRadioButton
        '
        resources.ApplyResources(Me.uxShippingMethodPriorityRadioButton, "uxShippingMethodPriorityRadioButton")
        Me.uxShippingMethodPriorityRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxShippingMethodPriorityRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShippingMethodPriorityRadioButton.Name = "uxShippingMethodPriorityRadioButton"
        Me.uxShippingMethodPriorityRadioButton.TabStop = true
        Me.uxShippingMethodPriorityRadioButton.UseVisualStyleBackColor = false
        '
        'uxShippingMethodNextDayRadioButton
        '
        resources.ApplyResources(Me.uxShippingMethodNextDayRadioButton, "uxShippingMethodNextDayRadioButton")
        Me.uxShippingMethodNextDayRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxShippingMethodNextDayRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxShippingMethodNextDayRadioButton.Name = "uxShippingMethodNextDayRadioButton"
        Me.uxShippingMethodNextDayRadioButton.TabStop = true
        Me.uxShippingMethodNextDayRadioButton.UseVisualStyleBackColor = false
        '
        'uxShippingMethodLabel
        '
        Me.uxShippingMethodLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxShippingMethodLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxShippingMethodLabel, "uxShippingMethodLabel")
        Me.uxShippingMethodLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxShippingMethodLabel.Name = "uxShippingMethodLabel"
        '
        'uxContractBillingGroupBox
        '
        Me.uxContractBillingGroupBox.Controls.Add(Me.uxContractNoTextBox)
        Me.uxContractBillingGroupBox.Controls.Add(Me.uxLotNoTextBox)
        Me.uxContractBillingGroupBox.Controls.Add(Me.uxElevationTextBox)
        Me.uxContractBillingGroupBox.Controls.Add(Me.uxModelTextBox)
        Me.uxContractBillingGroupBox.Controls.Add(Me.uxPhaseTextBox)
        Me.uxContractBillingGroupBox.Controls.Add(Me.uxContractNoLabel)
        Me.uxContractBillingGroupBox.Controls.Add(Me.uxLotNoLabel)
        Me.uxContractBillingGroupBox.Controls.Add(Me.uxElevationLabel)
        Me.uxContractBillingGroupBox.Controls.Add(Me.uxModelLabel)
        Me.uxContractBillingGroupBox.Controls.Add(Me.uxPhaseLabel)
        resources.ApplyResources(Me.uxContractBillingGroupBox, "uxContractBillingGroupBox")
        Me.uxContractBillingGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxContractBillingGroupBox.Name = "uxContractBillingGroupBox"
        Me.uxContractBillingGroupBox.TabStop = false
        '
        'uxContractNoTextBox
        '
        Me.uxContractNoTextBox.AcceptsReturn = true
        Me.uxContractNoTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxContractNoTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxContractNoTextBox, "uxContractNoTextBox")
        Me.uxContractNoTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxContractNoTextBox.Name = "uxContractNoTextBox"
        '
        'uxLotNoTextBox
        '
        Me.uxLotNoTextBox.AcceptsReturn = true
        Me.uxLotNoTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxLotNoTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxLotNoTextBox, "uxLotNoTextBox")
        Me.uxLotNoTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxLotNoTextBox.Name = "uxLotNoTextBox"
        '
        'uxElevationTextBox
        '
        Me.uxElevationTextBox.AcceptsReturn = true
        Me.uxElevationTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxElevationTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxElevationTextBox, "uxElevationTextBox")
        Me.uxElevationTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxElevationTextBox.Name = "uxElevationTextBox"
        '
        'uxModelTextBox
        '
        Me.uxModelTextBox.AcceptsReturn = true
        Me.uxModelTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxModelTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxModelTextBox, "uxModelTextBox")
        Me.uxModelTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxModelTextBox.Name = "uxModelTextBox"
        '
        'uxPhaseTextBox
        '
        Me.uxPhaseTextBox.AcceptsReturn = true
        Me.uxPhaseTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxPhaseTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxPhaseTextBox, "uxPhaseTextBox")
        Me.uxPhaseTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPhaseTextBox.Name = "uxPhaseTextBox"
        '
        'uxContractNoLabel
        '
        resources.ApplyResources(Me.uxContractNoLabel, "uxContractNoLabel")
        Me.uxContractNoLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxContractNoLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxContractNoLabel.Name = "uxContractNoLabel"
        '
        'uxLotNoLabel
        '
        resources.ApplyResources(Me.uxLotNoLabel, "uxLotNoLabel")
        Me.uxLotNoLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLotNoLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLotNoLabel.Name = "uxLotNoLabel"
        '
        'uxElevationLabel
        '
        resources.ApplyResources(Me.uxElevationLabel, "uxElevationLabel")
        Me.uxElevationLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxElevationLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxElevationLabel.Name = "uxElevationLabel"
        '
        'uxModelLabel
        '
        resources.ApplyResources(Me.uxModelLabel, "uxModelLabel")
        Me.uxModelLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxModelLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxModelLabel.Name = "uxModelLabel"
        '
        'uxPhaseLabel
        '
        resources.ApplyResources(Me.uxPhaseLabel, "uxPhaseLabel")
        Me.uxPhaseLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPhaseLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPhaseLabel.Name = "uxPhaseLabel"
        '
        'uxProjectReferenceGroupBoxOLD
        '
        Me.uxProjectReferenceGroupBoxOLD.Controls.Add(Me.uxJobNameLabel)
        Me.uxProjectReferenceGroupBoxOLD.Controls.Add(Me.uxJobNameTextBox)
        Me.uxProjectReferenceGroupBoxOLD.Controls.Add(Me.uxReferenceTextBox)
        Me.uxProjectReferenceGroupBoxOLD.Controls.Add(Me.uxProjectTextBox)
        Me.uxProjectReferenceGroupBoxOLD.Controls.Add(Me.uxPoNumberTextBox)
        Me.uxProjectReferenceGroupBoxOLD.Controls.Add(Me.uxProjectLabel)
        Me.uxProjectReferenceGroupBoxOLD.Controls.Add(Me.uxReferenceLabel)
        Me.uxProjectReferenceGroupBoxOLD.Controls.Add(Me.uxPoNumberLabel)
        resources.ApplyResources(Me.uxProjectReferenceGroupBoxOLD, "uxProjectReferenceGroupBoxOLD")
        Me.uxProjectReferenceGroupBoxOLD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxProjectReferenceGroupBoxOLD.Name = "uxProjectReferenceGroupBoxOLD"
        Me.uxProjectReferenceGroupBoxOLD.TabStop = false
        '
        'uxJobNameLabel
        '
        resources.ApplyResources(Me.uxJobNameLabel, "uxJobNameLabel")
        Me.uxJobNameLabel.Name = "uxJobNameLabel"
        '
        'uxJobNameTextBox
        '
        Me.uxJobNameTextBox.AcceptsReturn = true
        resources.ApplyResources(Me.uxJobNameTextBox, "uxJobNameTextBox")
        Me.uxJobNameTextBox.Name = "uxJobNameTextBox"
        '
        'uxReferenceTextBox
        '
        Me.uxReferenceTextBox.AcceptsReturn = true
        Me.uxReferenceTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxReferenceTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxReferenceTextBox, "uxReferenceTextBox")
        Me.uxReferenceTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxReferenceTextBox.Name = "uxReferenceTextBox"
        '
        'uxProjectTextBox
        '
        Me.uxProjectTextBox.AcceptsReturn = true
        Me.uxProjectTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxProjectTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxProjectTextBox, "uxProjectTextBox")
        Me.uxProjectTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxProjectTextBox.Name = "uxProjectTextBox"
        '
        'uxPoNumberTextBox
        '
        Me.uxPoNumberTextBox.AcceptsReturn = true
        Me.uxPoNumberTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxPoNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxPoNumberTextBox, "uxPoNumberTextBox")
        Me.uxPoNumberTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPoNumberTextBox.Name = "uxPoNumberTextBox"
        '
        'uxProjectLabel
        '
        resources.ApplyResources(Me.uxProjectLabel, "uxProjectLabel")
        Me.uxProjectLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxProjectLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProjectLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxProjectLabel.Name = "uxProjectLabel"
        '
        'uxReferenceLabel
        '
        resources.ApplyResources(Me.uxReferenceLabel, "uxReferenceLabel")
        Me.uxReferenceLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxReferenceLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxReferenceLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxReferenceLabel.Name = "uxReferenceLabel"
        '
        'uxPoNumberLabel
        '
        resources.ApplyResources(Me.uxPoNumberLabel, "uxPoNumberLabel")
        Me.uxPoNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxPoNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPoNumberLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPoNumberLabel.Name = "uxPoNumberLabel"
        '
        'FQuoteHeader_NU
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxTabControl)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "FQuoteHeader_NU"
        Me.ShowInTaskbar = false
        Me.uxTabControl.ResumeLayout(false)
        Me.uxSoldToAddressTabPage.ResumeLayout(false)
        Me.uxSoldToAddressTabPage.PerformLayout
        Me.uxSoldToAddressGroupBox.ResumeLayout(false)
        Me.uxSoldToAddressGroupBox.PerformLayout
        CType(Me.uxRePriceWarningPictureBox,System.ComponentModel.ISupportInitialize).EndInit
        Me.uxShipToAddressTabPage.ResumeLayout(false)
        Me.uxShipToAddressTabPage.PerformLayout
        Me.uxShipToAddressGroupBox.ResumeLayout(false)
        Me.uxShipToAddressGroupBox.PerformLayout
        Me.uxDiscountsTaxesTabPage.ResumeLayout(false)
        Me.uxDiscountsGroupBox.ResumeLayout(false)
        Me.uxTaxesGroupBox.ResumeLayout(false)
        Me.uxTaxesGroupBox.PerformLayout
        Me.uxChargesTabPage.ResumeLayout(false)
        Me.uxChargesTabPage.PerformLayout
        Me.uxPaymentsTabPage.ResumeLayout(false)
        Me.uxPaymentsTabPage.PerformLayout
        Me.uxBankDetailsGroupBox.ResumeLayout(false)
        Me.uxBankDetailsGroupBox.PerformLayout
        Me.uxCreditDetailsGroupBox.ResumeLayout(false)
        Me.uxCreditDetailsGroupBox.PerformLayout
        Me.uxCommentsTabPage.ResumeLayout(false)
        Me.uxCommentsTabPage.PerformLayout
        Me.uxMiscellaneousTabPage.ResumeLayout(false)
        Me.uxMiscellaneousTabPage.PerformLayout
        Me.uxStoreReferenceGroupBox.ResumeLayout(false)
        Me.uxStoreReferenceGroupBox.PerformLayout
        Me.uxShippingMethodGroupBox.ResumeLayout(false)
        Me.uxShippingMethodGroupBox.PerformLayout
        Me.uxContractBillingGroupBox.ResumeLayout(false)
        Me.uxContractBillingGroupBox.PerformLayout
        Me.uxProjectReferenceGroupBoxOLD.ResumeLayout(false)
        Me.uxProjectReferenceGroupBoxOLD.PerformLayout
        Me.ResumeLayout(false)

End Sub
End Class
