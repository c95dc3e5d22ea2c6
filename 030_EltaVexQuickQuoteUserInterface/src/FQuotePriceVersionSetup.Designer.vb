<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FQuotePriceVersionSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FQuotePriceVersionSetup))
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxPriceVersionLabel = New System.Windows.Forms.Label()
        Me.uxSupplierPanel = New System.Windows.Forms.Panel()
        Me.uxSupplierTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.uxSupplierPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxTableLayoutPanel
        '
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.Controls.Add(Me.uxPriceVersionLabel, 0, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxSupplierPanel, 0, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxOkButton, 0, 2)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCancelButton, 1, 2)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxPriceVersionLabel, 2)
        '
        'uxPriceVersionLabel
        '
        resources.ApplyResources(Me.uxPriceVersionLabel, "uxPriceVersionLabel")
        Me.uxPriceVersionLabel.Name = "uxPriceVersionLabel"
        '
        'uxSupplierPanel
        '
        resources.ApplyResources(Me.uxSupplierPanel, "uxSupplierPanel")
        Me.uxSupplierPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxSupplierPanel, 2)
        Me.uxSupplierPanel.Controls.Add(Me.uxSupplierTableLayoutPanel)
        Me.uxSupplierPanel.Name = "uxSupplierPanel"
        '
        'uxSupplierTableLayoutPanel
        '
        resources.ApplyResources(Me.uxSupplierTableLayoutPanel, "uxSupplierTableLayoutPanel")
        Me.uxSupplierTableLayoutPanel.Name = "uxSupplierTableLayoutPanel"
        '
        'FQuotePriceVersionSetup
        '
        Me.AcceptButton = Me.uxOkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FQuotePriceVersionSetup"
        Me.ShowInTaskbar = False
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxSupplierPanel.ResumeLayout(False)
        Me.uxSupplierPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents uxOkButton As Button
    Private WithEvents uxCancelButton As Button
    Private WithEvents uxTableLayoutPanel As TableLayoutPanel
    Private WithEvents uxSupplierPanel As Panel
    Private WithEvents uxSupplierTableLayoutPanel As TableLayoutPanel
    Private WithEvents uxPriceVersionLabel As Label
End Class
