<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FNonJwItem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FNonJwItem))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxQuantityTextBox = New System.Windows.Forms.TextBox()
        Me.uxNetUnitPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxNetExtPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxDescriptionTextBox = New System.Windows.Forms.TextBox()
        Me.uxQuantityLabel = New System.Windows.Forms.Label()
        Me.uxNetExtPriceLabel = New System.Windows.Forms.Label()
        Me.uxNetUnitPriceLabel = New System.Windows.Forms.Label()
        Me.uxDescriptionLabel = New System.Windows.Forms.Label()
        Me.uxCaptionLabel = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxTaxRatePanel = New System.Windows.Forms.Panel()
        Me.uxUsesTax1CheckBox = New System.Windows.Forms.CheckBox()
        Me.uxUsesTax2CheckBox = New System.Windows.Forms.CheckBox()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.uxTaxRatePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxQuantityTextBox
        '
        Me.uxQuantityTextBox.AcceptsReturn = True
        Me.uxQuantityTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxQuantityTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxQuantityTextBox, "uxQuantityTextBox")
        Me.uxQuantityTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxQuantityTextBox.Name = "uxQuantityTextBox"
        '
        'uxNetUnitPriceTextBox
        '
        Me.uxNetUnitPriceTextBox.AcceptsReturn = True
        Me.uxNetUnitPriceTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxNetUnitPriceTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxNetUnitPriceTextBox, "uxNetUnitPriceTextBox")
        Me.uxNetUnitPriceTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxNetUnitPriceTextBox.Name = "uxNetUnitPriceTextBox"
        '
        'uxNetExtPriceTextBox
        '
        Me.uxNetExtPriceTextBox.AcceptsReturn = True
        Me.uxNetExtPriceTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxNetExtPriceTextBox.CausesValidation = False
        Me.uxNetExtPriceTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxNetExtPriceTextBox, "uxNetExtPriceTextBox")
        Me.uxNetExtPriceTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxNetExtPriceTextBox.Name = "uxNetExtPriceTextBox"
        Me.uxNetExtPriceTextBox.ReadOnly = True
        Me.uxNetExtPriceTextBox.TabStop = False
        '
        'uxCancelButton
        '
        Me.uxCancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxOkButton
        '
        Me.uxOkButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxDescriptionTextBox
        '
        Me.uxDescriptionTextBox.AcceptsReturn = True
        Me.uxDescriptionTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxDescriptionTextBox, 4)
        Me.uxDescriptionTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxDescriptionTextBox, "uxDescriptionTextBox")
        Me.uxDescriptionTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxDescriptionTextBox.Name = "uxDescriptionTextBox"
        Me.uxTableLayoutPanel.SetRowSpan(Me.uxDescriptionTextBox, 2)
        '
        'uxQuantityLabel
        '
        resources.ApplyResources(Me.uxQuantityLabel, "uxQuantityLabel")
        Me.uxQuantityLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuantityLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuantityLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuantityLabel.Name = "uxQuantityLabel"
        '
        'uxNetExtPriceLabel
        '
        resources.ApplyResources(Me.uxNetExtPriceLabel, "uxNetExtPriceLabel")
        Me.uxNetExtPriceLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxNetExtPriceLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNetExtPriceLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNetExtPriceLabel.Name = "uxNetExtPriceLabel"
        '
        'uxNetUnitPriceLabel
        '
        resources.ApplyResources(Me.uxNetUnitPriceLabel, "uxNetUnitPriceLabel")
        Me.uxNetUnitPriceLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxNetUnitPriceLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNetUnitPriceLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNetUnitPriceLabel.Name = "uxNetUnitPriceLabel"
        '
        'uxDescriptionLabel
        '
        resources.ApplyResources(Me.uxDescriptionLabel, "uxDescriptionLabel")
        Me.uxDescriptionLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxDescriptionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDescriptionLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDescriptionLabel.Name = "uxDescriptionLabel"
        '
        'uxCaptionLabel
        '
        resources.ApplyResources(Me.uxCaptionLabel, "uxCaptionLabel")
        Me.uxCaptionLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxCaptionLabel, 4)
        Me.uxCaptionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCaptionLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCaptionLabel.Name = "uxCaptionLabel"
        '
        'uxTableLayoutPanel
        '
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.Controls.Add(Me.uxNetExtPriceTextBox, 1, 5)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxNetUnitPriceTextBox, 1, 4)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxQuantityTextBox, 1, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCaptionLabel, 1, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxQuantityLabel, 0, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxNetUnitPriceLabel, 0, 4)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxNetExtPriceLabel, 0, 5)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCancelButton, 4, 6)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxOkButton, 3, 6)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxDescriptionLabel, 0, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxDescriptionTextBox, 1, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxTaxRatePanel, 3, 3)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        '
        'uxTaxRatePanel
        '
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxTaxRatePanel, 2)
        Me.uxTaxRatePanel.Controls.Add(Me.uxUsesTax1CheckBox)
        Me.uxTaxRatePanel.Controls.Add(Me.uxUsesTax2CheckBox)
        resources.ApplyResources(Me.uxTaxRatePanel, "uxTaxRatePanel")
        Me.uxTaxRatePanel.Name = "uxTaxRatePanel"
        Me.uxTableLayoutPanel.SetRowSpan(Me.uxTaxRatePanel, 2)
        '
        'uxUsesTax1CheckBox
        '
        resources.ApplyResources(Me.uxUsesTax1CheckBox, "uxUsesTax1CheckBox")
        Me.uxUsesTax1CheckBox.Name = "uxUsesTax1CheckBox"
        Me.uxUsesTax1CheckBox.UseVisualStyleBackColor = True
        '
        'uxUsesTax2CheckBox
        '
        resources.ApplyResources(Me.uxUsesTax2CheckBox, "uxUsesTax2CheckBox")
        Me.uxUsesTax2CheckBox.Name = "uxUsesTax2CheckBox"
        Me.uxUsesTax2CheckBox.UseVisualStyleBackColor = True
        '
        'FNonJwItem
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FNonJwItem"
        Me.ShowInTaskbar = False
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        Me.uxTaxRatePanel.ResumeLayout(False)
        Me.uxTaxRatePanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolTip1 As ToolTip
    Private WithEvents uxQuantityTextBox As TextBox
    Private WithEvents uxNetUnitPriceTextBox As TextBox
    Private WithEvents uxNetExtPriceTextBox As TextBox
    Private WithEvents uxCancelButton As Button
    Private WithEvents uxOkButton As Button
    Private WithEvents uxDescriptionTextBox As TextBox
    Private WithEvents uxQuantityLabel As Label
    Private WithEvents uxNetExtPriceLabel As Label
    Private WithEvents uxNetUnitPriceLabel As Label
    Private WithEvents uxDescriptionLabel As Label
    Private WithEvents uxCaptionLabel As Label
    Private WithEvents uxTableLayoutPanel As TableLayoutPanel
    Friend WithEvents uxUsesTax1CheckBox As CheckBox
    Friend WithEvents uxUsesTax2CheckBox As CheckBox
    Private WithEvents uxTaxRatePanel As Panel
End Class
