<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FZipCodeEdit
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
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FZipCodeEdit))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.uxOkButton = New System.Windows.Forms.Button()
    Me.uxCancelButton = New System.Windows.Forms.Button()
    Me.uxCityLabel = New System.Windows.Forms.Label()
    Me.uxStateProvLabel = New System.Windows.Forms.Label()
    Me.uxZipCodeLabel = New System.Windows.Forms.Label()
    Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
    Me.uxCityTextBox = New System.Windows.Forms.TextBox()
    Me.uxStateProvComboBox = New System.Windows.Forms.ComboBox()
    Me.uxZipCodeTextBox = New System.Windows.Forms.TextBox()
    Me.uxTableLayoutPanel.SuspendLayout()
    Me.SuspendLayout()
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
    'uxCityLabel
    '
    Me.uxCityLabel.AccessibleDescription = Nothing
    Me.uxCityLabel.AccessibleName = Nothing
    resources.ApplyResources(Me.uxCityLabel, "uxCityLabel")
    Me.uxCityLabel.BackColor = System.Drawing.Color.Transparent
    Me.uxCityLabel.Cursor = System.Windows.Forms.Cursors.Default
    Me.uxCityLabel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.uxCityLabel.Name = "uxCityLabel"
    Me.ToolTip1.SetToolTip(Me.uxCityLabel, resources.GetString("uxCityLabel.ToolTip"))
    '
    'uxStateProvLabel
    '
    Me.uxStateProvLabel.AccessibleDescription = Nothing
    Me.uxStateProvLabel.AccessibleName = Nothing
    resources.ApplyResources(Me.uxStateProvLabel, "uxStateProvLabel")
    Me.uxStateProvLabel.BackColor = System.Drawing.Color.Transparent
    Me.uxStateProvLabel.Cursor = System.Windows.Forms.Cursors.Default
    Me.uxStateProvLabel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.uxStateProvLabel.Name = "uxStateProvLabel"
    Me.ToolTip1.SetToolTip(Me.uxStateProvLabel, resources.GetString("uxStateProvLabel.ToolTip"))
    '
    'uxZipCodeLabel
    '
    Me.uxZipCodeLabel.AccessibleDescription = Nothing
    Me.uxZipCodeLabel.AccessibleName = Nothing
    resources.ApplyResources(Me.uxZipCodeLabel, "uxZipCodeLabel")
    Me.uxZipCodeLabel.BackColor = System.Drawing.Color.Transparent
    Me.uxZipCodeLabel.Cursor = System.Windows.Forms.Cursors.Default
    Me.uxZipCodeLabel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.uxZipCodeLabel.Name = "uxZipCodeLabel"
    Me.ToolTip1.SetToolTip(Me.uxZipCodeLabel, resources.GetString("uxZipCodeLabel.ToolTip"))
    '
    'uxTableLayoutPanel
    '
    Me.uxTableLayoutPanel.AccessibleDescription = Nothing
    Me.uxTableLayoutPanel.AccessibleName = Nothing
    resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
    Me.uxTableLayoutPanel.BackgroundImage = Nothing
    Me.uxTableLayoutPanel.Controls.Add(Me.uxZipCodeLabel, 0, 0)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxCityTextBox, 1, 2)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxStateProvComboBox, 1, 1)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxStateProvLabel, 0, 1)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxCityLabel, 0, 2)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxZipCodeTextBox, 1, 0)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxCancelButton, 3, 3)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxOkButton, 2, 3)
    Me.uxTableLayoutPanel.Font = Nothing
    Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
    Me.ToolTip1.SetToolTip(Me.uxTableLayoutPanel, resources.GetString("uxTableLayoutPanel.ToolTip"))
    '
    'uxCityTextBox
    '
    Me.uxCityTextBox.AcceptsReturn = True
    Me.uxCityTextBox.AccessibleDescription = Nothing
    Me.uxCityTextBox.AccessibleName = Nothing
    resources.ApplyResources(Me.uxCityTextBox, "uxCityTextBox")
    Me.uxCityTextBox.BackColor = System.Drawing.SystemColors.Window
    Me.uxCityTextBox.BackgroundImage = Nothing
    Me.uxTableLayoutPanel.SetColumnSpan(Me.uxCityTextBox, 3)
    Me.uxCityTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.uxCityTextBox.ForeColor = System.Drawing.SystemColors.WindowText
    Me.uxCityTextBox.Name = "uxCityTextBox"
    Me.ToolTip1.SetToolTip(Me.uxCityTextBox, resources.GetString("uxCityTextBox.ToolTip"))
    '
    'uxStateProvComboBox
    '
    Me.uxStateProvComboBox.AccessibleDescription = Nothing
    Me.uxStateProvComboBox.AccessibleName = Nothing
    resources.ApplyResources(Me.uxStateProvComboBox, "uxStateProvComboBox")
    Me.uxStateProvComboBox.BackColor = System.Drawing.SystemColors.Window
    Me.uxStateProvComboBox.BackgroundImage = Nothing
    Me.uxTableLayoutPanel.SetColumnSpan(Me.uxStateProvComboBox, 3)
    Me.uxStateProvComboBox.Cursor = System.Windows.Forms.Cursors.Default
    Me.uxStateProvComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.uxStateProvComboBox.ForeColor = System.Drawing.SystemColors.WindowText
    Me.uxStateProvComboBox.Name = "uxStateProvComboBox"
    Me.ToolTip1.SetToolTip(Me.uxStateProvComboBox, resources.GetString("uxStateProvComboBox.ToolTip"))
    '
    'uxZipCodeTextBox
    '
    Me.uxZipCodeTextBox.AcceptsReturn = True
    Me.uxZipCodeTextBox.AccessibleDescription = Nothing
    Me.uxZipCodeTextBox.AccessibleName = Nothing
    resources.ApplyResources(Me.uxZipCodeTextBox, "uxZipCodeTextBox")
    Me.uxZipCodeTextBox.BackColor = System.Drawing.SystemColors.Window
    Me.uxZipCodeTextBox.BackgroundImage = Nothing
    Me.uxTableLayoutPanel.SetColumnSpan(Me.uxZipCodeTextBox, 3)
    Me.uxZipCodeTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.uxZipCodeTextBox.ForeColor = System.Drawing.SystemColors.WindowText
    Me.uxZipCodeTextBox.Name = "uxZipCodeTextBox"
    Me.ToolTip1.SetToolTip(Me.uxZipCodeTextBox, resources.GetString("uxZipCodeTextBox.ToolTip"))
    '
    'FZipCodeEdit
    '
    Me.AcceptButton = Me.uxOkButton
    Me.AccessibleDescription = Nothing
    Me.AccessibleName = Nothing
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.BackgroundImage = Nothing
    Me.CancelButton = Me.uxCancelButton
    Me.Controls.Add(Me.uxTableLayoutPanel)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = Nothing
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FZipCodeEdit"
    Me.ShowInTaskbar = False
    Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
    Me.uxTableLayoutPanel.ResumeLayout(False)
    Me.uxTableLayoutPanel.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  Private WithEvents uxOkButton As System.Windows.Forms.Button
  Private WithEvents uxCancelButton As System.Windows.Forms.Button
  Private WithEvents uxCityLabel As System.Windows.Forms.Label
  Private WithEvents uxStateProvLabel As System.Windows.Forms.Label
  Private WithEvents uxZipCodeLabel As System.Windows.Forms.Label
  Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
  Private WithEvents uxCityTextBox As System.Windows.Forms.TextBox
  Private WithEvents uxStateProvComboBox As System.Windows.Forms.ComboBox
  Private WithEvents uxZipCodeTextBox As System.Windows.Forms.TextBox
End Class
