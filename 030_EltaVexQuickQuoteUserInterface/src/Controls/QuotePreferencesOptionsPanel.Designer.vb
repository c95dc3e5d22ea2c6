Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuotePreferencesOptionsPanel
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

    Private WithEvents uxShowListAndNetPriceOnQuoteCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxCopyOrderNoToPoOnConvertToOrderCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxQuoteExportOptionsLabel As System.Windows.Forms.Label
    Private WithEvents uxRequirePoToExportToJwCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxQuoteExportOptionsLineLabel As System.Windows.Forms.Label
    Private WithEvents uxVerifySupplierCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxImportAsQuotesCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxQuoteScreenAutoShowHeaderCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxAutoCustomerImportCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxQuotePreferencesLabel As System.Windows.Forms.Label
    Private WithEvents uxQuotePreferencesLineLabel As Label
    Private WithEvents uxQuoteSalesLicenseOptionsLabel As Label
    Private WithEvents uxAutoApplyCustomerDiscountCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxQuoteSalesLicenseOptionsLineLabel As System.Windows.Forms.Label
    Private WithEvents uxPromptForConstructionTypeOnCreateCheckBox As System.Windows.Forms.CheckBox

    Friend WithEvents uxRequireCustomerInformationOnQuotes As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QuotePreferencesOptionsPanel))
        Me.uxShowListAndNetPriceOnQuoteCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxQuoteSalesLicenseOptionsLabel = New System.Windows.Forms.Label()
        Me.uxAutoApplyCustomerDiscountCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxQuoteSalesLicenseOptionsLineLabel = New System.Windows.Forms.Label()
        Me.uxCopyOrderNoToPoOnConvertToOrderCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxQuoteExportOptionsLabel = New System.Windows.Forms.Label()
        Me.uxRequirePoToExportToJwCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxQuoteExportOptionsLineLabel = New System.Windows.Forms.Label()
        Me.uxVerifySupplierCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxImportAsQuotesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxQuoteScreenAutoShowHeaderCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxAutoCustomerImportCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxQuotePreferencesLabel = New System.Windows.Forms.Label()
        Me.uxQuotePreferencesLineLabel = New System.Windows.Forms.Label()
        Me.uxPromptForConstructionTypeOnCreateCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxRequireCustomerInformationOnQuotes = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'uxShowListAndNetPriceOnQuoteCheckBox
        '
        resources.ApplyResources(Me.uxShowListAndNetPriceOnQuoteCheckBox, "uxShowListAndNetPriceOnQuoteCheckBox")
        Me.uxShowListAndNetPriceOnQuoteCheckBox.Checked = True
        Me.uxShowListAndNetPriceOnQuoteCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.uxShowListAndNetPriceOnQuoteCheckBox.Name = "uxShowListAndNetPriceOnQuoteCheckBox"
        Me.uxShowListAndNetPriceOnQuoteCheckBox.UseVisualStyleBackColor = True
        '
        'uxQuoteSalesLicenseOptionsLabel
        '
        resources.ApplyResources(Me.uxQuoteSalesLicenseOptionsLabel, "uxQuoteSalesLicenseOptionsLabel")
        Me.uxQuoteSalesLicenseOptionsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuoteSalesLicenseOptionsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuoteSalesLicenseOptionsLabel.Name = "uxQuoteSalesLicenseOptionsLabel"
        Me.uxQuoteSalesLicenseOptionsLabel.Tag = ""
        '
        'uxAutoApplyCustomerDiscountCheckBox
        '
        resources.ApplyResources(Me.uxAutoApplyCustomerDiscountCheckBox, "uxAutoApplyCustomerDiscountCheckBox")
        Me.uxAutoApplyCustomerDiscountCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAutoApplyCustomerDiscountCheckBox.Name = "uxAutoApplyCustomerDiscountCheckBox"
        Me.uxAutoApplyCustomerDiscountCheckBox.UseVisualStyleBackColor = True
        '
        'uxQuoteSalesLicenseOptionsLineLabel
        '
        Me.uxQuoteSalesLicenseOptionsLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxQuoteSalesLicenseOptionsLineLabel, "uxQuoteSalesLicenseOptionsLineLabel")
        Me.uxQuoteSalesLicenseOptionsLineLabel.Name = "uxQuoteSalesLicenseOptionsLineLabel"
        '
        'uxCopyOrderNoToPoOnConvertToOrderCheckBox
        '
        resources.ApplyResources(Me.uxCopyOrderNoToPoOnConvertToOrderCheckBox, "uxCopyOrderNoToPoOnConvertToOrderCheckBox")
        Me.uxCopyOrderNoToPoOnConvertToOrderCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCopyOrderNoToPoOnConvertToOrderCheckBox.Name = "uxCopyOrderNoToPoOnConvertToOrderCheckBox"
        Me.uxCopyOrderNoToPoOnConvertToOrderCheckBox.UseVisualStyleBackColor = True
        '
        'uxQuoteExportOptionsLabel
        '
        resources.ApplyResources(Me.uxQuoteExportOptionsLabel, "uxQuoteExportOptionsLabel")
        Me.uxQuoteExportOptionsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuoteExportOptionsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuoteExportOptionsLabel.Name = "uxQuoteExportOptionsLabel"
        Me.uxQuoteExportOptionsLabel.Tag = ""
        '
        'uxRequirePoToExportToJwCheckBox
        '
        resources.ApplyResources(Me.uxRequirePoToExportToJwCheckBox, "uxRequirePoToExportToJwCheckBox")
        Me.uxRequirePoToExportToJwCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRequirePoToExportToJwCheckBox.Name = "uxRequirePoToExportToJwCheckBox"
        Me.uxRequirePoToExportToJwCheckBox.UseVisualStyleBackColor = True
        '
        'uxQuoteExportOptionsLineLabel
        '
        Me.uxQuoteExportOptionsLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxQuoteExportOptionsLineLabel, "uxQuoteExportOptionsLineLabel")
        Me.uxQuoteExportOptionsLineLabel.Name = "uxQuoteExportOptionsLineLabel"
        '
        'uxVerifySupplierCheckBox
        '
        resources.ApplyResources(Me.uxVerifySupplierCheckBox, "uxVerifySupplierCheckBox")
        Me.uxVerifySupplierCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxVerifySupplierCheckBox.Name = "uxVerifySupplierCheckBox"
        Me.uxVerifySupplierCheckBox.UseVisualStyleBackColor = False
        '
        'uxImportAsQuotesCheckBox
        '
        resources.ApplyResources(Me.uxImportAsQuotesCheckBox, "uxImportAsQuotesCheckBox")
        Me.uxImportAsQuotesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxImportAsQuotesCheckBox.Name = "uxImportAsQuotesCheckBox"
        Me.uxImportAsQuotesCheckBox.UseVisualStyleBackColor = False
        '
        'uxQuoteScreenAutoShowHeaderCheckBox
        '
        resources.ApplyResources(Me.uxQuoteScreenAutoShowHeaderCheckBox, "uxQuoteScreenAutoShowHeaderCheckBox")
        Me.uxQuoteScreenAutoShowHeaderCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuoteScreenAutoShowHeaderCheckBox.Name = "uxQuoteScreenAutoShowHeaderCheckBox"
        Me.uxQuoteScreenAutoShowHeaderCheckBox.UseVisualStyleBackColor = False
        '
        'uxAutoCustomerImportCheckBox
        '
        resources.ApplyResources(Me.uxAutoCustomerImportCheckBox, "uxAutoCustomerImportCheckBox")
        Me.uxAutoCustomerImportCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAutoCustomerImportCheckBox.Name = "uxAutoCustomerImportCheckBox"
        Me.uxAutoCustomerImportCheckBox.UseVisualStyleBackColor = False
        '
        'uxQuotePreferencesLabel
        '
        resources.ApplyResources(Me.uxQuotePreferencesLabel, "uxQuotePreferencesLabel")
        Me.uxQuotePreferencesLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuotePreferencesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuotePreferencesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuotePreferencesLabel.Name = "uxQuotePreferencesLabel"
        '
        'uxQuotePreferencesLineLabel
        '
        Me.uxQuotePreferencesLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxQuotePreferencesLineLabel, "uxQuotePreferencesLineLabel")
        Me.uxQuotePreferencesLineLabel.Name = "uxQuotePreferencesLineLabel"
        '
        'uxPromptForConstructionTypeOnCreateCheckBox
        '
        resources.ApplyResources(Me.uxPromptForConstructionTypeOnCreateCheckBox, "uxPromptForConstructionTypeOnCreateCheckBox")
        Me.uxPromptForConstructionTypeOnCreateCheckBox.Name = "uxPromptForConstructionTypeOnCreateCheckBox"
        Me.uxPromptForConstructionTypeOnCreateCheckBox.UseVisualStyleBackColor = True
        '
        'uxRequireCustomerInformationOnQuotes
        '
        resources.ApplyResources(Me.uxRequireCustomerInformationOnQuotes, "uxRequireCustomerInformationOnQuotes")
        Me.uxRequireCustomerInformationOnQuotes.Name = "uxRequireCustomerInformationOnQuotes"
        Me.uxRequireCustomerInformationOnQuotes.UseVisualStyleBackColor = True
        '
        'QuotePreferencesOptionsPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uxRequireCustomerInformationOnQuotes)
        Me.Controls.Add(Me.uxPromptForConstructionTypeOnCreateCheckBox)
        Me.Controls.Add(Me.uxShowListAndNetPriceOnQuoteCheckBox)
        Me.Controls.Add(Me.uxQuoteSalesLicenseOptionsLabel)
        Me.Controls.Add(Me.uxQuotePreferencesLabel)
        Me.Controls.Add(Me.uxAutoApplyCustomerDiscountCheckBox)
        Me.Controls.Add(Me.uxQuotePreferencesLineLabel)
        Me.Controls.Add(Me.uxQuoteSalesLicenseOptionsLineLabel)
        Me.Controls.Add(Me.uxAutoCustomerImportCheckBox)
        Me.Controls.Add(Me.uxCopyOrderNoToPoOnConvertToOrderCheckBox)
        Me.Controls.Add(Me.uxQuoteScreenAutoShowHeaderCheckBox)
        Me.Controls.Add(Me.uxQuoteExportOptionsLabel)
        Me.Controls.Add(Me.uxImportAsQuotesCheckBox)
        Me.Controls.Add(Me.uxRequirePoToExportToJwCheckBox)
        Me.Controls.Add(Me.uxVerifySupplierCheckBox)
        Me.Controls.Add(Me.uxQuoteExportOptionsLineLabel)
        Me.Name = UserControlName
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
