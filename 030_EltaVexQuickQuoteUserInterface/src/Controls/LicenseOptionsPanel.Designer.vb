Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseOptionsPanel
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseOptionsPanel))
        Me.uxLicensePanel = New System.Windows.Forms.Panel()
        Me.uxLicenseSettingsLabel = New System.Windows.Forms.Label()
        Me.uxFindCustomerInfoButton = New System.Windows.Forms.Button()
        Me.uxFindLicenseFileButton = New System.Windows.Forms.Button()
        Me.uxCustomerNumberLabel = New System.Windows.Forms.Label()
        Me.uxCustomerNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxCustomerNumberInfoPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxLicenseDetailsLabel = New System.Windows.Forms.Label()
        Me.uxLicenseSettingsLineLabel = New System.Windows.Forms.Label()
        Me.uxLicenseDetailsPanel = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxLicensePanel.SuspendLayout()
        CType(Me.uxCustomerNumberInfoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxLicensePanel
        '
        Me.uxLicensePanel.Controls.Add(Me.uxLicenseSettingsLabel)
        Me.uxLicensePanel.Controls.Add(Me.uxFindCustomerInfoButton)
        Me.uxLicensePanel.Controls.Add(Me.uxFindLicenseFileButton)
        Me.uxLicensePanel.Controls.Add(Me.uxCustomerNumberLabel)
        Me.uxLicensePanel.Controls.Add(Me.uxCustomerNumberTextBox)
        Me.uxLicensePanel.Controls.Add(Me.uxCustomerNumberInfoPictureBox)
        Me.uxLicensePanel.Controls.Add(Me.uxLicenseDetailsLabel)
        Me.uxLicensePanel.Controls.Add(Me.uxLicenseSettingsLineLabel)
        Me.uxLicensePanel.Controls.Add(Me.uxLicenseDetailsPanel)
        resources.ApplyResources(Me.uxLicensePanel, "uxLicensePanel")
        Me.uxLicensePanel.Name = "uxLicensePanel"
        '
        'uxLicenseSettingsLabel
        '
        resources.ApplyResources(Me.uxLicenseSettingsLabel, "uxLicenseSettingsLabel")
        Me.uxLicenseSettingsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxLicenseSettingsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLicenseSettingsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLicenseSettingsLabel.Name = "uxLicenseSettingsLabel"
        '
        'uxFindCustomerInfoButton
        '
        resources.ApplyResources(Me.uxFindCustomerInfoButton, "uxFindCustomerInfoButton")
        Me.uxFindCustomerInfoButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxFindCustomerInfoButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFindCustomerInfoButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFindCustomerInfoButton.Name = "uxFindCustomerInfoButton"
        Me.uxFindCustomerInfoButton.UseVisualStyleBackColor = True
        '
        'uxFindLicenseFileButton
        '
        resources.ApplyResources(Me.uxFindLicenseFileButton, "uxFindLicenseFileButton")
        Me.uxFindLicenseFileButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxFindLicenseFileButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFindLicenseFileButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFindLicenseFileButton.Name = "uxFindLicenseFileButton"
        Me.ToolTip1.SetToolTip(Me.uxFindLicenseFileButton, resources.GetString("uxFindLicenseFileButton.ToolTip"))
        Me.uxFindLicenseFileButton.UseVisualStyleBackColor = True
        '
        'uxCustomerNumberLabel
        '
        resources.ApplyResources(Me.uxCustomerNumberLabel, "uxCustomerNumberLabel")
        Me.uxCustomerNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCustomerNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCustomerNumberLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCustomerNumberLabel.Name = "uxCustomerNumberLabel"
        '
        'uxCustomerNumberTextBox
        '
        Me.uxCustomerNumberTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxCustomerNumberTextBox, "uxCustomerNumberTextBox")
        Me.uxCustomerNumberTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCustomerNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxCustomerNumberTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCustomerNumberTextBox.Name = "uxCustomerNumberTextBox"
        '
        'uxCustomerNumberInfoPictureBox
        '
        resources.ApplyResources(Me.uxCustomerNumberInfoPictureBox, "uxCustomerNumberInfoPictureBox")
        Me.uxCustomerNumberInfoPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCustomerNumberInfoPictureBox.Name = "uxCustomerNumberInfoPictureBox"
        Me.uxCustomerNumberInfoPictureBox.TabStop = False
        '
        'uxLicenseDetailsLabel
        '
        resources.ApplyResources(Me.uxLicenseDetailsLabel, "uxLicenseDetailsLabel")
        Me.uxLicenseDetailsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLicenseDetailsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLicenseDetailsLabel.Name = "uxLicenseDetailsLabel"
        '
        'uxLicenseSettingsLineLabel
        '
        Me.uxLicenseSettingsLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxLicenseSettingsLineLabel, "uxLicenseSettingsLineLabel")
        Me.uxLicenseSettingsLineLabel.Name = "uxLicenseSettingsLineLabel"
        '
        'uxLicenseDetailsPanel
        '
        resources.ApplyResources(Me.uxLicenseDetailsPanel, "uxLicenseDetailsPanel")
        Me.uxLicenseDetailsPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxLicenseDetailsPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxLicenseDetailsPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLicenseDetailsPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLicenseDetailsPanel.Name = "uxLicenseDetailsPanel"
        '
        'LicenseOptionsPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uxLicensePanel)
        Me.Name = "LicenseOptionsPanel"
        Me.uxLicensePanel.ResumeLayout(False)
        Me.uxLicensePanel.PerformLayout()
        CType(Me.uxCustomerNumberInfoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxLicensePanel As System.Windows.Forms.Panel
    Private WithEvents uxFindCustomerInfoButton As System.Windows.Forms.Button
    Private WithEvents uxFindLicenseFileButton As System.Windows.Forms.Button
    Private WithEvents uxCustomerNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomerNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCustomerNumberInfoPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxLicenseDetailsLabel As System.Windows.Forms.Label
    Private WithEvents uxLicenseSettingsLineLabel As System.Windows.Forms.Label
    Private WithEvents uxLicenseSettingsLabel As System.Windows.Forms.Label
    Private WithEvents uxLicenseDetailsPanel As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
End Namespace
