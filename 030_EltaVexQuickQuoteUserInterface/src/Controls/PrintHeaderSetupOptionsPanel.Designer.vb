Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintHeaderSetupOptionsPanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintHeaderSetupOptionsPanel))
        Me.uxDeleteCompanyLogoButton = New System.Windows.Forms.Button()
        Me.uxFindCompanyLogoButton = New System.Windows.Forms.Button()
        Me.uxCompanyLogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxCompanyLogoLabel = New System.Windows.Forms.Label()
        Me.uxCompanyLogoLineLabel = New System.Windows.Forms.Label()
        Me.uxHideJWLogo = New System.Windows.Forms.CheckBox()
        Me.uxUseRoeCompanyInfoCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCompanyNameTextBox = New System.Windows.Forms.TextBox()
        Me.uxCompanyAddressTextBox = New System.Windows.Forms.TextBox()
        Me.uxCompanyAddressLabel = New System.Windows.Forms.Label()
        Me.uxCompanyNameLabel = New System.Windows.Forms.Label()
        Me.uxCompanyInfoLabel = New System.Windows.Forms.Label()
        Me.uxCompanyInfoLineLabel = New System.Windows.Forms.Label()
        CType(Me.uxCompanyLogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxDeleteCompanyLogoButton
        '
        resources.ApplyResources(Me.uxDeleteCompanyLogoButton, "uxDeleteCompanyLogoButton")
        Me.uxDeleteCompanyLogoButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxDeleteCompanyLogoButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDeleteCompanyLogoButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDeleteCompanyLogoButton.Name = "uxDeleteCompanyLogoButton"
        Me.uxDeleteCompanyLogoButton.UseVisualStyleBackColor = True
        '
        'uxFindCompanyLogoButton
        '
        resources.ApplyResources(Me.uxFindCompanyLogoButton, "uxFindCompanyLogoButton")
        Me.uxFindCompanyLogoButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxFindCompanyLogoButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFindCompanyLogoButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFindCompanyLogoButton.Name = "uxFindCompanyLogoButton"
        Me.uxFindCompanyLogoButton.UseVisualStyleBackColor = True
        '
        'uxCompanyLogoPictureBox
        '
        resources.ApplyResources(Me.uxCompanyLogoPictureBox, "uxCompanyLogoPictureBox")
        Me.uxCompanyLogoPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxCompanyLogoPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCompanyLogoPictureBox.Name = "uxCompanyLogoPictureBox"
        Me.uxCompanyLogoPictureBox.TabStop = False
        '
        'uxCompanyLogoLabel
        '
        resources.ApplyResources(Me.uxCompanyLogoLabel, "uxCompanyLogoLabel")
        Me.uxCompanyLogoLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCompanyLogoLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCompanyLogoLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCompanyLogoLabel.Name = "uxCompanyLogoLabel"
        '
        'uxCompanyLogoLineLabel
        '
        resources.ApplyResources(Me.uxCompanyLogoLineLabel, "uxCompanyLogoLineLabel")
        Me.uxCompanyLogoLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxCompanyLogoLineLabel.Name = "uxCompanyLogoLineLabel"
        '
        'uxHideJWLogo
        '
        resources.ApplyResources(Me.uxHideJWLogo, "uxHideJWLogo")
        Me.uxHideJWLogo.Name = "uxHideJWLogo"
        Me.uxHideJWLogo.UseVisualStyleBackColor = True
        '
        'uxUseRoeCompanyInfoCheckBox
        '
        resources.ApplyResources(Me.uxUseRoeCompanyInfoCheckBox, "uxUseRoeCompanyInfoCheckBox")
        Me.uxUseRoeCompanyInfoCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxUseRoeCompanyInfoCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxUseRoeCompanyInfoCheckBox.Name = "uxUseRoeCompanyInfoCheckBox"
        Me.uxUseRoeCompanyInfoCheckBox.UseVisualStyleBackColor = False
        '
        'uxCompanyNameTextBox
        '
        Me.uxCompanyNameTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxCompanyNameTextBox, "uxCompanyNameTextBox")
        Me.uxCompanyNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCompanyNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxCompanyNameTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCompanyNameTextBox.Name = "uxCompanyNameTextBox"
        '
        'uxCompanyAddressTextBox
        '
        Me.uxCompanyAddressTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxCompanyAddressTextBox, "uxCompanyAddressTextBox")
        Me.uxCompanyAddressTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCompanyAddressTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxCompanyAddressTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCompanyAddressTextBox.Name = "uxCompanyAddressTextBox"
        '
        'uxCompanyAddressLabel
        '
        resources.ApplyResources(Me.uxCompanyAddressLabel, "uxCompanyAddressLabel")
        Me.uxCompanyAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCompanyAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCompanyAddressLabel.Name = "uxCompanyAddressLabel"
        Me.uxCompanyAddressLabel.Tag = "Page3"
        '
        'uxCompanyNameLabel
        '
        resources.ApplyResources(Me.uxCompanyNameLabel, "uxCompanyNameLabel")
        Me.uxCompanyNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCompanyNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCompanyNameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCompanyNameLabel.Name = "uxCompanyNameLabel"
        '
        'uxCompanyInfoLabel
        '
        resources.ApplyResources(Me.uxCompanyInfoLabel, "uxCompanyInfoLabel")
        Me.uxCompanyInfoLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCompanyInfoLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCompanyInfoLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCompanyInfoLabel.Name = "uxCompanyInfoLabel"
        '
        'uxCompanyInfoLineLabel
        '
        resources.ApplyResources(Me.uxCompanyInfoLineLabel, "uxCompanyInfoLineLabel")
        Me.uxCompanyInfoLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxCompanyInfoLineLabel.Name = "uxCompanyInfoLineLabel"
        '
        'PrintHeaderSetupOptionsPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uxHideJWLogo)
        Me.Controls.Add(Me.uxUseRoeCompanyInfoCheckBox)
        Me.Controls.Add(Me.uxCompanyNameTextBox)
        Me.Controls.Add(Me.uxCompanyAddressTextBox)
        Me.Controls.Add(Me.uxCompanyAddressLabel)
        Me.Controls.Add(Me.uxCompanyNameLabel)
        Me.Controls.Add(Me.uxCompanyInfoLabel)
        Me.Controls.Add(Me.uxCompanyInfoLineLabel)
        Me.Controls.Add(Me.uxDeleteCompanyLogoButton)
        Me.Controls.Add(Me.uxFindCompanyLogoButton)
        Me.Controls.Add(Me.uxCompanyLogoPictureBox)
        Me.Controls.Add(Me.uxCompanyLogoLabel)
        Me.Controls.Add(Me.uxCompanyLogoLineLabel)
        Me.Name = UserControlName
        CType(Me.uxCompanyLogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxDeleteCompanyLogoButton As Button
    Private WithEvents uxFindCompanyLogoButton As Button
    Private WithEvents uxCompanyLogoPictureBox As PictureBox
    Private WithEvents uxCompanyLogoLabel As Label
    Private WithEvents uxCompanyLogoLineLabel As Label
    Private WithEvents uxHideJWLogo As CheckBox
    Private WithEvents uxUseRoeCompanyInfoCheckBox As CheckBox
    Private WithEvents uxCompanyNameTextBox As TextBox
    Private WithEvents uxCompanyAddressTextBox As TextBox
    Private WithEvents uxCompanyAddressLabel As Label
    Private WithEvents uxCompanyNameLabel As Label
    Private WithEvents uxCompanyInfoLabel As Label
    Private WithEvents uxCompanyInfoLineLabel As Label
End Class
End Namespace
