Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ROETransferOptionsPanel
    Inherits FOptionsUserControlBase

    'UserControl overrides dispose to clean up the component list.
    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ROETransferOptionsPanel))
        Me.uxROETransferPanel = New System.Windows.Forms.Panel()
        Me.uxProxyButtonTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxProxySettingsUseIeProxyRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxProxySettingsCustomProxyRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxProxyTypeLabel = New System.Windows.Forms.Label()
        Me.uxProxyServerLabel = New System.Windows.Forms.Label()
        Me.uxProxyTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxProxyServerTextBox = New System.Windows.Forms.TextBox()
        Me.uxProxyServerPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxProxySettingsNoProxyRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxCustomExportLabel = New System.Windows.Forms.Label()
        Me.uxEmailAddressInfoPanel = New System.Windows.Forms.Panel()
        Me.uxEmailAddressInfoLabel = New System.Windows.Forms.Label()
        Me.uxRoeEmailAddressTextBox = New System.Windows.Forms.TextBox()
        Me.uxRoeEmailAddressLabel = New System.Windows.Forms.Label()
        Me.uxProxyInfoPanel = New System.Windows.Forms.Panel()
        Me.uxProxyInfoLabel = New System.Windows.Forms.Label()
        Me.uxUseCustomExportMethodCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxConfigureCustomExportButton = New System.Windows.Forms.Button()
        Me.uxCustomExportMethodComboBox = New System.Windows.Forms.ComboBox()
        Me.uxSiteInformationPanel = New System.Windows.Forms.Panel()
        Me.uxSiteIdInfoLabel = New System.Windows.Forms.Label()
        Me.uxConvertToOrderEnabledCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxRoeCompanyNameTextBox = New System.Windows.Forms.TextBox()
        Me.uxRoeCityTextBox = New System.Windows.Forms.TextBox()
        Me.uxRoeStateTextBox = New System.Windows.Forms.TextBox()
        Me.uxRoeZipTextBox = New System.Windows.Forms.TextBox()
        Me.uxRoeAddressTextBox = New System.Windows.Forms.TextBox()
        Me.uxRoePhoneMaskedTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.uxSiteIdTextBox = New System.Windows.Forms.TextBox()
        Me.uxCustomExportLineLabel = New System.Windows.Forms.Label()
        Me.uxCustomExportPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxConvertToOrderLineLabel = New System.Windows.Forms.Label()
        Me.uxConvertToOrderLabel = New System.Windows.Forms.Label()
        Me.uxRoeProxyLineLabel = New System.Windows.Forms.Label()
        Me.uxRoeProxyLabel = New System.Windows.Forms.Label()
        Me.uxSiteInformationLabel = New System.Windows.Forms.Label()
        Me.uxSiteInformationLineLabel = New System.Windows.Forms.Label()
        Me.uxAddressInformationLabel = New System.Windows.Forms.Label()
        Me.uxAddressInformationLineLabel = New System.Windows.Forms.Label()
        Me.uxRoeCompanyNameLabel = New System.Windows.Forms.Label()
        Me.uxRoeAddressLabel = New System.Windows.Forms.Label()
        Me.uxRoeCityLabel = New System.Windows.Forms.Label()
        Me.uxRoeStateLabel = New System.Windows.Forms.Label()
        Me.uxRoeZipLabel = New System.Windows.Forms.Label()
        Me.uxRoePhoneLabel = New System.Windows.Forms.Label()
        Me.uxSiteIdLabel = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ilsOptions = New System.Windows.Forms.ImageList(Me.components)
        Me.uxROETransferPanel.SuspendLayout()
        Me.uxProxyButtonTableLayoutPanel.SuspendLayout()
        CType(Me.uxProxyServerPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uxEmailAddressInfoPanel.SuspendLayout()
        Me.uxProxyInfoPanel.SuspendLayout()
        Me.uxSiteInformationPanel.SuspendLayout()
        CType(Me.uxCustomExportPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxROETransferPanel
        '
        resources.ApplyResources(Me.uxROETransferPanel, "uxROETransferPanel")
        Me.uxROETransferPanel.Controls.Add(Me.uxProxyButtonTableLayoutPanel)
        Me.uxROETransferPanel.Controls.Add(Me.uxCustomExportLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxEmailAddressInfoPanel)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeEmailAddressTextBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeEmailAddressLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxProxyInfoPanel)
        Me.uxROETransferPanel.Controls.Add(Me.uxUseCustomExportMethodCheckBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxConfigureCustomExportButton)
        Me.uxROETransferPanel.Controls.Add(Me.uxCustomExportMethodComboBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxSiteInformationPanel)
        Me.uxROETransferPanel.Controls.Add(Me.uxConvertToOrderEnabledCheckBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeCompanyNameTextBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeCityTextBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeStateTextBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeZipTextBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeAddressTextBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoePhoneMaskedTextBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxSiteIdTextBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxCustomExportLineLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxCustomExportPictureBox)
        Me.uxROETransferPanel.Controls.Add(Me.uxConvertToOrderLineLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxConvertToOrderLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeProxyLineLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeProxyLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxSiteInformationLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxSiteInformationLineLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxAddressInformationLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxAddressInformationLineLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeCompanyNameLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeAddressLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeCityLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeStateLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoeZipLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxRoePhoneLabel)
        Me.uxROETransferPanel.Controls.Add(Me.uxSiteIdLabel)
        Me.uxROETransferPanel.Name = "uxROETransferPanel"
        Me.ToolTip1.SetToolTip(Me.uxROETransferPanel, resources.GetString("uxROETransferPanel.ToolTip"))
        '
        'uxProxyButtonTableLayoutPanel
        '
        resources.ApplyResources(Me.uxProxyButtonTableLayoutPanel, "uxProxyButtonTableLayoutPanel")
        Me.uxProxyButtonTableLayoutPanel.Controls.Add(Me.uxProxySettingsUseIeProxyRadioButton, 0, 1)
        Me.uxProxyButtonTableLayoutPanel.Controls.Add(Me.uxProxySettingsCustomProxyRadioButton, 0, 2)
        Me.uxProxyButtonTableLayoutPanel.Controls.Add(Me.uxProxyTypeLabel, 0, 3)
        Me.uxProxyButtonTableLayoutPanel.Controls.Add(Me.uxProxyServerLabel, 0, 4)
        Me.uxProxyButtonTableLayoutPanel.Controls.Add(Me.uxProxyTypeComboBox, 1, 3)
        Me.uxProxyButtonTableLayoutPanel.Controls.Add(Me.uxProxyServerTextBox, 1, 4)
        Me.uxProxyButtonTableLayoutPanel.Controls.Add(Me.uxProxyServerPictureBox, 2, 4)
        Me.uxProxyButtonTableLayoutPanel.Controls.Add(Me.uxProxySettingsNoProxyRadioButton, 0, 0)
        Me.uxProxyButtonTableLayoutPanel.Name = "uxProxyButtonTableLayoutPanel"
        Me.ToolTip1.SetToolTip(Me.uxProxyButtonTableLayoutPanel, resources.GetString("uxProxyButtonTableLayoutPanel.ToolTip"))
        '
        'uxProxySettingsUseIeProxyRadioButton
        '
        resources.ApplyResources(Me.uxProxySettingsUseIeProxyRadioButton, "uxProxySettingsUseIeProxyRadioButton")
        Me.uxProxyButtonTableLayoutPanel.SetColumnSpan(Me.uxProxySettingsUseIeProxyRadioButton, 3)
        Me.uxProxySettingsUseIeProxyRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProxySettingsUseIeProxyRadioButton.Name = "uxProxySettingsUseIeProxyRadioButton"
        Me.uxProxySettingsUseIeProxyRadioButton.TabStop = True
        Me.ToolTip1.SetToolTip(Me.uxProxySettingsUseIeProxyRadioButton, resources.GetString("uxProxySettingsUseIeProxyRadioButton.ToolTip"))
        Me.uxProxySettingsUseIeProxyRadioButton.UseVisualStyleBackColor = False
        '
        'uxProxySettingsCustomProxyRadioButton
        '
        resources.ApplyResources(Me.uxProxySettingsCustomProxyRadioButton, "uxProxySettingsCustomProxyRadioButton")
        Me.uxProxyButtonTableLayoutPanel.SetColumnSpan(Me.uxProxySettingsCustomProxyRadioButton, 3)
        Me.uxProxySettingsCustomProxyRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProxySettingsCustomProxyRadioButton.Name = "uxProxySettingsCustomProxyRadioButton"
        Me.uxProxySettingsCustomProxyRadioButton.TabStop = True
        Me.ToolTip1.SetToolTip(Me.uxProxySettingsCustomProxyRadioButton, resources.GetString("uxProxySettingsCustomProxyRadioButton.ToolTip"))
        Me.uxProxySettingsCustomProxyRadioButton.UseVisualStyleBackColor = False
        '
        'uxProxyTypeLabel
        '
        resources.ApplyResources(Me.uxProxyTypeLabel, "uxProxyTypeLabel")
        Me.uxProxyTypeLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProxyTypeLabel.Name = "uxProxyTypeLabel"
        Me.ToolTip1.SetToolTip(Me.uxProxyTypeLabel, resources.GetString("uxProxyTypeLabel.ToolTip"))
        '
        'uxProxyServerLabel
        '
        resources.ApplyResources(Me.uxProxyServerLabel, "uxProxyServerLabel")
        Me.uxProxyServerLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProxyServerLabel.Name = "uxProxyServerLabel"
        Me.ToolTip1.SetToolTip(Me.uxProxyServerLabel, resources.GetString("uxProxyServerLabel.ToolTip"))
        '
        'uxProxyTypeComboBox
        '
        resources.ApplyResources(Me.uxProxyTypeComboBox, "uxProxyTypeComboBox")
        Me.uxProxyTypeComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProxyTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxProxyTypeComboBox.Items.AddRange(New Object() {resources.GetString("uxProxyTypeComboBox.Items"), resources.GetString("uxProxyTypeComboBox.Items1")})
        Me.uxProxyTypeComboBox.Name = "uxProxyTypeComboBox"
        Me.uxProxyTypeComboBox.Sorted = True
        Me.ToolTip1.SetToolTip(Me.uxProxyTypeComboBox, resources.GetString("uxProxyTypeComboBox.ToolTip"))
        '
        'uxProxyServerTextBox
        '
        Me.uxProxyServerTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxProxyServerTextBox, "uxProxyServerTextBox")
        Me.uxProxyServerTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxProxyServerTextBox.Name = "uxProxyServerTextBox"
        Me.ToolTip1.SetToolTip(Me.uxProxyServerTextBox, resources.GetString("uxProxyServerTextBox.ToolTip"))
        '
        'uxProxyServerPictureBox
        '
        resources.ApplyResources(Me.uxProxyServerPictureBox, "uxProxyServerPictureBox")
        Me.uxProxyServerPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProxyServerPictureBox.Name = "uxProxyServerPictureBox"
        Me.uxProxyServerPictureBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.uxProxyServerPictureBox, resources.GetString("uxProxyServerPictureBox.ToolTip"))
        '
        'uxProxySettingsNoProxyRadioButton
        '
        resources.ApplyResources(Me.uxProxySettingsNoProxyRadioButton, "uxProxySettingsNoProxyRadioButton")
        Me.uxProxySettingsNoProxyRadioButton.Checked = True
        Me.uxProxyButtonTableLayoutPanel.SetColumnSpan(Me.uxProxySettingsNoProxyRadioButton, 3)
        Me.uxProxySettingsNoProxyRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProxySettingsNoProxyRadioButton.Name = "uxProxySettingsNoProxyRadioButton"
        Me.uxProxySettingsNoProxyRadioButton.TabStop = True
        Me.ToolTip1.SetToolTip(Me.uxProxySettingsNoProxyRadioButton, resources.GetString("uxProxySettingsNoProxyRadioButton.ToolTip"))
        Me.uxProxySettingsNoProxyRadioButton.UseVisualStyleBackColor = False
        '
        'uxCustomExportLabel
        '
        resources.ApplyResources(Me.uxCustomExportLabel, "uxCustomExportLabel")
        Me.uxCustomExportLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCustomExportLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCustomExportLabel.Name = "uxCustomExportLabel"
        Me.ToolTip1.SetToolTip(Me.uxCustomExportLabel, resources.GetString("uxCustomExportLabel.ToolTip"))
        '
        'uxEmailAddressInfoPanel
        '
        resources.ApplyResources(Me.uxEmailAddressInfoPanel, "uxEmailAddressInfoPanel")
        Me.uxEmailAddressInfoPanel.Controls.Add(Me.uxEmailAddressInfoLabel)
        Me.uxEmailAddressInfoPanel.Name = "uxEmailAddressInfoPanel"
        Me.ToolTip1.SetToolTip(Me.uxEmailAddressInfoPanel, resources.GetString("uxEmailAddressInfoPanel.ToolTip"))
        '
        'uxEmailAddressInfoLabel
        '
        resources.ApplyResources(Me.uxEmailAddressInfoLabel, "uxEmailAddressInfoLabel")
        Me.uxEmailAddressInfoLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxEmailAddressInfoLabel.Name = "uxEmailAddressInfoLabel"
        Me.ToolTip1.SetToolTip(Me.uxEmailAddressInfoLabel, resources.GetString("uxEmailAddressInfoLabel.ToolTip"))
        '
        'uxRoeEmailAddressTextBox
        '
        resources.ApplyResources(Me.uxRoeEmailAddressTextBox, "uxRoeEmailAddressTextBox")
        Me.uxRoeEmailAddressTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxRoeEmailAddressTextBox.Name = "uxRoeEmailAddressTextBox"
        Me.ToolTip1.SetToolTip(Me.uxRoeEmailAddressTextBox, resources.GetString("uxRoeEmailAddressTextBox.ToolTip"))
        '
        'uxRoeEmailAddressLabel
        '
        resources.ApplyResources(Me.uxRoeEmailAddressLabel, "uxRoeEmailAddressLabel")
        Me.uxRoeEmailAddressLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxRoeEmailAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRoeEmailAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxRoeEmailAddressLabel.Name = "uxRoeEmailAddressLabel"
        Me.ToolTip1.SetToolTip(Me.uxRoeEmailAddressLabel, resources.GetString("uxRoeEmailAddressLabel.ToolTip"))
        '
        'uxProxyInfoPanel
        '
        resources.ApplyResources(Me.uxProxyInfoPanel, "uxProxyInfoPanel")
        Me.uxProxyInfoPanel.Controls.Add(Me.uxProxyInfoLabel)
        Me.uxProxyInfoPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxProxyInfoPanel.Name = "uxProxyInfoPanel"
        Me.ToolTip1.SetToolTip(Me.uxProxyInfoPanel, resources.GetString("uxProxyInfoPanel.ToolTip"))
        '
        'uxProxyInfoLabel
        '
        resources.ApplyResources(Me.uxProxyInfoLabel, "uxProxyInfoLabel")
        Me.uxProxyInfoLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxProxyInfoLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProxyInfoLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxProxyInfoLabel.Name = "uxProxyInfoLabel"
        Me.ToolTip1.SetToolTip(Me.uxProxyInfoLabel, resources.GetString("uxProxyInfoLabel.ToolTip"))
        '
        'uxUseCustomExportMethodCheckBox
        '
        resources.ApplyResources(Me.uxUseCustomExportMethodCheckBox, "uxUseCustomExportMethodCheckBox")
        Me.uxUseCustomExportMethodCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxUseCustomExportMethodCheckBox.Name = "uxUseCustomExportMethodCheckBox"
        Me.ToolTip1.SetToolTip(Me.uxUseCustomExportMethodCheckBox, resources.GetString("uxUseCustomExportMethodCheckBox.ToolTip"))
        Me.uxUseCustomExportMethodCheckBox.UseVisualStyleBackColor = False
        '
        'uxConfigureCustomExportButton
        '
        resources.ApplyResources(Me.uxConfigureCustomExportButton, "uxConfigureCustomExportButton")
        Me.uxConfigureCustomExportButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxConfigureCustomExportButton.Name = "uxConfigureCustomExportButton"
        Me.ToolTip1.SetToolTip(Me.uxConfigureCustomExportButton, resources.GetString("uxConfigureCustomExportButton.ToolTip"))
        Me.uxConfigureCustomExportButton.UseVisualStyleBackColor = True
        '
        'uxCustomExportMethodComboBox
        '
        resources.ApplyResources(Me.uxCustomExportMethodComboBox, "uxCustomExportMethodComboBox")
        Me.uxCustomExportMethodComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCustomExportMethodComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxCustomExportMethodComboBox.Name = "uxCustomExportMethodComboBox"
        Me.ToolTip1.SetToolTip(Me.uxCustomExportMethodComboBox, resources.GetString("uxCustomExportMethodComboBox.ToolTip"))
        '
        'uxSiteInformationPanel
        '
        resources.ApplyResources(Me.uxSiteInformationPanel, "uxSiteInformationPanel")
        Me.uxSiteInformationPanel.Controls.Add(Me.uxSiteIdInfoLabel)
        Me.uxSiteInformationPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSiteInformationPanel.Name = "uxSiteInformationPanel"
        Me.ToolTip1.SetToolTip(Me.uxSiteInformationPanel, resources.GetString("uxSiteInformationPanel.ToolTip"))
        '
        'uxSiteIdInfoLabel
        '
        resources.ApplyResources(Me.uxSiteIdInfoLabel, "uxSiteIdInfoLabel")
        Me.uxSiteIdInfoLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSiteIdInfoLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSiteIdInfoLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxSiteIdInfoLabel.Name = "uxSiteIdInfoLabel"
        Me.ToolTip1.SetToolTip(Me.uxSiteIdInfoLabel, resources.GetString("uxSiteIdInfoLabel.ToolTip"))
        '
        'uxConvertToOrderEnabledCheckBox
        '
        resources.ApplyResources(Me.uxConvertToOrderEnabledCheckBox, "uxConvertToOrderEnabledCheckBox")
        Me.uxConvertToOrderEnabledCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxConvertToOrderEnabledCheckBox.Name = "uxConvertToOrderEnabledCheckBox"
        Me.ToolTip1.SetToolTip(Me.uxConvertToOrderEnabledCheckBox, resources.GetString("uxConvertToOrderEnabledCheckBox.ToolTip"))
        Me.uxConvertToOrderEnabledCheckBox.UseVisualStyleBackColor = True
        '
        'uxRoeCompanyNameTextBox
        '
        resources.ApplyResources(Me.uxRoeCompanyNameTextBox, "uxRoeCompanyNameTextBox")
        Me.uxRoeCompanyNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxRoeCompanyNameTextBox.Name = "uxRoeCompanyNameTextBox"
        Me.ToolTip1.SetToolTip(Me.uxRoeCompanyNameTextBox, resources.GetString("uxRoeCompanyNameTextBox.ToolTip"))
        '
        'uxRoeCityTextBox
        '
        resources.ApplyResources(Me.uxRoeCityTextBox, "uxRoeCityTextBox")
        Me.uxRoeCityTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxRoeCityTextBox.Name = "uxRoeCityTextBox"
        Me.ToolTip1.SetToolTip(Me.uxRoeCityTextBox, resources.GetString("uxRoeCityTextBox.ToolTip"))
        '
        'uxRoeStateTextBox
        '
        resources.ApplyResources(Me.uxRoeStateTextBox, "uxRoeStateTextBox")
        Me.uxRoeStateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxRoeStateTextBox.Name = "uxRoeStateTextBox"
        Me.ToolTip1.SetToolTip(Me.uxRoeStateTextBox, resources.GetString("uxRoeStateTextBox.ToolTip"))
        '
        'uxRoeZipTextBox
        '
        resources.ApplyResources(Me.uxRoeZipTextBox, "uxRoeZipTextBox")
        Me.uxRoeZipTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxRoeZipTextBox.Name = "uxRoeZipTextBox"
        Me.ToolTip1.SetToolTip(Me.uxRoeZipTextBox, resources.GetString("uxRoeZipTextBox.ToolTip"))
        '
        'uxRoeAddressTextBox
        '
        resources.ApplyResources(Me.uxRoeAddressTextBox, "uxRoeAddressTextBox")
        Me.uxRoeAddressTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxRoeAddressTextBox.Name = "uxRoeAddressTextBox"
        Me.ToolTip1.SetToolTip(Me.uxRoeAddressTextBox, resources.GetString("uxRoeAddressTextBox.ToolTip"))
        '
        'uxRoePhoneMaskedTextBox
        '
        resources.ApplyResources(Me.uxRoePhoneMaskedTextBox, "uxRoePhoneMaskedTextBox")
        Me.uxRoePhoneMaskedTextBox.AllowPromptAsInput = False
        Me.uxRoePhoneMaskedTextBox.Name = "uxRoePhoneMaskedTextBox"
        Me.uxRoePhoneMaskedTextBox.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.ToolTip1.SetToolTip(Me.uxRoePhoneMaskedTextBox, resources.GetString("uxRoePhoneMaskedTextBox.ToolTip"))
        '
        'uxSiteIdTextBox
        '
        Me.uxSiteIdTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxSiteIdTextBox, "uxSiteIdTextBox")
        Me.uxSiteIdTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxSiteIdTextBox.Name = "uxSiteIdTextBox"
        Me.ToolTip1.SetToolTip(Me.uxSiteIdTextBox, resources.GetString("uxSiteIdTextBox.ToolTip"))
        '
        'uxCustomExportLineLabel
        '
        resources.ApplyResources(Me.uxCustomExportLineLabel, "uxCustomExportLineLabel")
        Me.uxCustomExportLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxCustomExportLineLabel.Name = "uxCustomExportLineLabel"
        Me.ToolTip1.SetToolTip(Me.uxCustomExportLineLabel, resources.GetString("uxCustomExportLineLabel.ToolTip"))
        '
        'uxCustomExportPictureBox
        '
        resources.ApplyResources(Me.uxCustomExportPictureBox, "uxCustomExportPictureBox")
        Me.uxCustomExportPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCustomExportPictureBox.Name = "uxCustomExportPictureBox"
        Me.uxCustomExportPictureBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.uxCustomExportPictureBox, resources.GetString("uxCustomExportPictureBox.ToolTip"))
        '
        'uxConvertToOrderLineLabel
        '
        resources.ApplyResources(Me.uxConvertToOrderLineLabel, "uxConvertToOrderLineLabel")
        Me.uxConvertToOrderLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxConvertToOrderLineLabel.Name = "uxConvertToOrderLineLabel"
        Me.ToolTip1.SetToolTip(Me.uxConvertToOrderLineLabel, resources.GetString("uxConvertToOrderLineLabel.ToolTip"))
        '
        'uxConvertToOrderLabel
        '
        resources.ApplyResources(Me.uxConvertToOrderLabel, "uxConvertToOrderLabel")
        Me.uxConvertToOrderLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxConvertToOrderLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxConvertToOrderLabel.Name = "uxConvertToOrderLabel"
        Me.ToolTip1.SetToolTip(Me.uxConvertToOrderLabel, resources.GetString("uxConvertToOrderLabel.ToolTip"))
        '
        'uxRoeProxyLineLabel
        '
        resources.ApplyResources(Me.uxRoeProxyLineLabel, "uxRoeProxyLineLabel")
        Me.uxRoeProxyLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxRoeProxyLineLabel.Name = "uxRoeProxyLineLabel"
        Me.ToolTip1.SetToolTip(Me.uxRoeProxyLineLabel, resources.GetString("uxRoeProxyLineLabel.ToolTip"))
        '
        'uxRoeProxyLabel
        '
        resources.ApplyResources(Me.uxRoeProxyLabel, "uxRoeProxyLabel")
        Me.uxRoeProxyLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxRoeProxyLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRoeProxyLabel.Name = "uxRoeProxyLabel"
        Me.uxRoeProxyLabel.Tag = """0"""
        Me.ToolTip1.SetToolTip(Me.uxRoeProxyLabel, resources.GetString("uxRoeProxyLabel.ToolTip"))
        '
        'uxSiteInformationLabel
        '
        resources.ApplyResources(Me.uxSiteInformationLabel, "uxSiteInformationLabel")
        Me.uxSiteInformationLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSiteInformationLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSiteInformationLabel.Name = "uxSiteInformationLabel"
        Me.ToolTip1.SetToolTip(Me.uxSiteInformationLabel, resources.GetString("uxSiteInformationLabel.ToolTip"))
        '
        'uxSiteInformationLineLabel
        '
        resources.ApplyResources(Me.uxSiteInformationLineLabel, "uxSiteInformationLineLabel")
        Me.uxSiteInformationLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxSiteInformationLineLabel.Name = "uxSiteInformationLineLabel"
        Me.ToolTip1.SetToolTip(Me.uxSiteInformationLineLabel, resources.GetString("uxSiteInformationLineLabel.ToolTip"))
        '
        'uxAddressInformationLabel
        '
        resources.ApplyResources(Me.uxAddressInformationLabel, "uxAddressInformationLabel")
        Me.uxAddressInformationLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxAddressInformationLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAddressInformationLabel.Name = "uxAddressInformationLabel"
        Me.ToolTip1.SetToolTip(Me.uxAddressInformationLabel, resources.GetString("uxAddressInformationLabel.ToolTip"))
        '
        'uxAddressInformationLineLabel
        '
        resources.ApplyResources(Me.uxAddressInformationLineLabel, "uxAddressInformationLineLabel")
        Me.uxAddressInformationLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxAddressInformationLineLabel.Name = "uxAddressInformationLineLabel"
        Me.ToolTip1.SetToolTip(Me.uxAddressInformationLineLabel, resources.GetString("uxAddressInformationLineLabel.ToolTip"))
        '
        'uxRoeCompanyNameLabel
        '
        resources.ApplyResources(Me.uxRoeCompanyNameLabel, "uxRoeCompanyNameLabel")
        Me.uxRoeCompanyNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxRoeCompanyNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRoeCompanyNameLabel.Name = "uxRoeCompanyNameLabel"
        Me.ToolTip1.SetToolTip(Me.uxRoeCompanyNameLabel, resources.GetString("uxRoeCompanyNameLabel.ToolTip"))
        '
        'uxRoeAddressLabel
        '
        resources.ApplyResources(Me.uxRoeAddressLabel, "uxRoeAddressLabel")
        Me.uxRoeAddressLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxRoeAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRoeAddressLabel.Name = "uxRoeAddressLabel"
        Me.ToolTip1.SetToolTip(Me.uxRoeAddressLabel, resources.GetString("uxRoeAddressLabel.ToolTip"))
        '
        'uxRoeCityLabel
        '
        resources.ApplyResources(Me.uxRoeCityLabel, "uxRoeCityLabel")
        Me.uxRoeCityLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxRoeCityLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRoeCityLabel.Name = "uxRoeCityLabel"
        Me.ToolTip1.SetToolTip(Me.uxRoeCityLabel, resources.GetString("uxRoeCityLabel.ToolTip"))
        '
        'uxRoeStateLabel
        '
        resources.ApplyResources(Me.uxRoeStateLabel, "uxRoeStateLabel")
        Me.uxRoeStateLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxRoeStateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRoeStateLabel.Name = "uxRoeStateLabel"
        Me.ToolTip1.SetToolTip(Me.uxRoeStateLabel, resources.GetString("uxRoeStateLabel.ToolTip"))
        '
        'uxRoeZipLabel
        '
        resources.ApplyResources(Me.uxRoeZipLabel, "uxRoeZipLabel")
        Me.uxRoeZipLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxRoeZipLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRoeZipLabel.Name = "uxRoeZipLabel"
        Me.ToolTip1.SetToolTip(Me.uxRoeZipLabel, resources.GetString("uxRoeZipLabel.ToolTip"))
        '
        'uxRoePhoneLabel
        '
        resources.ApplyResources(Me.uxRoePhoneLabel, "uxRoePhoneLabel")
        Me.uxRoePhoneLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxRoePhoneLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRoePhoneLabel.Name = "uxRoePhoneLabel"
        Me.ToolTip1.SetToolTip(Me.uxRoePhoneLabel, resources.GetString("uxRoePhoneLabel.ToolTip"))
        '
        'uxSiteIdLabel
        '
        resources.ApplyResources(Me.uxSiteIdLabel, "uxSiteIdLabel")
        Me.uxSiteIdLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSiteIdLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSiteIdLabel.Name = "uxSiteIdLabel"
        Me.ToolTip1.SetToolTip(Me.uxSiteIdLabel, resources.GetString("uxSiteIdLabel.ToolTip"))
        '
        'ilsOptions
        '
        Me.ilsOptions.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ilsOptions, "ilsOptions")
        Me.ilsOptions.TransparentColor = System.Drawing.Color.Transparent
        '
        'ROETransferOptionsPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uxROETransferPanel)
        Me.Name = "ROETransferOptionsPanel"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.uxROETransferPanel.ResumeLayout(False)
        Me.uxROETransferPanel.PerformLayout()
        Me.uxProxyButtonTableLayoutPanel.ResumeLayout(False)
        Me.uxProxyButtonTableLayoutPanel.PerformLayout()
        CType(Me.uxProxyServerPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uxEmailAddressInfoPanel.ResumeLayout(False)
        Me.uxProxyInfoPanel.ResumeLayout(False)
        Me.uxSiteInformationPanel.ResumeLayout(False)
        CType(Me.uxCustomExportPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxROETransferPanel As System.Windows.Forms.Panel
    Private WithEvents uxEmailAddressInfoPanel As System.Windows.Forms.Panel
    Private WithEvents uxEmailAddressInfoLabel As System.Windows.Forms.Label
    Private WithEvents uxRoeEmailAddressTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxRoeEmailAddressLabel As System.Windows.Forms.Label
    Private WithEvents uxProxyTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxProxyInfoPanel As System.Windows.Forms.Panel
    Private WithEvents uxProxyInfoLabel As System.Windows.Forms.Label
    Private WithEvents uxProxySettingsCustomProxyRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxProxySettingsUseIeProxyRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxProxySettingsNoProxyRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxUseCustomExportMethodCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxConfigureCustomExportButton As System.Windows.Forms.Button
    Private WithEvents uxCustomExportMethodComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxSiteInformationPanel As System.Windows.Forms.Panel
    Private WithEvents uxSiteIdInfoLabel As System.Windows.Forms.Label
    Private WithEvents uxConvertToOrderEnabledCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxRoeCompanyNameTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxRoeCityTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxRoeStateTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxRoeZipTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxRoeAddressTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxProxyServerTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxRoePhoneMaskedTextBox As System.Windows.Forms.MaskedTextBox
    Private WithEvents uxSiteIdTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxProxyServerPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxProxyServerLabel As System.Windows.Forms.Label
    Private WithEvents uxProxyTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomExportLineLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomExportLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomExportPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxConvertToOrderLineLabel As System.Windows.Forms.Label
    Private WithEvents uxConvertToOrderLabel As System.Windows.Forms.Label
    Private WithEvents uxRoeProxyLineLabel As System.Windows.Forms.Label
    Private WithEvents uxRoeProxyLabel As System.Windows.Forms.Label
    Private WithEvents uxSiteInformationLabel As System.Windows.Forms.Label
    Private WithEvents uxSiteInformationLineLabel As System.Windows.Forms.Label
    Private WithEvents uxAddressInformationLabel As System.Windows.Forms.Label
    Private WithEvents uxAddressInformationLineLabel As System.Windows.Forms.Label
    Private WithEvents uxRoeCompanyNameLabel As System.Windows.Forms.Label
    Private WithEvents uxRoeAddressLabel As System.Windows.Forms.Label
    Private WithEvents uxRoeCityLabel As System.Windows.Forms.Label
    Private WithEvents uxRoeStateLabel As System.Windows.Forms.Label
    Private WithEvents uxRoeZipLabel As System.Windows.Forms.Label
    Private WithEvents uxRoePhoneLabel As System.Windows.Forms.Label
    Private WithEvents uxSiteIdLabel As System.Windows.Forms.Label
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents ilsOptions As System.Windows.Forms.ImageList
    Private WithEvents uxProxyButtonTableLayoutPanel As System.Windows.Forms.TableLayoutPanel

End Class
End Namespace
