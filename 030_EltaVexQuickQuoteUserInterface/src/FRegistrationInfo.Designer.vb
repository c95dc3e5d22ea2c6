<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRegistrationInfo
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()>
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
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRegistrationInfo))
    Me.uxDealerNameLabel = New System.Windows.Forms.Label()
    Me.uxTitleLabel = New System.Windows.Forms.Label()
    Me.uxUserNameLabel = New System.Windows.Forms.Label()
    Me.uxDealerNameTextBox = New System.Windows.Forms.TextBox()
    Me.uxUserNameTextBox = New System.Windows.Forms.TextBox()
    Me.uxTitleTextBox = New System.Windows.Forms.TextBox()
    Me.uxOkButton = New System.Windows.Forms.Button()
    Me.uxStatusLabel = New System.Windows.Forms.Label()
    Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
    Me.uxConfirmEmailAddressTextBox = New System.Windows.Forms.TextBox()
    Me.uxConfirmEmailAddressLabel = New System.Windows.Forms.Label()
    Me.uxEmailAddressTextBox = New System.Windows.Forms.TextBox()
    Me.uxEmailAddressLabel = New System.Windows.Forms.Label()
    Me.uxRMCEltavexCheckBox = New System.Windows.Forms.CheckBox()
    Me.uxCloseButton = New System.Windows.Forms.Button()
    Me.uxTableLayoutPanel.SuspendLayout()
    Me.SuspendLayout()
    '
    'uxDealerNameLabel
    '
    resources.ApplyResources(Me.uxDealerNameLabel, "uxDealerNameLabel")
    Me.uxDealerNameLabel.Name = "uxDealerNameLabel"
    '
    'uxTitleLabel
    '
    resources.ApplyResources(Me.uxTitleLabel, "uxTitleLabel")
    Me.uxTitleLabel.Name = "uxTitleLabel"
    '
    'uxUserNameLabel
    '
    resources.ApplyResources(Me.uxUserNameLabel, "uxUserNameLabel")
    Me.uxUserNameLabel.Name = "uxUserNameLabel"
    '
    'uxDealerNameTextBox
    '
    Me.uxTableLayoutPanel.SetColumnSpan(Me.uxDealerNameTextBox, 3)
    resources.ApplyResources(Me.uxDealerNameTextBox, "uxDealerNameTextBox")
    Me.uxDealerNameTextBox.Name = "uxDealerNameTextBox"
    '
    'uxUserNameTextBox
    '
    Me.uxTableLayoutPanel.SetColumnSpan(Me.uxUserNameTextBox, 3)
    resources.ApplyResources(Me.uxUserNameTextBox, "uxUserNameTextBox")
    Me.uxUserNameTextBox.Name = "uxUserNameTextBox"
    '
    'uxTitleTextBox
    '
    Me.uxTableLayoutPanel.SetColumnSpan(Me.uxTitleTextBox, 3)
    resources.ApplyResources(Me.uxTitleTextBox, "uxTitleTextBox")
    Me.uxTitleTextBox.Name = "uxTitleTextBox"
    '
    'uxOkButton
    '
    resources.ApplyResources(Me.uxOkButton, "uxOkButton")
    Me.uxOkButton.Name = "uxOkButton"
    Me.uxOkButton.UseVisualStyleBackColor = True
    '
    'uxStatusLabel
    '
    Me.uxTableLayoutPanel.SetColumnSpan(Me.uxStatusLabel, 4)
    resources.ApplyResources(Me.uxStatusLabel, "uxStatusLabel")
    Me.uxStatusLabel.Name = "uxStatusLabel"
    '
    'uxTableLayoutPanel
    '
    resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
    Me.uxTableLayoutPanel.Controls.Add(Me.uxConfirmEmailAddressTextBox, 1, 4)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxConfirmEmailAddressLabel, 0, 4)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxDealerNameLabel, 0, 1)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxDealerNameTextBox, 1, 1)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxUserNameTextBox, 1, 2)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxUserNameLabel, 0, 2)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxEmailAddressTextBox, 1, 3)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxStatusLabel, 0, 0)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxTitleLabel, 0, 5)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxEmailAddressLabel, 0, 3)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxTitleTextBox, 1, 5)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxRMCEltavexCheckBox, 0, 10)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxOkButton, 2, 11)
    Me.uxTableLayoutPanel.Controls.Add(Me.uxCloseButton, 3, 11)
    Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
    '
    'uxConfirmEmailAddressTextBox
    '
    Me.uxTableLayoutPanel.SetColumnSpan(Me.uxConfirmEmailAddressTextBox, 3)
    resources.ApplyResources(Me.uxConfirmEmailAddressTextBox, "uxConfirmEmailAddressTextBox")
    Me.uxConfirmEmailAddressTextBox.Name = "uxConfirmEmailAddressTextBox"
    '
    'uxConfirmEmailAddressLabel
    '
    resources.ApplyResources(Me.uxConfirmEmailAddressLabel, "uxConfirmEmailAddressLabel")
    Me.uxConfirmEmailAddressLabel.Name = "uxConfirmEmailAddressLabel"
    '
    'uxEmailAddressTextBox
    '
    Me.uxTableLayoutPanel.SetColumnSpan(Me.uxEmailAddressTextBox, 3)
    resources.ApplyResources(Me.uxEmailAddressTextBox, "uxEmailAddressTextBox")
    Me.uxEmailAddressTextBox.Name = "uxEmailAddressTextBox"
    '
    'uxEmailAddressLabel
    '
    resources.ApplyResources(Me.uxEmailAddressLabel, "uxEmailAddressLabel")
    Me.uxEmailAddressLabel.Name = "uxEmailAddressLabel"
    '
    'uxRMCEltavexCheckBox
    '
    resources.ApplyResources(Me.uxRMCEltavexCheckBox, "uxRMCEltavexCheckBox")
    Me.uxRMCEltavexCheckBox.Checked = True
    Me.uxRMCEltavexCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
    Me.uxTableLayoutPanel.SetColumnSpan(Me.uxRMCEltavexCheckBox, 4)
    Me.uxRMCEltavexCheckBox.Name = "uxRMCEltavexCheckBox"
    Me.uxRMCEltavexCheckBox.UseVisualStyleBackColor = True
    '
    'uxCloseButton
    '
    resources.ApplyResources(Me.uxCloseButton, "uxCloseButton")
    Me.uxCloseButton.Name = "uxCloseButton"
    Me.uxCloseButton.UseVisualStyleBackColor = True
    '
    'FRegistrationInfo
    '
    Me.AcceptButton = Me.uxOkButton
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.ControlBox = False
    Me.Controls.Add(Me.uxTableLayoutPanel)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FRegistrationInfo"
    Me.uxTableLayoutPanel.ResumeLayout(False)
    Me.uxTableLayoutPanel.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Private WithEvents uxDealerNameLabel As Label
  Private WithEvents uxTitleLabel As Label
  Private WithEvents uxUserNameLabel As Label
  Private WithEvents uxDealerNameTextBox As TextBox
  Private WithEvents uxUserNameTextBox As TextBox
  Private WithEvents uxTitleTextBox As TextBox
  Private WithEvents uxOkButton As Button
  Private WithEvents uxStatusLabel As Label
  Private WithEvents uxTableLayoutPanel As TableLayoutPanel
  Friend WithEvents uxRMCEltavexCheckBox As CheckBox
  Private WithEvents uxCloseButton As Button
  Private WithEvents uxEmailAddressTextBox As TextBox
  Private WithEvents uxEmailAddressLabel As Label
  Private WithEvents uxConfirmEmailAddressTextBox As TextBox
  Private WithEvents uxConfirmEmailAddressLabel As Label
End Class
