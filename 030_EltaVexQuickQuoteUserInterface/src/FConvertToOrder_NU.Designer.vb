<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FConvertToOrder_NU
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FConvertToOrder))
        Me.uxConvertButton = New System.Windows.Forms.Button()
        Me.uxProgressBar = New System.Windows.Forms.ProgressBar()
        Me.uxPrintButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxChangePoButton = New System.Windows.Forms.Button()
        Me.uxProgressLabel = New System.Windows.Forms.Label()
        Me.uxInstructionsLabel = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxDataGridView = New System.Windows.Forms.DataGridView()
        Me.uxQuoteNumberColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uxQuotePoColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uxOrderNumberColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uxOrderPoColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uxStatusColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uxConstructionTypeColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.uxExportButton = New System.Windows.Forms.Button()
        Me.uxInstructions2Label = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel.SuspendLayout()
        CType(Me.uxDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxConvertButton
        '
        Me.uxConvertButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxConvertButton, "uxConvertButton")
        Me.uxConvertButton.Name = "uxConvertButton"
        Me.uxConvertButton.UseVisualStyleBackColor = True
        '
        'uxProgressBar
        '
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxProgressBar, 6)
        resources.ApplyResources(Me.uxProgressBar, "uxProgressBar")
        Me.uxProgressBar.Name = "uxProgressBar"
        '
        'uxPrintButton
        '
        Me.uxPrintButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxPrintButton, "uxPrintButton")
        Me.uxPrintButton.Name = "uxPrintButton"
        Me.uxPrintButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxChangePoButton
        '
        Me.uxChangePoButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxChangePoButton, "uxChangePoButton")
        Me.uxChangePoButton.Name = "uxChangePoButton"
        Me.uxChangePoButton.UseVisualStyleBackColor = True
        '
        'uxProgressLabel
        '
        Me.uxProgressLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxProgressLabel, "uxProgressLabel")
        Me.uxProgressLabel.Name = "uxProgressLabel"
        '
        'uxInstructionsLabel
        '
        resources.ApplyResources(Me.uxInstructionsLabel, "uxInstructionsLabel")
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxInstructionsLabel, 6)
        Me.uxInstructionsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxInstructionsLabel.Name = "uxInstructionsLabel"
        '
        'uxTableLayoutPanel
        '
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.Controls.Add(Me.uxDataGridView, 0, 2)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxProgressBar, 0, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxInstructionsLabel, 0, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxProgressLabel, 0, 4)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxChangePoButton, 2, 4)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxConvertButton, 3, 4)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxPrintButton, 4, 4)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCancelButton, 5, 4)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxExportButton, 1, 4)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxInstructions2Label, 0, 1)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        '
        'uxDataGridView
        '
        Me.uxDataGridView.AllowUserToAddRows = False
        Me.uxDataGridView.AllowUserToDeleteRows = False
        Me.uxDataGridView.BackgroundColor = System.Drawing.SystemColors.ButtonFace
        Me.uxDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.uxDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.uxQuoteNumberColumn, Me.uxQuotePoColumn, Me.uxOrderNumberColumn, Me.uxOrderPoColumn, Me.uxStatusColumn, Me.uxConstructionTypeColumn})
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxDataGridView, 6)
        resources.ApplyResources(Me.uxDataGridView, "uxDataGridView")
        Me.uxDataGridView.MultiSelect = False
        Me.uxDataGridView.Name = "uxDataGridView"
        Me.uxDataGridView.RowHeadersVisible = False
        Me.uxDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        '
        'uxQuoteNumberColumn
        '
        resources.ApplyResources(Me.uxQuoteNumberColumn, "uxQuoteNumberColumn")
        Me.uxQuoteNumberColumn.Name = "uxQuoteNumberColumn"
        Me.uxQuoteNumberColumn.ReadOnly = True
        '
        'uxQuotePoColumn
        '
        resources.ApplyResources(Me.uxQuotePoColumn, "uxQuotePoColumn")
        Me.uxQuotePoColumn.Name = "uxQuotePoColumn"
        Me.uxQuotePoColumn.ReadOnly = True
        '
        'uxOrderNumberColumn
        '
        resources.ApplyResources(Me.uxOrderNumberColumn, "uxOrderNumberColumn")
        Me.uxOrderNumberColumn.Name = "uxOrderNumberColumn"
        Me.uxOrderNumberColumn.ReadOnly = True
        '
        'uxOrderPoColumn
        '
        resources.ApplyResources(Me.uxOrderPoColumn, "uxOrderPoColumn")
        Me.uxOrderPoColumn.Name = "uxOrderPoColumn"
        Me.uxOrderPoColumn.ReadOnly = True
        '
        'uxStatusColumn
        '
        resources.ApplyResources(Me.uxStatusColumn, "uxStatusColumn")
        Me.uxStatusColumn.Name = "uxStatusColumn"
        Me.uxStatusColumn.ReadOnly = True
        '
        'uxConstructionTypeColumn
        '
        Me.uxConstructionTypeColumn.DropDownWidth = 200
        resources.ApplyResources(Me.uxConstructionTypeColumn, "uxConstructionTypeColumn")
        Me.uxConstructionTypeColumn.Name = "uxConstructionTypeColumn"
        '
        'uxExportButton
        '
        resources.ApplyResources(Me.uxExportButton, "uxExportButton")
        Me.uxExportButton.Name = "uxExportButton"
        Me.uxExportButton.UseVisualStyleBackColor = True
        '
        'uxInstructions2Label
        '
        resources.ApplyResources(Me.uxInstructions2Label, "uxInstructions2Label")
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxInstructions2Label, 6)
        Me.uxInstructions2Label.ForeColor = System.Drawing.Color.Red
        Me.uxInstructions2Label.Name = "uxInstructions2Label"
        '
        'FConvertToOrder
        '
        Me.AcceptButton = Me.uxConvertButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Name = "FConvertToOrder"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        CType(Me.uxDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxProgressBar As System.Windows.Forms.ProgressBar
    Private WithEvents uxPrintButton As System.Windows.Forms.Button
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxConvertButton As System.Windows.Forms.Button
    Private WithEvents uxChangePoButton As System.Windows.Forms.Button
    Private WithEvents uxProgressLabel As System.Windows.Forms.Label
    Private WithEvents uxInstructionsLabel As System.Windows.Forms.Label
    Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxExportButton As System.Windows.Forms.Button
    Private WithEvents uxDataGridView As System.Windows.Forms.DataGridView
    Private WithEvents uxQuoteNumberColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents uxQuotePoColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents uxOrderNumberColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents uxOrderPoColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents uxStatusColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents uxConstructionTypeColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Private WithEvents uxInstructions2Label As System.Windows.Forms.Label
End Class
