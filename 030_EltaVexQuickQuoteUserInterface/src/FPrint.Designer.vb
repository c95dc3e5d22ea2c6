<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FPrint
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FPrint))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxSummaryOptionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxSummaryPreviewCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxSummaryPdfCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxMullSublineOptionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxPrintSublineDifferencesOnlyCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxIncludeMullSublinePicturesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxIncludeMullSublinePricesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxIncludeMullSublinesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxSaveReportButton = New System.Windows.Forms.Button()
        Me.uxExportPdfButton = New System.Windows.Forms.Button()
        Me.uxPictureScaleGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxPictureLocationLabel = New System.Windows.Forms.Label()
        Me.uxPictureLocationComboBox = New System.Windows.Forms.ComboBox()
        Me.uxPictureScaleMeasurementTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxPictureScaleMeasurementTypeLabel = New System.Windows.Forms.Label()
        Me.uxPictureScaleLabel = New System.Windows.Forms.Label()
        Me.uxPictureScaleComboBox = New System.Windows.Forms.ComboBox()
        Me.uxEmailPdfButton = New System.Windows.Forms.Button()
        Me.uxPrintPreviewButton = New System.Windows.Forms.Button()
        Me.uxLineItemOptionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxAppropriateProtectiondataCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxPrintPerformanceDataCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxPrintWarrantyCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxIncludeLineItemPicturesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxIncludeLineItemPricesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxSuppressSizeInfoCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxPrintInSummaryFormatCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxPriceOptionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxPriceDisplayComboBox = New System.Windows.Forms.ComboBox()
        Me.uxPrintComponentPricesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxPaperSizeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxPrintOptionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxPrinterPaperTypeMismatchWarnLabel = New System.Windows.Forms.Label()
        Me.uxQuoteOptionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxPrintBuilderAgreementCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxSummaryOptionsGroupBox.SuspendLayout()
        Me.uxMullSublineOptionsGroupBox.SuspendLayout()
        Me.uxPictureScaleGroupBox.SuspendLayout()
        Me.uxLineItemOptionsGroupBox.SuspendLayout()
        Me.uxPriceOptionsGroupBox.SuspendLayout()
        Me.uxPrintOptionsGroupBox.SuspendLayout()
        Me.uxQuoteOptionsGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxSummaryOptionsGroupBox
        '
        resources.ApplyResources(Me.uxSummaryOptionsGroupBox, "uxSummaryOptionsGroupBox")
        Me.uxSummaryOptionsGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.uxSummaryOptionsGroupBox.Controls.Add(Me.uxSummaryPreviewCheckBox)
        Me.uxSummaryOptionsGroupBox.Controls.Add(Me.uxSummaryPdfCheckBox)
        Me.uxSummaryOptionsGroupBox.Name = "uxSummaryOptionsGroupBox"
        Me.uxSummaryOptionsGroupBox.TabStop = False
        '
        'uxSummaryPreviewCheckBox
        '
        resources.ApplyResources(Me.uxSummaryPreviewCheckBox, "uxSummaryPreviewCheckBox")
        Me.uxSummaryPreviewCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSummaryPreviewCheckBox.Name = "uxSummaryPreviewCheckBox"
        Me.uxSummaryPreviewCheckBox.UseVisualStyleBackColor = False
        '
        'uxSummaryPdfCheckBox
        '
        resources.ApplyResources(Me.uxSummaryPdfCheckBox, "uxSummaryPdfCheckBox")
        Me.uxSummaryPdfCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSummaryPdfCheckBox.Name = "uxSummaryPdfCheckBox"
        Me.uxSummaryPdfCheckBox.UseVisualStyleBackColor = False
        '
        'uxMullSublineOptionsGroupBox
        '
        resources.ApplyResources(Me.uxMullSublineOptionsGroupBox, "uxMullSublineOptionsGroupBox")
        Me.uxMullSublineOptionsGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.uxMullSublineOptionsGroupBox.Controls.Add(Me.uxPrintSublineDifferencesOnlyCheckBox)
        Me.uxMullSublineOptionsGroupBox.Controls.Add(Me.uxIncludeMullSublinePicturesCheckBox)
        Me.uxMullSublineOptionsGroupBox.Controls.Add(Me.uxIncludeMullSublinePricesCheckBox)
        Me.uxMullSublineOptionsGroupBox.Controls.Add(Me.uxIncludeMullSublinesCheckBox)
        Me.uxMullSublineOptionsGroupBox.Name = "uxMullSublineOptionsGroupBox"
        Me.uxMullSublineOptionsGroupBox.TabStop = False
        '
        'uxPrintSublineDifferencesOnlyCheckBox
        '
        resources.ApplyResources(Me.uxPrintSublineDifferencesOnlyCheckBox, "uxPrintSublineDifferencesOnlyCheckBox")
        Me.uxPrintSublineDifferencesOnlyCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrintSublineDifferencesOnlyCheckBox.Name = "uxPrintSublineDifferencesOnlyCheckBox"
        Me.uxPrintSublineDifferencesOnlyCheckBox.UseVisualStyleBackColor = False
        '
        'uxIncludeMullSublinePicturesCheckBox
        '
        resources.ApplyResources(Me.uxIncludeMullSublinePicturesCheckBox, "uxIncludeMullSublinePicturesCheckBox")
        Me.uxIncludeMullSublinePicturesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncludeMullSublinePicturesCheckBox.Name = "uxIncludeMullSublinePicturesCheckBox"
        Me.uxIncludeMullSublinePicturesCheckBox.UseVisualStyleBackColor = False
        '
        'uxIncludeMullSublinePricesCheckBox
        '
        resources.ApplyResources(Me.uxIncludeMullSublinePricesCheckBox, "uxIncludeMullSublinePricesCheckBox")
        Me.uxIncludeMullSublinePricesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncludeMullSublinePricesCheckBox.Name = "uxIncludeMullSublinePricesCheckBox"
        Me.uxIncludeMullSublinePricesCheckBox.UseVisualStyleBackColor = False
        '
        'uxIncludeMullSublinesCheckBox
        '
        resources.ApplyResources(Me.uxIncludeMullSublinesCheckBox, "uxIncludeMullSublinesCheckBox")
        Me.uxIncludeMullSublinesCheckBox.Checked = True
        Me.uxIncludeMullSublinesCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.uxIncludeMullSublinesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncludeMullSublinesCheckBox.Name = "uxIncludeMullSublinesCheckBox"
        Me.uxIncludeMullSublinesCheckBox.UseVisualStyleBackColor = False
        '
        'uxSaveReportButton
        '
        resources.ApplyResources(Me.uxSaveReportButton, "uxSaveReportButton")
        Me.uxSaveReportButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSaveReportButton.Name = "uxSaveReportButton"
        Me.uxSaveReportButton.UseVisualStyleBackColor = True
        '
        'uxExportPdfButton
        '
        resources.ApplyResources(Me.uxExportPdfButton, "uxExportPdfButton")
        Me.uxExportPdfButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxExportPdfButton.Name = "uxExportPdfButton"
        Me.uxExportPdfButton.UseVisualStyleBackColor = True
        '
        'uxPictureScaleGroupBox
        '
        resources.ApplyResources(Me.uxPictureScaleGroupBox, "uxPictureScaleGroupBox")
        Me.uxPictureScaleGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.uxPictureScaleGroupBox.Controls.Add(Me.uxPictureLocationLabel)
        Me.uxPictureScaleGroupBox.Controls.Add(Me.uxPictureLocationComboBox)
        Me.uxPictureScaleGroupBox.Controls.Add(Me.uxPictureScaleMeasurementTypeComboBox)
        Me.uxPictureScaleGroupBox.Controls.Add(Me.uxPictureScaleMeasurementTypeLabel)
        Me.uxPictureScaleGroupBox.Controls.Add(Me.uxPictureScaleLabel)
        Me.uxPictureScaleGroupBox.Controls.Add(Me.uxPictureScaleComboBox)
        Me.uxPictureScaleGroupBox.Name = "uxPictureScaleGroupBox"
        Me.uxPictureScaleGroupBox.TabStop = False
        '
        'uxPictureLocationLabel
        '
        resources.ApplyResources(Me.uxPictureLocationLabel, "uxPictureLocationLabel")
        Me.uxPictureLocationLabel.Name = "uxPictureLocationLabel"
        '
        'uxPictureLocationComboBox
        '
        Me.uxPictureLocationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxPictureLocationComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxPictureLocationComboBox, "uxPictureLocationComboBox")
        Me.uxPictureLocationComboBox.Name = "uxPictureLocationComboBox"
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
        'uxPictureScaleLabel
        '
        resources.ApplyResources(Me.uxPictureScaleLabel, "uxPictureScaleLabel")
        Me.uxPictureScaleLabel.Name = "uxPictureScaleLabel"
        '
        'uxPictureScaleComboBox
        '
        Me.uxPictureScaleComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPictureScaleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxPictureScaleComboBox, "uxPictureScaleComboBox")
        Me.uxPictureScaleComboBox.Name = "uxPictureScaleComboBox"
        '
        'uxEmailPdfButton
        '
        resources.ApplyResources(Me.uxEmailPdfButton, "uxEmailPdfButton")
        Me.uxEmailPdfButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxEmailPdfButton.Name = "uxEmailPdfButton"
        Me.uxEmailPdfButton.UseVisualStyleBackColor = True
        '
        'uxPrintPreviewButton
        '
        resources.ApplyResources(Me.uxPrintPreviewButton, "uxPrintPreviewButton")
        Me.uxPrintPreviewButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrintPreviewButton.Name = "uxPrintPreviewButton"
        Me.uxPrintPreviewButton.UseVisualStyleBackColor = True
        '
        'uxLineItemOptionsGroupBox
        '
        resources.ApplyResources(Me.uxLineItemOptionsGroupBox, "uxLineItemOptionsGroupBox")
        Me.uxLineItemOptionsGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.uxLineItemOptionsGroupBox.Controls.Add(Me.uxPrintPerformanceDataCheckBox)
        Me.uxLineItemOptionsGroupBox.Controls.Add(Me.uxPrintWarrantyCheckBox)
        Me.uxLineItemOptionsGroupBox.Controls.Add(Me.uxIncludeLineItemPicturesCheckBox)
        Me.uxLineItemOptionsGroupBox.Controls.Add(Me.uxIncludeLineItemPricesCheckBox)
        Me.uxLineItemOptionsGroupBox.Controls.Add(Me.uxSuppressSizeInfoCheckBox)
        Me.uxLineItemOptionsGroupBox.Controls.Add(Me.uxPrintInSummaryFormatCheckBox)
        Me.uxLineItemOptionsGroupBox.Controls.Add(Me.uxAppropriateProtectiondataCheckBox)
        Me.uxLineItemOptionsGroupBox.Name = "uxLineItemOptionsGroupBox"
        Me.uxLineItemOptionsGroupBox.TabStop = False
        '
        'uxAppropriateProtectiondataCheckBox
        '
        resources.ApplyResources(Me.uxAppropriateProtectiondataCheckBox, "uxAppropriateProtectiondataCheckBox")
        Me.uxAppropriateProtectiondataCheckBox.Checked = True
        Me.uxAppropriateProtectiondataCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.uxAppropriateProtectiondataCheckBox.Name = "uxAppropriateProtectiondataCheckBox"
        Me.uxAppropriateProtectiondataCheckBox.UseVisualStyleBackColor = True
        '
        'uxPrintPerformanceDataCheckBox
        '
        resources.ApplyResources(Me.uxPrintPerformanceDataCheckBox, "uxPrintPerformanceDataCheckBox")
        Me.uxPrintPerformanceDataCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrintPerformanceDataCheckBox.Name = "uxPrintPerformanceDataCheckBox"
        Me.uxPrintPerformanceDataCheckBox.UseVisualStyleBackColor = False
        '
        'uxPrintWarrantyCheckBox
        '
        resources.ApplyResources(Me.uxPrintWarrantyCheckBox, "uxPrintWarrantyCheckBox")
        Me.uxPrintWarrantyCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrintWarrantyCheckBox.Name = "uxPrintWarrantyCheckBox"
        Me.uxPrintWarrantyCheckBox.UseVisualStyleBackColor = False
        '
        'uxIncludeLineItemPicturesCheckBox
        '
        resources.ApplyResources(Me.uxIncludeLineItemPicturesCheckBox, "uxIncludeLineItemPicturesCheckBox")
        Me.uxIncludeLineItemPicturesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncludeLineItemPicturesCheckBox.Name = "uxIncludeLineItemPicturesCheckBox"
        Me.uxIncludeLineItemPicturesCheckBox.UseVisualStyleBackColor = False
        '
        'uxIncludeLineItemPricesCheckBox
        '
        resources.ApplyResources(Me.uxIncludeLineItemPricesCheckBox, "uxIncludeLineItemPricesCheckBox")
        Me.uxIncludeLineItemPricesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncludeLineItemPricesCheckBox.Name = "uxIncludeLineItemPricesCheckBox"
        Me.uxIncludeLineItemPricesCheckBox.UseVisualStyleBackColor = False
        '
        'uxSuppressSizeInfoCheckBox
        '
        resources.ApplyResources(Me.uxSuppressSizeInfoCheckBox, "uxSuppressSizeInfoCheckBox")
        Me.uxSuppressSizeInfoCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSuppressSizeInfoCheckBox.Name = "uxSuppressSizeInfoCheckBox"
        Me.uxSuppressSizeInfoCheckBox.UseVisualStyleBackColor = False
        '
        'uxPrintInSummaryFormatCheckBox
        '
        resources.ApplyResources(Me.uxPrintInSummaryFormatCheckBox, "uxPrintInSummaryFormatCheckBox")
        Me.uxPrintInSummaryFormatCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrintInSummaryFormatCheckBox.Name = "uxPrintInSummaryFormatCheckBox"
        Me.uxPrintInSummaryFormatCheckBox.UseVisualStyleBackColor = False
        '
        'uxCancelButton
        '
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxPriceOptionsGroupBox
        '
        resources.ApplyResources(Me.uxPriceOptionsGroupBox, "uxPriceOptionsGroupBox")
        Me.uxPriceOptionsGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.uxPriceOptionsGroupBox.Controls.Add(Me.uxPriceDisplayComboBox)
        Me.uxPriceOptionsGroupBox.Controls.Add(Me.uxPrintComponentPricesCheckBox)
        Me.uxPriceOptionsGroupBox.Name = "uxPriceOptionsGroupBox"
        Me.uxPriceOptionsGroupBox.TabStop = False
        '
        'uxPriceDisplayComboBox
        '
        Me.uxPriceDisplayComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxPriceDisplayComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxPriceDisplayComboBox, "uxPriceDisplayComboBox")
        Me.uxPriceDisplayComboBox.Name = "uxPriceDisplayComboBox"
        '
        'uxPrintComponentPricesCheckBox
        '
        resources.ApplyResources(Me.uxPrintComponentPricesCheckBox, "uxPrintComponentPricesCheckBox")
        Me.uxPrintComponentPricesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrintComponentPricesCheckBox.Name = "uxPrintComponentPricesCheckBox"
        Me.uxPrintComponentPricesCheckBox.UseVisualStyleBackColor = False
        '
        'uxPaperSizeComboBox
        '
        Me.uxPaperSizeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxPaperSizeComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxPaperSizeComboBox, "uxPaperSizeComboBox")
        Me.uxPaperSizeComboBox.Name = "uxPaperSizeComboBox"
        '
        'uxPrintOptionsGroupBox
        '
        resources.ApplyResources(Me.uxPrintOptionsGroupBox, "uxPrintOptionsGroupBox")
        Me.uxPrintOptionsGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.uxPrintOptionsGroupBox.Controls.Add(Me.uxPrinterPaperTypeMismatchWarnLabel)
        Me.uxPrintOptionsGroupBox.Controls.Add(Me.uxPaperSizeComboBox)
        Me.uxPrintOptionsGroupBox.Name = "uxPrintOptionsGroupBox"
        Me.uxPrintOptionsGroupBox.TabStop = False
        '
        'uxPrinterPaperTypeMismatchWarnLabel
        '
        resources.ApplyResources(Me.uxPrinterPaperTypeMismatchWarnLabel, "uxPrinterPaperTypeMismatchWarnLabel")
        Me.uxPrinterPaperTypeMismatchWarnLabel.Name = "uxPrinterPaperTypeMismatchWarnLabel"
        '
        'uxQuoteOptionsGroupBox
        '
        resources.ApplyResources(Me.uxQuoteOptionsGroupBox, "uxQuoteOptionsGroupBox")
        Me.uxQuoteOptionsGroupBox.Controls.Add(Me.uxPrintBuilderAgreementCheckBox)
        Me.uxQuoteOptionsGroupBox.Name = "uxQuoteOptionsGroupBox"
        Me.uxQuoteOptionsGroupBox.TabStop = False
        '
        'uxPrintBuilderAgreementCheckBox
        '
        resources.ApplyResources(Me.uxPrintBuilderAgreementCheckBox, "uxPrintBuilderAgreementCheckBox")
        Me.uxPrintBuilderAgreementCheckBox.Name = "uxPrintBuilderAgreementCheckBox"
        Me.uxPrintBuilderAgreementCheckBox.UseVisualStyleBackColor = True
        '
        'FPrint
        '
        Me.AcceptButton = Me.uxOkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxQuoteOptionsGroupBox)
        Me.Controls.Add(Me.uxPrintOptionsGroupBox)
        Me.Controls.Add(Me.uxSummaryOptionsGroupBox)
        Me.Controls.Add(Me.uxMullSublineOptionsGroupBox)
        Me.Controls.Add(Me.uxSaveReportButton)
        Me.Controls.Add(Me.uxExportPdfButton)
        Me.Controls.Add(Me.uxPictureScaleGroupBox)
        Me.Controls.Add(Me.uxEmailPdfButton)
        Me.Controls.Add(Me.uxPrintPreviewButton)
        Me.Controls.Add(Me.uxLineItemOptionsGroupBox)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxPriceOptionsGroupBox)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FPrint"
        Me.ShowInTaskbar = False
        Me.uxSummaryOptionsGroupBox.ResumeLayout(False)
        Me.uxSummaryOptionsGroupBox.PerformLayout()
        Me.uxMullSublineOptionsGroupBox.ResumeLayout(False)
        Me.uxMullSublineOptionsGroupBox.PerformLayout()
        Me.uxPictureScaleGroupBox.ResumeLayout(False)
        Me.uxPictureScaleGroupBox.PerformLayout()
        Me.uxLineItemOptionsGroupBox.ResumeLayout(False)
        Me.uxLineItemOptionsGroupBox.PerformLayout()
        Me.uxPriceOptionsGroupBox.ResumeLayout(False)
        Me.uxPriceOptionsGroupBox.PerformLayout()
        Me.uxPrintOptionsGroupBox.ResumeLayout(False)
        Me.uxPrintOptionsGroupBox.PerformLayout()
        Me.uxQuoteOptionsGroupBox.ResumeLayout(False)
        Me.uxQuoteOptionsGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolTip1 As ToolTip
    Private WithEvents uxSummaryPreviewCheckBox As CheckBox
    Private WithEvents uxSummaryPdfCheckBox As CheckBox
    Private WithEvents uxSummaryOptionsGroupBox As GroupBox
    Private WithEvents uxPrintSublineDifferencesOnlyCheckBox As CheckBox
    Private WithEvents uxIncludeMullSublinePicturesCheckBox As CheckBox
    Private WithEvents uxIncludeMullSublinePricesCheckBox As CheckBox
    Private WithEvents uxIncludeMullSublinesCheckBox As CheckBox
    Private WithEvents uxMullSublineOptionsGroupBox As GroupBox
    Private WithEvents uxSaveReportButton As Button
    Private WithEvents uxExportPdfButton As Button
    Private WithEvents uxPictureScaleComboBox As ComboBox
    Private WithEvents uxPictureScaleGroupBox As GroupBox
    Private WithEvents uxEmailPdfButton As Button
    Private WithEvents uxPrintPreviewButton As Button
    Private WithEvents uxPrintWarrantyCheckBox As CheckBox
    Private WithEvents uxIncludeLineItemPicturesCheckBox As CheckBox
    Private WithEvents uxIncludeLineItemPricesCheckBox As CheckBox
    Private WithEvents uxSuppressSizeInfoCheckBox As CheckBox
    Private WithEvents uxPrintInSummaryFormatCheckBox As CheckBox
    Private WithEvents uxLineItemOptionsGroupBox As GroupBox
    Private WithEvents uxCancelButton As Button
    Private WithEvents uxOkButton As Button
    Private WithEvents uxPrintComponentPricesCheckBox As CheckBox
    Private WithEvents uxPriceOptionsGroupBox As GroupBox
    Private WithEvents uxPrintPerformanceDataCheckBox As CheckBox
    Private WithEvents uxPictureScaleMeasurementTypeComboBox As ComboBox
    Private WithEvents uxPictureScaleMeasurementTypeLabel As Label
    Private WithEvents uxPictureScaleLabel As Label
    Private WithEvents uxPaperSizeComboBox As ComboBox
    Private WithEvents uxPrintOptionsGroupBox As GroupBox
    Private WithEvents uxPictureLocationLabel As Label
    Private WithEvents uxPictureLocationComboBox As ComboBox
    Private WithEvents uxPrinterPaperTypeMismatchWarnLabel As Label
    Private WithEvents uxQuoteOptionsGroupBox As GroupBox
    Private WithEvents uxPrintBuilderAgreementCheckBox As CheckBox
    Private WithEvents uxPriceDisplayComboBox As ComboBox
    Private WithEvents uxAppropriateProtectiondataCheckBox As CheckBox
End Class
