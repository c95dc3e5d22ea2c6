<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FStandard
    Inherits System.Windows.Forms.Form
    
    'Form overrides dispose to clean up the component list.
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
        Me.uxDescriptionLabel = New System.Windows.Forms.Label
        Me.uxLitesWATextBox = New System.Windows.Forms.TextBox
        Me.uxLitesWBTextBox = New System.Windows.Forms.TextBox
        Me.uxLitesWCTextBox = New System.Windows.Forms.TextBox
        Me.uxLitesWDTextBox = New System.Windows.Forms.TextBox
        Me.uxLitesHDTextBox = New System.Windows.Forms.TextBox
        Me.uxLitesHCTextBox = New System.Windows.Forms.TextBox
        Me.uxLitesHBTextBox = New System.Windows.Forms.TextBox
        Me.uxLitesHATextBox = New System.Windows.Forms.TextBox
        Me.uxLitesWALabel = New System.Windows.Forms.Label
        Me.uxLitesWBLabel = New System.Windows.Forms.Label
        Me.uxLitesWCLabel = New System.Windows.Forms.Label
        Me.uxLitesWDLabel = New System.Windows.Forms.Label
        Me.uxLitesHDLabel = New System.Windows.Forms.Label
        Me.uxLitesHCLabel = New System.Windows.Forms.Label
        Me.uxLitesHBLabel = New System.Windows.Forms.Label
        Me.uxLitesHALabel = New System.Windows.Forms.Label
        Me.uxClearExistingBarsCheckBox = New System.Windows.Forms.CheckBox
        Me.uxTopDownLitesGroupBox = New System.Windows.Forms.GroupBox
        Me.uxTopDownLitesDistanceFromTopTextBox = New System.Windows.Forms.TextBox
        Me.uxTopDownLitesDistanceFromTopRadioButton = New System.Windows.Forms.RadioButton
        Me.uxTopDownLitesTopHalfRadioButton = New System.Windows.Forms.RadioButton
        Me.uxTopDownLitesNoneRadioButton = New System.Windows.Forms.RadioButton
        Me.uxOkButton = New System.Windows.Forms.Button
        Me.uxCancelButton = New System.Windows.Forms.Button
        Me.uxTopDownLitesGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxDescriptionLabel
        '
        Me.uxDescriptionLabel.AutoSize = True
        Me.uxDescriptionLabel.Location = New System.Drawing.Point(12, 9)
        Me.uxDescriptionLabel.Name = "uxDescriptionLabel"
        Me.uxDescriptionLabel.Size = New System.Drawing.Size(60, 13)
        Me.uxDescriptionLabel.TabIndex = 0
        Me.uxDescriptionLabel.Text = "Description"
        '
        'uxLitesWATextBox
        '
        Me.uxLitesWATextBox.Location = New System.Drawing.Point(12, 49)
        Me.uxLitesWATextBox.MaxLength = 2
        Me.uxLitesWATextBox.Name = "uxLitesWATextBox"
        Me.uxLitesWATextBox.Size = New System.Drawing.Size(40, 21)
        Me.uxLitesWATextBox.TabIndex = 1
        '
        'uxLitesWBTextBox
        '
        Me.uxLitesWBTextBox.Location = New System.Drawing.Point(12, 75)
        Me.uxLitesWBTextBox.MaxLength = 2
        Me.uxLitesWBTextBox.Name = "uxLitesWBTextBox"
        Me.uxLitesWBTextBox.Size = New System.Drawing.Size(40, 21)
        Me.uxLitesWBTextBox.TabIndex = 2
        Me.uxLitesWBTextBox.Visible = False
        '
        'uxLitesWCTextBox
        '
        Me.uxLitesWCTextBox.Location = New System.Drawing.Point(12, 101)
        Me.uxLitesWCTextBox.MaxLength = 2
        Me.uxLitesWCTextBox.Name = "uxLitesWCTextBox"
        Me.uxLitesWCTextBox.Size = New System.Drawing.Size(40, 21)
        Me.uxLitesWCTextBox.TabIndex = 3
        Me.uxLitesWCTextBox.Visible = False
        '
        'uxLitesWDTextBox
        '
        Me.uxLitesWDTextBox.Location = New System.Drawing.Point(12, 127)
        Me.uxLitesWDTextBox.MaxLength = 2
        Me.uxLitesWDTextBox.Name = "uxLitesWDTextBox"
        Me.uxLitesWDTextBox.Size = New System.Drawing.Size(40, 21)
        Me.uxLitesWDTextBox.TabIndex = 4
        Me.uxLitesWDTextBox.Visible = False
        '
        'uxLitesHDTextBox
        '
        Me.uxLitesHDTextBox.Location = New System.Drawing.Point(146, 127)
        Me.uxLitesHDTextBox.MaxLength = 2
        Me.uxLitesHDTextBox.Name = "uxLitesHDTextBox"
        Me.uxLitesHDTextBox.Size = New System.Drawing.Size(40, 21)
        Me.uxLitesHDTextBox.TabIndex = 8
        Me.uxLitesHDTextBox.Visible = False
        '
        'uxLitesHCTextBox
        '
        Me.uxLitesHCTextBox.Location = New System.Drawing.Point(146, 101)
        Me.uxLitesHCTextBox.MaxLength = 2
        Me.uxLitesHCTextBox.Name = "uxLitesHCTextBox"
        Me.uxLitesHCTextBox.Size = New System.Drawing.Size(40, 21)
        Me.uxLitesHCTextBox.TabIndex = 7
        Me.uxLitesHCTextBox.Visible = False
        '
        'uxLitesHBTextBox
        '
        Me.uxLitesHBTextBox.Location = New System.Drawing.Point(146, 75)
        Me.uxLitesHBTextBox.MaxLength = 2
        Me.uxLitesHBTextBox.Name = "uxLitesHBTextBox"
        Me.uxLitesHBTextBox.Size = New System.Drawing.Size(40, 21)
        Me.uxLitesHBTextBox.TabIndex = 6
        Me.uxLitesHBTextBox.Visible = False
        '
        'uxLitesHATextBox
        '
        Me.uxLitesHATextBox.Location = New System.Drawing.Point(146, 49)
        Me.uxLitesHATextBox.MaxLength = 2
        Me.uxLitesHATextBox.Name = "uxLitesHATextBox"
        Me.uxLitesHATextBox.Size = New System.Drawing.Size(40, 21)
        Me.uxLitesHATextBox.TabIndex = 5
        '
        'uxLitesWALabel
        '
        Me.uxLitesWALabel.AutoSize = True
        Me.uxLitesWALabel.Location = New System.Drawing.Point(58, 52)
        Me.uxLitesWALabel.Name = "uxLitesWALabel"
        Me.uxLitesWALabel.Size = New System.Drawing.Size(66, 13)
        Me.uxLitesWALabel.TabIndex = 9
        Me.uxLitesWALabel.Text = "Lites Wide A"
        '
        'uxLitesWBLabel
        '
        Me.uxLitesWBLabel.AutoSize = True
        Me.uxLitesWBLabel.Location = New System.Drawing.Point(58, 78)
        Me.uxLitesWBLabel.Name = "uxLitesWBLabel"
        Me.uxLitesWBLabel.Size = New System.Drawing.Size(65, 13)
        Me.uxLitesWBLabel.TabIndex = 10
        Me.uxLitesWBLabel.Text = "Lites Wide B"
        Me.uxLitesWBLabel.Visible = False
        '
        'uxLitesWCLabel
        '
        Me.uxLitesWCLabel.AutoSize = True
        Me.uxLitesWCLabel.Location = New System.Drawing.Point(58, 104)
        Me.uxLitesWCLabel.Name = "uxLitesWCLabel"
        Me.uxLitesWCLabel.Size = New System.Drawing.Size(66, 13)
        Me.uxLitesWCLabel.TabIndex = 11
        Me.uxLitesWCLabel.Text = "Lites Wide C"
        Me.uxLitesWCLabel.Visible = False
        '
        'uxLitesWDLabel
        '
        Me.uxLitesWDLabel.AutoSize = True
        Me.uxLitesWDLabel.Location = New System.Drawing.Point(58, 130)
        Me.uxLitesWDLabel.Name = "uxLitesWDLabel"
        Me.uxLitesWDLabel.Size = New System.Drawing.Size(66, 13)
        Me.uxLitesWDLabel.TabIndex = 12
        Me.uxLitesWDLabel.Text = "Lites Wide D"
        Me.uxLitesWDLabel.Visible = False
        '
        'uxLitesHDLabel
        '
        Me.uxLitesHDLabel.AutoSize = True
        Me.uxLitesHDLabel.Location = New System.Drawing.Point(192, 130)
        Me.uxLitesHDLabel.Name = "uxLitesHDLabel"
        Me.uxLitesHDLabel.Size = New System.Drawing.Size(63, 13)
        Me.uxLitesHDLabel.TabIndex = 16
        Me.uxLitesHDLabel.Text = "Lites High D"
        Me.uxLitesHDLabel.Visible = False
        '
        'uxLitesHCLabel
        '
        Me.uxLitesHCLabel.AutoSize = True
        Me.uxLitesHCLabel.Location = New System.Drawing.Point(192, 104)
        Me.uxLitesHCLabel.Name = "uxLitesHCLabel"
        Me.uxLitesHCLabel.Size = New System.Drawing.Size(63, 13)
        Me.uxLitesHCLabel.TabIndex = 15
        Me.uxLitesHCLabel.Text = "Lites High C"
        Me.uxLitesHCLabel.Visible = False
        '
        'uxLitesHBLabel
        '
        Me.uxLitesHBLabel.AutoSize = True
        Me.uxLitesHBLabel.Location = New System.Drawing.Point(192, 78)
        Me.uxLitesHBLabel.Name = "uxLitesHBLabel"
        Me.uxLitesHBLabel.Size = New System.Drawing.Size(62, 13)
        Me.uxLitesHBLabel.TabIndex = 14
        Me.uxLitesHBLabel.Text = "Lites High B"
        Me.uxLitesHBLabel.Visible = False
        '
        'uxLitesHALabel
        '
        Me.uxLitesHALabel.AutoSize = True
        Me.uxLitesHALabel.Location = New System.Drawing.Point(192, 52)
        Me.uxLitesHALabel.Name = "uxLitesHALabel"
        Me.uxLitesHALabel.Size = New System.Drawing.Size(63, 13)
        Me.uxLitesHALabel.TabIndex = 13
        Me.uxLitesHALabel.Text = "Lites High A"
        '
        'uxClearExistingBarsCheckBox
        '
        Me.uxClearExistingBarsCheckBox.AutoSize = True
        Me.uxClearExistingBarsCheckBox.Location = New System.Drawing.Point(73, 154)
        Me.uxClearExistingBarsCheckBox.Name = "uxClearExistingBarsCheckBox"
        Me.uxClearExistingBarsCheckBox.Size = New System.Drawing.Size(120, 17)
        Me.uxClearExistingBarsCheckBox.TabIndex = 17
        Me.uxClearExistingBarsCheckBox.Text = "Clear Existing Bars?"
        Me.uxClearExistingBarsCheckBox.UseVisualStyleBackColor = True
        '
        'uxTopDownLitesGroupBox
        '
        Me.uxTopDownLitesGroupBox.Controls.Add(Me.uxTopDownLitesDistanceFromTopTextBox)
        Me.uxTopDownLitesGroupBox.Controls.Add(Me.uxTopDownLitesDistanceFromTopRadioButton)
        Me.uxTopDownLitesGroupBox.Controls.Add(Me.uxTopDownLitesTopHalfRadioButton)
        Me.uxTopDownLitesGroupBox.Controls.Add(Me.uxTopDownLitesNoneRadioButton)
        Me.uxTopDownLitesGroupBox.Location = New System.Drawing.Point(12, 177)
        Me.uxTopDownLitesGroupBox.Name = "uxTopDownLitesGroupBox"
        Me.uxTopDownLitesGroupBox.Size = New System.Drawing.Size(243, 92)
        Me.uxTopDownLitesGroupBox.TabIndex = 18
        Me.uxTopDownLitesGroupBox.TabStop = False
        Me.uxTopDownLitesGroupBox.Text = "Top Down Lites"
        '
        'uxTopDownLitesDistanceFromTopTextBox
        '
        Me.uxTopDownLitesDistanceFromTopTextBox.Location = New System.Drawing.Point(130, 65)
        Me.uxTopDownLitesDistanceFromTopTextBox.Name = "uxTopDownLitesDistanceFromTopTextBox"
        Me.uxTopDownLitesDistanceFromTopTextBox.Size = New System.Drawing.Size(44, 21)
        Me.uxTopDownLitesDistanceFromTopTextBox.TabIndex = 3
        '
        'uxTopDownLitesDistanceFromTopRadioButton
        '
        Me.uxTopDownLitesDistanceFromTopRadioButton.AutoSize = True
        Me.uxTopDownLitesDistanceFromTopRadioButton.Location = New System.Drawing.Point(6, 66)
        Me.uxTopDownLitesDistanceFromTopRadioButton.Name = "uxTopDownLitesDistanceFromTopRadioButton"
        Me.uxTopDownLitesDistanceFromTopRadioButton.Size = New System.Drawing.Size(118, 17)
        Me.uxTopDownLitesDistanceFromTopRadioButton.TabIndex = 2
        Me.uxTopDownLitesDistanceFromTopRadioButton.Text = "Distance From Top:"
        Me.uxTopDownLitesDistanceFromTopRadioButton.UseVisualStyleBackColor = True
        '
        'uxTopDownLitesTopHalfRadioButton
        '
        Me.uxTopDownLitesTopHalfRadioButton.AutoSize = True
        Me.uxTopDownLitesTopHalfRadioButton.Location = New System.Drawing.Point(6, 43)
        Me.uxTopDownLitesTopHalfRadioButton.Name = "uxTopDownLitesTopHalfRadioButton"
        Me.uxTopDownLitesTopHalfRadioButton.Size = New System.Drawing.Size(65, 17)
        Me.uxTopDownLitesTopHalfRadioButton.TabIndex = 1
        Me.uxTopDownLitesTopHalfRadioButton.Text = "Top Half"
        Me.uxTopDownLitesTopHalfRadioButton.UseVisualStyleBackColor = True
        '
        'uxTopDownLitesNoneRadioButton
        '
        Me.uxTopDownLitesNoneRadioButton.AutoSize = True
        Me.uxTopDownLitesNoneRadioButton.Checked = True
        Me.uxTopDownLitesNoneRadioButton.Location = New System.Drawing.Point(6, 20)
        Me.uxTopDownLitesNoneRadioButton.Name = "uxTopDownLitesNoneRadioButton"
        Me.uxTopDownLitesNoneRadioButton.Size = New System.Drawing.Size(50, 17)
        Me.uxTopDownLitesNoneRadioButton.TabIndex = 0
        Me.uxTopDownLitesNoneRadioButton.TabStop = True
        Me.uxTopDownLitesNoneRadioButton.Text = "None"
        Me.uxTopDownLitesNoneRadioButton.UseVisualStyleBackColor = True
        '
        'uxOkButton
        '
        Me.uxOkButton.Location = New System.Drawing.Point(12, 275)
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.Size = New System.Drawing.Size(75, 24)
        Me.uxOkButton.TabIndex = 19
        Me.uxOkButton.Text = "OK"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.Location = New System.Drawing.Point(180, 275)
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.Size = New System.Drawing.Size(75, 24)
        Me.uxCancelButton.TabIndex = 20
        Me.uxCancelButton.Text = "Cancel"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'FStandard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(267, 311)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxTopDownLitesGroupBox)
        Me.Controls.Add(Me.uxClearExistingBarsCheckBox)
        Me.Controls.Add(Me.uxLitesHDLabel)
        Me.Controls.Add(Me.uxLitesHCLabel)
        Me.Controls.Add(Me.uxLitesHBLabel)
        Me.Controls.Add(Me.uxLitesHALabel)
        Me.Controls.Add(Me.uxLitesWDLabel)
        Me.Controls.Add(Me.uxLitesWCLabel)
        Me.Controls.Add(Me.uxLitesWBLabel)
        Me.Controls.Add(Me.uxLitesWALabel)
        Me.Controls.Add(Me.uxLitesHDTextBox)
        Me.Controls.Add(Me.uxLitesHCTextBox)
        Me.Controls.Add(Me.uxLitesHBTextBox)
        Me.Controls.Add(Me.uxLitesHATextBox)
        Me.Controls.Add(Me.uxLitesWDTextBox)
        Me.Controls.Add(Me.uxLitesWCTextBox)
        Me.Controls.Add(Me.uxLitesWBTextBox)
        Me.Controls.Add(Me.uxLitesWATextBox)
        Me.Controls.Add(Me.uxDescriptionLabel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FStandard"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FStandard"
        Me.uxTopDownLitesGroupBox.ResumeLayout(False)
        Me.uxTopDownLitesGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxDescriptionLabel As System.Windows.Forms.Label
    Private WithEvents uxTopDownLitesGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxTopDownLitesNoneRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxLitesWATextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLitesWBTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLitesWCTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLitesWDTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLitesHDTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLitesHCTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLitesHBTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLitesHATextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLitesWALabel As System.Windows.Forms.Label
    Private WithEvents uxLitesWBLabel As System.Windows.Forms.Label
    Private WithEvents uxLitesWCLabel As System.Windows.Forms.Label
    Private WithEvents uxLitesWDLabel As System.Windows.Forms.Label
    Private WithEvents uxLitesHDLabel As System.Windows.Forms.Label
    Private WithEvents uxLitesHCLabel As System.Windows.Forms.Label
    Private WithEvents uxLitesHBLabel As System.Windows.Forms.Label
    Private WithEvents uxLitesHALabel As System.Windows.Forms.Label
    Private WithEvents uxClearExistingBarsCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxTopDownLitesDistanceFromTopRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxTopDownLitesTopHalfRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxTopDownLitesDistanceFromTopTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
End Class
