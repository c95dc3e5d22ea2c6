<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FListViewColumnChooser
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FListViewColumnChooser))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.uxUseDefaultsButton = New System.Windows.Forms.Button
		Me.uxCancelButton = New System.Windows.Forms.Button
		Me.uxOkButton = New System.Windows.Forms.Button
		Me.uxColumnWidthTextBox = New System.Windows.Forms.TextBox
		Me.uxHideButton = New System.Windows.Forms.Button
		Me.uxShowButton = New System.Windows.Forms.Button
		Me.uxMoveDownButton = New System.Windows.Forms.Button
		Me.uxMoveUpButton = New System.Windows.Forms.Button
		Me.uxColumnsListView = New System.Windows.Forms.ListView
		Me.uxColumnWidthLabel = New System.Windows.Forms.Label
		Me.uxColumnsLabel = New System.Windows.Forms.Label
		Me.uxSelectColumnsLabel = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'uxUseDefaultsButton
		'
		Me.uxUseDefaultsButton.AccessibleDescription = Nothing
		Me.uxUseDefaultsButton.AccessibleName = Nothing
		resources.ApplyResources(Me.uxUseDefaultsButton, "uxUseDefaultsButton")
		Me.uxUseDefaultsButton.BackColor = System.Drawing.SystemColors.Control
		Me.uxUseDefaultsButton.BackgroundImage = Nothing
		Me.uxUseDefaultsButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.uxUseDefaultsButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxUseDefaultsButton.Name = "uxUseDefaultsButton"
		Me.ToolTip1.SetToolTip(Me.uxUseDefaultsButton, resources.GetString("uxUseDefaultsButton.ToolTip"))
		Me.uxUseDefaultsButton.UseVisualStyleBackColor = True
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
		'uxColumnWidthTextBox
		'
		Me.uxColumnWidthTextBox.AcceptsReturn = True
		Me.uxColumnWidthTextBox.AccessibleDescription = Nothing
		Me.uxColumnWidthTextBox.AccessibleName = Nothing
		resources.ApplyResources(Me.uxColumnWidthTextBox, "uxColumnWidthTextBox")
		Me.uxColumnWidthTextBox.BackColor = System.Drawing.SystemColors.Window
		Me.uxColumnWidthTextBox.BackgroundImage = Nothing
		Me.uxColumnWidthTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.uxColumnWidthTextBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.uxColumnWidthTextBox.Name = "uxColumnWidthTextBox"
		Me.ToolTip1.SetToolTip(Me.uxColumnWidthTextBox, resources.GetString("uxColumnWidthTextBox.ToolTip"))
		'
		'uxHideButton
		'
		Me.uxHideButton.AccessibleDescription = Nothing
		Me.uxHideButton.AccessibleName = Nothing
		resources.ApplyResources(Me.uxHideButton, "uxHideButton")
		Me.uxHideButton.BackColor = System.Drawing.SystemColors.Control
		Me.uxHideButton.BackgroundImage = Nothing
		Me.uxHideButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.uxHideButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxHideButton.Name = "uxHideButton"
		Me.ToolTip1.SetToolTip(Me.uxHideButton, resources.GetString("uxHideButton.ToolTip"))
		Me.uxHideButton.UseVisualStyleBackColor = True
		'
		'uxShowButton
		'
		Me.uxShowButton.AccessibleDescription = Nothing
		Me.uxShowButton.AccessibleName = Nothing
		resources.ApplyResources(Me.uxShowButton, "uxShowButton")
		Me.uxShowButton.BackColor = System.Drawing.SystemColors.Control
		Me.uxShowButton.BackgroundImage = Nothing
		Me.uxShowButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.uxShowButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxShowButton.Name = "uxShowButton"
		Me.ToolTip1.SetToolTip(Me.uxShowButton, resources.GetString("uxShowButton.ToolTip"))
		Me.uxShowButton.UseVisualStyleBackColor = True
		'
		'uxMoveDownButton
		'
		Me.uxMoveDownButton.AccessibleDescription = Nothing
		Me.uxMoveDownButton.AccessibleName = Nothing
		resources.ApplyResources(Me.uxMoveDownButton, "uxMoveDownButton")
		Me.uxMoveDownButton.BackColor = System.Drawing.SystemColors.Control
		Me.uxMoveDownButton.BackgroundImage = Nothing
		Me.uxMoveDownButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.uxMoveDownButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxMoveDownButton.Name = "uxMoveDownButton"
		Me.ToolTip1.SetToolTip(Me.uxMoveDownButton, resources.GetString("uxMoveDownButton.ToolTip"))
		Me.uxMoveDownButton.UseVisualStyleBackColor = True
		'
		'uxMoveUpButton
		'
		Me.uxMoveUpButton.AccessibleDescription = Nothing
		Me.uxMoveUpButton.AccessibleName = Nothing
		resources.ApplyResources(Me.uxMoveUpButton, "uxMoveUpButton")
		Me.uxMoveUpButton.BackColor = System.Drawing.SystemColors.Control
		Me.uxMoveUpButton.BackgroundImage = Nothing
		Me.uxMoveUpButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.uxMoveUpButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxMoveUpButton.Name = "uxMoveUpButton"
		Me.ToolTip1.SetToolTip(Me.uxMoveUpButton, resources.GetString("uxMoveUpButton.ToolTip"))
		Me.uxMoveUpButton.UseVisualStyleBackColor = True
		'
		'uxColumnsListView
		'
		Me.uxColumnsListView.AccessibleDescription = Nothing
		Me.uxColumnsListView.AccessibleName = Nothing
		resources.ApplyResources(Me.uxColumnsListView, "uxColumnsListView")
		Me.uxColumnsListView.BackColor = System.Drawing.SystemColors.Window
		Me.uxColumnsListView.BackgroundImage = Nothing
		Me.uxColumnsListView.CheckBoxes = True
		Me.uxColumnsListView.ForeColor = System.Drawing.SystemColors.WindowText
		Me.uxColumnsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
		Me.uxColumnsListView.HideSelection = False
		Me.uxColumnsListView.Name = "uxColumnsListView"
		Me.ToolTip1.SetToolTip(Me.uxColumnsListView, resources.GetString("uxColumnsListView.ToolTip"))
		Me.uxColumnsListView.UseCompatibleStateImageBehavior = False
		Me.uxColumnsListView.View = System.Windows.Forms.View.Details
		'
		'uxColumnWidthLabel
		'
		Me.uxColumnWidthLabel.AccessibleDescription = Nothing
		Me.uxColumnWidthLabel.AccessibleName = Nothing
		resources.ApplyResources(Me.uxColumnWidthLabel, "uxColumnWidthLabel")
		Me.uxColumnWidthLabel.BackColor = System.Drawing.Color.Transparent
		Me.uxColumnWidthLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.uxColumnWidthLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxColumnWidthLabel.Name = "uxColumnWidthLabel"
		Me.ToolTip1.SetToolTip(Me.uxColumnWidthLabel, resources.GetString("uxColumnWidthLabel.ToolTip"))
		'
		'uxColumnsLabel
		'
		Me.uxColumnsLabel.AccessibleDescription = Nothing
		Me.uxColumnsLabel.AccessibleName = Nothing
		resources.ApplyResources(Me.uxColumnsLabel, "uxColumnsLabel")
		Me.uxColumnsLabel.BackColor = System.Drawing.Color.Transparent
		Me.uxColumnsLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.uxColumnsLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxColumnsLabel.Name = "uxColumnsLabel"
		Me.ToolTip1.SetToolTip(Me.uxColumnsLabel, resources.GetString("uxColumnsLabel.ToolTip"))
		'
		'uxSelectColumnsLabel
		'
		Me.uxSelectColumnsLabel.AccessibleDescription = Nothing
		Me.uxSelectColumnsLabel.AccessibleName = Nothing
		resources.ApplyResources(Me.uxSelectColumnsLabel, "uxSelectColumnsLabel")
		Me.uxSelectColumnsLabel.BackColor = System.Drawing.Color.Transparent
		Me.uxSelectColumnsLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.uxSelectColumnsLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxSelectColumnsLabel.Name = "uxSelectColumnsLabel"
		Me.ToolTip1.SetToolTip(Me.uxSelectColumnsLabel, resources.GetString("uxSelectColumnsLabel.ToolTip"))
		'
		'FListViewColumnChooser
		'
		Me.AcceptButton = Me.uxOkButton
		Me.AccessibleDescription = Nothing
		Me.AccessibleName = Nothing
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.BackgroundImage = Nothing
		Me.CancelButton = Me.uxCancelButton
		Me.Controls.Add(Me.uxUseDefaultsButton)
		Me.Controls.Add(Me.uxCancelButton)
		Me.Controls.Add(Me.uxOkButton)
		Me.Controls.Add(Me.uxColumnWidthTextBox)
		Me.Controls.Add(Me.uxHideButton)
		Me.Controls.Add(Me.uxShowButton)
		Me.Controls.Add(Me.uxMoveDownButton)
		Me.Controls.Add(Me.uxMoveUpButton)
		Me.Controls.Add(Me.uxColumnsListView)
		Me.Controls.Add(Me.uxColumnWidthLabel)
		Me.Controls.Add(Me.uxColumnsLabel)
		Me.Controls.Add(Me.uxSelectColumnsLabel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = Nothing
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FListViewColumnChooser"
		Me.ShowInTaskbar = False
		Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Private WithEvents uxUseDefaultsButton As System.Windows.Forms.Button
	Private WithEvents uxCancelButton As System.Windows.Forms.Button
	Private WithEvents uxOkButton As System.Windows.Forms.Button
	Private WithEvents uxColumnWidthTextBox As System.Windows.Forms.TextBox
	Private WithEvents uxHideButton As System.Windows.Forms.Button
	Private WithEvents uxShowButton As System.Windows.Forms.Button
	Private WithEvents uxMoveDownButton As System.Windows.Forms.Button
	Private WithEvents uxMoveUpButton As System.Windows.Forms.Button
	Private WithEvents uxColumnsListView As System.Windows.Forms.ListView
	Private WithEvents uxColumnWidthLabel As System.Windows.Forms.Label
	Private WithEvents uxColumnsLabel As System.Windows.Forms.Label
	Private WithEvents uxSelectColumnsLabel As System.Windows.Forms.Label
End Class
