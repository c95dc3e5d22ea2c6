<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FText
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FText))
        Me.uxTextBox = New System.Windows.Forms.TextBox()
        Me.uxLabel = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxTextBox
        '
        resources.ApplyResources(Me.uxTextBox, "uxTextBox")
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxTextBox, 3)
        Me.uxTextBox.MinimumSize = New System.Drawing.Size(312, 62)
        Me.uxTextBox.Name = "uxTextBox"
        '
        'uxLabel
        '
        resources.ApplyResources(Me.uxLabel, "uxLabel")
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxLabel, 3)
        Me.uxLabel.Name = "uxLabel"
        '
        'uxTableLayoutPanel
        '
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.Controls.Add(Me.uxLabel, 0, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxTextBox, 0, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCancelButton, 2, 2)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxOkButton, 1, 2)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        '
        'uxCancelButton
        '
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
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
        'FText
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FText"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents uxTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLabel As System.Windows.Forms.Label
    Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxOkButton As System.Windows.Forms.Button
End Class
