<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FQuoteSetupConstructionType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FQuoteSetupConstructionType))
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.uxBuildingTypeInstructionTxt = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.uxConstructionTypeInstructionTxt = New System.Windows.Forms.TextBox()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.ConstructionTypeGroup = New System.Windows.Forms.GroupBox()
        Me.uxGenerateTempCustomerNumberCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCustomerNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxCustomerNumberLabel = New System.Windows.Forms.Label()
        Me.uxBuildingTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxBuildingTypeLabel = New System.Windows.Forms.Label()
        Me.uxConstructionTypeLabel = New System.Windows.Forms.Label()
        Me.uxConstructionTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.Body = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.uxCA24ResidentialMessage = New System.Windows.Forms.TextBox()
        Me.uxDonotShowMeAgain = New System.Windows.Forms.CheckBox()
        Me.ConstructionTypeGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        '
        'uxBuildingTypeInstructionTxt
        '
        Me.uxBuildingTypeInstructionTxt.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.uxBuildingTypeInstructionTxt, "uxBuildingTypeInstructionTxt")
        Me.uxBuildingTypeInstructionTxt.Name = "uxBuildingTypeInstructionTxt"
        Me.uxBuildingTypeInstructionTxt.ReadOnly = True
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        '
        'uxConstructionTypeInstructionTxt
        '
        Me.uxConstructionTypeInstructionTxt.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.uxConstructionTypeInstructionTxt, "uxConstructionTypeInstructionTxt")
        Me.uxConstructionTypeInstructionTxt.Name = "uxConstructionTypeInstructionTxt"
        Me.uxConstructionTypeInstructionTxt.ReadOnly = True
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'ConstructionTypeGroup
        '
        Me.ConstructionTypeGroup.Controls.Add(Me.uxGenerateTempCustomerNumberCheckBox)
        Me.ConstructionTypeGroup.Controls.Add(Me.uxCustomerNumberTextBox)
        Me.ConstructionTypeGroup.Controls.Add(Me.uxCustomerNumberLabel)
        Me.ConstructionTypeGroup.Controls.Add(Me.TextBox3)
        Me.ConstructionTypeGroup.Controls.Add(Me.uxBuildingTypeInstructionTxt)
        Me.ConstructionTypeGroup.Controls.Add(Me.TextBox2)
        Me.ConstructionTypeGroup.Controls.Add(Me.uxConstructionTypeInstructionTxt)
        Me.ConstructionTypeGroup.Controls.Add(Me.uxBuildingTypeComboBox)
        Me.ConstructionTypeGroup.Controls.Add(Me.uxBuildingTypeLabel)
        Me.ConstructionTypeGroup.Controls.Add(Me.uxConstructionTypeLabel)
        Me.ConstructionTypeGroup.Controls.Add(Me.uxConstructionTypeComboBox)
        Me.ConstructionTypeGroup.Controls.Add(Me.Body)
        Me.ConstructionTypeGroup.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.ConstructionTypeGroup, "ConstructionTypeGroup")
        Me.ConstructionTypeGroup.Name = "ConstructionTypeGroup"
        Me.ConstructionTypeGroup.TabStop = False
        '
        'uxGenerateTempCustomerNumberCheckBox
        '
        resources.ApplyResources(Me.uxGenerateTempCustomerNumberCheckBox, "uxGenerateTempCustomerNumberCheckBox")
        Me.uxGenerateTempCustomerNumberCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxGenerateTempCustomerNumberCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxGenerateTempCustomerNumberCheckBox.Name = "uxGenerateTempCustomerNumberCheckBox"
        Me.uxGenerateTempCustomerNumberCheckBox.UseVisualStyleBackColor = False
        '
        'uxCustomerNumberTextBox
        '
        resources.ApplyResources(Me.uxCustomerNumberTextBox, "uxCustomerNumberTextBox")
        Me.uxCustomerNumberTextBox.Name = "uxCustomerNumberTextBox"
        '
        'uxCustomerNumberLabel
        '
        resources.ApplyResources(Me.uxCustomerNumberLabel, "uxCustomerNumberLabel")
        Me.uxCustomerNumberLabel.Name = "uxCustomerNumberLabel"
        '
        'uxBuildingTypeComboBox
        '
        Me.uxBuildingTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxBuildingTypeComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxBuildingTypeComboBox, "uxBuildingTypeComboBox")
        Me.uxBuildingTypeComboBox.Name = "uxBuildingTypeComboBox"
        '
        'uxBuildingTypeLabel
        '
        resources.ApplyResources(Me.uxBuildingTypeLabel, "uxBuildingTypeLabel")
        Me.uxBuildingTypeLabel.Name = "uxBuildingTypeLabel"
        '
        'uxConstructionTypeLabel
        '
        resources.ApplyResources(Me.uxConstructionTypeLabel, "uxConstructionTypeLabel")
        Me.uxConstructionTypeLabel.Name = "uxConstructionTypeLabel"
        '
        'uxConstructionTypeComboBox
        '
        Me.uxConstructionTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxConstructionTypeComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxConstructionTypeComboBox, "uxConstructionTypeComboBox")
        Me.uxConstructionTypeComboBox.Name = "uxConstructionTypeComboBox"
        '
        'Body
        '
        resources.ApplyResources(Me.Body, "Body")
        Me.Body.Name = "Body"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'uxCA24ResidentialMessage
        '
        Me.uxCA24ResidentialMessage.BackColor = System.Drawing.Color.White
        Me.uxCA24ResidentialMessage.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCA24ResidentialMessage, "uxCA24ResidentialMessage")
        Me.uxCA24ResidentialMessage.Name = "uxCA24ResidentialMessage"
        Me.uxCA24ResidentialMessage.ReadOnly = True
        '
        'uxDonotShowMeAgain
        '
        resources.ApplyResources(Me.uxDonotShowMeAgain, "uxDonotShowMeAgain")
        Me.uxDonotShowMeAgain.Name = "uxDonotShowMeAgain"
        Me.uxDonotShowMeAgain.UseVisualStyleBackColor = True
        '
        'FQuoteSetupConstructionType
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uxDonotShowMeAgain)
        Me.Controls.Add(Me.uxCA24ResidentialMessage)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.ConstructionTypeGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FQuoteSetupConstructionType"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ConstructionTypeGroup.ResumeLayout(False)
        Me.ConstructionTypeGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents uxBuildingTypeInstructionTxt As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents uxConstructionTypeInstructionTxt As System.Windows.Forms.TextBox
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Friend WithEvents ConstructionTypeGroup As System.Windows.Forms.GroupBox
    Private WithEvents uxGenerateTempCustomerNumberCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents uxCustomerNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents uxCustomerNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxBuildingTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents uxBuildingTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxConstructionTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxConstructionTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Body As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents uxCA24ResidentialMessage As System.Windows.Forms.TextBox
    Friend WithEvents uxDonotShowMeAgain As System.Windows.Forms.CheckBox
End Class
