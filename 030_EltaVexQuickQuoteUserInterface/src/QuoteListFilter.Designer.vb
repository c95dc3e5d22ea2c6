<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuoteListFilter
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents uxBuildingTypeLabel As System.Windows.Forms.Label
    Friend WithEvents ConstructionTypeLabel As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QuoteListFilter))
        Me.uxClearFilterButton = New System.Windows.Forms.Button()
        Me.uxApplyFilterButton = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxToDateTextBox = New System.Windows.Forms.TextBox()
        Me.uxFromDateTextBox = New System.Windows.Forms.TextBox()
        Me.uxSalesRepComboBox = New System.Windows.Forms.ComboBox()
        Me.uxToDateLabel = New System.Windows.Forms.Label()
        Me.uxFromDateLabel = New System.Windows.Forms.Label()
        Me.uxSalesRepLabel = New System.Windows.Forms.Label()
        Me.uxPoNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxCustomerComboBox = New System.Windows.Forms.ComboBox()
        Me.uxPoNumberLabel = New System.Windows.Forms.Label()
        Me.uxTypeLabel = New System.Windows.Forms.Label()
        Me.uxCustomerLabel = New System.Windows.Forms.Label()
        Me.uxProjectTextBox = New System.Windows.Forms.TextBox()
        Me.uxQuoteNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxCatalogComboBox = New System.Windows.Forms.ComboBox()
        Me.uxProjectLabel = New System.Windows.Forms.Label()
        Me.uxQuoteNumberLabel = New System.Windows.Forms.Label()
        Me.uxCatalogLabel = New System.Windows.Forms.Label()
        Me.uxConstructionTypesComboBox = New System.Windows.Forms.ComboBox()
        Me.ConstructionTypeLabel = New System.Windows.Forms.Label()
        Me.uxCultureManager = New Infralution.Localization.CultureManager(Me.components)
        Me.uxBuildingTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxBuildingTypeLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'uxClearFilterButton
        '
        Me.uxClearFilterButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxClearFilterButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxClearFilterButton, "uxClearFilterButton")
        Me.uxClearFilterButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxClearFilterButton.Name = "uxClearFilterButton"
        Me.uxClearFilterButton.UseVisualStyleBackColor = True
        '
        'uxApplyFilterButton
        '
        Me.uxApplyFilterButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxApplyFilterButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxApplyFilterButton, "uxApplyFilterButton")
        Me.uxApplyFilterButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxApplyFilterButton.Name = "uxApplyFilterButton"
        Me.uxApplyFilterButton.UseVisualStyleBackColor = True
        '
        'uxToDateTextBox
        '
        Me.uxToDateTextBox.AcceptsReturn = True
        Me.uxToDateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxToDateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxToDateTextBox, "uxToDateTextBox")
        Me.uxToDateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxToDateTextBox.Name = "uxToDateTextBox"
        '
        'uxFromDateTextBox
        '
        Me.uxFromDateTextBox.AcceptsReturn = True
        Me.uxFromDateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxFromDateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxFromDateTextBox, "uxFromDateTextBox")
        Me.uxFromDateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxFromDateTextBox.Name = "uxFromDateTextBox"
        '
        'uxSalesRepComboBox
        '
        Me.uxSalesRepComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxSalesRepComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxSalesRepComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSalesRepComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSalesRepComboBox, "uxSalesRepComboBox")
        Me.uxSalesRepComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSalesRepComboBox.Name = "uxSalesRepComboBox"
        '
        'uxToDateLabel
        '
        resources.ApplyResources(Me.uxToDateLabel, "uxToDateLabel")
        Me.uxToDateLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxToDateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxToDateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxToDateLabel.Name = "uxToDateLabel"
        '
        'uxFromDateLabel
        '
        resources.ApplyResources(Me.uxFromDateLabel, "uxFromDateLabel")
        Me.uxFromDateLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxFromDateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFromDateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFromDateLabel.Name = "uxFromDateLabel"
        '
        'uxSalesRepLabel
        '
        resources.ApplyResources(Me.uxSalesRepLabel, "uxSalesRepLabel")
        Me.uxSalesRepLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSalesRepLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSalesRepLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSalesRepLabel.Name = "uxSalesRepLabel"
        '
        'uxPoNumberTextBox
        '
        Me.uxPoNumberTextBox.AcceptsReturn = True
        Me.uxPoNumberTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxPoNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxPoNumberTextBox, "uxPoNumberTextBox")
        Me.uxPoNumberTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPoNumberTextBox.Name = "uxPoNumberTextBox"
        '
        'uxTypeComboBox
        '
        Me.uxTypeComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTypeComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxTypeComboBox, "uxTypeComboBox")
        Me.uxTypeComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTypeComboBox.Name = "uxTypeComboBox"
        '
        'uxCustomerComboBox
        '
        Me.uxCustomerComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxCustomerComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxCustomerComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCustomerComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCustomerComboBox, "uxCustomerComboBox")
        Me.uxCustomerComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCustomerComboBox.Name = "uxCustomerComboBox"
        '
        'uxPoNumberLabel
        '
        resources.ApplyResources(Me.uxPoNumberLabel, "uxPoNumberLabel")
        Me.uxPoNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxPoNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPoNumberLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPoNumberLabel.Name = "uxPoNumberLabel"
        '
        'uxTypeLabel
        '
        resources.ApplyResources(Me.uxTypeLabel, "uxTypeLabel")
        Me.uxTypeLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxTypeLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTypeLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTypeLabel.Name = "uxTypeLabel"
        '
        'uxCustomerLabel
        '
        resources.ApplyResources(Me.uxCustomerLabel, "uxCustomerLabel")
        Me.uxCustomerLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCustomerLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCustomerLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCustomerLabel.Name = "uxCustomerLabel"
        '
        'uxProjectTextBox
        '
        Me.uxProjectTextBox.AcceptsReturn = True
        Me.uxProjectTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxProjectTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxProjectTextBox, "uxProjectTextBox")
        Me.uxProjectTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxProjectTextBox.Name = "uxProjectTextBox"
        '
        'uxQuoteNumberTextBox
        '
        Me.uxQuoteNumberTextBox.AcceptsReturn = True
        Me.uxQuoteNumberTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxQuoteNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxQuoteNumberTextBox, "uxQuoteNumberTextBox")
        Me.uxQuoteNumberTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxQuoteNumberTextBox.Name = "uxQuoteNumberTextBox"
        '
        'uxCatalogComboBox
        '
        Me.uxCatalogComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCatalogComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCatalogComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxCatalogComboBox, "uxCatalogComboBox")
        Me.uxCatalogComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCatalogComboBox.Name = "uxCatalogComboBox"
        '
        'uxProjectLabel
        '
        resources.ApplyResources(Me.uxProjectLabel, "uxProjectLabel")
        Me.uxProjectLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxProjectLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProjectLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxProjectLabel.Name = "uxProjectLabel"
        '
        'uxQuoteNumberLabel
        '
        resources.ApplyResources(Me.uxQuoteNumberLabel, "uxQuoteNumberLabel")
        Me.uxQuoteNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuoteNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuoteNumberLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuoteNumberLabel.Name = "uxQuoteNumberLabel"
        '
        'uxCatalogLabel
        '
        resources.ApplyResources(Me.uxCatalogLabel, "uxCatalogLabel")
        Me.uxCatalogLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCatalogLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCatalogLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCatalogLabel.Name = "uxCatalogLabel"
        '
        'uxConstructionTypesComboBox
        '
        Me.uxConstructionTypesComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxConstructionTypesComboBox.DropDownWidth = 200
        Me.uxConstructionTypesComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxConstructionTypesComboBox, "uxConstructionTypesComboBox")
        Me.uxConstructionTypesComboBox.Name = "uxConstructionTypesComboBox"
        '
        'ConstructionTypeLabel
        '
        resources.ApplyResources(Me.ConstructionTypeLabel, "ConstructionTypeLabel")
        Me.ConstructionTypeLabel.Name = "ConstructionTypeLabel"
        '
        'uxCultureManager
        '
        Me.uxCultureManager.ExcludeProperties.Add("ImageStream")
        Me.uxCultureManager.ManagedControl = Me
        '
        'uxBuildingTypeComboBox
        '
        Me.uxBuildingTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxBuildingTypeComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxBuildingTypeComboBox, "uxBuildingTypeComboBox")
        Me.uxBuildingTypeComboBox.Name = "uxBuildingTypeComboBox"
        '
        'uxBuildingTypeLabel
        '
        resources.ApplyResources(Me.uxBuildingTypeLabel, "uxBuildingTypeLabel")
        Me.uxBuildingTypeLabel.Name = "uxBuildingTypeLabel"
        '
        'QuoteListFilter
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.uxBuildingTypeLabel)
        Me.Controls.Add(Me.uxBuildingTypeComboBox)
        Me.Controls.Add(Me.uxConstructionTypesComboBox)
        Me.Controls.Add(Me.ConstructionTypeLabel)
        Me.Controls.Add(Me.uxCatalogLabel)
        Me.Controls.Add(Me.uxCatalogComboBox)
        Me.Controls.Add(Me.uxClearFilterButton)
        Me.Controls.Add(Me.uxApplyFilterButton)
        Me.Controls.Add(Me.uxCustomerComboBox)
        Me.Controls.Add(Me.uxSalesRepComboBox)
        Me.Controls.Add(Me.uxTypeComboBox)
        Me.Controls.Add(Me.uxFromDateTextBox)
        Me.Controls.Add(Me.uxToDateTextBox)
        Me.Controls.Add(Me.uxQuoteNumberTextBox)
        Me.Controls.Add(Me.uxProjectTextBox)
        Me.Controls.Add(Me.uxPoNumberTextBox)
        Me.Controls.Add(Me.uxToDateLabel)
        Me.Controls.Add(Me.uxFromDateLabel)
        Me.Controls.Add(Me.uxTypeLabel)
        Me.Controls.Add(Me.uxSalesRepLabel)
        Me.Controls.Add(Me.uxCustomerLabel)
        Me.Controls.Add(Me.uxQuoteNumberLabel)
        Me.Controls.Add(Me.uxProjectLabel)
        Me.Controls.Add(Me.uxPoNumberLabel)
        Me.Name = "QuoteListFilter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxClearFilterButton As System.Windows.Forms.Button
    Private WithEvents uxApplyFilterButton As System.Windows.Forms.Button
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxCultureManager As Infralution.Localization.CultureManager
    Private WithEvents uxCatalogLabel As System.Windows.Forms.Label
    Private WithEvents uxCatalogComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxCustomerComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxSalesRepComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxFromDateTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxToDateTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxQuoteNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxProjectTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxPoNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxToDateLabel As System.Windows.Forms.Label
    Private WithEvents uxFromDateLabel As System.Windows.Forms.Label
    Private WithEvents uxTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxSalesRepLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomerLabel As System.Windows.Forms.Label
    Private WithEvents uxQuoteNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxProjectLabel As System.Windows.Forms.Label
    Private WithEvents uxPoNumberLabel As System.Windows.Forms.Label
    Friend WithEvents uxConstructionTypesComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxBuildingTypeComboBox As ComboBox
End Class
