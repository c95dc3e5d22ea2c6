Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsOptionsPanel
    Inherits FOptionsUserControlBase

    'UserControl1 overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsOptionsPanel))
        Me.uxSettingsPanel = New System.Windows.Forms.Panel()
        Me.uxCovidAlertCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCurrentCacheSizeLabel = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.uxMemoryCacheLabel = New System.Windows.Forms.Label()
        Me.uxMemoryCacheMaximumLabel = New System.Windows.Forms.Label()
        Me.uxMemoryCacheMinimumLabel = New System.Windows.Forms.Label()
        Me.uxMemoryCacheTrackBar = New System.Windows.Forms.TrackBar()
        Me.uxResetDontAskMeAgainButton = New System.Windows.Forms.Button()
        Me.uxDefaultNewQuoteTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxDefaultNewQuoteTypeLabel = New System.Windows.Forms.Label()
        Me.uxAccrueTax2toTax1CheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCollectDebugInfoCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxLogLevelComboBox = New System.Windows.Forms.ComboBox()
        Me.uxUserNameTextBox = New System.Windows.Forms.TextBox()
        Me.uxUseDefaultUserNameCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxUseFullScreenCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCompressQuotesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCompressBackupDbCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCompressSavedEtxFilesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxNextQuoteNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxTaxRate1TextBox = New System.Windows.Forms.TextBox()
        Me.uxTaxRate2TextBox = New System.Windows.Forms.TextBox()
        Me.uxTaxDescription1TextBox = New System.Windows.Forms.TextBox()
        Me.uxTaxDescription2TextBox = New System.Windows.Forms.TextBox()
        Me.uxLogLevelLabel = New System.Windows.Forms.Label()
        Me.uxGeneralPreferencesLabel = New System.Windows.Forms.Label()
        Me.uxGeneralPreferencesLineLabel = New System.Windows.Forms.Label()
        Me.uxFilePreferencesLabel = New System.Windows.Forms.Label()
        Me.uxFilePreferencesLineLabel = New System.Windows.Forms.Label()
        Me.uxNextQuoteNumberLineLabel = New System.Windows.Forms.Label()
        Me.uxNextQuoteNumberSiteIdLabel = New System.Windows.Forms.Label()
        Me.uxNextQuoteNumberLabel = New System.Windows.Forms.Label()
        Me.uxTaxPercentage1Label = New System.Windows.Forms.Label()
        Me.uxTaxRatesLabel = New System.Windows.Forms.Label()
        Me.uxTaxPercentage2Label = New System.Windows.Forms.Label()
        Me.uxTaxDescriptionsLabel = New System.Windows.Forms.Label()
        Me.uxTaxesLabel = New System.Windows.Forms.Label()
        Me.uxTaxesLineLabel = New System.Windows.Forms.Label()
        Me.uxSettingsPanel.SuspendLayout()
        CType(Me.uxMemoryCacheTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxSettingsPanel
        '
        Me.uxSettingsPanel.Controls.Add(Me.uxCovidAlertCheckBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxCurrentCacheSizeLabel)
        Me.uxSettingsPanel.Controls.Add(Me.Label3)
        Me.uxSettingsPanel.Controls.Add(Me.uxMemoryCacheLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxMemoryCacheMaximumLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxMemoryCacheMinimumLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxMemoryCacheTrackBar)
        Me.uxSettingsPanel.Controls.Add(Me.uxResetDontAskMeAgainButton)
        Me.uxSettingsPanel.Controls.Add(Me.uxDefaultNewQuoteTypeComboBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxDefaultNewQuoteTypeLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxAccrueTax2toTax1CheckBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxCollectDebugInfoCheckBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxLogLevelComboBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxUserNameTextBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxUseDefaultUserNameCheckBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxUseFullScreenCheckBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxCompressQuotesCheckBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxCompressBackupDbCheckBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxCompressSavedEtxFilesCheckBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxNextQuoteNumberTextBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxTaxRate1TextBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxTaxRate2TextBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxTaxDescription1TextBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxTaxDescription2TextBox)
        Me.uxSettingsPanel.Controls.Add(Me.uxLogLevelLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxGeneralPreferencesLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxGeneralPreferencesLineLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxFilePreferencesLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxFilePreferencesLineLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxNextQuoteNumberLineLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxNextQuoteNumberSiteIdLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxNextQuoteNumberLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxTaxPercentage1Label)
        Me.uxSettingsPanel.Controls.Add(Me.uxTaxRatesLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxTaxPercentage2Label)
        Me.uxSettingsPanel.Controls.Add(Me.uxTaxDescriptionsLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxTaxesLabel)
        Me.uxSettingsPanel.Controls.Add(Me.uxTaxesLineLabel)
        resources.ApplyResources(Me.uxSettingsPanel, "uxSettingsPanel")
        Me.uxSettingsPanel.Name = "uxSettingsPanel"
        '
        'uxCovidAlertCheckBox
        '
        Me.uxCovidAlertCheckBox.Checked = True
        Me.uxCovidAlertCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.uxCovidAlertCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCovidAlertCheckBox, "uxCovidAlertCheckBox")
        Me.uxCovidAlertCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCovidAlertCheckBox.Name = "uxCovidAlertCheckBox"
        Me.uxCovidAlertCheckBox.UseVisualStyleBackColor = False
        '
        'uxCurrentCacheSizeLabel
        '
        resources.ApplyResources(Me.uxCurrentCacheSizeLabel, "uxCurrentCacheSizeLabel")
        Me.uxCurrentCacheSizeLabel.Name = "uxCurrentCacheSizeLabel"
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'uxMemoryCacheLabel
        '
        resources.ApplyResources(Me.uxMemoryCacheLabel, "uxMemoryCacheLabel")
        Me.uxMemoryCacheLabel.Name = "uxMemoryCacheLabel"
        '
        'uxMemoryCacheMaximumLabel
        '
        resources.ApplyResources(Me.uxMemoryCacheMaximumLabel, "uxMemoryCacheMaximumLabel")
        Me.uxMemoryCacheMaximumLabel.Name = "uxMemoryCacheMaximumLabel"
        '
        'uxMemoryCacheMinimumLabel
        '
        resources.ApplyResources(Me.uxMemoryCacheMinimumLabel, "uxMemoryCacheMinimumLabel")
        Me.uxMemoryCacheMinimumLabel.Name = "uxMemoryCacheMinimumLabel"
        '
        'uxMemoryCacheTrackBar
        '
        resources.ApplyResources(Me.uxMemoryCacheTrackBar, "uxMemoryCacheTrackBar")
        Me.uxMemoryCacheTrackBar.Name = "uxMemoryCacheTrackBar"
        '
        'uxResetDontAskMeAgainButton
        '
        resources.ApplyResources(Me.uxResetDontAskMeAgainButton, "uxResetDontAskMeAgainButton")
        Me.uxResetDontAskMeAgainButton.Name = "uxResetDontAskMeAgainButton"
        Me.uxResetDontAskMeAgainButton.UseVisualStyleBackColor = True
        '
        'uxDefaultNewQuoteTypeComboBox
        '
        Me.uxDefaultNewQuoteTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxDefaultNewQuoteTypeComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxDefaultNewQuoteTypeComboBox, "uxDefaultNewQuoteTypeComboBox")
        Me.uxDefaultNewQuoteTypeComboBox.Name = "uxDefaultNewQuoteTypeComboBox"
        '
        'uxDefaultNewQuoteTypeLabel
        '
        resources.ApplyResources(Me.uxDefaultNewQuoteTypeLabel, "uxDefaultNewQuoteTypeLabel")
        Me.uxDefaultNewQuoteTypeLabel.Name = "uxDefaultNewQuoteTypeLabel"
        '
        'uxAccrueTax2toTax1CheckBox
        '
        Me.uxAccrueTax2toTax1CheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxAccrueTax2toTax1CheckBox, "uxAccrueTax2toTax1CheckBox")
        Me.uxAccrueTax2toTax1CheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAccrueTax2toTax1CheckBox.Name = "uxAccrueTax2toTax1CheckBox"
        Me.uxAccrueTax2toTax1CheckBox.UseVisualStyleBackColor = False
        '
        'uxCollectDebugInfoCheckBox
        '
        Me.uxCollectDebugInfoCheckBox.Checked = True
        Me.uxCollectDebugInfoCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.uxCollectDebugInfoCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCollectDebugInfoCheckBox, "uxCollectDebugInfoCheckBox")
        Me.uxCollectDebugInfoCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCollectDebugInfoCheckBox.Name = "uxCollectDebugInfoCheckBox"
        Me.uxCollectDebugInfoCheckBox.UseVisualStyleBackColor = False
        '
        'uxLogLevelComboBox
        '
        Me.uxLogLevelComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxLogLevelComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLogLevelComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxLogLevelComboBox, "uxLogLevelComboBox")
        Me.uxLogLevelComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxLogLevelComboBox.Items.AddRange(New Object() {resources.GetString("uxLogLevelComboBox.Items"), resources.GetString("uxLogLevelComboBox.Items1"), resources.GetString("uxLogLevelComboBox.Items2"), resources.GetString("uxLogLevelComboBox.Items3"), resources.GetString("uxLogLevelComboBox.Items4"), resources.GetString("uxLogLevelComboBox.Items5")})
        Me.uxLogLevelComboBox.Name = "uxLogLevelComboBox"
        '
        'uxUserNameTextBox
        '
        Me.uxUserNameTextBox.AcceptsReturn = True
        Me.uxUserNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxUserNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxUserNameTextBox, "uxUserNameTextBox")
        Me.uxUserNameTextBox.Name = "uxUserNameTextBox"
        '
        'uxUseDefaultUserNameCheckBox
        '
        Me.uxUseDefaultUserNameCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxUseDefaultUserNameCheckBox, "uxUseDefaultUserNameCheckBox")
        Me.uxUseDefaultUserNameCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxUseDefaultUserNameCheckBox.Name = "uxUseDefaultUserNameCheckBox"
        Me.uxUseDefaultUserNameCheckBox.UseVisualStyleBackColor = False
        '
        'uxUseFullScreenCheckBox
        '
        Me.uxUseFullScreenCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxUseFullScreenCheckBox, "uxUseFullScreenCheckBox")
        Me.uxUseFullScreenCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxUseFullScreenCheckBox.Name = "uxUseFullScreenCheckBox"
        Me.uxUseFullScreenCheckBox.UseVisualStyleBackColor = False
        '
        'uxCompressQuotesCheckBox
        '
        Me.uxCompressQuotesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCompressQuotesCheckBox, "uxCompressQuotesCheckBox")
        Me.uxCompressQuotesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCompressQuotesCheckBox.Name = "uxCompressQuotesCheckBox"
        Me.uxCompressQuotesCheckBox.UseVisualStyleBackColor = False
        '
        'uxCompressBackupDbCheckBox
        '
        Me.uxCompressBackupDbCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCompressBackupDbCheckBox, "uxCompressBackupDbCheckBox")
        Me.uxCompressBackupDbCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCompressBackupDbCheckBox.Name = "uxCompressBackupDbCheckBox"
        Me.uxCompressBackupDbCheckBox.UseVisualStyleBackColor = False
        '
        'uxCompressSavedEtxFilesCheckBox
        '
        Me.uxCompressSavedEtxFilesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCompressSavedEtxFilesCheckBox, "uxCompressSavedEtxFilesCheckBox")
        Me.uxCompressSavedEtxFilesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCompressSavedEtxFilesCheckBox.Name = "uxCompressSavedEtxFilesCheckBox"
        Me.uxCompressSavedEtxFilesCheckBox.UseVisualStyleBackColor = False
        '
        'uxNextQuoteNumberTextBox
        '
        Me.uxNextQuoteNumberTextBox.AcceptsReturn = True
        Me.uxNextQuoteNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxNextQuoteNumberTextBox, "uxNextQuoteNumberTextBox")
        Me.uxNextQuoteNumberTextBox.Name = "uxNextQuoteNumberTextBox"
        '
        'uxTaxRate1TextBox
        '
        Me.uxTaxRate1TextBox.AcceptsReturn = True
        Me.uxTaxRate1TextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTaxRate1TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxTaxRate1TextBox, "uxTaxRate1TextBox")
        Me.uxTaxRate1TextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTaxRate1TextBox.Name = "uxTaxRate1TextBox"
        '
        'uxTaxRate2TextBox
        '
        Me.uxTaxRate2TextBox.AcceptsReturn = True
        Me.uxTaxRate2TextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTaxRate2TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxTaxRate2TextBox, "uxTaxRate2TextBox")
        Me.uxTaxRate2TextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTaxRate2TextBox.Name = "uxTaxRate2TextBox"
        '
        'uxTaxDescription1TextBox
        '
        Me.uxTaxDescription1TextBox.AcceptsReturn = True
        Me.uxTaxDescription1TextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTaxDescription1TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxTaxDescription1TextBox, "uxTaxDescription1TextBox")
        Me.uxTaxDescription1TextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTaxDescription1TextBox.Name = "uxTaxDescription1TextBox"
        '
        'uxTaxDescription2TextBox
        '
        Me.uxTaxDescription2TextBox.AcceptsReturn = True
        Me.uxTaxDescription2TextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTaxDescription2TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxTaxDescription2TextBox, "uxTaxDescription2TextBox")
        Me.uxTaxDescription2TextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTaxDescription2TextBox.Name = "uxTaxDescription2TextBox"
        '
        'uxLogLevelLabel
        '
        resources.ApplyResources(Me.uxLogLevelLabel, "uxLogLevelLabel")
        Me.uxLogLevelLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxLogLevelLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLogLevelLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLogLevelLabel.Name = "uxLogLevelLabel"
        '
        'uxGeneralPreferencesLabel
        '
        resources.ApplyResources(Me.uxGeneralPreferencesLabel, "uxGeneralPreferencesLabel")
        Me.uxGeneralPreferencesLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxGeneralPreferencesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxGeneralPreferencesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxGeneralPreferencesLabel.Name = "uxGeneralPreferencesLabel"
        '
        'uxGeneralPreferencesLineLabel
        '
        Me.uxGeneralPreferencesLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxGeneralPreferencesLineLabel, "uxGeneralPreferencesLineLabel")
        Me.uxGeneralPreferencesLineLabel.Name = "uxGeneralPreferencesLineLabel"
        '
        'uxFilePreferencesLabel
        '
        resources.ApplyResources(Me.uxFilePreferencesLabel, "uxFilePreferencesLabel")
        Me.uxFilePreferencesLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxFilePreferencesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFilePreferencesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFilePreferencesLabel.Name = "uxFilePreferencesLabel"
        '
        'uxFilePreferencesLineLabel
        '
        Me.uxFilePreferencesLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxFilePreferencesLineLabel, "uxFilePreferencesLineLabel")
        Me.uxFilePreferencesLineLabel.Name = "uxFilePreferencesLineLabel"
        '
        'uxNextQuoteNumberLineLabel
        '
        Me.uxNextQuoteNumberLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxNextQuoteNumberLineLabel, "uxNextQuoteNumberLineLabel")
        Me.uxNextQuoteNumberLineLabel.Name = "uxNextQuoteNumberLineLabel"
        '
        'uxNextQuoteNumberSiteIdLabel
        '
        Me.uxNextQuoteNumberSiteIdLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxNextQuoteNumberSiteIdLabel, "uxNextQuoteNumberSiteIdLabel")
        Me.uxNextQuoteNumberSiteIdLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNextQuoteNumberSiteIdLabel.Name = "uxNextQuoteNumberSiteIdLabel"
        '
        'uxNextQuoteNumberLabel
        '
        resources.ApplyResources(Me.uxNextQuoteNumberLabel, "uxNextQuoteNumberLabel")
        Me.uxNextQuoteNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxNextQuoteNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNextQuoteNumberLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNextQuoteNumberLabel.Name = "uxNextQuoteNumberLabel"
        '
        'uxTaxPercentage1Label
        '
        resources.ApplyResources(Me.uxTaxPercentage1Label, "uxTaxPercentage1Label")
        Me.uxTaxPercentage1Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTaxPercentage1Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxPercentage1Label.Name = "uxTaxPercentage1Label"
        '
        'uxTaxRatesLabel
        '
        resources.ApplyResources(Me.uxTaxRatesLabel, "uxTaxRatesLabel")
        Me.uxTaxRatesLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxTaxRatesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTaxRatesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxRatesLabel.Name = "uxTaxRatesLabel"
        '
        'uxTaxPercentage2Label
        '
        resources.ApplyResources(Me.uxTaxPercentage2Label, "uxTaxPercentage2Label")
        Me.uxTaxPercentage2Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTaxPercentage2Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxPercentage2Label.Name = "uxTaxPercentage2Label"
        '
        'uxTaxDescriptionsLabel
        '
        resources.ApplyResources(Me.uxTaxDescriptionsLabel, "uxTaxDescriptionsLabel")
        Me.uxTaxDescriptionsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxTaxDescriptionsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTaxDescriptionsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxDescriptionsLabel.Name = "uxTaxDescriptionsLabel"
        '
        'uxTaxesLabel
        '
        resources.ApplyResources(Me.uxTaxesLabel, "uxTaxesLabel")
        Me.uxTaxesLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxTaxesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTaxesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTaxesLabel.Name = "uxTaxesLabel"
        '
        'uxTaxesLineLabel
        '
        Me.uxTaxesLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxTaxesLineLabel, "uxTaxesLineLabel")
        Me.uxTaxesLineLabel.Name = "uxTaxesLineLabel"
        '
        'SettingsOptionsPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uxSettingsPanel)
        Me.Name = SettingsOptionsPanel.UserControlName
        Me.uxSettingsPanel.ResumeLayout(False)
        Me.uxSettingsPanel.PerformLayout()
        CType(Me.uxMemoryCacheTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxSettingsPanel As System.Windows.Forms.Panel
    Private WithEvents uxResetDontAskMeAgainButton As System.Windows.Forms.Button
    Private WithEvents uxDefaultNewQuoteTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxDefaultNewQuoteTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxAccrueTax2toTax1CheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxCollectDebugInfoCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxLogLevelComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxUserNameTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxUseDefaultUserNameCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxUseFullScreenCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxCompressQuotesCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxCompressBackupDbCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxCompressSavedEtxFilesCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxNextQuoteNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTaxRate1TextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTaxRate2TextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTaxDescription1TextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTaxDescription2TextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLogLevelLabel As System.Windows.Forms.Label
    Private WithEvents uxGeneralPreferencesLabel As System.Windows.Forms.Label
    Private WithEvents uxGeneralPreferencesLineLabel As System.Windows.Forms.Label
    Private WithEvents uxFilePreferencesLabel As System.Windows.Forms.Label
    Private WithEvents uxFilePreferencesLineLabel As System.Windows.Forms.Label
    Private WithEvents uxNextQuoteNumberLineLabel As System.Windows.Forms.Label
    Private WithEvents uxNextQuoteNumberSiteIdLabel As System.Windows.Forms.Label
    Private WithEvents uxNextQuoteNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxTaxPercentage1Label As System.Windows.Forms.Label
    Private WithEvents uxTaxRatesLabel As System.Windows.Forms.Label
    Private WithEvents uxTaxPercentage2Label As System.Windows.Forms.Label
    Private WithEvents uxTaxDescriptionsLabel As System.Windows.Forms.Label
    Private WithEvents uxTaxesLabel As System.Windows.Forms.Label
    Private WithEvents uxTaxesLineLabel As System.Windows.Forms.Label
    Friend WithEvents uxMemoryCacheTrackBar As System.Windows.Forms.TrackBar
    Private WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents uxMemoryCacheLabel As System.Windows.Forms.Label
    Friend WithEvents uxMemoryCacheMaximumLabel As System.Windows.Forms.Label
    Friend WithEvents uxMemoryCacheMinimumLabel As System.Windows.Forms.Label
    Friend WithEvents uxCurrentCacheSizeLabel As System.Windows.Forms.Label
    Private WithEvents uxCovidAlertCheckBox As CheckBox
End Class
End Namespace
