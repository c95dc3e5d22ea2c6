<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FExportWizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FExportWizard))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxExportToFileBrowseButton = New System.Windows.Forms.Button
        Me.uxExportToCustomErrorPictureBox = New System.Windows.Forms.PictureBox
        Me.uxExportToJwCustomPricingErrorPictureBox = New System.Windows.Forms.PictureBox
        Me.uxExportToDeviceBrowseButton = New System.Windows.Forms.Button
        Me.uxCheckQuotesButton = New System.Windows.Forms.Button
        Me.uxExportAsButton = New System.Windows.Forms.Button
        Me.uxExportTypeFrame = New System.Windows.Forms.GroupBox
        Me.uxExportTypeTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.uxExportToFileRadioButton = New System.Windows.Forms.RadioButton
        Me.uxExportToJwCustomPricingRadioButton = New System.Windows.Forms.RadioButton
        Me.uxExportToDeviceErrorPictureBox = New System.Windows.Forms.PictureBox
        Me.uxExportToFileLabel = New System.Windows.Forms.Label
        Me.uxExportToDeviceTextBox = New System.Windows.Forms.TextBox
        Me.uxExportToJwInternetRadioButton = New System.Windows.Forms.RadioButton
        Me.uxExportToEmailRadioButton = New System.Windows.Forms.RadioButton
        Me.uxExportToFileTextBox = New System.Windows.Forms.TextBox
        Me.uxExportToDeviceRadioButton = New System.Windows.Forms.RadioButton
        Me.uxExportToDeviceLabel = New System.Windows.Forms.Label
        Me.uxExportToFileErrorPictureBox = New System.Windows.Forms.PictureBox
        Me.uxExportToCustomRadioButton = New System.Windows.Forms.RadioButton
        Me.uxExportToCustomCheckBox = New System.Windows.Forms.CheckBox
        Me.uxExportButton = New System.Windows.Forms.Button
        Me.uxCloseButton = New System.Windows.Forms.Button
        Me.uxPrintButton = New System.Windows.Forms.Button
        Me.uxPreviewButton = New System.Windows.Forms.Button
        Me.uxQuotesDataGridView = New System.Windows.Forms.DataGridView
        Me.uxQuoteNumberColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.uxProjectColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.uxReferenceColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.uxEstDateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.uxTotalsColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.uxStatusColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        CType(Me.uxExportToCustomErrorPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uxExportToJwCustomPricingErrorPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uxExportTypeFrame.SuspendLayout()
        Me.uxExportTypeTableLayoutPanel.SuspendLayout()
        CType(Me.uxExportToDeviceErrorPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uxExportToFileErrorPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uxQuotesDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxExportToFileBrowseButton
        '
        Me.uxExportToFileBrowseButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToFileBrowseButton, "uxExportToFileBrowseButton")
        Me.uxExportToFileBrowseButton.Name = "uxExportToFileBrowseButton"
        Me.ToolTip1.SetToolTip(Me.uxExportToFileBrowseButton, resources.GetString("uxExportToFileBrowseButton.ToolTip"))
        Me.uxExportToFileBrowseButton.UseVisualStyleBackColor = False
        '
        'uxExportToCustomErrorPictureBox
        '
        Me.uxExportToCustomErrorPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToCustomErrorPictureBox, "uxExportToCustomErrorPictureBox")
        Me.uxExportToCustomErrorPictureBox.Name = "uxExportToCustomErrorPictureBox"
        Me.uxExportToCustomErrorPictureBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.uxExportToCustomErrorPictureBox, resources.GetString("uxExportToCustomErrorPictureBox.ToolTip"))
        '
        'uxExportToJwCustomPricingErrorPictureBox
        '
        Me.uxExportToJwCustomPricingErrorPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToJwCustomPricingErrorPictureBox, "uxExportToJwCustomPricingErrorPictureBox")
        Me.uxExportToJwCustomPricingErrorPictureBox.Name = "uxExportToJwCustomPricingErrorPictureBox"
        Me.uxExportToJwCustomPricingErrorPictureBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.uxExportToJwCustomPricingErrorPictureBox, resources.GetString("uxExportToJwCustomPricingErrorPictureBox.ToolTip"))
        '
        'uxExportToDeviceBrowseButton
        '
        Me.uxExportToDeviceBrowseButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToDeviceBrowseButton, "uxExportToDeviceBrowseButton")
        Me.uxExportToDeviceBrowseButton.Name = "uxExportToDeviceBrowseButton"
        Me.ToolTip1.SetToolTip(Me.uxExportToDeviceBrowseButton, resources.GetString("uxExportToDeviceBrowseButton.ToolTip"))
        Me.uxExportToDeviceBrowseButton.UseVisualStyleBackColor = False
        '
        'uxCheckQuotesButton
        '
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxCheckQuotesButton, 2)
        Me.uxCheckQuotesButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCheckQuotesButton, "uxCheckQuotesButton")
        Me.uxCheckQuotesButton.Name = "uxCheckQuotesButton"
        Me.uxCheckQuotesButton.UseVisualStyleBackColor = True
        '
        'uxExportAsButton
        '
        Me.uxExportAsButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxExportAsButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxExportAsButton.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.uxExportAsButton, "uxExportAsButton")
        Me.uxExportAsButton.Name = "uxExportAsButton"
        Me.uxExportAsButton.UseVisualStyleBackColor = True
        '
        'uxExportTypeFrame
        '
        resources.ApplyResources(Me.uxExportTypeFrame, "uxExportTypeFrame")
        Me.uxExportTypeFrame.BackColor = System.Drawing.SystemColors.Control
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxExportTypeFrame, 6)
        Me.uxExportTypeFrame.Controls.Add(Me.uxExportTypeTableLayoutPanel)
        Me.uxExportTypeFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxExportTypeFrame.Name = "uxExportTypeFrame"
        Me.uxExportTypeFrame.TabStop = False
        '
        'uxExportTypeTableLayoutPanel
        '
        resources.ApplyResources(Me.uxExportTypeTableLayoutPanel, "uxExportTypeTableLayoutPanel")
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToFileRadioButton, 0, 0)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToCustomErrorPictureBox, 4, 7)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToJwCustomPricingRadioButton, 0, 6)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToDeviceErrorPictureBox, 4, 3)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToDeviceBrowseButton, 3, 3)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToFileLabel, 1, 1)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToDeviceTextBox, 2, 3)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToJwInternetRadioButton, 0, 5)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToEmailRadioButton, 0, 4)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToFileTextBox, 2, 1)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToDeviceRadioButton, 0, 2)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToDeviceLabel, 1, 3)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToFileBrowseButton, 3, 1)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToFileErrorPictureBox, 4, 1)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToJwCustomPricingErrorPictureBox, 4, 6)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToCustomRadioButton, 0, 7)
        Me.uxExportTypeTableLayoutPanel.Controls.Add(Me.uxExportToCustomCheckBox, 2, 7)
        Me.uxExportTypeTableLayoutPanel.Name = "uxExportTypeTableLayoutPanel"
        '
        'uxExportToFileRadioButton
        '
        Me.uxExportTypeTableLayoutPanel.SetColumnSpan(Me.uxExportToFileRadioButton, 4)
        Me.uxExportToFileRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToFileRadioButton, "uxExportToFileRadioButton")
        Me.uxExportToFileRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxExportToFileRadioButton.Name = "uxExportToFileRadioButton"
        Me.uxExportToFileRadioButton.TabStop = True
        Me.uxExportToFileRadioButton.UseVisualStyleBackColor = False
        '
        'uxExportToJwCustomPricingRadioButton
        '
        Me.uxExportTypeTableLayoutPanel.SetColumnSpan(Me.uxExportToJwCustomPricingRadioButton, 4)
        Me.uxExportToJwCustomPricingRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToJwCustomPricingRadioButton, "uxExportToJwCustomPricingRadioButton")
        Me.uxExportToJwCustomPricingRadioButton.Name = "uxExportToJwCustomPricingRadioButton"
        Me.uxExportToJwCustomPricingRadioButton.TabStop = True
        Me.uxExportToJwCustomPricingRadioButton.UseVisualStyleBackColor = False
        '
        'uxExportToDeviceErrorPictureBox
        '
        Me.uxExportToDeviceErrorPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToDeviceErrorPictureBox, "uxExportToDeviceErrorPictureBox")
        Me.uxExportToDeviceErrorPictureBox.Name = "uxExportToDeviceErrorPictureBox"
        Me.uxExportToDeviceErrorPictureBox.TabStop = False
        '
        'uxExportToFileLabel
        '
        resources.ApplyResources(Me.uxExportToFileLabel, "uxExportToFileLabel")
        Me.uxExportToFileLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxExportToFileLabel.Name = "uxExportToFileLabel"
        '
        'uxExportToDeviceTextBox
        '
        Me.uxExportToDeviceTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxExportToDeviceTextBox, "uxExportToDeviceTextBox")
        Me.uxExportToDeviceTextBox.Name = "uxExportToDeviceTextBox"
        '
        'uxExportToJwInternetRadioButton
        '
        Me.uxExportTypeTableLayoutPanel.SetColumnSpan(Me.uxExportToJwInternetRadioButton, 4)
        Me.uxExportToJwInternetRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToJwInternetRadioButton, "uxExportToJwInternetRadioButton")
        Me.uxExportToJwInternetRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxExportToJwInternetRadioButton.Name = "uxExportToJwInternetRadioButton"
        Me.uxExportToJwInternetRadioButton.TabStop = True
        Me.uxExportToJwInternetRadioButton.UseVisualStyleBackColor = False
        '
        'uxExportToEmailRadioButton
        '
        Me.uxExportTypeTableLayoutPanel.SetColumnSpan(Me.uxExportToEmailRadioButton, 4)
        Me.uxExportToEmailRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToEmailRadioButton, "uxExportToEmailRadioButton")
        Me.uxExportToEmailRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxExportToEmailRadioButton.Name = "uxExportToEmailRadioButton"
        Me.uxExportToEmailRadioButton.TabStop = True
        Me.uxExportToEmailRadioButton.UseVisualStyleBackColor = False
        '
        'uxExportToFileTextBox
        '
        Me.uxExportToFileTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxExportToFileTextBox, "uxExportToFileTextBox")
        Me.uxExportToFileTextBox.Name = "uxExportToFileTextBox"
        '
        'uxExportToDeviceRadioButton
        '
        Me.uxExportTypeTableLayoutPanel.SetColumnSpan(Me.uxExportToDeviceRadioButton, 4)
        Me.uxExportToDeviceRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToDeviceRadioButton, "uxExportToDeviceRadioButton")
        Me.uxExportToDeviceRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxExportToDeviceRadioButton.Name = "uxExportToDeviceRadioButton"
        Me.uxExportToDeviceRadioButton.TabStop = True
        Me.uxExportToDeviceRadioButton.UseVisualStyleBackColor = False
        '
        'uxExportToDeviceLabel
        '
        resources.ApplyResources(Me.uxExportToDeviceLabel, "uxExportToDeviceLabel")
        Me.uxExportToDeviceLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxExportToDeviceLabel.Name = "uxExportToDeviceLabel"
        '
        'uxExportToFileErrorPictureBox
        '
        Me.uxExportToFileErrorPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToFileErrorPictureBox, "uxExportToFileErrorPictureBox")
        Me.uxExportToFileErrorPictureBox.Name = "uxExportToFileErrorPictureBox"
        Me.uxExportToFileErrorPictureBox.TabStop = False
        '
        'uxExportToCustomRadioButton
        '
        Me.uxExportTypeTableLayoutPanel.SetColumnSpan(Me.uxExportToCustomRadioButton, 2)
        Me.uxExportToCustomRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportToCustomRadioButton, "uxExportToCustomRadioButton")
        Me.uxExportToCustomRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxExportToCustomRadioButton.Name = "uxExportToCustomRadioButton"
        Me.uxExportToCustomRadioButton.TabStop = True
        Me.uxExportToCustomRadioButton.UseVisualStyleBackColor = False
        '
        'uxExportToCustomCheckBox
        '
        resources.ApplyResources(Me.uxExportToCustomCheckBox, "uxExportToCustomCheckBox")
        Me.uxExportTypeTableLayoutPanel.SetColumnSpan(Me.uxExportToCustomCheckBox, 2)
        Me.uxExportToCustomCheckBox.Name = "uxExportToCustomCheckBox"
        Me.uxExportToCustomCheckBox.UseVisualStyleBackColor = True
        '
        'uxExportButton
        '
        Me.uxExportButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExportButton, "uxExportButton")
        Me.uxExportButton.Name = "uxExportButton"
        Me.uxExportButton.UseVisualStyleBackColor = True
        '
        'uxCloseButton
        '
        Me.uxCloseButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.uxCloseButton, "uxCloseButton")
        Me.uxCloseButton.Name = "uxCloseButton"
        Me.uxCloseButton.UseVisualStyleBackColor = True
        '
        'uxPrintButton
        '
        Me.uxPrintButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxPrintButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPrintButton.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.uxPrintButton, "uxPrintButton")
        Me.uxPrintButton.Name = "uxPrintButton"
        Me.uxPrintButton.UseVisualStyleBackColor = True
        '
        'uxPreviewButton
        '
        Me.uxPreviewButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxPreviewButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPreviewButton.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.uxPreviewButton, "uxPreviewButton")
        Me.uxPreviewButton.Name = "uxPreviewButton"
        Me.uxPreviewButton.UseVisualStyleBackColor = True
        '
        'uxQuotesDataGridView
        '
        Me.uxQuotesDataGridView.AllowUserToAddRows = False
        Me.uxQuotesDataGridView.AllowUserToDeleteRows = False
        Me.uxQuotesDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.uxQuotesDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.uxQuotesDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.uxQuotesDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.uxQuoteNumberColumn, Me.uxProjectColumn, Me.uxReferenceColumn, Me.uxEstDateColumn, Me.uxTotalsColumn, Me.uxStatusColumn})
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxQuotesDataGridView, 6)
        resources.ApplyResources(Me.uxQuotesDataGridView, "uxQuotesDataGridView")
        Me.uxQuotesDataGridView.MultiSelect = False
        Me.uxQuotesDataGridView.Name = "uxQuotesDataGridView"
        Me.uxQuotesDataGridView.ReadOnly = True
        Me.uxQuotesDataGridView.RowHeadersVisible = False
        Me.uxQuotesDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'uxQuoteNumberColumn
        '
        Me.uxQuoteNumberColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.uxQuoteNumberColumn.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.uxQuoteNumberColumn, "uxQuoteNumberColumn")
        Me.uxQuoteNumberColumn.Name = "uxQuoteNumberColumn"
        Me.uxQuoteNumberColumn.ReadOnly = True
        '
        'uxProjectColumn
        '
        Me.uxProjectColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.uxProjectColumn.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.uxProjectColumn, "uxProjectColumn")
        Me.uxProjectColumn.Name = "uxProjectColumn"
        Me.uxProjectColumn.ReadOnly = True
        '
        'uxReferenceColumn
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.uxReferenceColumn.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.uxReferenceColumn, "uxReferenceColumn")
        Me.uxReferenceColumn.Name = "uxReferenceColumn"
        Me.uxReferenceColumn.ReadOnly = True
        '
        'uxEstDateColumn
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.uxEstDateColumn.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.uxEstDateColumn, "uxEstDateColumn")
        Me.uxEstDateColumn.Name = "uxEstDateColumn"
        Me.uxEstDateColumn.ReadOnly = True
        '
        'uxTotalsColumn
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.uxTotalsColumn.DefaultCellStyle = DataGridViewCellStyle5
        resources.ApplyResources(Me.uxTotalsColumn, "uxTotalsColumn")
        Me.uxTotalsColumn.Name = "uxTotalsColumn"
        Me.uxTotalsColumn.ReadOnly = True
        '
        'uxStatusColumn
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.uxStatusColumn.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.uxStatusColumn, "uxStatusColumn")
        Me.uxStatusColumn.Name = "uxStatusColumn"
        Me.uxStatusColumn.ReadOnly = True
        '
        'uxTableLayoutPanel
        '
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.Controls.Add(Me.uxPrintButton, 0, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxQuotesDataGridView, 0, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxPreviewButton, 1, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCheckQuotesButton, 4, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCloseButton, 5, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxExportTypeFrame, 0, 2)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxExportAsButton, 3, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxExportButton, 4, 3)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        '
        'FExportWizard
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.uxCloseButton
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Name = "FExportWizard"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.uxExportToCustomErrorPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uxExportToJwCustomPricingErrorPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uxExportTypeFrame.ResumeLayout(False)
        Me.uxExportTypeFrame.PerformLayout()
        Me.uxExportTypeTableLayoutPanel.ResumeLayout(False)
        Me.uxExportTypeTableLayoutPanel.PerformLayout()
        CType(Me.uxExportToDeviceErrorPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uxExportToFileErrorPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uxQuotesDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxCheckQuotesButton As System.Windows.Forms.Button
    Private WithEvents uxExportAsButton As System.Windows.Forms.Button
    Private WithEvents uxExportToFileBrowseButton As System.Windows.Forms.Button
    Private WithEvents uxExportToFileTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxExportToFileRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxExportToEmailRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxExportToJwInternetRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxExportToFileErrorPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxExportToFileLabel As System.Windows.Forms.Label
    Private WithEvents uxExportToCustomErrorPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxExportTypeFrame As System.Windows.Forms.GroupBox
    Private WithEvents uxExportButton As System.Windows.Forms.Button
    Private WithEvents uxCloseButton As System.Windows.Forms.Button
    Private WithEvents uxPrintButton As System.Windows.Forms.Button
    Private WithEvents uxPreviewButton As System.Windows.Forms.Button
    Private WithEvents uxQuotesDataGridView As System.Windows.Forms.DataGridView
    Private WithEvents uxExportToJwCustomPricingRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxExportToJwCustomPricingErrorPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxExportToDeviceBrowseButton As System.Windows.Forms.Button
    Private WithEvents uxExportToDeviceTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxExportToDeviceRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxExportToDeviceErrorPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxExportToDeviceLabel As System.Windows.Forms.Label
    Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxExportTypeTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxQuoteNumberColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents uxProjectColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents uxReferenceColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents uxEstDateColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents uxTotalsColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents uxStatusColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents uxExportToCustomRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents uxExportToCustomCheckBox As CheckBox
End Class
