<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FImportWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            Static importManagerDisposed As Boolean
            If Not importManagerDisposed Then
                m_importManager = Nothing
                importManagerDisposed = True
            End If
            components?.Dispose()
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
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FImportWizard))
        ToolTip1 = New ToolTip(components)
        uxPreviewButton = New Button()
        uxPrintButton = New Button()
        uxCancelButton = New Button()
        uxImportButton = New Button()
        uxImportDataGridView = New DataGridView()
        uxSelectItemNumberLabel = New Label()
        uxDetailsTextbox = New TextBox()
        uxDetailsButton = New Button()
        uxTableLayoutPanel = New TableLayoutPanel()
        CType(uxImportDataGridView, ComponentModel.ISupportInitialize).BeginInit()
        uxTableLayoutPanel.SuspendLayout()
        SuspendLayout()
        '
        'uxPreviewButton
        '
        uxPreviewButton.AccessibleDescription = Nothing
        uxPreviewButton.AccessibleName = Nothing
        resources.ApplyResources(uxPreviewButton, "uxPreviewButton")
        uxPreviewButton.BackColor = SystemColors.Control
        uxPreviewButton.BackgroundImage = Nothing
        uxPreviewButton.Cursor = Cursors.Default
        uxPreviewButton.ForeColor = SystemColors.ControlText
        uxPreviewButton.Name = "uxPreviewButton"
        ToolTip1.SetToolTip(uxPreviewButton, resources.GetString("uxPreviewButton.ToolTip"))
        uxPreviewButton.UseVisualStyleBackColor = True
        '
        'uxPrintButton
        '
        uxPrintButton.AccessibleDescription = Nothing
        uxPrintButton.AccessibleName = Nothing
        resources.ApplyResources(uxPrintButton, "uxPrintButton")
        uxPrintButton.BackColor = SystemColors.Control
        uxPrintButton.BackgroundImage = Nothing
        uxPrintButton.Cursor = Cursors.Default
        uxPrintButton.ForeColor = SystemColors.ControlText
        uxPrintButton.Name = "uxPrintButton"
        ToolTip1.SetToolTip(uxPrintButton, resources.GetString("uxPrintButton.ToolTip"))
        uxPrintButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        uxCancelButton.AccessibleDescription = Nothing
        uxCancelButton.AccessibleName = Nothing
        resources.ApplyResources(uxCancelButton, "uxCancelButton")
        uxCancelButton.BackColor = SystemColors.Control
        uxCancelButton.BackgroundImage = Nothing
        uxCancelButton.Cursor = Cursors.Default
        uxCancelButton.DialogResult = DialogResult.Cancel
        uxCancelButton.ForeColor = SystemColors.ControlText
        uxCancelButton.Name = "uxCancelButton"
        ToolTip1.SetToolTip(uxCancelButton, resources.GetString("uxCancelButton.ToolTip"))
        uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxImportButton
        '
        uxImportButton.AccessibleDescription = Nothing
        uxImportButton.AccessibleName = Nothing
        resources.ApplyResources(uxImportButton, "uxImportButton")
        uxImportButton.BackColor = SystemColors.Control
        uxImportButton.BackgroundImage = Nothing
        uxImportButton.Cursor = Cursors.Default
        uxImportButton.ForeColor = SystemColors.ControlText
        uxImportButton.Name = "uxImportButton"
        ToolTip1.SetToolTip(uxImportButton, resources.GetString("uxImportButton.ToolTip"))
        uxImportButton.UseVisualStyleBackColor = True
        '
        'uxImportDataGridView
        '
        uxImportDataGridView.AccessibleDescription = Nothing
        uxImportDataGridView.AccessibleName = Nothing
        resources.ApplyResources(uxImportDataGridView, "uxImportDataGridView")
        uxImportDataGridView.BackgroundImage = Nothing
        uxImportDataGridView.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        uxTableLayoutPanel.SetColumnSpan(uxImportDataGridView, 7)
        uxImportDataGridView.Font = Nothing
        uxImportDataGridView.Name = "uxImportDataGridView"
        ToolTip1.SetToolTip(uxImportDataGridView, resources.GetString("uxImportDataGridView.ToolTip"))
        '
        'uxSelectItemNumberLabel
        '
        uxSelectItemNumberLabel.AccessibleDescription = Nothing
        uxSelectItemNumberLabel.AccessibleName = Nothing
        resources.ApplyResources(uxSelectItemNumberLabel, "uxSelectItemNumberLabel")
        uxTableLayoutPanel.SetColumnSpan(uxSelectItemNumberLabel, 7)
        uxSelectItemNumberLabel.Font = Nothing
        uxSelectItemNumberLabel.Name = "uxSelectItemNumberLabel"
        ToolTip1.SetToolTip(uxSelectItemNumberLabel, resources.GetString("uxSelectItemNumberLabel.ToolTip"))
        '
        'uxDetailsTextbox
        '
        uxDetailsTextbox.AccessibleDescription = Nothing
        uxDetailsTextbox.AccessibleName = Nothing
        resources.ApplyResources(uxDetailsTextbox, "uxDetailsTextbox")
        uxDetailsTextbox.BackgroundImage = Nothing
        uxTableLayoutPanel.SetColumnSpan(uxDetailsTextbox, 7)
        uxDetailsTextbox.Font = Nothing
        uxDetailsTextbox.Name = "uxDetailsTextbox"
        uxDetailsTextbox.ReadOnly = True
        ToolTip1.SetToolTip(uxDetailsTextbox, resources.GetString("uxDetailsTextbox.ToolTip"))
        '
        'uxDetailsButton
        '
        uxDetailsButton.AccessibleDescription = Nothing
        uxDetailsButton.AccessibleName = Nothing
        resources.ApplyResources(uxDetailsButton, "uxDetailsButton")
        uxDetailsButton.BackgroundImage = Nothing
        uxDetailsButton.Font = Nothing
        uxDetailsButton.Name = "uxDetailsButton"
        ToolTip1.SetToolTip(uxDetailsButton, resources.GetString("uxDetailsButton.ToolTip"))
        uxDetailsButton.UseVisualStyleBackColor = True
        '
        'uxTableLayoutPanel
        '
        uxTableLayoutPanel.AccessibleDescription = Nothing
        uxTableLayoutPanel.AccessibleName = Nothing
        resources.ApplyResources(uxTableLayoutPanel, "uxTableLayoutPanel")
        uxTableLayoutPanel.BackgroundImage = Nothing
        uxTableLayoutPanel.Controls.Add(uxImportDataGridView, 0, 0)
        uxTableLayoutPanel.Controls.Add(uxDetailsTextbox, 0, 3)
        uxTableLayoutPanel.Controls.Add(uxSelectItemNumberLabel, 0, 1)
        uxTableLayoutPanel.Controls.Add(uxPrintButton, 0, 2)
        uxTableLayoutPanel.Controls.Add(uxPreviewButton, 1, 2)
        uxTableLayoutPanel.Controls.Add(uxDetailsButton, 3, 2)
        uxTableLayoutPanel.Controls.Add(uxImportButton, 4, 2)
        uxTableLayoutPanel.Controls.Add(uxCancelButton, 5, 2)
        uxTableLayoutPanel.Font = Nothing
        uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        ToolTip1.SetToolTip(uxTableLayoutPanel, resources.GetString("uxTableLayoutPanel.ToolTip"))
        '
        'FImportWizard
        '
        AccessibleDescription = Nothing
        AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = SystemColors.Control
        BackgroundImage = Nothing
        CancelButton = uxCancelButton
        Controls.Add(uxTableLayoutPanel)
        Cursor = Cursors.Default
        Icon = Nothing
        MaximizeBox = False
        MinimizeBox = False
        Name = "FImportWizard"
        ShowInTaskbar = False
        ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        CType(uxImportDataGridView, ComponentModel.ISupportInitialize).EndInit()
        uxTableLayoutPanel.ResumeLayout(False)
        uxTableLayoutPanel.PerformLayout()
        ResumeLayout(False)

    End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxPreviewButton As System.Windows.Forms.Button
    Private WithEvents uxPrintButton As System.Windows.Forms.Button
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxImportButton As System.Windows.Forms.Button
    Private WithEvents uxImportDataGridView As System.Windows.Forms.DataGridView
    Private WithEvents uxSelectItemNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxDetailsTextbox As System.Windows.Forms.TextBox
    Private WithEvents uxDetailsButton As System.Windows.Forms.Button
    Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
End Class
