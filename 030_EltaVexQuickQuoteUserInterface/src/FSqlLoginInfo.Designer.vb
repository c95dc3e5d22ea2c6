<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSqlLoginInfo
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FSqlLoginInfo))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxTestConnectionButton = New System.Windows.Forms.Button()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxUseNetworkDbCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxSqlLoginInfoGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxServerNameTextBox = New System.Windows.Forms.TextBox()
        Me.uxDatabaseNameTextBox = New System.Windows.Forms.TextBox()
        Me.uxPasswordTextBox = New System.Windows.Forms.TextBox()
        Me.uxUserNameTextBox = New System.Windows.Forms.TextBox()
        Me.uxAuthenticationSqlRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxAuthenticationWindowsRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxServerNameLabel = New System.Windows.Forms.Label()
        Me.uxUsernameLabel = New System.Windows.Forms.Label()
        Me.uxPasswordLabel = New System.Windows.Forms.Label()
        Me.uxDatabaseNameLabel = New System.Windows.Forms.Label()
        Me.uxAuthenticationLabel = New System.Windows.Forms.Label()
        Me.uxSqlLoginInfoGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxTestConnectionButton
        '
        Me.uxTestConnectionButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxTestConnectionButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxTestConnectionButton, "uxTestConnectionButton")
        Me.uxTestConnectionButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTestConnectionButton.Name = "uxTestConnectionButton"
        Me.uxTestConnectionButton.UseVisualStyleBackColor = True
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
        'uxUseNetworkDbCheckBox
        '
        Me.uxUseNetworkDbCheckBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxUseNetworkDbCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxUseNetworkDbCheckBox, "uxUseNetworkDbCheckBox")
        Me.uxUseNetworkDbCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxUseNetworkDbCheckBox.Name = "uxUseNetworkDbCheckBox"
        Me.uxUseNetworkDbCheckBox.UseVisualStyleBackColor = False
        '
        'uxSqlLoginInfoGroupBox
        '
        Me.uxSqlLoginInfoGroupBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxSqlLoginInfoGroupBox.Controls.Add(Me.uxServerNameTextBox)
        Me.uxSqlLoginInfoGroupBox.Controls.Add(Me.uxDatabaseNameTextBox)
        Me.uxSqlLoginInfoGroupBox.Controls.Add(Me.uxPasswordTextBox)
        Me.uxSqlLoginInfoGroupBox.Controls.Add(Me.uxUserNameTextBox)
        Me.uxSqlLoginInfoGroupBox.Controls.Add(Me.uxAuthenticationSqlRadioButton)
        Me.uxSqlLoginInfoGroupBox.Controls.Add(Me.uxAuthenticationWindowsRadioButton)
        Me.uxSqlLoginInfoGroupBox.Controls.Add(Me.uxServerNameLabel)
        Me.uxSqlLoginInfoGroupBox.Controls.Add(Me.uxUsernameLabel)
        Me.uxSqlLoginInfoGroupBox.Controls.Add(Me.uxPasswordLabel)
        Me.uxSqlLoginInfoGroupBox.Controls.Add(Me.uxDatabaseNameLabel)
        Me.uxSqlLoginInfoGroupBox.Controls.Add(Me.uxAuthenticationLabel)
        resources.ApplyResources(Me.uxSqlLoginInfoGroupBox, "uxSqlLoginInfoGroupBox")
        Me.uxSqlLoginInfoGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSqlLoginInfoGroupBox.Name = "uxSqlLoginInfoGroupBox"
        Me.uxSqlLoginInfoGroupBox.TabStop = False
        '
        'uxServerNameTextBox
        '
        Me.uxServerNameTextBox.AcceptsReturn = True
        Me.uxServerNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxServerNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxServerNameTextBox, "uxServerNameTextBox")
        Me.uxServerNameTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxServerNameTextBox.Name = "uxServerNameTextBox"
        '
        'uxDatabaseNameTextBox
        '
        Me.uxDatabaseNameTextBox.AcceptsReturn = True
        Me.uxDatabaseNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxDatabaseNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxDatabaseNameTextBox, "uxDatabaseNameTextBox")
        Me.uxDatabaseNameTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxDatabaseNameTextBox.Name = "uxDatabaseNameTextBox"
        '
        'uxPasswordTextBox
        '
        Me.uxPasswordTextBox.AcceptsReturn = True
        Me.uxPasswordTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxPasswordTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxPasswordTextBox, "uxPasswordTextBox")
        Me.uxPasswordTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPasswordTextBox.Name = "uxPasswordTextBox"
        '
        'uxUserNameTextBox
        '
        Me.uxUserNameTextBox.AcceptsReturn = True
        Me.uxUserNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxUserNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxUserNameTextBox, "uxUserNameTextBox")
        Me.uxUserNameTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxUserNameTextBox.Name = "uxUserNameTextBox"
        '
        'uxAuthenticationSqlRadioButton
        '
        Me.uxAuthenticationSqlRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxAuthenticationSqlRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxAuthenticationSqlRadioButton, "uxAuthenticationSqlRadioButton")
        Me.uxAuthenticationSqlRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAuthenticationSqlRadioButton.Name = "uxAuthenticationSqlRadioButton"
        Me.uxAuthenticationSqlRadioButton.TabStop = True
        Me.uxAuthenticationSqlRadioButton.UseVisualStyleBackColor = False
        '
        'uxAuthenticationWindowsRadioButton
        '
        Me.uxAuthenticationWindowsRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxAuthenticationWindowsRadioButton.Checked = True
        Me.uxAuthenticationWindowsRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxAuthenticationWindowsRadioButton, "uxAuthenticationWindowsRadioButton")
        Me.uxAuthenticationWindowsRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAuthenticationWindowsRadioButton.Name = "uxAuthenticationWindowsRadioButton"
        Me.uxAuthenticationWindowsRadioButton.TabStop = True
        Me.uxAuthenticationWindowsRadioButton.UseVisualStyleBackColor = False
        '
        'uxServerNameLabel
        '
        Me.uxServerNameLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxServerNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxServerNameLabel, "uxServerNameLabel")
        Me.uxServerNameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxServerNameLabel.Name = "uxServerNameLabel"
        '
        'uxUsernameLabel
        '
        Me.uxUsernameLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxUsernameLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxUsernameLabel, "uxUsernameLabel")
        Me.uxUsernameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxUsernameLabel.Name = "uxUsernameLabel"
        '
        'uxPasswordLabel
        '
        Me.uxPasswordLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxPasswordLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxPasswordLabel, "uxPasswordLabel")
        Me.uxPasswordLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPasswordLabel.Name = "uxPasswordLabel"
        '
        'uxDatabaseNameLabel
        '
        Me.uxDatabaseNameLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxDatabaseNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxDatabaseNameLabel, "uxDatabaseNameLabel")
        Me.uxDatabaseNameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDatabaseNameLabel.Name = "uxDatabaseNameLabel"
        '
        'uxAuthenticationLabel
        '
        Me.uxAuthenticationLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxAuthenticationLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxAuthenticationLabel, "uxAuthenticationLabel")
        Me.uxAuthenticationLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAuthenticationLabel.Name = "uxAuthenticationLabel"
        '
        'FSqlLoginInfo
        '
        Me.AcceptButton = Me.uxOkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxTestConnectionButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxUseNetworkDbCheckBox)
        Me.Controls.Add(Me.uxSqlLoginInfoGroupBox)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FSqlLoginInfo"
        Me.ShowInTaskbar = False
        Me.uxSqlLoginInfoGroupBox.ResumeLayout(False)
        Me.uxSqlLoginInfoGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxTestConnectionButton As System.Windows.Forms.Button
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxUseNetworkDbCheckBox As CheckBox
    Private WithEvents uxServerNameTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxDatabaseNameTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxPasswordTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxUserNameTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxAuthenticationSqlRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxAuthenticationWindowsRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxServerNameLabel As Windows.Forms.Label
    Private WithEvents uxUsernameLabel As Windows.Forms.Label
    Private WithEvents uxPasswordLabel As Windows.Forms.Label
    Private WithEvents uxDatabaseNameLabel As Windows.Forms.Label
    Private WithEvents uxAuthenticationLabel As Windows.Forms.Label
    Private WithEvents uxSqlLoginInfoGroupBox As Windows.Forms.GroupBox
#End Region
End Class
