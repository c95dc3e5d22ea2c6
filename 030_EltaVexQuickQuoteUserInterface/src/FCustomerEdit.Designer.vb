<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FCustomerEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FCustomerEdit))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxEmailAddressTextBox = New System.Windows.Forms.TextBox
        Me.uxPhoneTextBox = New System.Windows.Forms.TextBox
        Me.uxFaxTextBox = New System.Windows.Forms.TextBox
        Me.uxCellPhoneTextBox = New System.Windows.Forms.TextBox
        Me.uxTax2RateTextBox = New System.Windows.Forms.TextBox
        Me.uxTax1RateTextBox = New System.Windows.Forms.TextBox
        Me.uxTax2DescriptionTextBox = New System.Windows.Forms.TextBox
        Me.uxTax1DescriptionTextBox = New System.Windows.Forms.TextBox
        Me.uxApplyButton = New System.Windows.Forms.Button
        Me.uxCancelButton = New System.Windows.Forms.Button
        Me.uxOkButton = New System.Windows.Forms.Button
        Me.uxTabControl = New System.Windows.Forms.TabControl
        Me.uxAddressTabPage = New System.Windows.Forms.TabPage
        Me.uxCellPhoneLabel = New System.Windows.Forms.Label
        Me.uxEndCustomerIdTextBox = New System.Windows.Forms.TextBox
        Me.uxNameTextBox = New System.Windows.Forms.TextBox
        Me.uxContactTextBox = New System.Windows.Forms.TextBox
        Me.uxAddressTextBox = New System.Windows.Forms.TextBox
        Me.uxCityTextBox = New System.Windows.Forms.TextBox
        Me.uxZipTextBox = New System.Windows.Forms.TextBox
        Me.uxCountryComboBox = New System.Windows.Forms.ComboBox
        Me.uxStateComboBox = New System.Windows.Forms.ComboBox
        Me.uxEndCustomerIdLabel = New System.Windows.Forms.Label
        Me.uxEmailAddressLabel = New System.Windows.Forms.Label
        Me.uxNameLabel = New System.Windows.Forms.Label
        Me.uxContactLabel = New System.Windows.Forms.Label
        Me.uxAddressLabel = New System.Windows.Forms.Label
        Me.uxCityLabel = New System.Windows.Forms.Label
        Me.uxStateLabel = New System.Windows.Forms.Label
        Me.uxZipLabel = New System.Windows.Forms.Label
        Me.uxPhoneLabel = New System.Windows.Forms.Label
        Me.uxFaxLabel = New System.Windows.Forms.Label
        Me.uxCountryLabel = New System.Windows.Forms.Label
        Me.uxDiscountsTabPage = New System.Windows.Forms.TabPage
        Me.uxSelectCatalogLabel = New System.Windows.Forms.Label
        Me.uxCatalogTreeView = New System.Windows.Forms.TreeView
        Me.uxMarkupControl = New EltaVex.QuickQuote.UserInterface.MarkupControl
        Me.uxTaxesTabPage = New System.Windows.Forms.TabPage
        Me.uxAccrueTax2toTax1CheckBox = New System.Windows.Forms.CheckBox
        Me.uxTax1PercentageLabel = New System.Windows.Forms.Label
        Me.uxTax2PercentageLabel = New System.Windows.Forms.Label
        Me.uxTax2Label = New System.Windows.Forms.Label
        Me.uxTax1Label = New System.Windows.Forms.Label
        Me.uxTaxRateLabel = New System.Windows.Forms.Label
        Me.uxTaxDescriptionLabel = New System.Windows.Forms.Label
        Me.uxCustomerCommentsTabPage = New System.Windows.Forms.TabPage
        Me.uxCustomerCommentsLabel = New System.Windows.Forms.Label
        Me.uxCustomerFooterTextBox = New System.Windows.Forms.TextBox
        Me.uxTabControl.SuspendLayout()
        Me.uxAddressTabPage.SuspendLayout()
        Me.uxDiscountsTabPage.SuspendLayout()
        Me.uxTaxesTabPage.SuspendLayout()
        Me.uxCustomerCommentsTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        '
        'uxEmailAddressTextBox
        '
        Me.uxEmailAddressTextBox.AcceptsReturn = True
        Me.uxEmailAddressTextBox.AccessibleDescription = Nothing
        Me.uxEmailAddressTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxEmailAddressTextBox, "uxEmailAddressTextBox")
        Me.uxEmailAddressTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxEmailAddressTextBox.BackgroundImage = Nothing
        Me.uxEmailAddressTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxEmailAddressTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxEmailAddressTextBox.Name = "uxEmailAddressTextBox"
        Me.ToolTip1.SetToolTip(Me.uxEmailAddressTextBox, resources.GetString("uxEmailAddressTextBox.ToolTip"))
        '
        'uxPhoneTextBox
        '
        Me.uxPhoneTextBox.AcceptsReturn = True
        Me.uxPhoneTextBox.AccessibleDescription = Nothing
        Me.uxPhoneTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxPhoneTextBox, "uxPhoneTextBox")
        Me.uxPhoneTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxPhoneTextBox.BackgroundImage = Nothing
        Me.uxPhoneTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxPhoneTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPhoneTextBox.Name = "uxPhoneTextBox"
        Me.ToolTip1.SetToolTip(Me.uxPhoneTextBox, resources.GetString("uxPhoneTextBox.ToolTip"))
        '
        'uxFaxTextBox
        '
        Me.uxFaxTextBox.AcceptsReturn = True
        Me.uxFaxTextBox.AccessibleDescription = Nothing
        Me.uxFaxTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxFaxTextBox, "uxFaxTextBox")
        Me.uxFaxTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxFaxTextBox.BackgroundImage = Nothing
        Me.uxFaxTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxFaxTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxFaxTextBox.Name = "uxFaxTextBox"
        Me.ToolTip1.SetToolTip(Me.uxFaxTextBox, resources.GetString("uxFaxTextBox.ToolTip"))
        '
        'uxCellPhoneTextBox
        '
        Me.uxCellPhoneTextBox.AcceptsReturn = True
        Me.uxCellPhoneTextBox.AccessibleDescription = Nothing
        Me.uxCellPhoneTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCellPhoneTextBox, "uxCellPhoneTextBox")
        Me.uxCellPhoneTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCellPhoneTextBox.BackgroundImage = Nothing
        Me.uxCellPhoneTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxCellPhoneTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCellPhoneTextBox.Name = "uxCellPhoneTextBox"
        Me.ToolTip1.SetToolTip(Me.uxCellPhoneTextBox, resources.GetString("uxCellPhoneTextBox.ToolTip"))
        '
        'uxTax2RateTextBox
        '
        Me.uxTax2RateTextBox.AcceptsReturn = True
        Me.uxTax2RateTextBox.AccessibleDescription = Nothing
        Me.uxTax2RateTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTax2RateTextBox, "uxTax2RateTextBox")
        Me.uxTax2RateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTax2RateTextBox.BackgroundImage = Nothing
        Me.uxTax2RateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxTax2RateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTax2RateTextBox.Name = "uxTax2RateTextBox"
        Me.ToolTip1.SetToolTip(Me.uxTax2RateTextBox, resources.GetString("uxTax2RateTextBox.ToolTip"))
        '
        'uxTax1RateTextBox
        '
        Me.uxTax1RateTextBox.AcceptsReturn = True
        Me.uxTax1RateTextBox.AccessibleDescription = Nothing
        Me.uxTax1RateTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTax1RateTextBox, "uxTax1RateTextBox")
        Me.uxTax1RateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTax1RateTextBox.BackgroundImage = Nothing
        Me.uxTax1RateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxTax1RateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTax1RateTextBox.Name = "uxTax1RateTextBox"
        Me.ToolTip1.SetToolTip(Me.uxTax1RateTextBox, resources.GetString("uxTax1RateTextBox.ToolTip"))
        '
        'uxTax2DescriptionTextBox
        '
        Me.uxTax2DescriptionTextBox.AcceptsReturn = True
        Me.uxTax2DescriptionTextBox.AccessibleDescription = Nothing
        Me.uxTax2DescriptionTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTax2DescriptionTextBox, "uxTax2DescriptionTextBox")
        Me.uxTax2DescriptionTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTax2DescriptionTextBox.BackgroundImage = Nothing
        Me.uxTax2DescriptionTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxTax2DescriptionTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTax2DescriptionTextBox.Name = "uxTax2DescriptionTextBox"
        Me.ToolTip1.SetToolTip(Me.uxTax2DescriptionTextBox, resources.GetString("uxTax2DescriptionTextBox.ToolTip"))
        '
        'uxTax1DescriptionTextBox
        '
        Me.uxTax1DescriptionTextBox.AcceptsReturn = True
        Me.uxTax1DescriptionTextBox.AccessibleDescription = Nothing
        Me.uxTax1DescriptionTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTax1DescriptionTextBox, "uxTax1DescriptionTextBox")
        Me.uxTax1DescriptionTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTax1DescriptionTextBox.BackgroundImage = Nothing
        Me.uxTax1DescriptionTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxTax1DescriptionTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTax1DescriptionTextBox.Name = "uxTax1DescriptionTextBox"
        Me.ToolTip1.SetToolTip(Me.uxTax1DescriptionTextBox, resources.GetString("uxTax1DescriptionTextBox.ToolTip"))
        '
        'uxApplyButton
        '
        Me.uxApplyButton.AccessibleDescription = Nothing
        Me.uxApplyButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxApplyButton, "uxApplyButton")
        Me.uxApplyButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxApplyButton.BackgroundImage = Nothing
        Me.uxApplyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxApplyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxApplyButton.Name = "uxApplyButton"
        Me.ToolTip1.SetToolTip(Me.uxApplyButton, resources.GetString("uxApplyButton.ToolTip"))
        Me.uxApplyButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        Me.uxCancelButton.AccessibleDescription = Nothing
        Me.uxCancelButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCancelButton.BackgroundImage = Nothing
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.ToolTip1.SetToolTip(Me.uxCancelButton, resources.GetString("uxCancelButton.ToolTip"))
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxOkButton
        '
        Me.uxOkButton.AccessibleDescription = Nothing
        Me.uxOkButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxOkButton.BackgroundImage = Nothing
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOkButton.Name = "uxOkButton"
        Me.ToolTip1.SetToolTip(Me.uxOkButton, resources.GetString("uxOkButton.ToolTip"))
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxTabControl
        '
        Me.uxTabControl.AccessibleDescription = Nothing
        Me.uxTabControl.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTabControl, "uxTabControl")
        Me.uxTabControl.BackgroundImage = Nothing
        Me.uxTabControl.Controls.Add(Me.uxAddressTabPage)
        Me.uxTabControl.Controls.Add(Me.uxDiscountsTabPage)
        Me.uxTabControl.Controls.Add(Me.uxTaxesTabPage)
        Me.uxTabControl.Controls.Add(Me.uxCustomerCommentsTabPage)
        Me.uxTabControl.Name = "uxTabControl"
        Me.uxTabControl.SelectedIndex = 0
        Me.ToolTip1.SetToolTip(Me.uxTabControl, resources.GetString("uxTabControl.ToolTip"))
        '
        'uxAddressTabPage
        '
        Me.uxAddressTabPage.AccessibleDescription = Nothing
        Me.uxAddressTabPage.AccessibleName = Nothing
        resources.ApplyResources(Me.uxAddressTabPage, "uxAddressTabPage")
        Me.uxAddressTabPage.BackgroundImage = Nothing
        Me.uxAddressTabPage.Controls.Add(Me.uxCellPhoneTextBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxCellPhoneLabel)
        Me.uxAddressTabPage.Controls.Add(Me.uxEndCustomerIdTextBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxNameTextBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxContactTextBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxAddressTextBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxCityTextBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxZipTextBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxCountryComboBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxStateComboBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxEmailAddressTextBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxPhoneTextBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxFaxTextBox)
        Me.uxAddressTabPage.Controls.Add(Me.uxEndCustomerIdLabel)
        Me.uxAddressTabPage.Controls.Add(Me.uxEmailAddressLabel)
        Me.uxAddressTabPage.Controls.Add(Me.uxNameLabel)
        Me.uxAddressTabPage.Controls.Add(Me.uxContactLabel)
        Me.uxAddressTabPage.Controls.Add(Me.uxAddressLabel)
        Me.uxAddressTabPage.Controls.Add(Me.uxCityLabel)
        Me.uxAddressTabPage.Controls.Add(Me.uxStateLabel)
        Me.uxAddressTabPage.Controls.Add(Me.uxZipLabel)
        Me.uxAddressTabPage.Controls.Add(Me.uxPhoneLabel)
        Me.uxAddressTabPage.Controls.Add(Me.uxFaxLabel)
        Me.uxAddressTabPage.Controls.Add(Me.uxCountryLabel)
        Me.uxAddressTabPage.Font = Nothing
        Me.uxAddressTabPage.Name = "uxAddressTabPage"
        Me.ToolTip1.SetToolTip(Me.uxAddressTabPage, resources.GetString("uxAddressTabPage.ToolTip"))
        Me.uxAddressTabPage.UseVisualStyleBackColor = True
        '
        'uxCellPhoneLabel
        '
        Me.uxCellPhoneLabel.AccessibleDescription = Nothing
        Me.uxCellPhoneLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCellPhoneLabel, "uxCellPhoneLabel")
        Me.uxCellPhoneLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCellPhoneLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCellPhoneLabel.Name = "uxCellPhoneLabel"
        Me.ToolTip1.SetToolTip(Me.uxCellPhoneLabel, resources.GetString("uxCellPhoneLabel.ToolTip"))
        '
        'uxEndCustomerIdTextBox
        '
        Me.uxEndCustomerIdTextBox.AcceptsReturn = True
        Me.uxEndCustomerIdTextBox.AccessibleDescription = Nothing
        Me.uxEndCustomerIdTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxEndCustomerIdTextBox, "uxEndCustomerIdTextBox")
        Me.uxEndCustomerIdTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxEndCustomerIdTextBox.BackgroundImage = Nothing
        Me.uxEndCustomerIdTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxEndCustomerIdTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxEndCustomerIdTextBox.Name = "uxEndCustomerIdTextBox"
        Me.ToolTip1.SetToolTip(Me.uxEndCustomerIdTextBox, resources.GetString("uxEndCustomerIdTextBox.ToolTip"))
        '
        'uxNameTextBox
        '
        Me.uxNameTextBox.AcceptsReturn = True
        Me.uxNameTextBox.AccessibleDescription = Nothing
        Me.uxNameTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxNameTextBox, "uxNameTextBox")
        Me.uxNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxNameTextBox.BackgroundImage = Nothing
        Me.uxNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxNameTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxNameTextBox.Name = "uxNameTextBox"
        Me.ToolTip1.SetToolTip(Me.uxNameTextBox, resources.GetString("uxNameTextBox.ToolTip"))
        '
        'uxContactTextBox
        '
        Me.uxContactTextBox.AcceptsReturn = True
        Me.uxContactTextBox.AccessibleDescription = Nothing
        Me.uxContactTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxContactTextBox, "uxContactTextBox")
        Me.uxContactTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxContactTextBox.BackgroundImage = Nothing
        Me.uxContactTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxContactTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxContactTextBox.Name = "uxContactTextBox"
        Me.ToolTip1.SetToolTip(Me.uxContactTextBox, resources.GetString("uxContactTextBox.ToolTip"))
        '
        'uxAddressTextBox
        '
        Me.uxAddressTextBox.AcceptsReturn = True
        Me.uxAddressTextBox.AccessibleDescription = Nothing
        Me.uxAddressTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxAddressTextBox, "uxAddressTextBox")
        Me.uxAddressTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxAddressTextBox.BackgroundImage = Nothing
        Me.uxAddressTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxAddressTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxAddressTextBox.Name = "uxAddressTextBox"
        Me.ToolTip1.SetToolTip(Me.uxAddressTextBox, resources.GetString("uxAddressTextBox.ToolTip"))
        '
        'uxCityTextBox
        '
        Me.uxCityTextBox.AcceptsReturn = True
        Me.uxCityTextBox.AccessibleDescription = Nothing
        Me.uxCityTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCityTextBox, "uxCityTextBox")
        Me.uxCityTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCityTextBox.BackgroundImage = Nothing
        Me.uxCityTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxCityTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCityTextBox.Name = "uxCityTextBox"
        Me.ToolTip1.SetToolTip(Me.uxCityTextBox, resources.GetString("uxCityTextBox.ToolTip"))
        '
        'uxZipTextBox
        '
        Me.uxZipTextBox.AcceptsReturn = True
        Me.uxZipTextBox.AccessibleDescription = Nothing
        Me.uxZipTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxZipTextBox, "uxZipTextBox")
        Me.uxZipTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxZipTextBox.BackgroundImage = Nothing
        Me.uxZipTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxZipTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxZipTextBox.Name = "uxZipTextBox"
        Me.ToolTip1.SetToolTip(Me.uxZipTextBox, resources.GetString("uxZipTextBox.ToolTip"))
        '
        'uxCountryComboBox
        '
        Me.uxCountryComboBox.AccessibleDescription = Nothing
        Me.uxCountryComboBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCountryComboBox, "uxCountryComboBox")
        Me.uxCountryComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCountryComboBox.BackgroundImage = Nothing
        Me.uxCountryComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCountryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxCountryComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCountryComboBox.Name = "uxCountryComboBox"
        Me.ToolTip1.SetToolTip(Me.uxCountryComboBox, resources.GetString("uxCountryComboBox.ToolTip"))
        '
        'uxStateComboBox
        '
        Me.uxStateComboBox.AccessibleDescription = Nothing
        Me.uxStateComboBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxStateComboBox, "uxStateComboBox")
        Me.uxStateComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxStateComboBox.BackgroundImage = Nothing
        Me.uxStateComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxStateComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxStateComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxStateComboBox.Name = "uxStateComboBox"
        Me.ToolTip1.SetToolTip(Me.uxStateComboBox, resources.GetString("uxStateComboBox.ToolTip"))
        '
        'uxEndCustomerIdLabel
        '
        Me.uxEndCustomerIdLabel.AccessibleDescription = Nothing
        Me.uxEndCustomerIdLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxEndCustomerIdLabel, "uxEndCustomerIdLabel")
        Me.uxEndCustomerIdLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxEndCustomerIdLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxEndCustomerIdLabel.Name = "uxEndCustomerIdLabel"
        Me.ToolTip1.SetToolTip(Me.uxEndCustomerIdLabel, resources.GetString("uxEndCustomerIdLabel.ToolTip"))
        '
        'uxEmailAddressLabel
        '
        Me.uxEmailAddressLabel.AccessibleDescription = Nothing
        Me.uxEmailAddressLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxEmailAddressLabel, "uxEmailAddressLabel")
        Me.uxEmailAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxEmailAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxEmailAddressLabel.Name = "uxEmailAddressLabel"
        Me.ToolTip1.SetToolTip(Me.uxEmailAddressLabel, resources.GetString("uxEmailAddressLabel.ToolTip"))
        '
        'uxNameLabel
        '
        Me.uxNameLabel.AccessibleDescription = Nothing
        Me.uxNameLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxNameLabel, "uxNameLabel")
        Me.uxNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNameLabel.Name = "uxNameLabel"
        Me.ToolTip1.SetToolTip(Me.uxNameLabel, resources.GetString("uxNameLabel.ToolTip"))
        '
        'uxContactLabel
        '
        Me.uxContactLabel.AccessibleDescription = Nothing
        Me.uxContactLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxContactLabel, "uxContactLabel")
        Me.uxContactLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxContactLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxContactLabel.Name = "uxContactLabel"
        Me.ToolTip1.SetToolTip(Me.uxContactLabel, resources.GetString("uxContactLabel.ToolTip"))
        '
        'uxAddressLabel
        '
        Me.uxAddressLabel.AccessibleDescription = Nothing
        Me.uxAddressLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxAddressLabel, "uxAddressLabel")
        Me.uxAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAddressLabel.Name = "uxAddressLabel"
        Me.ToolTip1.SetToolTip(Me.uxAddressLabel, resources.GetString("uxAddressLabel.ToolTip"))
        '
        'uxCityLabel
        '
        Me.uxCityLabel.AccessibleDescription = Nothing
        Me.uxCityLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCityLabel, "uxCityLabel")
        Me.uxCityLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCityLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCityLabel.Name = "uxCityLabel"
        Me.ToolTip1.SetToolTip(Me.uxCityLabel, resources.GetString("uxCityLabel.ToolTip"))
        '
        'uxStateLabel
        '
        Me.uxStateLabel.AccessibleDescription = Nothing
        Me.uxStateLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxStateLabel, "uxStateLabel")
        Me.uxStateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxStateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxStateLabel.Name = "uxStateLabel"
        Me.ToolTip1.SetToolTip(Me.uxStateLabel, resources.GetString("uxStateLabel.ToolTip"))
        '
        'uxZipLabel
        '
        Me.uxZipLabel.AccessibleDescription = Nothing
        Me.uxZipLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxZipLabel, "uxZipLabel")
        Me.uxZipLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxZipLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxZipLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxZipLabel.Name = "uxZipLabel"
        Me.ToolTip1.SetToolTip(Me.uxZipLabel, resources.GetString("uxZipLabel.ToolTip"))
        '
        'uxPhoneLabel
        '
        Me.uxPhoneLabel.AccessibleDescription = Nothing
        Me.uxPhoneLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxPhoneLabel, "uxPhoneLabel")
        Me.uxPhoneLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPhoneLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPhoneLabel.Name = "uxPhoneLabel"
        Me.ToolTip1.SetToolTip(Me.uxPhoneLabel, resources.GetString("uxPhoneLabel.ToolTip"))
        '
        'uxFaxLabel
        '
        Me.uxFaxLabel.AccessibleDescription = Nothing
        Me.uxFaxLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxFaxLabel, "uxFaxLabel")
        Me.uxFaxLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxFaxLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFaxLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFaxLabel.Name = "uxFaxLabel"
        Me.ToolTip1.SetToolTip(Me.uxFaxLabel, resources.GetString("uxFaxLabel.ToolTip"))
        '
        'uxCountryLabel
        '
        Me.uxCountryLabel.AccessibleDescription = Nothing
        Me.uxCountryLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCountryLabel, "uxCountryLabel")
        Me.uxCountryLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCountryLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCountryLabel.Name = "uxCountryLabel"
        Me.ToolTip1.SetToolTip(Me.uxCountryLabel, resources.GetString("uxCountryLabel.ToolTip"))
        '
        'uxDiscountsTabPage
        '
        Me.uxDiscountsTabPage.AccessibleDescription = Nothing
        Me.uxDiscountsTabPage.AccessibleName = Nothing
        resources.ApplyResources(Me.uxDiscountsTabPage, "uxDiscountsTabPage")
        Me.uxDiscountsTabPage.BackgroundImage = Nothing
        Me.uxDiscountsTabPage.Controls.Add(Me.uxSelectCatalogLabel)
        Me.uxDiscountsTabPage.Controls.Add(Me.uxCatalogTreeView)
        Me.uxDiscountsTabPage.Controls.Add(Me.uxMarkupControl)
        Me.uxDiscountsTabPage.Font = Nothing
        Me.uxDiscountsTabPage.Name = "uxDiscountsTabPage"
        Me.ToolTip1.SetToolTip(Me.uxDiscountsTabPage, resources.GetString("uxDiscountsTabPage.ToolTip"))
        Me.uxDiscountsTabPage.UseVisualStyleBackColor = True
        '
        'uxSelectCatalogLabel
        '
        Me.uxSelectCatalogLabel.AccessibleDescription = Nothing
        Me.uxSelectCatalogLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxSelectCatalogLabel, "uxSelectCatalogLabel")
        Me.uxSelectCatalogLabel.Font = Nothing
        Me.uxSelectCatalogLabel.Name = "uxSelectCatalogLabel"
        Me.ToolTip1.SetToolTip(Me.uxSelectCatalogLabel, resources.GetString("uxSelectCatalogLabel.ToolTip"))
        '
        'uxCatalogTreeView
        '
        Me.uxCatalogTreeView.AccessibleDescription = Nothing
        Me.uxCatalogTreeView.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCatalogTreeView, "uxCatalogTreeView")
        Me.uxCatalogTreeView.BackgroundImage = Nothing
        Me.uxCatalogTreeView.Font = Nothing
        Me.uxCatalogTreeView.HideSelection = False
        Me.uxCatalogTreeView.Name = "uxCatalogTreeView"
        Me.ToolTip1.SetToolTip(Me.uxCatalogTreeView, resources.GetString("uxCatalogTreeView.ToolTip"))
        '
        'uxMarkupControl
        '
        Me.uxMarkupControl.AccessibleDescription = Nothing
        Me.uxMarkupControl.AccessibleName = Nothing
        resources.ApplyResources(Me.uxMarkupControl, "uxMarkupControl")
        Me.uxMarkupControl.BackgroundImage = Nothing
        Me.uxMarkupControl.Font = Nothing
        Me.uxMarkupControl.ManufacturerDiscountStyle = EltaVex.QuickQuote.UserInterface.ManufacturerDiscountStyle.None
        Me.uxMarkupControl.Name = "uxMarkupControl"
        Me.uxMarkupControl.StandardDiscountVisible = False
        Me.ToolTip1.SetToolTip(Me.uxMarkupControl, resources.GetString("uxMarkupControl.ToolTip"))
        '
        'uxTaxesTabPage
        '
        Me.uxTaxesTabPage.AccessibleDescription = Nothing
        Me.uxTaxesTabPage.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTaxesTabPage, "uxTaxesTabPage")
        Me.uxTaxesTabPage.BackgroundImage = Nothing
        Me.uxTaxesTabPage.Controls.Add(Me.uxAccrueTax2toTax1CheckBox)
        Me.uxTaxesTabPage.Controls.Add(Me.uxTax2RateTextBox)
        Me.uxTaxesTabPage.Controls.Add(Me.uxTax1RateTextBox)
        Me.uxTaxesTabPage.Controls.Add(Me.uxTax2DescriptionTextBox)
        Me.uxTaxesTabPage.Controls.Add(Me.uxTax1DescriptionTextBox)
        Me.uxTaxesTabPage.Controls.Add(Me.uxTax1PercentageLabel)
        Me.uxTaxesTabPage.Controls.Add(Me.uxTax2PercentageLabel)
        Me.uxTaxesTabPage.Controls.Add(Me.uxTax2Label)
        Me.uxTaxesTabPage.Controls.Add(Me.uxTax1Label)
        Me.uxTaxesTabPage.Controls.Add(Me.uxTaxRateLabel)
        Me.uxTaxesTabPage.Controls.Add(Me.uxTaxDescriptionLabel)
        Me.uxTaxesTabPage.Font = Nothing
        Me.uxTaxesTabPage.Name = "uxTaxesTabPage"
        Me.ToolTip1.SetToolTip(Me.uxTaxesTabPage, resources.GetString("uxTaxesTabPage.ToolTip"))
        Me.uxTaxesTabPage.UseVisualStyleBackColor = True
        '
        'uxAccrueTax2toTax1CheckBox
        '
        Me.uxAccrueTax2toTax1CheckBox.AccessibleDescription = Nothing
        Me.uxAccrueTax2toTax1CheckBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxAccrueTax2toTax1CheckBox, "uxAccrueTax2toTax1CheckBox")
        Me.uxAccrueTax2toTax1CheckBox.BackColor = System.Drawing.Color.Transparent
        Me.uxAccrueTax2toTax1CheckBox.BackgroundImage = Nothing
        Me.uxAccrueTax2toTax1CheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAccrueTax2toTax1CheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAccrueTax2toTax1CheckBox.Name = "uxAccrueTax2toTax1CheckBox"
        Me.ToolTip1.SetToolTip(Me.uxAccrueTax2toTax1CheckBox, resources.GetString("uxAccrueTax2toTax1CheckBox.ToolTip"))
        Me.uxAccrueTax2toTax1CheckBox.UseVisualStyleBackColor = False
        '
        'uxTax1PercentageLabel
        '
        Me.uxTax1PercentageLabel.AccessibleDescription = Nothing
        Me.uxTax1PercentageLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTax1PercentageLabel, "uxTax1PercentageLabel")
        Me.uxTax1PercentageLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTax1PercentageLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTax1PercentageLabel.Name = "uxTax1PercentageLabel"
        Me.ToolTip1.SetToolTip(Me.uxTax1PercentageLabel, resources.GetString("uxTax1PercentageLabel.ToolTip"))
        '
        'uxTax2PercentageLabel
        '
        Me.uxTax2PercentageLabel.AccessibleDescription = Nothing
        Me.uxTax2PercentageLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTax2PercentageLabel, "uxTax2PercentageLabel")
        Me.uxTax2PercentageLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTax2PercentageLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTax2PercentageLabel.Name = "uxTax2PercentageLabel"
        Me.ToolTip1.SetToolTip(Me.uxTax2PercentageLabel, resources.GetString("uxTax2PercentageLabel.ToolTip"))
        '
        'uxTax2Label
        '
        Me.uxTax2Label.AccessibleDescription = Nothing
        Me.uxTax2Label.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTax2Label, "uxTax2Label")
        Me.uxTax2Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTax2Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTax2Label.Name = "uxTax2Label"
        Me.ToolTip1.SetToolTip(Me.uxTax2Label, resources.GetString("uxTax2Label.ToolTip"))
        '
        'uxTax1Label
        '
        Me.uxTax1Label.AccessibleDescription = Nothing
        Me.uxTax1Label.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTax1Label, "uxTax1Label")
        Me.uxTax1Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTax1Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTax1Label.Name = "uxTax1Label"
        Me.ToolTip1.SetToolTip(Me.uxTax1Label, resources.GetString("uxTax1Label.ToolTip"))
        '
        'uxTaxRateLabel
        '
        Me.uxTaxRateLabel.AccessibleDescription = Nothing
        Me.uxTaxRateLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTaxRateLabel, "uxTaxRateLabel")
        Me.uxTaxRateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTaxRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxRateLabel.Name = "uxTaxRateLabel"
        Me.ToolTip1.SetToolTip(Me.uxTaxRateLabel, resources.GetString("uxTaxRateLabel.ToolTip"))
        '
        'uxTaxDescriptionLabel
        '
        Me.uxTaxDescriptionLabel.AccessibleDescription = Nothing
        Me.uxTaxDescriptionLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTaxDescriptionLabel, "uxTaxDescriptionLabel")
        Me.uxTaxDescriptionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTaxDescriptionLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxDescriptionLabel.Name = "uxTaxDescriptionLabel"
        Me.ToolTip1.SetToolTip(Me.uxTaxDescriptionLabel, resources.GetString("uxTaxDescriptionLabel.ToolTip"))
        '
        'uxCustomerCommentsTabPage
        '
        Me.uxCustomerCommentsTabPage.AccessibleDescription = Nothing
        Me.uxCustomerCommentsTabPage.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCustomerCommentsTabPage, "uxCustomerCommentsTabPage")
        Me.uxCustomerCommentsTabPage.BackgroundImage = Nothing
        Me.uxCustomerCommentsTabPage.Controls.Add(Me.uxCustomerCommentsLabel)
        Me.uxCustomerCommentsTabPage.Controls.Add(Me.uxCustomerFooterTextBox)
        Me.uxCustomerCommentsTabPage.Font = Nothing
        Me.uxCustomerCommentsTabPage.Name = "uxCustomerCommentsTabPage"
        Me.ToolTip1.SetToolTip(Me.uxCustomerCommentsTabPage, resources.GetString("uxCustomerCommentsTabPage.ToolTip"))
        Me.uxCustomerCommentsTabPage.UseVisualStyleBackColor = True
        '
        'uxCustomerCommentsLabel
        '
        Me.uxCustomerCommentsLabel.AccessibleDescription = Nothing
        Me.uxCustomerCommentsLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCustomerCommentsLabel, "uxCustomerCommentsLabel")
        Me.uxCustomerCommentsLabel.Font = Nothing
        Me.uxCustomerCommentsLabel.Name = "uxCustomerCommentsLabel"
        Me.ToolTip1.SetToolTip(Me.uxCustomerCommentsLabel, resources.GetString("uxCustomerCommentsLabel.ToolTip"))
        '
        'uxCustomerFooterTextBox
        '
        Me.uxCustomerFooterTextBox.AccessibleDescription = Nothing
        Me.uxCustomerFooterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCustomerFooterTextBox, "uxCustomerFooterTextBox")
        Me.uxCustomerFooterTextBox.BackgroundImage = Nothing
        Me.uxCustomerFooterTextBox.Font = Nothing
        Me.uxCustomerFooterTextBox.Name = "uxCustomerFooterTextBox"
        Me.ToolTip1.SetToolTip(Me.uxCustomerFooterTextBox, resources.GetString("uxCustomerFooterTextBox.ToolTip"))
        '
        'FCustomerEdit
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxTabControl)
        Me.Controls.Add(Me.uxApplyButton)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FCustomerEdit"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.uxTabControl.ResumeLayout(False)
        Me.uxAddressTabPage.ResumeLayout(False)
        Me.uxAddressTabPage.PerformLayout()
        Me.uxDiscountsTabPage.ResumeLayout(False)
        Me.uxDiscountsTabPage.PerformLayout()
        Me.uxTaxesTabPage.ResumeLayout(False)
        Me.uxTaxesTabPage.PerformLayout()
        Me.uxCustomerCommentsTabPage.ResumeLayout(False)
        Me.uxCustomerCommentsTabPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxTabControl As System.Windows.Forms.TabControl
    Private WithEvents uxAddressTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxEndCustomerIdTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxNameTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxContactTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxAddressTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCityTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxZipTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCountryComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxStateComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxEmailAddressTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxPhoneTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxFaxTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxEndCustomerIdLabel As System.Windows.Forms.Label
    Private WithEvents uxEmailAddressLabel As System.Windows.Forms.Label
    Private WithEvents uxNameLabel As System.Windows.Forms.Label
    Private WithEvents uxContactLabel As System.Windows.Forms.Label
    Private WithEvents uxAddressLabel As System.Windows.Forms.Label
    Private WithEvents uxCityLabel As System.Windows.Forms.Label
    Private WithEvents uxStateLabel As System.Windows.Forms.Label
    Private WithEvents uxZipLabel As System.Windows.Forms.Label
    Private WithEvents uxPhoneLabel As System.Windows.Forms.Label
    Private WithEvents uxFaxLabel As System.Windows.Forms.Label
    Private WithEvents uxCountryLabel As System.Windows.Forms.Label
    Private WithEvents uxTaxesTabPage As System.Windows.Forms.TabPage
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxApplyButton As System.Windows.Forms.Button
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxCellPhoneTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCellPhoneLabel As System.Windows.Forms.Label
    Private WithEvents uxDiscountsTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxMarkupControl As EltaVex.QuickQuote.UserInterface.MarkupControl
    Private WithEvents uxSelectCatalogLabel As System.Windows.Forms.Label
    Private WithEvents uxCatalogTreeView As System.Windows.Forms.TreeView
    Private WithEvents uxAccrueTax2toTax1CheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxTax2RateTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTax1RateTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTax2DescriptionTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTax1DescriptionTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTax1PercentageLabel As System.Windows.Forms.Label
    Private WithEvents uxTax2PercentageLabel As System.Windows.Forms.Label
    Private WithEvents uxTax2Label As System.Windows.Forms.Label
    Private WithEvents uxTax1Label As System.Windows.Forms.Label
    Private WithEvents uxTaxRateLabel As System.Windows.Forms.Label
    Private WithEvents uxTaxDescriptionLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomerCommentsTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxCustomerCommentsLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomerFooterTextBox As System.Windows.Forms.TextBox
End Class
