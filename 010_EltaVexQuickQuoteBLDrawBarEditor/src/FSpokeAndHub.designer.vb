<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSpokeAndHub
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
        Me.uxPanel1 = New System.Windows.Forms.Panel
        Me.uxClearExistingBarsCheckBox = New System.Windows.Forms.CheckBox
        Me.uxPanel2 = New System.Windows.Forms.Panel
        Me.uxDloInfoGroupBox = New System.Windows.Forms.GroupBox
        Me.uxDloInfoHeightLabel = New System.Windows.Forms.Label
        Me.uxDloInfoHeightTextBox = New System.Windows.Forms.TextBox
        Me.uxDloInfoWidthLabel = New System.Windows.Forms.Label
        Me.uxDloInfoRadiusTextBox = New System.Windows.Forms.TextBox
        Me.uxDloInfoRadiusLabel = New System.Windows.Forms.Label
        Me.uxDloInfoWidthTextBox = New System.Windows.Forms.TextBox
        Me.uxSquareLitesGroupBox = New System.Windows.Forms.GroupBox
        Me.uxSquareLitesHighTextBox = New System.Windows.Forms.TextBox
        Me.uxSquareLitesHighLabel = New System.Windows.Forms.Label
        Me.uxSpokeGroupBox = New System.Windows.Forms.GroupBox
        Me.uxSpokeNumberDescLabel = New System.Windows.Forms.Label
        Me.uxSpokeNumberTextBox = New System.Windows.Forms.TextBox
        Me.uxSpokeNumberLabel = New System.Windows.Forms.Label
        Me.uxHubInputGroupBox = New System.Windows.Forms.GroupBox
        Me.uxHubDistanceFromDloEdgeRadioButton = New System.Windows.Forms.RadioButton
        Me.uxHubRadiusRadioButton = New System.Windows.Forms.RadioButton
        Me.uxHubDistanceLabel = New System.Windows.Forms.Label
        Me.uxHubDistanceTextBox = New System.Windows.Forms.TextBox
        Me.uxLitePatternSelectionGroupBox = New System.Windows.Forms.GroupBox
        Me.uxLitePatternHubsOnlyRadioButton = New System.Windows.Forms.RadioButton
        Me.uxLitePatternSpokesOnlyRadioButton = New System.Windows.Forms.RadioButton
        Me.uxLitePatternInternalRadioButton = New System.Windows.Forms.RadioButton
        Me.uxLitePatternSunburstRadioButton = New System.Windows.Forms.RadioButton
        Me.uxLitePatternRadialRadioButton = New System.Windows.Forms.RadioButton
        Me.uxNavigateNextButton = New System.Windows.Forms.Button
        Me.uxOkButton = New System.Windows.Forms.Button
        Me.uxCancelButton = New System.Windows.Forms.Button
        Me.uxNavigateBackButton = New System.Windows.Forms.Button
        Me.uxPanel1.SuspendLayout()
        Me.uxPanel2.SuspendLayout()
        Me.uxDloInfoGroupBox.SuspendLayout()
        Me.uxSquareLitesGroupBox.SuspendLayout()
        Me.uxSpokeGroupBox.SuspendLayout()
        Me.uxHubInputGroupBox.SuspendLayout()
        Me.uxLitePatternSelectionGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxPanel1
        '
        Me.uxPanel1.Controls.Add(Me.uxClearExistingBarsCheckBox)
        Me.uxPanel1.Controls.Add(Me.uxLitePatternSelectionGroupBox)
        Me.uxPanel1.Controls.Add(Me.uxPanel2)
        Me.uxPanel1.Location = New System.Drawing.Point(12, 12)
        Me.uxPanel1.Name = "uxPanel1"
        Me.uxPanel1.Size = New System.Drawing.Size(252, 329)
        Me.uxPanel1.TabIndex = 0
        '
        'uxClearExistingBarsCheckBox
        '
        Me.uxClearExistingBarsCheckBox.AutoSize = True
        Me.uxClearExistingBarsCheckBox.Location = New System.Drawing.Point(63, 309)
        Me.uxClearExistingBarsCheckBox.Name = "uxClearExistingBarsCheckBox"
        Me.uxClearExistingBarsCheckBox.Size = New System.Drawing.Size(120, 17)
        Me.uxClearExistingBarsCheckBox.TabIndex = 3
        Me.uxClearExistingBarsCheckBox.Text = "Clear Existing Bars?"
        Me.uxClearExistingBarsCheckBox.UseVisualStyleBackColor = True
        '
        'uxPanel2
        '
        Me.uxPanel2.Controls.Add(Me.uxDloInfoGroupBox)
        Me.uxPanel2.Controls.Add(Me.uxSquareLitesGroupBox)
        Me.uxPanel2.Controls.Add(Me.uxSpokeGroupBox)
        Me.uxPanel2.Controls.Add(Me.uxHubInputGroupBox)
        Me.uxPanel2.Location = New System.Drawing.Point(0, 0)
        Me.uxPanel2.Name = "uxPanel2"
        Me.uxPanel2.Size = New System.Drawing.Size(252, 329)
        Me.uxPanel2.TabIndex = 1
        Me.uxPanel2.Visible = False
        '
        'uxDloInfoGroupBox
        '
        Me.uxDloInfoGroupBox.Controls.Add(Me.uxDloInfoHeightLabel)
        Me.uxDloInfoGroupBox.Controls.Add(Me.uxDloInfoHeightTextBox)
        Me.uxDloInfoGroupBox.Controls.Add(Me.uxDloInfoWidthLabel)
        Me.uxDloInfoGroupBox.Controls.Add(Me.uxDloInfoRadiusTextBox)
        Me.uxDloInfoGroupBox.Controls.Add(Me.uxDloInfoRadiusLabel)
        Me.uxDloInfoGroupBox.Controls.Add(Me.uxDloInfoWidthTextBox)
        Me.uxDloInfoGroupBox.Location = New System.Drawing.Point(3, 208)
        Me.uxDloInfoGroupBox.Name = "uxDloInfoGroupBox"
        Me.uxDloInfoGroupBox.Size = New System.Drawing.Size(246, 101)
        Me.uxDloInfoGroupBox.TabIndex = 3
        Me.uxDloInfoGroupBox.TabStop = False
        Me.uxDloInfoGroupBox.Text = "DLO Dimension Information"
        '
        'uxDloInfoHeightLabel
        '
        Me.uxDloInfoHeightLabel.AutoSize = True
        Me.uxDloInfoHeightLabel.Location = New System.Drawing.Point(46, 77)
        Me.uxDloInfoHeightLabel.Name = "uxDloInfoHeightLabel"
        Me.uxDloInfoHeightLabel.Size = New System.Drawing.Size(49, 13)
        Me.uxDloInfoHeightLabel.TabIndex = 7
        Me.uxDloInfoHeightLabel.Text = "Height ="
        '
        'uxDloInfoHeightTextBox
        '
        Me.uxDloInfoHeightTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxDloInfoHeightTextBox.Enabled = False
        Me.uxDloInfoHeightTextBox.Location = New System.Drawing.Point(101, 74)
        Me.uxDloInfoHeightTextBox.Name = "uxDloInfoHeightTextBox"
        Me.uxDloInfoHeightTextBox.Size = New System.Drawing.Size(100, 21)
        Me.uxDloInfoHeightTextBox.TabIndex = 9
        '
        'uxDloInfoWidthLabel
        '
        Me.uxDloInfoWidthLabel.AutoSize = True
        Me.uxDloInfoWidthLabel.Location = New System.Drawing.Point(49, 50)
        Me.uxDloInfoWidthLabel.Name = "uxDloInfoWidthLabel"
        Me.uxDloInfoWidthLabel.Size = New System.Drawing.Size(46, 13)
        Me.uxDloInfoWidthLabel.TabIndex = 6
        Me.uxDloInfoWidthLabel.Text = "Width ="
        '
        'uxDloInfoRadiusTextBox
        '
        Me.uxDloInfoRadiusTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxDloInfoRadiusTextBox.Enabled = False
        Me.uxDloInfoRadiusTextBox.Location = New System.Drawing.Point(101, 20)
        Me.uxDloInfoRadiusTextBox.Name = "uxDloInfoRadiusTextBox"
        Me.uxDloInfoRadiusTextBox.Size = New System.Drawing.Size(100, 21)
        Me.uxDloInfoRadiusTextBox.TabIndex = 4
        '
        'uxDloInfoRadiusLabel
        '
        Me.uxDloInfoRadiusLabel.AutoSize = True
        Me.uxDloInfoRadiusLabel.Location = New System.Drawing.Point(45, 23)
        Me.uxDloInfoRadiusLabel.Name = "uxDloInfoRadiusLabel"
        Me.uxDloInfoRadiusLabel.Size = New System.Drawing.Size(50, 13)
        Me.uxDloInfoRadiusLabel.TabIndex = 5
        Me.uxDloInfoRadiusLabel.Text = "Radius ="
        '
        'uxDloInfoWidthTextBox
        '
        Me.uxDloInfoWidthTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxDloInfoWidthTextBox.Enabled = False
        Me.uxDloInfoWidthTextBox.Location = New System.Drawing.Point(101, 47)
        Me.uxDloInfoWidthTextBox.Name = "uxDloInfoWidthTextBox"
        Me.uxDloInfoWidthTextBox.Size = New System.Drawing.Size(100, 21)
        Me.uxDloInfoWidthTextBox.TabIndex = 8
        '
        'uxSquareLitesGroupBox
        '
        Me.uxSquareLitesGroupBox.Controls.Add(Me.uxSquareLitesHighTextBox)
        Me.uxSquareLitesGroupBox.Controls.Add(Me.uxSquareLitesHighLabel)
        Me.uxSquareLitesGroupBox.Location = New System.Drawing.Point(3, 155)
        Me.uxSquareLitesGroupBox.Name = "uxSquareLitesGroupBox"
        Me.uxSquareLitesGroupBox.Size = New System.Drawing.Size(246, 47)
        Me.uxSquareLitesGroupBox.TabIndex = 2
        Me.uxSquareLitesGroupBox.TabStop = False
        Me.uxSquareLitesGroupBox.Text = "Square Lites (Optional)"
        '
        'uxSquareLitesHighTextBox
        '
        Me.uxSquareLitesHighTextBox.Location = New System.Drawing.Point(130, 20)
        Me.uxSquareLitesHighTextBox.Name = "uxSquareLitesHighTextBox"
        Me.uxSquareLitesHighTextBox.Size = New System.Drawing.Size(50, 21)
        Me.uxSquareLitesHighTextBox.TabIndex = 1
        '
        'uxSquareLitesHighLabel
        '
        Me.uxSquareLitesHighLabel.AutoSize = True
        Me.uxSquareLitesHighLabel.Location = New System.Drawing.Point(67, 23)
        Me.uxSquareLitesHighLabel.Name = "uxSquareLitesHighLabel"
        Me.uxSquareLitesHighLabel.Size = New System.Drawing.Size(57, 13)
        Me.uxSquareLitesHighLabel.TabIndex = 0
        Me.uxSquareLitesHighLabel.Text = "Lites High:"
        '
        'uxSpokeGroupBox
        '
        Me.uxSpokeGroupBox.Controls.Add(Me.uxSpokeNumberDescLabel)
        Me.uxSpokeGroupBox.Controls.Add(Me.uxSpokeNumberTextBox)
        Me.uxSpokeGroupBox.Controls.Add(Me.uxSpokeNumberLabel)
        Me.uxSpokeGroupBox.Location = New System.Drawing.Point(3, 102)
        Me.uxSpokeGroupBox.Name = "uxSpokeGroupBox"
        Me.uxSpokeGroupBox.Size = New System.Drawing.Size(246, 47)
        Me.uxSpokeGroupBox.TabIndex = 1
        Me.uxSpokeGroupBox.TabStop = False
        Me.uxSpokeGroupBox.Text = "Spoke Specification"
        '
        'uxSpokeNumberDescLabel
        '
        Me.uxSpokeNumberDescLabel.AutoSize = True
        Me.uxSpokeNumberDescLabel.Location = New System.Drawing.Point(152, 23)
        Me.uxSpokeNumberDescLabel.Name = "uxSpokeNumberDescLabel"
        Me.uxSpokeNumberDescLabel.Size = New System.Drawing.Size(83, 13)
        Me.uxSpokeNumberDescLabel.TabIndex = 2
        Me.uxSpokeNumberDescLabel.Text = "Min=1  Max=20"
        '
        'uxSpokeNumberTextBox
        '
        Me.uxSpokeNumberTextBox.Location = New System.Drawing.Point(115, 20)
        Me.uxSpokeNumberTextBox.Name = "uxSpokeNumberTextBox"
        Me.uxSpokeNumberTextBox.Size = New System.Drawing.Size(31, 21)
        Me.uxSpokeNumberTextBox.TabIndex = 1
        '
        'uxSpokeNumberLabel
        '
        Me.uxSpokeNumberLabel.AutoSize = True
        Me.uxSpokeNumberLabel.Location = New System.Drawing.Point(11, 23)
        Me.uxSpokeNumberLabel.Name = "uxSpokeNumberLabel"
        Me.uxSpokeNumberLabel.Size = New System.Drawing.Size(98, 13)
        Me.uxSpokeNumberLabel.TabIndex = 0
        Me.uxSpokeNumberLabel.Text = "Number of Spokes:"
        '
        'uxHubInputGroupBox
        '
        Me.uxHubInputGroupBox.Controls.Add(Me.uxHubDistanceFromDloEdgeRadioButton)
        Me.uxHubInputGroupBox.Controls.Add(Me.uxHubRadiusRadioButton)
        Me.uxHubInputGroupBox.Controls.Add(Me.uxHubDistanceLabel)
        Me.uxHubInputGroupBox.Controls.Add(Me.uxHubDistanceTextBox)
        Me.uxHubInputGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.uxHubInputGroupBox.Name = "uxHubInputGroupBox"
        Me.uxHubInputGroupBox.Size = New System.Drawing.Size(246, 93)
        Me.uxHubInputGroupBox.TabIndex = 0
        Me.uxHubInputGroupBox.TabStop = False
        Me.uxHubInputGroupBox.Text = "Hub Edge to Daylight Opening Distance"
        '
        'uxHubDistanceFromDloEdgeRadioButton
        '
        Me.uxHubDistanceFromDloEdgeRadioButton.AutoSize = True
        Me.uxHubDistanceFromDloEdgeRadioButton.Location = New System.Drawing.Point(41, 70)
        Me.uxHubDistanceFromDloEdgeRadioButton.Name = "uxHubDistanceFromDloEdgeRadioButton"
        Me.uxHubDistanceFromDloEdgeRadioButton.Size = New System.Drawing.Size(165, 17)
        Me.uxHubDistanceFromDloEdgeRadioButton.TabIndex = 3
        Me.uxHubDistanceFromDloEdgeRadioButton.TabStop = True
        Me.uxHubDistanceFromDloEdgeRadioButton.Text = "Hub Distance From DLO Edge"
        Me.uxHubDistanceFromDloEdgeRadioButton.UseVisualStyleBackColor = True
        '
        'uxHubRadiusRadioButton
        '
        Me.uxHubRadiusRadioButton.AutoSize = True
        Me.uxHubRadiusRadioButton.Location = New System.Drawing.Point(41, 47)
        Me.uxHubRadiusRadioButton.Name = "uxHubRadiusRadioButton"
        Me.uxHubRadiusRadioButton.Size = New System.Drawing.Size(79, 17)
        Me.uxHubRadiusRadioButton.TabIndex = 2
        Me.uxHubRadiusRadioButton.TabStop = True
        Me.uxHubRadiusRadioButton.Text = "Hub Radius"
        Me.uxHubRadiusRadioButton.UseVisualStyleBackColor = True
        '
        'uxHubDistanceLabel
        '
        Me.uxHubDistanceLabel.AutoSize = True
        Me.uxHubDistanceLabel.Location = New System.Drawing.Point(135, 23)
        Me.uxHubDistanceLabel.Name = "uxHubDistanceLabel"
        Me.uxHubDistanceLabel.Size = New System.Drawing.Size(39, 13)
        Me.uxHubDistanceLabel.TabIndex = 1
        Me.uxHubDistanceLabel.Text = "Inches"
        '
        'uxHubDistanceTextBox
        '
        Me.uxHubDistanceTextBox.Location = New System.Drawing.Point(72, 20)
        Me.uxHubDistanceTextBox.Name = "uxHubDistanceTextBox"
        Me.uxHubDistanceTextBox.Size = New System.Drawing.Size(57, 21)
        Me.uxHubDistanceTextBox.TabIndex = 0
        '
        'uxLitePatternSelectionGroupBox
        '
        Me.uxLitePatternSelectionGroupBox.Controls.Add(Me.uxLitePatternHubsOnlyRadioButton)
        Me.uxLitePatternSelectionGroupBox.Controls.Add(Me.uxLitePatternSpokesOnlyRadioButton)
        Me.uxLitePatternSelectionGroupBox.Controls.Add(Me.uxLitePatternInternalRadioButton)
        Me.uxLitePatternSelectionGroupBox.Controls.Add(Me.uxLitePatternSunburstRadioButton)
        Me.uxLitePatternSelectionGroupBox.Controls.Add(Me.uxLitePatternRadialRadioButton)
        Me.uxLitePatternSelectionGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.uxLitePatternSelectionGroupBox.Name = "uxLitePatternSelectionGroupBox"
        Me.uxLitePatternSelectionGroupBox.Size = New System.Drawing.Size(246, 300)
        Me.uxLitePatternSelectionGroupBox.TabIndex = 1
        Me.uxLitePatternSelectionGroupBox.TabStop = False
        Me.uxLitePatternSelectionGroupBox.Text = "Lite Pattern Selection"
        '
        'uxLitePatternHubsOnlyRadioButton
        '
        Me.uxLitePatternHubsOnlyRadioButton.Image = My.Resources.Resources.HubOnly
        Me.uxLitePatternHubsOnlyRadioButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.uxLitePatternHubsOnlyRadioButton.Location = New System.Drawing.Point(33, 244)
        Me.uxLitePatternHubsOnlyRadioButton.Name = "uxLitePatternHubsOnlyRadioButton"
        Me.uxLitePatternHubsOnlyRadioButton.Size = New System.Drawing.Size(180, 50)
        Me.uxLitePatternHubsOnlyRadioButton.TabIndex = 4
        Me.uxLitePatternHubsOnlyRadioButton.TabStop = True
        Me.uxLitePatternHubsOnlyRadioButton.Text = "Hub Only"
        Me.uxLitePatternHubsOnlyRadioButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.uxLitePatternHubsOnlyRadioButton.UseVisualStyleBackColor = True
        '
        'uxLitePatternSpokesOnlyRadioButton
        '
        Me.uxLitePatternSpokesOnlyRadioButton.Image = My.Resources.Resources.SpokesOnly
        Me.uxLitePatternSpokesOnlyRadioButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.uxLitePatternSpokesOnlyRadioButton.Location = New System.Drawing.Point(33, 188)
        Me.uxLitePatternSpokesOnlyRadioButton.Name = "uxLitePatternSpokesOnlyRadioButton"
        Me.uxLitePatternSpokesOnlyRadioButton.Size = New System.Drawing.Size(180, 50)
        Me.uxLitePatternSpokesOnlyRadioButton.TabIndex = 3
        Me.uxLitePatternSpokesOnlyRadioButton.TabStop = True
        Me.uxLitePatternSpokesOnlyRadioButton.Text = "Spokes Only"
        Me.uxLitePatternSpokesOnlyRadioButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.uxLitePatternSpokesOnlyRadioButton.UseVisualStyleBackColor = True
        '
        'uxLitePatternInternalRadioButton
        '
        Me.uxLitePatternInternalRadioButton.Image = My.Resources.Resources.Internal
        Me.uxLitePatternInternalRadioButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.uxLitePatternInternalRadioButton.Location = New System.Drawing.Point(33, 132)
        Me.uxLitePatternInternalRadioButton.Name = "uxLitePatternInternalRadioButton"
        Me.uxLitePatternInternalRadioButton.Size = New System.Drawing.Size(180, 50)
        Me.uxLitePatternInternalRadioButton.TabIndex = 2
        Me.uxLitePatternInternalRadioButton.TabStop = True
        Me.uxLitePatternInternalRadioButton.Text = "Internal"
        Me.uxLitePatternInternalRadioButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.uxLitePatternInternalRadioButton.UseVisualStyleBackColor = True
        '
        'uxLitePatternSunburstRadioButton
        '
        Me.uxLitePatternSunburstRadioButton.Image = My.Resources.Resources.Sunburst
        Me.uxLitePatternSunburstRadioButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.uxLitePatternSunburstRadioButton.Location = New System.Drawing.Point(33, 76)
        Me.uxLitePatternSunburstRadioButton.Name = "uxLitePatternSunburstRadioButton"
        Me.uxLitePatternSunburstRadioButton.Size = New System.Drawing.Size(180, 50)
        Me.uxLitePatternSunburstRadioButton.TabIndex = 1
        Me.uxLitePatternSunburstRadioButton.TabStop = True
        Me.uxLitePatternSunburstRadioButton.Text = "Sunburst"
        Me.uxLitePatternSunburstRadioButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.uxLitePatternSunburstRadioButton.UseVisualStyleBackColor = True
        '
        'uxLitePatternRadialRadioButton
        '
        Me.uxLitePatternRadialRadioButton.Image = My.Resources.Resources.Radial
        Me.uxLitePatternRadialRadioButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.uxLitePatternRadialRadioButton.Location = New System.Drawing.Point(33, 20)
        Me.uxLitePatternRadialRadioButton.Name = "uxLitePatternRadialRadioButton"
        Me.uxLitePatternRadialRadioButton.Size = New System.Drawing.Size(180, 50)
        Me.uxLitePatternRadialRadioButton.TabIndex = 0
        Me.uxLitePatternRadialRadioButton.TabStop = True
        Me.uxLitePatternRadialRadioButton.Text = "Radial"
        Me.uxLitePatternRadialRadioButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.uxLitePatternRadialRadioButton.UseVisualStyleBackColor = True
        '
        'uxNavigateNextButton
        '
        Me.uxNavigateNextButton.Location = New System.Drawing.Point(12, 347)
        Me.uxNavigateNextButton.Name = "uxNavigateNextButton"
        Me.uxNavigateNextButton.Size = New System.Drawing.Size(80, 24)
        Me.uxNavigateNextButton.TabIndex = 3
        Me.uxNavigateNextButton.Text = "Next ->"
        Me.uxNavigateNextButton.UseVisualStyleBackColor = True
        '
        'uxOkButton
        '
        Me.uxOkButton.Location = New System.Drawing.Point(98, 347)
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.Size = New System.Drawing.Size(80, 24)
        Me.uxOkButton.TabIndex = 4
        Me.uxOkButton.Text = "Accept"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        Me.uxCancelButton.Location = New System.Drawing.Point(184, 347)
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.Size = New System.Drawing.Size(80, 24)
        Me.uxCancelButton.TabIndex = 5
        Me.uxCancelButton.Text = "Cancel"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxNavigateBackButton
        '
        Me.uxNavigateBackButton.Location = New System.Drawing.Point(12, 347)
        Me.uxNavigateBackButton.Name = "uxNavigateBackButton"
        Me.uxNavigateBackButton.Size = New System.Drawing.Size(80, 24)
        Me.uxNavigateBackButton.TabIndex = 6
        Me.uxNavigateBackButton.Text = "<- Back"
        Me.uxNavigateBackButton.UseVisualStyleBackColor = True
        Me.uxNavigateBackButton.Visible = False
        '
        'FSpokeAndHub
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(276, 383)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxPanel1)
        Me.Controls.Add(Me.uxNavigateNextButton)
        Me.Controls.Add(Me.uxNavigateBackButton)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FSpokeAndHub"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FSpokeAndHub"
        Me.uxPanel1.ResumeLayout(False)
        Me.uxPanel1.PerformLayout()
        Me.uxPanel2.ResumeLayout(False)
        Me.uxDloInfoGroupBox.ResumeLayout(False)
        Me.uxDloInfoGroupBox.PerformLayout()
        Me.uxSquareLitesGroupBox.ResumeLayout(False)
        Me.uxSquareLitesGroupBox.PerformLayout()
        Me.uxSpokeGroupBox.ResumeLayout(False)
        Me.uxSpokeGroupBox.PerformLayout()
        Me.uxHubInputGroupBox.ResumeLayout(False)
        Me.uxHubInputGroupBox.PerformLayout()
        Me.uxLitePatternSelectionGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxPanel1 As System.Windows.Forms.Panel
    Private WithEvents uxPanel2 As System.Windows.Forms.Panel
    Private WithEvents uxLitePatternSelectionGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxLitePatternRadialRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxLitePatternHubsOnlyRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxLitePatternSpokesOnlyRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxLitePatternInternalRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxLitePatternSunburstRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxNavigateNextButton As System.Windows.Forms.Button
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxHubInputGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxHubDistanceLabel As System.Windows.Forms.Label
    Private WithEvents uxHubDistanceTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSpokeGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxSpokeNumberDescLabel As System.Windows.Forms.Label
    Private WithEvents uxSpokeNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSpokeNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxSquareLitesGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxSquareLitesHighTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSquareLitesHighLabel As System.Windows.Forms.Label
    Private WithEvents uxDloInfoGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxDloInfoHeightLabel As System.Windows.Forms.Label
    Private WithEvents uxDloInfoHeightTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxDloInfoWidthLabel As System.Windows.Forms.Label
    Private WithEvents uxDloInfoRadiusTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxDloInfoRadiusLabel As System.Windows.Forms.Label
    Private WithEvents uxDloInfoWidthTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxNavigateBackButton As System.Windows.Forms.Button
    Private WithEvents uxClearExistingBarsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents uxHubDistanceFromDloEdgeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents uxHubRadiusRadioButton As System.Windows.Forms.RadioButton
End Class
