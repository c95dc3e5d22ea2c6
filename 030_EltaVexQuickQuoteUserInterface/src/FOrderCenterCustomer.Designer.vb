<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FOrderCenterCustomer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FOrderCenterCustomer))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxCustomerListView = New System.Windows.Forms.ListView()
        Me.uxColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxCaptionLabel = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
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
        'uxCustomerListView
        '
        Me.uxCustomerListView.BackColor = System.Drawing.SystemColors.Window
        Me.uxCustomerListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.uxColumnHeader})
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxCustomerListView, 3)
        resources.ApplyResources(Me.uxCustomerListView, "uxCustomerListView")
        Me.uxCustomerListView.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCustomerListView.FullRowSelect = True
        Me.uxCustomerListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.uxCustomerListView.HideSelection = False
        Me.uxCustomerListView.MultiSelect = False
        Me.uxCustomerListView.Name = "uxCustomerListView"
        Me.uxCustomerListView.UseCompatibleStateImageBehavior = False
        Me.uxCustomerListView.View = System.Windows.Forms.View.Details
        '
        'uxCaptionLabel
        '
        resources.ApplyResources(Me.uxCaptionLabel, "uxCaptionLabel")
        Me.uxCaptionLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxCaptionLabel, 3)
        Me.uxCaptionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCaptionLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCaptionLabel.Name = "uxCaptionLabel"
        '
        'uxTableLayoutPanel
        '
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCancelButton, 2, 2)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCaptionLabel, 0, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCustomerListView, 0, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxOkButton, 1, 2)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        '
        'FOrderCenterCustomer
        '
        Me.AcceptButton = Me.uxOkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FOrderCenterCustomer"
        Me.ShowInTaskbar = False
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxCustomerListView As System.Windows.Forms.ListView
    Private WithEvents uxCaptionLabel As System.Windows.Forms.Label
    Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxColumnHeader As System.Windows.Forms.ColumnHeader
End Class
