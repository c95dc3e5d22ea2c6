<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FPrairie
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
        Me.uxDescriptionLabel = New System.Windows.Forms.Label()
        Me.uxDistanceFromEdgeLabel = New System.Windows.Forms.Label()
        Me.uxDistanceFromEdgeTextBox = New System.Windows.Forms.TextBox()
        Me.uxClearExistingBarsCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxAppliesToGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxAppliesToFrameRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxAppliesToGlassRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxAristocratStyleCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxAristocratLitesWideLabel = New System.Windows.Forms.Label()
        Me.uxAristocratLitesHighLabel = New System.Windows.Forms.Label()
        Me.uxAristocratLitesWideTextBox = New System.Windows.Forms.TextBox()
        Me.uxAristocratLitesHighTextBox = New System.Windows.Forms.TextBox()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxAppliesToGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxDescriptionLabel
        '
        Me.uxDescriptionLabel.Location = New System.Drawing.Point(12, 9)
        Me.uxDescriptionLabel.Name = "uxDescriptionLabel"
        Me.uxDescriptionLabel.Size = New System.Drawing.Size(185, 27)
        Me.uxDescriptionLabel.TabIndex = 0
        Me.uxDescriptionLabel.Text = "Description"
        '
        'uxDistanceFromEdgeLabel
        '
        Me.uxDistanceFromEdgeLabel.AutoSize = True
        Me.uxDistanceFromEdgeLabel.Location = New System.Drawing.Point(12, 42)
        Me.uxDistanceFromEdgeLabel.Name = "uxDistanceFromEdgeLabel"
        Me.uxDistanceFromEdgeLabel.Size = New System.Drawing.Size(127, 13)
        Me.uxDistanceFromEdgeLabel.TabIndex = 1
        Me.uxDistanceFromEdgeLabel.Text = "Distance from DLO edge:"
        '
        'uxDistanceFromEdgeTextBox
        '
        Me.uxDistanceFromEdgeTextBox.Location = New System.Drawing.Point(145, 39)
        Me.uxDistanceFromEdgeTextBox.Name = "uxDistanceFromEdgeTextBox"
        Me.uxDistanceFromEdgeTextBox.Size = New System.Drawing.Size(52, 21)
        Me.uxDistanceFromEdgeTextBox.TabIndex = 2
        '
        'uxClearExistingBarsCheckBox
        '
        Me.uxClearExistingBarsCheckBox.Location = New System.Drawing.Point(12, 66)
        Me.uxClearExistingBarsCheckBox.Name = "uxClearExistingBarsCheckBox"
        Me.uxClearExistingBarsCheckBox.Size = New System.Drawing.Size(185, 17)
        Me.uxClearExistingBarsCheckBox.TabIndex = 3
        Me.uxClearExistingBarsCheckBox.Text = "Clear Existing Bars?"
        Me.uxClearExistingBarsCheckBox.UseVisualStyleBackColor = False
        '
        'uxAppliesToGroupBox
        '
        Me.uxAppliesToGroupBox.Controls.Add(Me.uxAppliesToFrameRadioButton)
        Me.uxAppliesToGroupBox.Controls.Add(Me.uxAppliesToGlassRadioButton)
        Me.uxAppliesToGroupBox.Location = New System.Drawing.Point(12, 89)
        Me.uxAppliesToGroupBox.Name = "uxAppliesToGroupBox"
        Me.uxAppliesToGroupBox.Size = New System.Drawing.Size(185, 42)
        Me.uxAppliesToGroupBox.TabIndex = 4
        Me.uxAppliesToGroupBox.TabStop = False
        Me.uxAppliesToGroupBox.Text = "Applies To:"
        '
        'uxAppliesToFrameRadioButton
        '
        Me.uxAppliesToFrameRadioButton.AutoSize = True
        Me.uxAppliesToFrameRadioButton.Location = New System.Drawing.Point(98, 19)
        Me.uxAppliesToFrameRadioButton.Name = "uxAppliesToFrameRadioButton"
        Me.uxAppliesToFrameRadioButton.Size = New System.Drawing.Size(55, 17)
        Me.uxAppliesToFrameRadioButton.TabIndex = 1
        Me.uxAppliesToFrameRadioButton.TabStop = True
        Me.uxAppliesToFrameRadioButton.Text = "Frame"
        Me.uxAppliesToFrameRadioButton.UseVisualStyleBackColor = True
        '
        'uxAppliesToGlassRadioButton
        '
        Me.uxAppliesToGlassRadioButton.AutoSize = True
        Me.uxAppliesToGlassRadioButton.Location = New System.Drawing.Point(31, 19)
        Me.uxAppliesToGlassRadioButton.Name = "uxAppliesToGlassRadioButton"
        Me.uxAppliesToGlassRadioButton.Size = New System.Drawing.Size(50, 17)
        Me.uxAppliesToGlassRadioButton.TabIndex = 0
        Me.uxAppliesToGlassRadioButton.TabStop = True
        Me.uxAppliesToGlassRadioButton.Text = "Glass"
        Me.uxAppliesToGlassRadioButton.UseVisualStyleBackColor = True
        '
        'uxAristocratStyleCheckBox
        '
        Me.uxAristocratStyleCheckBox.Location = New System.Drawing.Point(12, 140)
        Me.uxAristocratStyleCheckBox.Name = "uxAristocratStyleCheckBox"
        Me.uxAristocratStyleCheckBox.Size = New System.Drawing.Size(185, 17)
        Me.uxAristocratStyleCheckBox.TabIndex = 5
        Me.uxAristocratStyleCheckBox.Text = "Multi-Lite Style?"
        Me.uxAristocratStyleCheckBox.UseVisualStyleBackColor = True
        '
        'uxAristocratLitesWideLabel
        '
        Me.uxAristocratLitesWideLabel.AutoSize = True
        Me.uxAristocratLitesWideLabel.Location = New System.Drawing.Point(27, 166)
        Me.uxAristocratLitesWideLabel.Name = "uxAristocratLitesWideLabel"
        Me.uxAristocratLitesWideLabel.Size = New System.Drawing.Size(60, 13)
        Me.uxAristocratLitesWideLabel.TabIndex = 6
        Me.uxAristocratLitesWideLabel.Text = "Lites Wide:"
        '
        'uxAristocratLitesHighLabel
        '
        Me.uxAristocratLitesHighLabel.AutoSize = True
        Me.uxAristocratLitesHighLabel.Location = New System.Drawing.Point(30, 192)
        Me.uxAristocratLitesHighLabel.Name = "uxAristocratLitesHighLabel"
        Me.uxAristocratLitesHighLabel.Size = New System.Drawing.Size(57, 13)
        Me.uxAristocratLitesHighLabel.TabIndex = 7
        Me.uxAristocratLitesHighLabel.Text = "Lites High:"
        '
        'uxAristocratLitesWideTextBox
        '
        Me.uxAristocratLitesWideTextBox.Location = New System.Drawing.Point(93, 163)
        Me.uxAristocratLitesWideTextBox.Name = "uxAristocratLitesWideTextBox"
        Me.uxAristocratLitesWideTextBox.Size = New System.Drawing.Size(50, 21)
        Me.uxAristocratLitesWideTextBox.TabIndex = 8
        '
        'uxAristocratLitesHighTextBox
        '
        Me.uxAristocratLitesHighTextBox.Location = New System.Drawing.Point(93, 189)
        Me.uxAristocratLitesHighTextBox.Name = "uxAristocratLitesHighTextBox"
        Me.uxAristocratLitesHighTextBox.Size = New System.Drawing.Size(50, 21)
        Me.uxAristocratLitesHighTextBox.TabIndex = 9
        '
        'uxOkButton
        '
        Me.uxOkButton.Location = New System.Drawing.Point(12, 216)
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.Size = New System.Drawing.Size(75, 24)
        Me.uxOkButton.TabIndex = 10
        Me.uxOkButton.Text = "OK"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        Me.uxCancelButton.Location = New System.Drawing.Point(122, 216)
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.Size = New System.Drawing.Size(75, 24)
        Me.uxCancelButton.TabIndex = 11
        Me.uxCancelButton.Text = "Cancel"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'FPrairie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(209, 252)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxAristocratLitesHighTextBox)
        Me.Controls.Add(Me.uxAristocratLitesWideTextBox)
        Me.Controls.Add(Me.uxAristocratLitesHighLabel)
        Me.Controls.Add(Me.uxAristocratLitesWideLabel)
        Me.Controls.Add(Me.uxAristocratStyleCheckBox)
        Me.Controls.Add(Me.uxAppliesToGroupBox)
        Me.Controls.Add(Me.uxClearExistingBarsCheckBox)
        Me.Controls.Add(Me.uxDistanceFromEdgeTextBox)
        Me.Controls.Add(Me.uxDistanceFromEdgeLabel)
        Me.Controls.Add(Me.uxDescriptionLabel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FPrairie"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FPrairie"
        Me.uxAppliesToGroupBox.ResumeLayout(False)
        Me.uxAppliesToGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxDescriptionLabel As System.Windows.Forms.Label
    Private WithEvents uxDistanceFromEdgeLabel As System.Windows.Forms.Label
    Private WithEvents uxDistanceFromEdgeTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxClearExistingBarsCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxAppliesToGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxAppliesToFrameRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxAppliesToGlassRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxAristocratStyleCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxAristocratLitesWideLabel As System.Windows.Forms.Label
    Private WithEvents uxAristocratLitesHighLabel As System.Windows.Forms.Label
    Private WithEvents uxAristocratLitesWideTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxAristocratLitesHighTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
End Class
