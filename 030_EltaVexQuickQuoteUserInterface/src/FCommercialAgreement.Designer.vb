<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FCommercialAgreement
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FCommercialAgreement))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxCommercialAgreementBodyText = New System.Windows.Forms.TextBox()
        Me.uxCommercialAgreementHeaderLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'uxCancelButton
        '
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxCommercialAgreementBodyText
        '
        resources.ApplyResources(Me.uxCommercialAgreementBodyText, "uxCommercialAgreementBodyText")
        Me.uxCommercialAgreementBodyText.Name = "uxCommercialAgreementBodyText"
        Me.uxCommercialAgreementBodyText.ReadOnly = True
        '
        'uxCommercialAgreementHeaderLabel
        '
        resources.ApplyResources(Me.uxCommercialAgreementHeaderLabel, "uxCommercialAgreementHeaderLabel")
        Me.uxCommercialAgreementHeaderLabel.Name = "uxCommercialAgreementHeaderLabel"
        '
        'FCommercialAgreement
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.uxCommercialAgreementHeaderLabel)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxCommercialAgreementBodyText)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FCommercialAgreement"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents uxCancelButton As System.Windows.Forms.Button
    Friend WithEvents uxOkButton As System.Windows.Forms.Button
    Friend WithEvents uxCommercialAgreementBodyText As System.Windows.Forms.TextBox
    Friend WithEvents uxCommercialAgreementHeaderLabel As System.Windows.Forms.Label
End Class
