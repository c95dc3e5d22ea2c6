Imports EltaVex.CustomControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FMassChange
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FMassChange))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.uxSaveAsButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxStatusBar = New System.Windows.Forms.StatusStrip()
        Me.uxStatusBarCurrentPriceLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusBarCurrentPriceTextLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusBarNewPriceLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusBarNewPriceTextLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusBarPriceDifferenceLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusBarPriceDifferenceTextLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusBarProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.uxResultsLabel = New System.Windows.Forms.Label()
        Me.uxDataGridView = New System.Windows.Forms.DataGridView()
        Me.uxIncludeColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.uxLineNumberColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uxDescriptionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uxLocationColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uxCurrentValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uxNewValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uxStatusColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uxPanel = New ExtendedPanel()
        Me.uxCatalogComboBox = New System.Windows.Forms.ComboBox()
        Me.uxCatalogLabel = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.uxValueToChangeToPanel = New System.Windows.Forms.Panel()
        Me.uxChangeToComboBox = New System.Windows.Forms.ComboBox()
        Me.uxChangeToTextBox = New System.Windows.Forms.TextBox()
        Me.uxAttributeToChangeLabel = New System.Windows.Forms.Label()
        Me.uxAttributeToChangeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxChangeFromLabel = New System.Windows.Forms.Label()
        Me.uxChangeFromComboBox = New System.Windows.Forms.ComboBox()
        Me.uxChangeToLabel = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.uxChangeAllButton = New System.Windows.Forms.Button()
        Me.uxPrintButton = New System.Windows.Forms.Button()
        Me.uxPreviewButton = New System.Windows.Forms.Button()
        Me.uxStatusBar.SuspendLayout()
        CType(Me.uxDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uxPanel.SuspendLayout()
        Me.uxTableLayoutPanel1.SuspendLayout()
        Me.uxValueToChangeToPanel.SuspendLayout()
        Me.uxTableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxSaveAsButton
        '
        resources.ApplyResources(Me.uxSaveAsButton, "uxSaveAsButton")
        Me.uxSaveAsButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSaveAsButton.Name = "uxSaveAsButton"
        Me.uxSaveAsButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxStatusBar
        '
        Me.uxStatusBar.AllowMerge = False
        resources.ApplyResources(Me.uxStatusBar, "uxStatusBar")
        Me.uxStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxStatusBarCurrentPriceLabel, Me.uxStatusBarCurrentPriceTextLabel, Me.uxStatusBarNewPriceLabel, Me.uxStatusBarNewPriceTextLabel, Me.uxStatusBarPriceDifferenceLabel, Me.uxStatusBarPriceDifferenceTextLabel, Me.uxStatusBarProgressBar})
        Me.uxStatusBar.Name = "uxStatusBar"
        '
        'uxStatusBarCurrentPriceLabel
        '
        Me.uxStatusBarCurrentPriceLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxStatusBarCurrentPriceLabel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.uxStatusBarCurrentPriceLabel.Name = "uxStatusBarCurrentPriceLabel"
        resources.ApplyResources(Me.uxStatusBarCurrentPriceLabel, "uxStatusBarCurrentPriceLabel")
        '
        'uxStatusBarCurrentPriceTextLabel
        '
        Me.uxStatusBarCurrentPriceTextLabel.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.uxStatusBarCurrentPriceTextLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.uxStatusBarCurrentPriceTextLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxStatusBarCurrentPriceTextLabel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.uxStatusBarCurrentPriceTextLabel.Name = "uxStatusBarCurrentPriceTextLabel"
        resources.ApplyResources(Me.uxStatusBarCurrentPriceTextLabel, "uxStatusBarCurrentPriceTextLabel")
        '
        'uxStatusBarNewPriceLabel
        '
        Me.uxStatusBarNewPriceLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxStatusBarNewPriceLabel.Margin = New System.Windows.Forms.Padding(6, 3, 0, 0)
        Me.uxStatusBarNewPriceLabel.Name = "uxStatusBarNewPriceLabel"
        resources.ApplyResources(Me.uxStatusBarNewPriceLabel, "uxStatusBarNewPriceLabel")
        '
        'uxStatusBarNewPriceTextLabel
        '
        Me.uxStatusBarNewPriceTextLabel.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.uxStatusBarNewPriceTextLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.uxStatusBarNewPriceTextLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxStatusBarNewPriceTextLabel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.uxStatusBarNewPriceTextLabel.Name = "uxStatusBarNewPriceTextLabel"
        resources.ApplyResources(Me.uxStatusBarNewPriceTextLabel, "uxStatusBarNewPriceTextLabel")
        '
        'uxStatusBarPriceDifferenceLabel
        '
        Me.uxStatusBarPriceDifferenceLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxStatusBarPriceDifferenceLabel.Margin = New System.Windows.Forms.Padding(6, 3, 0, 0)
        Me.uxStatusBarPriceDifferenceLabel.Name = "uxStatusBarPriceDifferenceLabel"
        resources.ApplyResources(Me.uxStatusBarPriceDifferenceLabel, "uxStatusBarPriceDifferenceLabel")
        '
        'uxStatusBarPriceDifferenceTextLabel
        '
        Me.uxStatusBarPriceDifferenceTextLabel.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.uxStatusBarPriceDifferenceTextLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.uxStatusBarPriceDifferenceTextLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxStatusBarPriceDifferenceTextLabel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.uxStatusBarPriceDifferenceTextLabel.Name = "uxStatusBarPriceDifferenceTextLabel"
        resources.ApplyResources(Me.uxStatusBarPriceDifferenceTextLabel, "uxStatusBarPriceDifferenceTextLabel")
        '
        'uxStatusBarProgressBar
        '
        resources.ApplyResources(Me.uxStatusBarProgressBar, "uxStatusBarProgressBar")
        Me.uxStatusBarProgressBar.Margin = New System.Windows.Forms.Padding(4, 3, 0, 1)
        Me.uxStatusBarProgressBar.Name = "uxStatusBarProgressBar"
        '
        'uxResultsLabel
        '
        resources.ApplyResources(Me.uxResultsLabel, "uxResultsLabel")
        Me.uxResultsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxResultsLabel.Name = "uxResultsLabel"
        '
        'uxDataGridView
        '
        Me.uxDataGridView.AllowUserToAddRows = False
        Me.uxDataGridView.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.uxDataGridView, "uxDataGridView")
        Me.uxDataGridView.BackgroundColor = System.Drawing.SystemColors.ButtonFace
        Me.uxDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.uxDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.uxDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.uxIncludeColumn, Me.uxLineNumberColumn, Me.uxDescriptionColumn, Me.uxLocationColumn, Me.uxCurrentValueColumn, Me.uxNewValueColumn, Me.uxStatusColumn})
        Me.uxDataGridView.Name = "uxDataGridView"
        Me.uxDataGridView.RowHeadersVisible = False
        Me.uxDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'uxIncludeColumn
        '
        Me.uxIncludeColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.uxIncludeColumn, "uxIncludeColumn")
        Me.uxIncludeColumn.Name = "uxIncludeColumn"
        Me.uxIncludeColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'uxLineNumberColumn
        '
        Me.uxLineNumberColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.uxLineNumberColumn.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.uxLineNumberColumn, "uxLineNumberColumn")
        Me.uxLineNumberColumn.Name = "uxLineNumberColumn"
        Me.uxLineNumberColumn.ReadOnly = True
        Me.uxLineNumberColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'uxDescriptionColumn
        '
        Me.uxDescriptionColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.uxDescriptionColumn.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.uxDescriptionColumn, "uxDescriptionColumn")
        Me.uxDescriptionColumn.Name = "uxDescriptionColumn"
        Me.uxDescriptionColumn.ReadOnly = True
        Me.uxDescriptionColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'uxLocationColumn
        '
        Me.uxLocationColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.uxLocationColumn.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.uxLocationColumn, "uxLocationColumn")
        Me.uxLocationColumn.Name = "uxLocationColumn"
        Me.uxLocationColumn.ReadOnly = True
        Me.uxLocationColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'uxCurrentValueColumn
        '
        Me.uxCurrentValueColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.uxCurrentValueColumn.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.uxCurrentValueColumn, "uxCurrentValueColumn")
        Me.uxCurrentValueColumn.Name = "uxCurrentValueColumn"
        Me.uxCurrentValueColumn.ReadOnly = True
        Me.uxCurrentValueColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'uxNewValueColumn
        '
        Me.uxNewValueColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.uxNewValueColumn.DefaultCellStyle = DataGridViewCellStyle5
        resources.ApplyResources(Me.uxNewValueColumn, "uxNewValueColumn")
        Me.uxNewValueColumn.Name = "uxNewValueColumn"
        Me.uxNewValueColumn.ReadOnly = True
        Me.uxNewValueColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'uxStatusColumn
        '
        Me.uxStatusColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.uxStatusColumn.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.uxStatusColumn, "uxStatusColumn")
        Me.uxStatusColumn.Name = "uxStatusColumn"
        Me.uxStatusColumn.ReadOnly = True
        Me.uxStatusColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'uxPanel
        '
        resources.ApplyResources(Me.uxPanel, "uxPanel")
        Me.uxPanel.BackColor = System.Drawing.Color.Transparent
        Me.uxPanel.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.uxPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uxPanel.Controls.Add(Me.uxCatalogComboBox)
        Me.uxPanel.Controls.Add(Me.uxCatalogLabel)
        Me.uxPanel.Controls.Add(Me.uxTableLayoutPanel1)
        Me.uxPanel.Controls.Add(Me.uxTableLayoutPanel2)
        Me.uxPanel.Name = "uxPanel"
        '
        'uxCatalogComboBox
        '
        Me.uxCatalogComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxCatalogComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxCatalogComboBox, "uxCatalogComboBox")
        Me.uxCatalogComboBox.Name = "uxCatalogComboBox"
        '
        'uxCatalogLabel
        '
        resources.ApplyResources(Me.uxCatalogLabel, "uxCatalogLabel")
        Me.uxCatalogLabel.Name = "uxCatalogLabel"
        '
        'uxTableLayoutPanel1
        '
        resources.ApplyResources(Me.uxTableLayoutPanel1, "uxTableLayoutPanel1")
        Me.uxTableLayoutPanel1.Controls.Add(Me.uxValueToChangeToPanel, 2, 1)
        Me.uxTableLayoutPanel1.Controls.Add(Me.uxAttributeToChangeLabel, 0, 0)
        Me.uxTableLayoutPanel1.Controls.Add(Me.uxAttributeToChangeComboBox, 0, 1)
        Me.uxTableLayoutPanel1.Controls.Add(Me.uxChangeFromLabel, 1, 0)
        Me.uxTableLayoutPanel1.Controls.Add(Me.uxChangeFromComboBox, 1, 1)
        Me.uxTableLayoutPanel1.Controls.Add(Me.uxChangeToLabel, 2, 0)
        Me.uxTableLayoutPanel1.Name = "uxTableLayoutPanel1"
        '
        'uxValueToChangeToPanel
        '
        resources.ApplyResources(Me.uxValueToChangeToPanel, "uxValueToChangeToPanel")
        Me.uxValueToChangeToPanel.Controls.Add(Me.uxChangeToComboBox)
        Me.uxValueToChangeToPanel.Controls.Add(Me.uxChangeToTextBox)
        Me.uxValueToChangeToPanel.Name = "uxValueToChangeToPanel"
        '
        'uxChangeToComboBox
        '
        resources.ApplyResources(Me.uxChangeToComboBox, "uxChangeToComboBox")
        Me.uxChangeToComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxChangeToComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxChangeToComboBox.Name = "uxChangeToComboBox"
        '
        'uxChangeToTextBox
        '
        Me.uxChangeToTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxChangeToTextBox, "uxChangeToTextBox")
        Me.uxChangeToTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxChangeToTextBox.Name = "uxChangeToTextBox"
        '
        'uxAttributeToChangeLabel
        '
        resources.ApplyResources(Me.uxAttributeToChangeLabel, "uxAttributeToChangeLabel")
        Me.uxAttributeToChangeLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAttributeToChangeLabel.Name = "uxAttributeToChangeLabel"
        '
        'uxAttributeToChangeComboBox
        '
        Me.uxAttributeToChangeComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxAttributeToChangeComboBox, "uxAttributeToChangeComboBox")
        Me.uxAttributeToChangeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxAttributeToChangeComboBox.Name = "uxAttributeToChangeComboBox"
        '
        'uxChangeFromLabel
        '
        resources.ApplyResources(Me.uxChangeFromLabel, "uxChangeFromLabel")
        Me.uxChangeFromLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxChangeFromLabel.Name = "uxChangeFromLabel"
        '
        'uxChangeFromComboBox
        '
        Me.uxChangeFromComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxChangeFromComboBox, "uxChangeFromComboBox")
        Me.uxChangeFromComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxChangeFromComboBox.Name = "uxChangeFromComboBox"
        '
        'uxChangeToLabel
        '
        resources.ApplyResources(Me.uxChangeToLabel, "uxChangeToLabel")
        Me.uxChangeToLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxChangeToLabel.Name = "uxChangeToLabel"
        '
        'uxTableLayoutPanel2
        '
        resources.ApplyResources(Me.uxTableLayoutPanel2, "uxTableLayoutPanel2")
        Me.uxTableLayoutPanel2.Controls.Add(Me.uxChangeAllButton, 1, 0)
        Me.uxTableLayoutPanel2.Controls.Add(Me.uxPrintButton, 3, 0)
        Me.uxTableLayoutPanel2.Controls.Add(Me.uxPreviewButton, 4, 0)
        Me.uxTableLayoutPanel2.Name = "uxTableLayoutPanel2"
        '
        'uxChangeAllButton
        '
        Me.uxChangeAllButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxChangeAllButton, "uxChangeAllButton")
        Me.uxChangeAllButton.Name = "uxChangeAllButton"
        Me.uxChangeAllButton.UseVisualStyleBackColor = True
        '
        'uxPrintButton
        '
        Me.uxPrintButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxPrintButton, "uxPrintButton")
        Me.uxPrintButton.Name = "uxPrintButton"
        Me.uxPrintButton.UseVisualStyleBackColor = True
        '
        'uxPreviewButton
        '
        Me.uxPreviewButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxPreviewButton, "uxPreviewButton")
        Me.uxPreviewButton.Name = "uxPreviewButton"
        Me.uxPreviewButton.UseVisualStyleBackColor = True
        '
        'FMassChange
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxPanel)
        Me.Controls.Add(Me.uxDataGridView)
        Me.Controls.Add(Me.uxStatusBar)
        Me.Controls.Add(Me.uxSaveAsButton)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxResultsLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Name = "FMassChange"
        Me.ShowInTaskbar = False
        Me.uxStatusBar.ResumeLayout(False)
        Me.uxStatusBar.PerformLayout()
        CType(Me.uxDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uxPanel.ResumeLayout(False)
        Me.uxPanel.PerformLayout()
        Me.uxTableLayoutPanel1.ResumeLayout(False)
        Me.uxTableLayoutPanel1.PerformLayout()
        Me.uxValueToChangeToPanel.ResumeLayout(False)
        Me.uxValueToChangeToPanel.PerformLayout()
        Me.uxTableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxDataGridView As System.Windows.Forms.DataGridView
    Private WithEvents uxStatusBarCurrentPriceLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxStatusBarCurrentPriceTextLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxStatusBarNewPriceLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxStatusBarNewPriceTextLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxStatusBarPriceDifferenceLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxStatusBarPriceDifferenceTextLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxStatusBar As System.Windows.Forms.StatusStrip
    Private WithEvents uxSaveAsButton As System.Windows.Forms.Button
    Private WithEvents uxChangeToComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxChangeFromComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxAttributeToChangeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxChangeToTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxChangeToLabel As System.Windows.Forms.Label
    Private WithEvents uxChangeFromLabel As System.Windows.Forms.Label
    Private WithEvents uxAttributeToChangeLabel As System.Windows.Forms.Label
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxResultsLabel As System.Windows.Forms.Label
    Private WithEvents uxStatusBarProgressBar As System.Windows.Forms.ToolStripProgressBar
    Private WithEvents uxChangeAllButton As System.Windows.Forms.Button
    Private WithEvents uxPreviewButton As System.Windows.Forms.Button
    Private WithEvents uxPrintButton As System.Windows.Forms.Button
    Private WithEvents uxPanel As ExtendedPanel
    Private WithEvents uxTableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxValueToChangeToPanel As Panel
    Private WithEvents uxTableLayoutPanel2 As TableLayoutPanel
    Private WithEvents uxCatalogComboBox As ComboBox
    Private WithEvents uxCatalogLabel As Label
    Friend WithEvents uxIncludeColumn As DataGridViewCheckBoxColumn
    Friend WithEvents uxLineNumberColumn As DataGridViewTextBoxColumn
    Friend WithEvents uxDescriptionColumn As DataGridViewTextBoxColumn
    Friend WithEvents uxLocationColumn As DataGridViewTextBoxColumn
    Friend WithEvents uxCurrentValueColumn As DataGridViewTextBoxColumn
    Friend WithEvents uxNewValueColumn As DataGridViewTextBoxColumn
    Friend WithEvents uxStatusColumn As DataGridViewTextBoxColumn
End Class
