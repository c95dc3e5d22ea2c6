<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FLineItemCloneOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FLineItemCloneOptions))
        Me.uxNumberOfLinesLabel = New System.Windows.Forms.Label()
        Me.uxNumberOfLinesTextBox = New System.Windows.Forms.TextBox()
        Me.uxNewLineItemPositionLabel = New System.Windows.Forms.Label()
        Me.uxUnderClonedLineRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxEndOfLineItemListRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxOKButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'uxNumberOfLinesLabel
        '
        resources.ApplyResources(Me.uxNumberOfLinesLabel, "uxNumberOfLinesLabel")
        Me.uxNumberOfLinesLabel.Name = "uxNumberOfLinesLabel"
        '
        'uxNumberOfLinesTextBox
        '
        resources.ApplyResources(Me.uxNumberOfLinesTextBox, "uxNumberOfLinesTextBox")
        Me.uxNumberOfLinesTextBox.Name = "uxNumberOfLinesTextBox"
        '
        'uxNewLineItemPositionLabel
        '
        resources.ApplyResources(Me.uxNewLineItemPositionLabel, "uxNewLineItemPositionLabel")
        Me.uxNewLineItemPositionLabel.Name = "uxNewLineItemPositionLabel"
        '
        'uxUnderClonedLineRadioButton
        '
        resources.ApplyResources(Me.uxUnderClonedLineRadioButton, "uxUnderClonedLineRadioButton")
        Me.uxUnderClonedLineRadioButton.Name = "uxUnderClonedLineRadioButton"
        Me.uxUnderClonedLineRadioButton.UseVisualStyleBackColor = True
        '
        'uxEndOfLineItemListRadioButton
        '
        resources.ApplyResources(Me.uxEndOfLineItemListRadioButton, "uxEndOfLineItemListRadioButton")
        Me.uxEndOfLineItemListRadioButton.Checked = True
        Me.uxEndOfLineItemListRadioButton.Name = "uxEndOfLineItemListRadioButton"
        Me.uxEndOfLineItemListRadioButton.TabStop = True
        Me.uxEndOfLineItemListRadioButton.UseVisualStyleBackColor = True
        '
        'uxOKButton
        '
        resources.ApplyResources(Me.uxOKButton, "uxOKButton")
        Me.uxOKButton.Name = "uxOKButton"
        Me.uxOKButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'FLineItemCloneOptions
        '
        Me.AcceptButton = Me.uxOKButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOKButton)
        Me.Controls.Add(Me.uxEndOfLineItemListRadioButton)
        Me.Controls.Add(Me.uxUnderClonedLineRadioButton)
        Me.Controls.Add(Me.uxNewLineItemPositionLabel)
        Me.Controls.Add(Me.uxNumberOfLinesTextBox)
        Me.Controls.Add(Me.uxNumberOfLinesLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FLineItemCloneOptions"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxNumberOfLinesLabel As Label
    Private WithEvents uxNumberOfLinesTextBox As TextBox
    Private WithEvents uxNewLineItemPositionLabel As Label
    Private WithEvents uxUnderClonedLineRadioButton As RadioButton
    Private WithEvents uxEndOfLineItemListRadioButton As RadioButton
    Private WithEvents uxOKButton As Button
    Private WithEvents uxCancelButton As Button
End Class
