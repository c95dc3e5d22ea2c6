<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FDealerStaffEmail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FDealerStaffEmail))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.txtUserEmail = New System.Windows.Forms.TextBox()
        Me.uxUserEmailAddressLabel = New System.Windows.Forms.Label()
        Me.uxUserEmailAddressInstructionLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'uxCancelButton
        '
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'txtUserEmail
        '
        resources.ApplyResources(Me.txtUserEmail, "txtUserEmail")
        Me.txtUserEmail.Name = "txtUserEmail"
        '
        'uxUserEmailAddressLabel
        '
        resources.ApplyResources(Me.uxUserEmailAddressLabel, "uxUserEmailAddressLabel")
        Me.uxUserEmailAddressLabel.Name = "uxUserEmailAddressLabel"
        '
        'uxUserEmailAddressInstructionLabel
        '
        resources.ApplyResources(Me.uxUserEmailAddressInstructionLabel, "uxUserEmailAddressInstructionLabel")
        Me.uxUserEmailAddressInstructionLabel.Name = "uxUserEmailAddressInstructionLabel"
        '
        'FDealerStaffEmail
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.uxUserEmailAddressInstructionLabel)
        Me.Controls.Add(Me.uxUserEmailAddressLabel)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.txtUserEmail)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FDealerStaffEmail"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Friend WithEvents txtUserEmail As TextBox

    Friend WithEvents uxUserEmailAddressLabel As Label
    Friend WithEvents uxUserEmailAddressInstructionLabel As Label
End Class
