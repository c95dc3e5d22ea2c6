Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintSetupOptionsPanel
    Inherits FOptionsUserControlBase

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintSetupOptionsPanel))
        Me.uxPictureScaleLabel = New System.Windows.Forms.Label()
        Me.uxPictureScaleMeasurementTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxPictureScaleMeasurementTypeLabel = New System.Windows.Forms.Label()
        Me.uxPictureScaleSectionLabel = New System.Windows.Forms.Label()
        Me.uxPrinterSettingsLabel = New System.Windows.Forms.Label()
        Me.uxQuotePricingShowListAndNetPricingRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxPrintPerformanceDataCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxPrintSetupFooterTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxReportFooterTextBox = New System.Windows.Forms.TextBox()
        Me.uxReportFooterLabel = New System.Windows.Forms.Label()
        Me.uxIncludeSubLineDifferencesOnlyCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxQuotePricingListOnlyRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxIncludeMullSubLinePricesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxPrintComponentPricesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxPrintSummaryOnlyCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxQuotePricingNoPricesRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxDotMatrixPrinterCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxPrintersComboBox = New System.Windows.Forms.ComboBox()
        Me.uxPictureScaleComboBox = New System.Windows.Forms.ComboBox()
        Me.uxQuotePricingListPriceWithNetTotalRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxQuotePricingNetOnlyRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxIncludeMullSubLinePicturesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxIncludeLineItemPicturesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxIncludeLineItemPricesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxIncludeMullSubLinesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxQuotePricesLineLabel = New System.Windows.Forms.Label()
        Me.uxQuotePricesLabel = New System.Windows.Forms.Label()
        Me.uxFooterLabel = New System.Windows.Forms.Label()
        Me.uxFooterLineLabel = New System.Windows.Forms.Label()
        Me.uxPrinterLineLabel = New System.Windows.Forms.Label()
        Me.uxPictureScaleLineLabel = New System.Windows.Forms.Label()
        Me.uxQuoteContentsLabel = New System.Windows.Forms.Label()
        Me.uxPrinterNameLabel = New System.Windows.Forms.Label()
        Me.uxPaperSizeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxPaperSizeLabel = New System.Windows.Forms.Label()
        Me.uxPictureLocationComboBox = New System.Windows.Forms.ComboBox()
        Me.uxPictureLocationLabel = New System.Windows.Forms.Label()
        Me.uxAppropriateProtectiondataCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxWarrantyInformationCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxPrintSetupFooterTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxPictureScaleLabel
        '
        resources.ApplyResources(Me.uxPictureScaleLabel, "uxPictureScaleLabel")
        Me.uxPictureScaleLabel.Name = "uxPictureScaleLabel"
        '
        'uxPictureScaleMeasurementTypeComboBox
        '
        Me.uxPictureScaleMeasurementTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxPictureScaleMeasurementTypeComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxPictureScaleMeasurementTypeComboBox, "uxPictureScaleMeasurementTypeComboBox")
        Me.uxPictureScaleMeasurementTypeComboBox.Name = "uxPictureScaleMeasurementTypeComboBox"
        '
        'uxPictureScaleMeasurementTypeLabel
        '
        resources.ApplyResources(Me.uxPictureScaleMeasurementTypeLabel, "uxPictureScaleMeasurementTypeLabel")
        Me.uxPictureScaleMeasurementTypeLabel.Name = "uxPictureScaleMeasurementTypeLabel"
        '
        'uxPictureScaleSectionLabel
        '
        resources.ApplyResources(Me.uxPictureScaleSectionLabel, "uxPictureScaleSectionLabel")
        Me.uxPictureScaleSectionLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxPictureScaleSectionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPictureScaleSectionLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPictureScaleSectionLabel.Name = "uxPictureScaleSectionLabel"
        '
        'uxPrinterSettingsLabel
        '
        resources.ApplyResources(Me.uxPrinterSettingsLabel, "uxPrinterSettingsLabel")
        Me.uxPrinterSettingsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxPrinterSettingsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrinterSettingsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPrinterSettingsLabel.Name = "uxPrinterSettingsLabel"
        '
        'uxQuotePricingShowListAndNetPricingRadioButton
        '
        resources.ApplyResources(Me.uxQuotePricingShowListAndNetPricingRadioButton, "uxQuotePricingShowListAndNetPricingRadioButton")
        Me.uxQuotePricingShowListAndNetPricingRadioButton.Name = "uxQuotePricingShowListAndNetPricingRadioButton"
        Me.uxQuotePricingShowListAndNetPricingRadioButton.TabStop = True
        Me.uxQuotePricingShowListAndNetPricingRadioButton.UseVisualStyleBackColor = True
        '
        'uxPrintPerformanceDataCheckBox
        '
        resources.ApplyResources(Me.uxPrintPerformanceDataCheckBox, "uxPrintPerformanceDataCheckBox")
        Me.uxPrintPerformanceDataCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrintPerformanceDataCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPrintPerformanceDataCheckBox.Name = "uxPrintPerformanceDataCheckBox"
        Me.uxPrintPerformanceDataCheckBox.UseVisualStyleBackColor = False
        '
        'uxPrintSetupFooterTableLayoutPanel
        '
        resources.ApplyResources(Me.uxPrintSetupFooterTableLayoutPanel, "uxPrintSetupFooterTableLayoutPanel")
        Me.uxPrintSetupFooterTableLayoutPanel.Controls.Add(Me.uxReportFooterTextBox, 0, 1)
        Me.uxPrintSetupFooterTableLayoutPanel.Controls.Add(Me.uxReportFooterLabel, 0, 0)
        Me.uxPrintSetupFooterTableLayoutPanel.Name = "uxPrintSetupFooterTableLayoutPanel"
        '
        'uxReportFooterTextBox
        '
        Me.uxReportFooterTextBox.AcceptsReturn = True
        Me.uxReportFooterTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxReportFooterTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxReportFooterTextBox, "uxReportFooterTextBox")
        Me.uxReportFooterTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxReportFooterTextBox.Name = "uxReportFooterTextBox"
        '
        'uxReportFooterLabel
        '
        resources.ApplyResources(Me.uxReportFooterLabel, "uxReportFooterLabel")
        Me.uxReportFooterLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxReportFooterLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxReportFooterLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxReportFooterLabel.Name = "uxReportFooterLabel"
        '
        'uxIncludeSubLineDifferencesOnlyCheckBox
        '
        resources.ApplyResources(Me.uxIncludeSubLineDifferencesOnlyCheckBox, "uxIncludeSubLineDifferencesOnlyCheckBox")
        Me.uxIncludeSubLineDifferencesOnlyCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncludeSubLineDifferencesOnlyCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxIncludeSubLineDifferencesOnlyCheckBox.Name = "uxIncludeSubLineDifferencesOnlyCheckBox"
        Me.uxIncludeSubLineDifferencesOnlyCheckBox.UseVisualStyleBackColor = False
        '
        'uxQuotePricingListOnlyRadioButton
        '
        resources.ApplyResources(Me.uxQuotePricingListOnlyRadioButton, "uxQuotePricingListOnlyRadioButton")
        Me.uxQuotePricingListOnlyRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuotePricingListOnlyRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuotePricingListOnlyRadioButton.Name = "uxQuotePricingListOnlyRadioButton"
        Me.uxQuotePricingListOnlyRadioButton.TabStop = True
        Me.uxQuotePricingListOnlyRadioButton.UseVisualStyleBackColor = False
        '
        'uxIncludeMullSubLinePricesCheckBox
        '
        resources.ApplyResources(Me.uxIncludeMullSubLinePricesCheckBox, "uxIncludeMullSubLinePricesCheckBox")
        Me.uxIncludeMullSubLinePricesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncludeMullSubLinePricesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxIncludeMullSubLinePricesCheckBox.Name = "uxIncludeMullSubLinePricesCheckBox"
        Me.uxIncludeMullSubLinePricesCheckBox.UseVisualStyleBackColor = False
        '
        'uxPrintComponentPricesCheckBox
        '
        resources.ApplyResources(Me.uxPrintComponentPricesCheckBox, "uxPrintComponentPricesCheckBox")
        Me.uxPrintComponentPricesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrintComponentPricesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPrintComponentPricesCheckBox.Name = "uxPrintComponentPricesCheckBox"
        Me.uxPrintComponentPricesCheckBox.UseVisualStyleBackColor = False
        '
        'uxPrintSummaryOnlyCheckBox
        '
        resources.ApplyResources(Me.uxPrintSummaryOnlyCheckBox, "uxPrintSummaryOnlyCheckBox")
        Me.uxPrintSummaryOnlyCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrintSummaryOnlyCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPrintSummaryOnlyCheckBox.Name = "uxPrintSummaryOnlyCheckBox"
        Me.uxPrintSummaryOnlyCheckBox.UseVisualStyleBackColor = False
        '
        'uxQuotePricingNoPricesRadioButton
        '
        resources.ApplyResources(Me.uxQuotePricingNoPricesRadioButton, "uxQuotePricingNoPricesRadioButton")
        Me.uxQuotePricingNoPricesRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuotePricingNoPricesRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuotePricingNoPricesRadioButton.Name = "uxQuotePricingNoPricesRadioButton"
        Me.uxQuotePricingNoPricesRadioButton.TabStop = True
        Me.uxQuotePricingNoPricesRadioButton.UseVisualStyleBackColor = False
        '
        'uxDotMatrixPrinterCheckBox
        '
        Me.uxDotMatrixPrinterCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDotMatrixPrinterCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.uxDotMatrixPrinterCheckBox, "uxDotMatrixPrinterCheckBox")
        Me.uxDotMatrixPrinterCheckBox.Name = "uxDotMatrixPrinterCheckBox"
        Me.uxDotMatrixPrinterCheckBox.UseVisualStyleBackColor = False
        '
        'uxPrintersComboBox
        '
        Me.uxPrintersComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxPrintersComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrintersComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxPrintersComboBox, "uxPrintersComboBox")
        Me.uxPrintersComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPrintersComboBox.Name = "uxPrintersComboBox"
        '
        'uxPictureScaleComboBox
        '
        Me.uxPictureScaleComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxPictureScaleComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPictureScaleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxPictureScaleComboBox, "uxPictureScaleComboBox")
        Me.uxPictureScaleComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPictureScaleComboBox.Name = "uxPictureScaleComboBox"
        '
        'uxQuotePricingListPriceWithNetTotalRadioButton
        '
        resources.ApplyResources(Me.uxQuotePricingListPriceWithNetTotalRadioButton, "uxQuotePricingListPriceWithNetTotalRadioButton")
        Me.uxQuotePricingListPriceWithNetTotalRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuotePricingListPriceWithNetTotalRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuotePricingListPriceWithNetTotalRadioButton.Name = "uxQuotePricingListPriceWithNetTotalRadioButton"
        Me.uxQuotePricingListPriceWithNetTotalRadioButton.TabStop = True
        Me.uxQuotePricingListPriceWithNetTotalRadioButton.UseVisualStyleBackColor = False
        '
        'uxQuotePricingNetOnlyRadioButton
        '
        resources.ApplyResources(Me.uxQuotePricingNetOnlyRadioButton, "uxQuotePricingNetOnlyRadioButton")
        Me.uxQuotePricingNetOnlyRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuotePricingNetOnlyRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuotePricingNetOnlyRadioButton.Name = "uxQuotePricingNetOnlyRadioButton"
        Me.uxQuotePricingNetOnlyRadioButton.TabStop = True
        Me.uxQuotePricingNetOnlyRadioButton.UseVisualStyleBackColor = False
        '
        'uxIncludeMullSubLinePicturesCheckBox
        '
        resources.ApplyResources(Me.uxIncludeMullSubLinePicturesCheckBox, "uxIncludeMullSubLinePicturesCheckBox")
        Me.uxIncludeMullSubLinePicturesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncludeMullSubLinePicturesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxIncludeMullSubLinePicturesCheckBox.Name = "uxIncludeMullSubLinePicturesCheckBox"
        Me.uxIncludeMullSubLinePicturesCheckBox.UseVisualStyleBackColor = False
        '
        'uxIncludeLineItemPicturesCheckBox
        '
        resources.ApplyResources(Me.uxIncludeLineItemPicturesCheckBox, "uxIncludeLineItemPicturesCheckBox")
        Me.uxIncludeLineItemPicturesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncludeLineItemPicturesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxIncludeLineItemPicturesCheckBox.Name = "uxIncludeLineItemPicturesCheckBox"
        Me.uxIncludeLineItemPicturesCheckBox.UseVisualStyleBackColor = False
        '
        'uxIncludeLineItemPricesCheckBox
        '
        resources.ApplyResources(Me.uxIncludeLineItemPricesCheckBox, "uxIncludeLineItemPricesCheckBox")
        Me.uxIncludeLineItemPricesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncludeLineItemPricesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxIncludeLineItemPricesCheckBox.Name = "uxIncludeLineItemPricesCheckBox"
        Me.uxIncludeLineItemPricesCheckBox.UseVisualStyleBackColor = True
        '
        'uxIncludeMullSubLinesCheckBox
        '
        resources.ApplyResources(Me.uxIncludeMullSubLinesCheckBox, "uxIncludeMullSubLinesCheckBox")
        Me.uxIncludeMullSubLinesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncludeMullSubLinesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxIncludeMullSubLinesCheckBox.Name = "uxIncludeMullSubLinesCheckBox"
        Me.uxIncludeMullSubLinesCheckBox.UseVisualStyleBackColor = False
        '
        'uxQuotePricesLineLabel
        '
        Me.uxQuotePricesLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxQuotePricesLineLabel, "uxQuotePricesLineLabel")
        Me.uxQuotePricesLineLabel.Name = "uxQuotePricesLineLabel"
        '
        'uxQuotePricesLabel
        '
        resources.ApplyResources(Me.uxQuotePricesLabel, "uxQuotePricesLabel")
        Me.uxQuotePricesLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuotePricesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuotePricesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuotePricesLabel.Name = "uxQuotePricesLabel"
        '
        'uxFooterLabel
        '
        resources.ApplyResources(Me.uxFooterLabel, "uxFooterLabel")
        Me.uxFooterLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxFooterLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFooterLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFooterLabel.Name = "uxFooterLabel"
        '
        'uxFooterLineLabel
        '
        Me.uxFooterLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxFooterLineLabel, "uxFooterLineLabel")
        Me.uxFooterLineLabel.Name = "uxFooterLineLabel"
        '
        'uxPrinterLineLabel
        '
        Me.uxPrinterLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxPrinterLineLabel, "uxPrinterLineLabel")
        Me.uxPrinterLineLabel.Name = "uxPrinterLineLabel"
        '
        'uxPictureScaleLineLabel
        '
        Me.uxPictureScaleLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxPictureScaleLineLabel, "uxPictureScaleLineLabel")
        Me.uxPictureScaleLineLabel.Name = "uxPictureScaleLineLabel"
        '
        'uxQuoteContentsLabel
        '
        resources.ApplyResources(Me.uxQuoteContentsLabel, "uxQuoteContentsLabel")
        Me.uxQuoteContentsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuoteContentsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuoteContentsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuoteContentsLabel.Name = "uxQuoteContentsLabel"
        '
        'uxPrinterNameLabel
        '
        resources.ApplyResources(Me.uxPrinterNameLabel, "uxPrinterNameLabel")
        Me.uxPrinterNameLabel.Name = "uxPrinterNameLabel"
        '
        'uxPaperSizeComboBox
        '
        Me.uxPaperSizeComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxPaperSizeComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPaperSizeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxPaperSizeComboBox, "uxPaperSizeComboBox")
        Me.uxPaperSizeComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPaperSizeComboBox.Name = "uxPaperSizeComboBox"
        '
        'uxPaperSizeLabel
        '
        resources.ApplyResources(Me.uxPaperSizeLabel, "uxPaperSizeLabel")
        Me.uxPaperSizeLabel.Name = "uxPaperSizeLabel"
        '
        'uxPictureLocationComboBox
        '
        Me.uxPictureLocationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxPictureLocationComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxPictureLocationComboBox, "uxPictureLocationComboBox")
        Me.uxPictureLocationComboBox.Name = "uxPictureLocationComboBox"
        '
        'uxPictureLocationLabel
        '
        resources.ApplyResources(Me.uxPictureLocationLabel, "uxPictureLocationLabel")
        Me.uxPictureLocationLabel.Name = "uxPictureLocationLabel"
        '
        'uxAppropriateProtectiondataCheckBox
        '
        resources.ApplyResources(Me.uxAppropriateProtectiondataCheckBox, "uxAppropriateProtectiondataCheckBox")
        Me.uxAppropriateProtectiondataCheckBox.Checked = True
        Me.uxAppropriateProtectiondataCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.uxAppropriateProtectiondataCheckBox.Name = "uxAppropriateProtectiondataCheckBox"
        Me.uxAppropriateProtectiondataCheckBox.UseVisualStyleBackColor = True
        '
        'uxWarrantyInformationCheckBox
        '
        resources.ApplyResources(Me.uxWarrantyInformationCheckBox, "uxWarrantyInformationCheckBox")
        Me.uxWarrantyInformationCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxWarrantyInformationCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxWarrantyInformationCheckBox.Name = "uxWarrantyInformationCheckBox"
        Me.uxWarrantyInformationCheckBox.UseVisualStyleBackColor = False
        '
        'PrintSetupOptionsPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uxWarrantyInformationCheckBox)
        Me.Controls.Add(Me.uxPictureLocationComboBox)
        Me.Controls.Add(Me.uxPictureLocationLabel)
        Me.Controls.Add(Me.uxPaperSizeLabel)
        Me.Controls.Add(Me.uxPaperSizeComboBox)
        Me.Controls.Add(Me.uxPrinterNameLabel)
        Me.Controls.Add(Me.uxPictureScaleLabel)
        Me.Controls.Add(Me.uxPictureScaleMeasurementTypeComboBox)
        Me.Controls.Add(Me.uxQuoteContentsLabel)
        Me.Controls.Add(Me.uxPictureScaleMeasurementTypeLabel)
        Me.Controls.Add(Me.uxPictureScaleSectionLabel)
        Me.Controls.Add(Me.uxPictureScaleLineLabel)
        Me.Controls.Add(Me.uxPrinterSettingsLabel)
        Me.Controls.Add(Me.uxPrinterLineLabel)
        Me.Controls.Add(Me.uxQuotePricingShowListAndNetPricingRadioButton)
        Me.Controls.Add(Me.uxFooterLineLabel)
        Me.Controls.Add(Me.uxPrintPerformanceDataCheckBox)
        Me.Controls.Add(Me.uxFooterLabel)
        Me.Controls.Add(Me.uxPrintSetupFooterTableLayoutPanel)
        Me.Controls.Add(Me.uxQuotePricesLabel)
        Me.Controls.Add(Me.uxIncludeSubLineDifferencesOnlyCheckBox)
        Me.Controls.Add(Me.uxQuotePricesLineLabel)
        Me.Controls.Add(Me.uxQuotePricingListOnlyRadioButton)
        Me.Controls.Add(Me.uxIncludeMullSubLinesCheckBox)
        Me.Controls.Add(Me.uxIncludeMullSubLinePricesCheckBox)
        Me.Controls.Add(Me.uxIncludeLineItemPricesCheckBox)
        Me.Controls.Add(Me.uxPrintComponentPricesCheckBox)
        Me.Controls.Add(Me.uxIncludeLineItemPicturesCheckBox)
        Me.Controls.Add(Me.uxPrintSummaryOnlyCheckBox)
        Me.Controls.Add(Me.uxIncludeMullSubLinePicturesCheckBox)
        Me.Controls.Add(Me.uxQuotePricingNoPricesRadioButton)
        Me.Controls.Add(Me.uxQuotePricingNetOnlyRadioButton)
        Me.Controls.Add(Me.uxDotMatrixPrinterCheckBox)
        Me.Controls.Add(Me.uxQuotePricingListPriceWithNetTotalRadioButton)
        Me.Controls.Add(Me.uxPrintersComboBox)
        Me.Controls.Add(Me.uxPictureScaleComboBox)
        Me.Controls.Add(Me.uxAppropriateProtectiondataCheckBox)
        Me.Name = "PrintSetupOptionsPanel"
        Me.uxPrintSetupFooterTableLayoutPanel.ResumeLayout(False)
        Me.uxPrintSetupFooterTableLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents uxPrintPerformanceDataCheckBox As CheckBox
    Private WithEvents uxPrintSetupFooterTableLayoutPanel As TableLayoutPanel
    Private WithEvents uxReportFooterTextBox As TextBox
    Private WithEvents uxReportFooterLabel As Label
    Private WithEvents uxIncludeSubLineDifferencesOnlyCheckBox As CheckBox
    Private WithEvents uxQuotePricingListOnlyRadioButton As RadioButton
    Private WithEvents uxIncludeMullSubLinePricesCheckBox As CheckBox
    Private WithEvents uxPrintComponentPricesCheckBox As CheckBox
    Private WithEvents uxPrintSummaryOnlyCheckBox As CheckBox
    Private WithEvents uxQuotePricingNoPricesRadioButton As RadioButton
    Private WithEvents uxDotMatrixPrinterCheckBox As CheckBox
    Private WithEvents uxPrintersComboBox As ComboBox
    Private WithEvents uxPictureScaleComboBox As ComboBox
    Private WithEvents uxQuotePricingListPriceWithNetTotalRadioButton As RadioButton
    Private WithEvents uxQuotePricingNetOnlyRadioButton As RadioButton
    Private WithEvents uxIncludeMullSubLinePicturesCheckBox As CheckBox
    Private WithEvents uxIncludeLineItemPicturesCheckBox As CheckBox
    Private WithEvents uxIncludeLineItemPricesCheckBox As CheckBox
    Private WithEvents uxIncludeMullSubLinesCheckBox As CheckBox
    Private WithEvents uxQuotePricesLineLabel As Label
    Private WithEvents uxQuotePricesLabel As Label
    Private WithEvents uxFooterLabel As Label
    Private WithEvents uxFooterLineLabel As Label
    Private WithEvents uxPrinterLineLabel As Label
    Private WithEvents uxPrinterSettingsLabel As Label
    Private WithEvents uxPictureScaleLineLabel As Label
    Private WithEvents uxPictureScaleSectionLabel As Label
    Private WithEvents uxQuoteContentsLabel As Label
    Private WithEvents uxQuotePricingShowListAndNetPricingRadioButton As RadioButton
    Private WithEvents uxPictureScaleMeasurementTypeLabel As Label
    Private WithEvents uxPictureScaleLabel As Label
    Private WithEvents uxPictureScaleMeasurementTypeComboBox As ComboBox
    Friend WithEvents uxPrinterNameLabel As Label
    Private WithEvents uxPaperSizeComboBox As ComboBox
    Friend WithEvents uxPaperSizeLabel As Label
    Private WithEvents uxPictureLocationComboBox As ComboBox
    Private WithEvents uxPictureLocationLabel As Label
    Private WithEvents uxAppropriateProtectiondataCheckBox As CheckBox
    Private WithEvents uxWarrantyInformationCheckBox As CheckBox
End Class
End Namespace
