Namespace Controls
Partial Class OrderTransferSettingsControl
    Inherits System.Windows.Forms.UserControl

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderTransferSettingsControl))
        Me.uxOrderTransferSettingsLabel = New System.Windows.Forms.Label()
        Me.uxThisComputerWillLabel = New System.Windows.Forms.Label()
        Me.uxTransferToEltaVexPanel = New System.Windows.Forms.Panel()
        Me.uxTransferToEltaVexLabel = New System.Windows.Forms.Label()
        Me.uxAllowEltaVexOrderExportCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxTransferSettingsLineLabel = New System.Windows.Forms.Label()
        Me.uxAllowEltaVexQuoteExportCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxIncompleteItemsPanel = New System.Windows.Forms.Panel()
        Me.uxIncompleteItems3Label = New System.Windows.Forms.Label()
        Me.uxIncompleteItems2Label = New System.Windows.Forms.Label()
        Me.uxIncompleteItems1Label = New System.Windows.Forms.Label()
        Me.uxIncompleteItems0Label = New System.Windows.Forms.Label()
        Me.uxAllowIncompleteItemExportCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxTransferToEltaVexPanel.SuspendLayout()
        Me.uxIncompleteItemsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxOrderTransferSettingsLabel
        '
        resources.ApplyResources(Me.uxOrderTransferSettingsLabel, "uxOrderTransferSettingsLabel")
        Me.uxOrderTransferSettingsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxOrderTransferSettingsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOrderTransferSettingsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOrderTransferSettingsLabel.Name = "uxOrderTransferSettingsLabel"
        '
        'uxThisComputerWillLabel
        '
        resources.ApplyResources(Me.uxThisComputerWillLabel, "uxThisComputerWillLabel")
        Me.uxThisComputerWillLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxThisComputerWillLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxThisComputerWillLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxThisComputerWillLabel.Name = "uxThisComputerWillLabel"
        '
        'uxTransferToEltaVexPanel
        '
        resources.ApplyResources(Me.uxTransferToEltaVexPanel, "uxTransferToEltaVexPanel")
        Me.uxTransferToEltaVexPanel.Controls.Add(Me.uxTransferToEltaVexLabel)
        Me.uxTransferToEltaVexPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTransferToEltaVexPanel.Name = "uxTransferToEltaVexPanel"
        '
        'uxTransferToEltaVexLabel
        '
        resources.ApplyResources(Me.uxTransferToEltaVexLabel, "uxTransferToEltaVexLabel")
        Me.uxTransferToEltaVexLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTransferToEltaVexLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxTransferToEltaVexLabel.Name = "uxTransferToEltaVexLabel"
        '
        'uxAllowEltaVexOrderExportCheckBox
        '
        resources.ApplyResources(Me.uxAllowEltaVexOrderExportCheckBox, "uxAllowEltaVexOrderExportCheckBox")
        Me.uxAllowEltaVexOrderExportCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAllowEltaVexOrderExportCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAllowEltaVexOrderExportCheckBox.Name = "uxAllowEltaVexOrderExportCheckBox"
        Me.uxAllowEltaVexOrderExportCheckBox.UseVisualStyleBackColor = False
        '
        'uxTransferSettingsLineLabel
        '
        resources.ApplyResources(Me.uxTransferSettingsLineLabel, "uxTransferSettingsLineLabel")
        Me.uxTransferSettingsLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxTransferSettingsLineLabel.Name = "uxTransferSettingsLineLabel"
        '
        'uxAllowEltaVexQuoteExportCheckBox
        '
        resources.ApplyResources(Me.uxAllowEltaVexQuoteExportCheckBox, "uxAllowEltaVexQuoteExportCheckBox")
        Me.uxAllowEltaVexQuoteExportCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAllowEltaVexQuoteExportCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAllowEltaVexQuoteExportCheckBox.Name = "uxAllowEltaVexQuoteExportCheckBox"
        Me.uxAllowEltaVexQuoteExportCheckBox.UseVisualStyleBackColor = False
        '
        'uxIncompleteItemsPanel
        '
        resources.ApplyResources(Me.uxIncompleteItemsPanel, "uxIncompleteItemsPanel")
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems3Label)
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems2Label)
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems1Label)
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems0Label)
        Me.uxIncompleteItemsPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxIncompleteItemsPanel.Name = "uxIncompleteItemsPanel"
        '
        'uxIncompleteItems3Label
        '
        resources.ApplyResources(Me.uxIncompleteItems3Label, "uxIncompleteItems3Label")
        Me.uxIncompleteItems3Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems3Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems3Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems3Label.Name = "uxIncompleteItems3Label"
        '
        'uxIncompleteItems2Label
        '
        resources.ApplyResources(Me.uxIncompleteItems2Label, "uxIncompleteItems2Label")
        Me.uxIncompleteItems2Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems2Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems2Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems2Label.Name = "uxIncompleteItems2Label"
        '
        'uxIncompleteItems1Label
        '
        resources.ApplyResources(Me.uxIncompleteItems1Label, "uxIncompleteItems1Label")
        Me.uxIncompleteItems1Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems1Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems1Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems1Label.Name = "uxIncompleteItems1Label"
        '
        'uxIncompleteItems0Label
        '
        resources.ApplyResources(Me.uxIncompleteItems0Label, "uxIncompleteItems0Label")
        Me.uxIncompleteItems0Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems0Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems0Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems0Label.Name = "uxIncompleteItems0Label"
        '
        'uxAllowIncompleteItemExportCheckBox
        '
        resources.ApplyResources(Me.uxAllowIncompleteItemExportCheckBox, "uxAllowIncompleteItemExportCheckBox")
        Me.uxAllowIncompleteItemExportCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAllowIncompleteItemExportCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAllowIncompleteItemExportCheckBox.Name = "uxAllowIncompleteItemExportCheckBox"
        Me.uxAllowIncompleteItemExportCheckBox.UseVisualStyleBackColor = False
        '
        'OrderTransferSettingsControl
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.uxOrderTransferSettingsLabel)
        Me.Controls.Add(Me.uxThisComputerWillLabel)
        Me.Controls.Add(Me.uxTransferToEltaVexPanel)
        Me.Controls.Add(Me.uxAllowEltaVexOrderExportCheckBox)
        Me.Controls.Add(Me.uxTransferSettingsLineLabel)
        Me.Controls.Add(Me.uxAllowEltaVexQuoteExportCheckBox)
        Me.Controls.Add(Me.uxIncompleteItemsPanel)
        Me.Controls.Add(Me.uxAllowIncompleteItemExportCheckBox)
        Me.Name = "OrderTransferSettingsControl"
        Me.uxTransferToEltaVexPanel.ResumeLayout(False)
        Me.uxIncompleteItemsPanel.ResumeLayout(False)
        Me.uxIncompleteItemsPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

	Private WithEvents uxOrderTransferSettingsLabel As System.Windows.Forms.Label
	Private WithEvents uxThisComputerWillLabel As System.Windows.Forms.Label
	Private WithEvents uxTransferToEltaVexPanel As System.Windows.Forms.Panel
	Private WithEvents uxTransferToEltaVexLabel As System.Windows.Forms.Label
    Private WithEvents uxAllowEltaVexOrderExportCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxTransferSettingsLineLabel As System.Windows.Forms.Label
    Private WithEvents uxAllowEltaVexQuoteExportCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxIncompleteItemsPanel As System.Windows.Forms.Panel
	Private WithEvents uxIncompleteItems3Label As System.Windows.Forms.Label
	Private WithEvents uxIncompleteItems2Label As System.Windows.Forms.Label
	Private WithEvents uxIncompleteItems1Label As System.Windows.Forms.Label
	Private WithEvents uxIncompleteItems0Label As System.Windows.Forms.Label
    Private WithEvents uxAllowIncompleteItemExportCheckBox As System.Windows.Forms.CheckBox

End Class
End Namespace
