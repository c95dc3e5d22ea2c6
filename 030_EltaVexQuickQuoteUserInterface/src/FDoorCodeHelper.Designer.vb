<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FDoorCodeHelper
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FDoorCodeHelper))
        Me.uxInstructionLabel = New System.Windows.Forms.Label()
        Me.uxFloorComboBox = New System.Windows.Forms.ComboBox()
        Me.uxRoomComboBox = New System.Windows.Forms.ComboBox()
        Me.uxRoomNumberComboBox = New System.Windows.Forms.ComboBox()
        Me.uxDoorTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxDoorNumberComboBox = New System.Windows.Forms.ComboBox()
        Me.uxDoorSideComboBox = New System.Windows.Forms.ComboBox()
        Me.uxFloorLabel = New System.Windows.Forms.Label()
        Me.uxRoomLabel = New System.Windows.Forms.Label()
        Me.uxRoomNumberLabel = New System.Windows.Forms.Label()
        Me.uxDoorTypeLabel = New System.Windows.Forms.Label()
        Me.uxDoorNumberLabel = New System.Windows.Forms.Label()
        Me.uxDoorSideLabel = New System.Windows.Forms.Label()
        Me.uxDoorCodeLabel = New System.Windows.Forms.Label()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxEltaVexDoorCodeRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxHiMarkDoorCodeRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxDoorTypeHiMarkComboBox = New System.Windows.Forms.ComboBox()
        Me.uxDoorSideHiMarkLabel = New System.Windows.Forms.Label()
        Me.uxDoorSideHiMarkComboBox = New System.Windows.Forms.ComboBox()
        Me.uxDoorTypeHiMarkLabel = New System.Windows.Forms.Label()
        Me.uxMeasureHiMarkLabel = New System.Windows.Forms.Label()
        Me.uxMeasureHiMarkTextBox = New System.Windows.Forms.TextBox()
        Me.uxHiMarkDoorCodePanel = New System.Windows.Forms.Panel()
        Me.uxEltaVexDoorCodePanel = New System.Windows.Forms.Panel()
        Me.uxHiMarkDoorCodePanel.SuspendLayout()
        Me.uxEltaVexDoorCodePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxInstructionLabel
        '
        resources.ApplyResources(Me.uxInstructionLabel, "uxInstructionLabel")
        Me.uxInstructionLabel.Name = "uxInstructionLabel"
        '
        'uxFloorComboBox
        '
        resources.ApplyResources(Me.uxFloorComboBox, "uxFloorComboBox")
        Me.uxFloorComboBox.FormattingEnabled = True
        Me.uxFloorComboBox.Name = "uxFloorComboBox"
        '
        'uxRoomComboBox
        '
        resources.ApplyResources(Me.uxRoomComboBox, "uxRoomComboBox")
        Me.uxRoomComboBox.FormattingEnabled = True
        Me.uxRoomComboBox.Name = "uxRoomComboBox"
        '
        'uxRoomNumberComboBox
        '
        resources.ApplyResources(Me.uxRoomNumberComboBox, "uxRoomNumberComboBox")
        Me.uxRoomNumberComboBox.FormattingEnabled = True
        Me.uxRoomNumberComboBox.Name = "uxRoomNumberComboBox"
        '
        'uxDoorTypeComboBox
        '
        resources.ApplyResources(Me.uxDoorTypeComboBox, "uxDoorTypeComboBox")
        Me.uxDoorTypeComboBox.FormattingEnabled = True
        Me.uxDoorTypeComboBox.Name = "uxDoorTypeComboBox"
        '
        'uxDoorNumberComboBox
        '
        resources.ApplyResources(Me.uxDoorNumberComboBox, "uxDoorNumberComboBox")
        Me.uxDoorNumberComboBox.FormattingEnabled = True
        Me.uxDoorNumberComboBox.Name = "uxDoorNumberComboBox"
        '
        'uxDoorSideComboBox
        '
        resources.ApplyResources(Me.uxDoorSideComboBox, "uxDoorSideComboBox")
        Me.uxDoorSideComboBox.FormattingEnabled = True
        Me.uxDoorSideComboBox.Name = "uxDoorSideComboBox"
        '
        'uxFloorLabel
        '
        resources.ApplyResources(Me.uxFloorLabel, "uxFloorLabel")
        Me.uxFloorLabel.Name = "uxFloorLabel"
        '
        'uxRoomLabel
        '
        resources.ApplyResources(Me.uxRoomLabel, "uxRoomLabel")
        Me.uxRoomLabel.Name = "uxRoomLabel"
        '
        'uxRoomNumberLabel
        '
        resources.ApplyResources(Me.uxRoomNumberLabel, "uxRoomNumberLabel")
        Me.uxRoomNumberLabel.Name = "uxRoomNumberLabel"
        '
        'uxDoorTypeLabel
        '
        resources.ApplyResources(Me.uxDoorTypeLabel, "uxDoorTypeLabel")
        Me.uxDoorTypeLabel.Name = "uxDoorTypeLabel"
        '
        'uxDoorNumberLabel
        '
        resources.ApplyResources(Me.uxDoorNumberLabel, "uxDoorNumberLabel")
        Me.uxDoorNumberLabel.Name = "uxDoorNumberLabel"
        '
        'uxDoorSideLabel
        '
        resources.ApplyResources(Me.uxDoorSideLabel, "uxDoorSideLabel")
        Me.uxDoorSideLabel.Name = "uxDoorSideLabel"
        '
        'uxDoorCodeLabel
        '
        resources.ApplyResources(Me.uxDoorCodeLabel, "uxDoorCodeLabel")
        Me.uxDoorCodeLabel.Name = "uxDoorCodeLabel"
        '
        'uxOkButton
        '
        Me.uxOkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxEltaVexDoorCodeRadioButton
        '
        resources.ApplyResources(Me.uxEltaVexDoorCodeRadioButton, "uxEltaVexDoorCodeRadioButton")
        Me.uxEltaVexDoorCodeRadioButton.Name = "uxEltaVexDoorCodeRadioButton"
        Me.uxEltaVexDoorCodeRadioButton.TabStop = True
        Me.uxEltaVexDoorCodeRadioButton.UseVisualStyleBackColor = True
        '
        'uxHiMarkDoorCodeRadioButton
        '
        resources.ApplyResources(Me.uxHiMarkDoorCodeRadioButton, "uxHiMarkDoorCodeRadioButton")
        Me.uxHiMarkDoorCodeRadioButton.Name = "uxHiMarkDoorCodeRadioButton"
        Me.uxHiMarkDoorCodeRadioButton.TabStop = True
        Me.uxHiMarkDoorCodeRadioButton.UseVisualStyleBackColor = True
        '
        'uxDoorTypeHiMarkComboBox
        '
        resources.ApplyResources(Me.uxDoorTypeHiMarkComboBox, "uxDoorTypeHiMarkComboBox")
        Me.uxDoorTypeHiMarkComboBox.FormattingEnabled = True
        Me.uxDoorTypeHiMarkComboBox.Name = "uxDoorTypeHiMarkComboBox"
        '
        'uxDoorSideHiMarkLabel
        '
        resources.ApplyResources(Me.uxDoorSideHiMarkLabel, "uxDoorSideHiMarkLabel")
        Me.uxDoorSideHiMarkLabel.Name = "uxDoorSideHiMarkLabel"
        '
        'uxDoorSideHiMarkComboBox
        '
        resources.ApplyResources(Me.uxDoorSideHiMarkComboBox, "uxDoorSideHiMarkComboBox")
        Me.uxDoorSideHiMarkComboBox.FormattingEnabled = True
        Me.uxDoorSideHiMarkComboBox.Name = "uxDoorSideHiMarkComboBox"
        '
        'uxDoorTypeHiMarkLabel
        '
        resources.ApplyResources(Me.uxDoorTypeHiMarkLabel, "uxDoorTypeHiMarkLabel")
        Me.uxDoorTypeHiMarkLabel.Name = "uxDoorTypeHiMarkLabel"
        '
        'uxMeasureHiMarkLabel
        '
        resources.ApplyResources(Me.uxMeasureHiMarkLabel, "uxMeasureHiMarkLabel")
        Me.uxMeasureHiMarkLabel.Name = "uxMeasureHiMarkLabel"
        '
        'uxMeasureHiMarkTextBox
        '
        resources.ApplyResources(Me.uxMeasureHiMarkTextBox, "uxMeasureHiMarkTextBox")
        Me.uxMeasureHiMarkTextBox.Name = "uxMeasureHiMarkTextBox"
        '
        'uxHiMarkDoorCodePanel
        '
        Me.uxHiMarkDoorCodePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uxHiMarkDoorCodePanel.Controls.Add(Me.uxMeasureHiMarkTextBox)
        Me.uxHiMarkDoorCodePanel.Controls.Add(Me.uxMeasureHiMarkLabel)
        Me.uxHiMarkDoorCodePanel.Controls.Add(Me.uxDoorTypeHiMarkLabel)
        Me.uxHiMarkDoorCodePanel.Controls.Add(Me.uxDoorTypeHiMarkComboBox)
        Me.uxHiMarkDoorCodePanel.Controls.Add(Me.uxDoorSideHiMarkComboBox)
        Me.uxHiMarkDoorCodePanel.Controls.Add(Me.uxDoorSideHiMarkLabel)
        resources.ApplyResources(Me.uxHiMarkDoorCodePanel, "uxHiMarkDoorCodePanel")
        Me.uxHiMarkDoorCodePanel.Name = "uxHiMarkDoorCodePanel"
        '
        'uxEltaVexDoorCodePanel
        '
        Me.uxEltaVexDoorCodePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxRoomComboBox)
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxRoomNumberLabel)
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxFloorComboBox)
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxRoomLabel)
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxRoomNumberComboBox)
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxDoorTypeLabel)
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxDoorTypeComboBox)
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxFloorLabel)
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxDoorNumberComboBox)
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxDoorNumberLabel)
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxDoorSideLabel)
        Me.uxEltaVexDoorCodePanel.Controls.Add(Me.uxDoorSideComboBox)
        resources.ApplyResources(Me.uxEltaVexDoorCodePanel, "uxEltaVexDoorCodePanel")
        Me.uxEltaVexDoorCodePanel.Name = "uxEltaVexDoorCodePanel"
        '
        'FDoorCodeHelper
        '
        Me.AcceptButton = Me.uxOkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxEltaVexDoorCodePanel)
        Me.Controls.Add(Me.uxInstructionLabel)
        Me.Controls.Add(Me.uxHiMarkDoorCodePanel)
        Me.Controls.Add(Me.uxHiMarkDoorCodeRadioButton)
        Me.Controls.Add(Me.uxEltaVexDoorCodeRadioButton)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxDoorCodeLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FDoorCodeHelper"
        Me.ShowIcon = False
        Me.uxHiMarkDoorCodePanel.ResumeLayout(False)
        Me.uxHiMarkDoorCodePanel.PerformLayout()
        Me.uxEltaVexDoorCodePanel.ResumeLayout(False)
        Me.uxEltaVexDoorCodePanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxInstructionLabel As Label
    Private WithEvents uxFloorComboBox As ComboBox
    Private WithEvents uxRoomComboBox As ComboBox
    Private WithEvents uxRoomNumberComboBox As ComboBox
    Private WithEvents uxDoorTypeComboBox As ComboBox
    Private WithEvents uxDoorNumberComboBox As ComboBox
    Private WithEvents uxDoorSideComboBox As ComboBox
    Private WithEvents uxFloorLabel As Label
    Private WithEvents uxRoomLabel As Label
    Private WithEvents uxRoomNumberLabel As Label
    Private WithEvents uxDoorTypeLabel As Label
    Private WithEvents uxDoorNumberLabel As Label
    Private WithEvents uxDoorSideLabel As Label
    Private WithEvents uxDoorCodeLabel As Label
    Private WithEvents uxOkButton As Button
    Private WithEvents uxCancelButton As Button
    Private WithEvents uxEltaVexDoorCodeRadioButton As RadioButton
    Private WithEvents uxHiMarkDoorCodeRadioButton As RadioButton
    Private WithEvents uxDoorTypeHiMarkComboBox As ComboBox
    Private WithEvents uxDoorSideHiMarkLabel As Label
    Private WithEvents uxDoorSideHiMarkComboBox As ComboBox
    Private WithEvents uxDoorTypeHiMarkLabel As Label
    Private WithEvents uxHiMarkDoorCodePanel As Panel
    Private WithEvents uxMeasureHiMarkTextBox As TextBox
    Private WithEvents uxMeasureHiMarkLabel As Label
    Private WithEvents uxEltaVexDoorCodePanel As Panel
End Class
