<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FQuoteSetupConstructionType_NU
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FQuoteSetupConstructionType_NU))
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxConstructionTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxConstructionTypeLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxConstructionTypeComboBox
        '
        resources.ApplyResources(Me.uxConstructionTypeComboBox, "uxConstructionTypeComboBox")
        Me.uxConstructionTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxConstructionTypeComboBox.FormattingEnabled = True
        Me.uxConstructionTypeComboBox.Name = "uxConstructionTypeComboBox"
        '
        'uxConstructionTypeLabel
        '
        resources.ApplyResources(Me.uxConstructionTypeLabel, "uxConstructionTypeLabel")
        Me.uxConstructionTypeLabel.Name = "uxConstructionTypeLabel"
        '
        'FQuoteSetupConstructionType
        '
        Me.AcceptButton = Me.uxOkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uxConstructionTypeLabel)
        Me.Controls.Add(Me.uxConstructionTypeComboBox)
        Me.Controls.Add(Me.uxOkButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FQuoteSetupConstructionType"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxConstructionTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxConstructionTypeLabel As System.Windows.Forms.Label
End Class
