<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderTransferSettingsControl
	Inherits System.Windows.Forms.UserControl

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
        Me.uxOrderTransferSettingsLabel.AutoSize = True
        Me.uxOrderTransferSettingsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxOrderTransferSettingsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOrderTransferSettingsLabel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxOrderTransferSettingsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOrderTransferSettingsLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uxOrderTransferSettingsLabel.Location = New System.Drawing.Point(3, 0)
        Me.uxOrderTransferSettingsLabel.Name = "uxOrderTransferSettingsLabel"
        Me.uxOrderTransferSettingsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxOrderTransferSettingsLabel.Size = New System.Drawing.Size(118, 13)
        Me.uxOrderTransferSettingsLabel.TabIndex = 290
        Me.uxOrderTransferSettingsLabel.Text = "Order transfer settings"
        Me.uxOrderTransferSettingsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'uxThisComputerWillLabel
        '
        Me.uxThisComputerWillLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxThisComputerWillLabel.AutoSize = True
        Me.uxThisComputerWillLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxThisComputerWillLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxThisComputerWillLabel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxThisComputerWillLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxThisComputerWillLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uxThisComputerWillLabel.Location = New System.Drawing.Point(18, 111)
        Me.uxThisComputerWillLabel.Name = "uxThisComputerWillLabel"
        Me.uxThisComputerWillLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxThisComputerWillLabel.Size = New System.Drawing.Size(223, 13)
        Me.uxThisComputerWillLabel.TabIndex = 287
        Me.uxThisComputerWillLabel.Text = "Select which items can be sent to ELTAVEX:"
        '
        'uxTransferToEltaVexPanel
        '
        Me.uxTransferToEltaVexPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxTransferToEltaVexPanel.Controls.Add(Me.uxTransferToEltaVexLabel)
        Me.uxTransferToEltaVexPanel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxTransferToEltaVexPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTransferToEltaVexPanel.Location = New System.Drawing.Point(13, 110)
        Me.uxTransferToEltaVexPanel.Name = "uxTransferToEltaVexPanel"
        Me.uxTransferToEltaVexPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxTransferToEltaVexPanel.Size = New System.Drawing.Size(245, 62)
        Me.uxTransferToEltaVexPanel.TabIndex = 294
        '
        'uxTransferToEltaVexLabel
        '
        Me.uxTransferToEltaVexLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxTransferToEltaVexLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTransferToEltaVexLabel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxTransferToEltaVexLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxTransferToEltaVexLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uxTransferToEltaVexLabel.Location = New System.Drawing.Point(3, 3)
        Me.uxTransferToEltaVexLabel.Name = "uxTransferToEltaVexLabel"
        Me.uxTransferToEltaVexLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxTransferToEltaVexLabel.Size = New System.Drawing.Size(240, 53)
        Me.uxTransferToEltaVexLabel.TabIndex = 227
        Me.uxTransferToEltaVexLabel.Text = "If you want to send quotes or orders to ELTAVEX from this catalog, contact your " & _
            "sales representative to upgrade your license."
        '
        'uxAllowEltaVexOrderExportCheckBox
        '
        Me.uxAllowEltaVexOrderExportCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAllowEltaVexOrderExportCheckBox.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxAllowEltaVexOrderExportCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAllowEltaVexOrderExportCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uxAllowEltaVexOrderExportCheckBox.Location = New System.Drawing.Point(34, 150)
        Me.uxAllowEltaVexOrderExportCheckBox.Name = "uxAllowEltaVexOrderExportCheckBox"
        Me.uxAllowEltaVexOrderExportCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxAllowEltaVexOrderExportCheckBox.Size = New System.Drawing.Size(146, 19)
        Me.uxAllowEltaVexOrderExportCheckBox.TabIndex = 289
        Me.uxAllowEltaVexOrderExportCheckBox.Text = "Orders"
        Me.uxAllowEltaVexOrderExportCheckBox.UseVisualStyleBackColor = False
        '
        'uxTransferSettingsLineLabel
        '
        Me.uxTransferSettingsLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxTransferSettingsLineLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uxTransferSettingsLineLabel.Location = New System.Drawing.Point(113, 10)
        Me.uxTransferSettingsLineLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.uxTransferSettingsLineLabel.Name = "uxTransferSettingsLineLabel"
        Me.uxTransferSettingsLineLabel.Size = New System.Drawing.Size(122, 2)
        Me.uxTransferSettingsLineLabel.TabIndex = 291
        '
        'uxAllowEltaVexQuoteExportCheckBox
        '
        Me.uxAllowEltaVexQuoteExportCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAllowEltaVexQuoteExportCheckBox.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxAllowEltaVexQuoteExportCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAllowEltaVexQuoteExportCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uxAllowEltaVexQuoteExportCheckBox.Location = New System.Drawing.Point(34, 130)
        Me.uxAllowEltaVexQuoteExportCheckBox.Name = "uxAllowEltaVexQuoteExportCheckBox"
        Me.uxAllowEltaVexQuoteExportCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxAllowEltaVexQuoteExportCheckBox.Size = New System.Drawing.Size(146, 19)
        Me.uxAllowEltaVexQuoteExportCheckBox.TabIndex = 288
        Me.uxAllowEltaVexQuoteExportCheckBox.Text = "Quotes"
        Me.uxAllowEltaVexQuoteExportCheckBox.UseVisualStyleBackColor = False
        '
        'uxIncompleteItemsPanel
        '
        Me.uxIncompleteItemsPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems3Label)
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems2Label)
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems1Label)
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems0Label)
        Me.uxIncompleteItemsPanel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxIncompleteItemsPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxIncompleteItemsPanel.Location = New System.Drawing.Point(34, 39)
        Me.uxIncompleteItemsPanel.Name = "uxIncompleteItemsPanel"
        Me.uxIncompleteItemsPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxIncompleteItemsPanel.Size = New System.Drawing.Size(224, 60)
        Me.uxIncompleteItemsPanel.TabIndex = 293
        '
        'uxIncompleteItems3Label
        '
        Me.uxIncompleteItems3Label.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxIncompleteItems3Label.AutoSize = True
        Me.uxIncompleteItems3Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems3Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems3Label.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxIncompleteItems3Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems3Label.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uxIncompleteItems3Label.Location = New System.Drawing.Point(4, 43)
        Me.uxIncompleteItems3Label.Name = "uxIncompleteItems3Label"
        Me.uxIncompleteItems3Label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxIncompleteItems3Label.Size = New System.Drawing.Size(203, 13)
        Me.uxIncompleteItems3Label.TabIndex = 225
        Me.uxIncompleteItems3Label.Text = "-- required drawing numbers are missing."
        '
        'uxIncompleteItems2Label
        '
        Me.uxIncompleteItems2Label.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxIncompleteItems2Label.AutoSize = True
        Me.uxIncompleteItems2Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems2Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems2Label.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxIncompleteItems2Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems2Label.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uxIncompleteItems2Label.Location = New System.Drawing.Point(4, 31)
        Me.uxIncompleteItems2Label.Name = "uxIncompleteItems2Label"
        Me.uxIncompleteItems2Label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxIncompleteItems2Label.Size = New System.Drawing.Size(152, 13)
        Me.uxIncompleteItems2Label.TabIndex = 224
        Me.uxIncompleteItems2Label.Text = "-- it has unpriced line items, or"
        '
        'uxIncompleteItems1Label
        '
        Me.uxIncompleteItems1Label.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxIncompleteItems1Label.AutoSize = True
        Me.uxIncompleteItems1Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems1Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems1Label.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxIncompleteItems1Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems1Label.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uxIncompleteItems1Label.Location = New System.Drawing.Point(4, 19)
        Me.uxIncompleteItems1Label.Name = "uxIncompleteItems1Label"
        Me.uxIncompleteItems1Label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxIncompleteItems1Label.Size = New System.Drawing.Size(123, 13)
        Me.uxIncompleteItems1Label.TabIndex = 223
        Me.uxIncompleteItems1Label.Text = "-- it has no line items, or"
        '
        'uxIncompleteItems0Label
        '
        Me.uxIncompleteItems0Label.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxIncompleteItems0Label.AutoSize = True
        Me.uxIncompleteItems0Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems0Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems0Label.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxIncompleteItems0Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems0Label.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uxIncompleteItems0Label.Location = New System.Drawing.Point(4, 6)
        Me.uxIncompleteItems0Label.Name = "uxIncompleteItems0Label"
        Me.uxIncompleteItems0Label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxIncompleteItems0Label.Size = New System.Drawing.Size(164, 13)
        Me.uxIncompleteItems0Label.TabIndex = 222
        Me.uxIncompleteItems0Label.Text = "A quote or order is incomplete if:"
        '
        'uxAllowIncompleteItemExportCheckBox
        '
        Me.uxAllowIncompleteItemExportCheckBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxAllowIncompleteItemExportCheckBox.AutoSize = True
        Me.uxAllowIncompleteItemExportCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAllowIncompleteItemExportCheckBox.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.uxAllowIncompleteItemExportCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAllowIncompleteItemExportCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uxAllowIncompleteItemExportCheckBox.Location = New System.Drawing.Point(13, 20)
        Me.uxAllowIncompleteItemExportCheckBox.Name = "uxAllowIncompleteItemExportCheckBox"
        Me.uxAllowIncompleteItemExportCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uxAllowIncompleteItemExportCheckBox.Size = New System.Drawing.Size(222, 17)
        Me.uxAllowIncompleteItemExportCheckBox.TabIndex = 292
        Me.uxAllowIncompleteItemExportCheckBox.Text = "Allow saving/emailing of incomplete items"
        Me.uxAllowIncompleteItemExportCheckBox.UseVisualStyleBackColor = False
        '
        'OrderTransferSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uxOrderTransferSettingsLabel)
        Me.Controls.Add(Me.uxThisComputerWillLabel)
        Me.Controls.Add(Me.uxTransferToEltaVexPanel)
        Me.Controls.Add(Me.uxAllowEltaVexOrderExportCheckBox)
        Me.Controls.Add(Me.uxTransferSettingsLineLabel)
        Me.Controls.Add(Me.uxAllowEltaVexQuoteExportCheckBox)
        Me.Controls.Add(Me.uxIncompleteItemsPanel)
        Me.Controls.Add(Me.uxAllowIncompleteItemExportCheckBox)
        Me.Name = "OrderTransferSettingsControl"
        Me.Size = New System.Drawing.Size(360, 196)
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
