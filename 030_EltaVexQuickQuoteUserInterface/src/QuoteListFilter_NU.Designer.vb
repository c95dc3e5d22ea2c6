<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class QuoteListFilter_NU
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QuoteListFilter_NU))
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
        Me.SuspendLayout()
        '
        'uxClearFilterButton
        '
        resources.ApplyResources(Me.uxClearFilterButton, "uxClearFilterButton")
        Me.uxClearFilterButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxClearFilterButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxClearFilterButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxClearFilterButton.Name = "uxClearFilterButton"
        Me.ToolTip1.SetToolTip(Me.uxClearFilterButton, resources.GetString("uxClearFilterButton.ToolTip"))
        Me.uxClearFilterButton.UseVisualStyleBackColor = True
        '
        'uxApplyFilterButton
        '
        resources.ApplyResources(Me.uxApplyFilterButton, "uxApplyFilterButton")
        Me.uxApplyFilterButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxApplyFilterButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxApplyFilterButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxApplyFilterButton.Name = "uxApplyFilterButton"
        Me.ToolTip1.SetToolTip(Me.uxApplyFilterButton, resources.GetString("uxApplyFilterButton.ToolTip"))
        Me.uxApplyFilterButton.UseVisualStyleBackColor = True
        '
        'uxToDateTextBox
        '
        Me.uxToDateTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxToDateTextBox, "uxToDateTextBox")
        Me.uxToDateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxToDateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxToDateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxToDateTextBox.Name = "uxToDateTextBox"
        Me.ToolTip1.SetToolTip(Me.uxToDateTextBox, resources.GetString("uxToDateTextBox.ToolTip"))
        '
        'uxFromDateTextBox
        '
        Me.uxFromDateTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxFromDateTextBox, "uxFromDateTextBox")
        Me.uxFromDateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxFromDateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxFromDateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxFromDateTextBox.Name = "uxFromDateTextBox"
        Me.ToolTip1.SetToolTip(Me.uxFromDateTextBox, resources.GetString("uxFromDateTextBox.ToolTip"))
        '
        'uxSalesRepComboBox
        '
        resources.ApplyResources(Me.uxSalesRepComboBox, "uxSalesRepComboBox")
        Me.uxSalesRepComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxSalesRepComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxSalesRepComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxSalesRepComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSalesRepComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSalesRepComboBox.Name = "uxSalesRepComboBox"
        Me.ToolTip1.SetToolTip(Me.uxSalesRepComboBox, resources.GetString("uxSalesRepComboBox.ToolTip"))
        '
        'uxToDateLabel
        '
        resources.ApplyResources(Me.uxToDateLabel, "uxToDateLabel")
        Me.uxToDateLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxToDateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxToDateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxToDateLabel.Name = "uxToDateLabel"
        Me.ToolTip1.SetToolTip(Me.uxToDateLabel, resources.GetString("uxToDateLabel.ToolTip"))
        '
        'uxFromDateLabel
        '
        resources.ApplyResources(Me.uxFromDateLabel, "uxFromDateLabel")
        Me.uxFromDateLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxFromDateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFromDateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFromDateLabel.Name = "uxFromDateLabel"
        Me.ToolTip1.SetToolTip(Me.uxFromDateLabel, resources.GetString("uxFromDateLabel.ToolTip"))
        '
        'uxSalesRepLabel
        '
        resources.ApplyResources(Me.uxSalesRepLabel, "uxSalesRepLabel")
        Me.uxSalesRepLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSalesRepLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSalesRepLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSalesRepLabel.Name = "uxSalesRepLabel"
        Me.ToolTip1.SetToolTip(Me.uxSalesRepLabel, resources.GetString("uxSalesRepLabel.ToolTip"))
        '
        'uxPoNumberTextBox
        '
        Me.uxPoNumberTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxPoNumberTextBox, "uxPoNumberTextBox")
        Me.uxPoNumberTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxPoNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxPoNumberTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPoNumberTextBox.Name = "uxPoNumberTextBox"
        Me.ToolTip1.SetToolTip(Me.uxPoNumberTextBox, resources.GetString("uxPoNumberTextBox.ToolTip"))
        '
        'uxTypeComboBox
        '
        resources.ApplyResources(Me.uxTypeComboBox, "uxTypeComboBox")
        Me.uxTypeComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxTypeComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxTypeComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTypeComboBox.Name = "uxTypeComboBox"
        Me.ToolTip1.SetToolTip(Me.uxTypeComboBox, resources.GetString("uxTypeComboBox.ToolTip"))
        '
        'uxCustomerComboBox
        '
        resources.ApplyResources(Me.uxCustomerComboBox, "uxCustomerComboBox")
        Me.uxCustomerComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxCustomerComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxCustomerComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCustomerComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCustomerComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCustomerComboBox.Name = "uxCustomerComboBox"
        Me.ToolTip1.SetToolTip(Me.uxCustomerComboBox, resources.GetString("uxCustomerComboBox.ToolTip"))
        '
        'uxPoNumberLabel
        '
        resources.ApplyResources(Me.uxPoNumberLabel, "uxPoNumberLabel")
        Me.uxPoNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxPoNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPoNumberLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPoNumberLabel.Name = "uxPoNumberLabel"
        Me.ToolTip1.SetToolTip(Me.uxPoNumberLabel, resources.GetString("uxPoNumberLabel.ToolTip"))
        '
        'uxTypeLabel
        '
        resources.ApplyResources(Me.uxTypeLabel, "uxTypeLabel")
        Me.uxTypeLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxTypeLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTypeLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTypeLabel.Name = "uxTypeLabel"
        Me.ToolTip1.SetToolTip(Me.uxTypeLabel, resources.GetString("uxTypeLabel.ToolTip"))
        '
        'uxCustomerLabel
        '
        resources.ApplyResources(Me.uxCustomerLabel, "uxCustomerLabel")
        Me.uxCustomerLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCustomerLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCustomerLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCustomerLabel.Name = "uxCustomerLabel"
        Me.ToolTip1.SetToolTip(Me.uxCustomerLabel, resources.GetString("uxCustomerLabel.ToolTip"))
        '
        'uxProjectTextBox
        '
        Me.uxProjectTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxProjectTextBox, "uxProjectTextBox")
        Me.uxProjectTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxProjectTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxProjectTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxProjectTextBox.Name = "uxProjectTextBox"
        Me.ToolTip1.SetToolTip(Me.uxProjectTextBox, resources.GetString("uxProjectTextBox.ToolTip"))
        '
        'uxQuoteNumberTextBox
        '
        Me.uxQuoteNumberTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxQuoteNumberTextBox, "uxQuoteNumberTextBox")
        Me.uxQuoteNumberTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxQuoteNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxQuoteNumberTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxQuoteNumberTextBox.Name = "uxQuoteNumberTextBox"
        Me.ToolTip1.SetToolTip(Me.uxQuoteNumberTextBox, resources.GetString("uxQuoteNumberTextBox.ToolTip"))
        '
        'uxCatalogComboBox
        '
        resources.ApplyResources(Me.uxCatalogComboBox, "uxCatalogComboBox")
        Me.uxCatalogComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCatalogComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCatalogComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxCatalogComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCatalogComboBox.Name = "uxCatalogComboBox"
        Me.ToolTip1.SetToolTip(Me.uxCatalogComboBox, resources.GetString("uxCatalogComboBox.ToolTip"))
        '
        'uxProjectLabel
        '
        resources.ApplyResources(Me.uxProjectLabel, "uxProjectLabel")
        Me.uxProjectLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxProjectLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProjectLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxProjectLabel.Name = "uxProjectLabel"
        Me.ToolTip1.SetToolTip(Me.uxProjectLabel, resources.GetString("uxProjectLabel.ToolTip"))
        '
        'uxQuoteNumberLabel
        '
        resources.ApplyResources(Me.uxQuoteNumberLabel, "uxQuoteNumberLabel")
        Me.uxQuoteNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuoteNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuoteNumberLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuoteNumberLabel.Name = "uxQuoteNumberLabel"
        Me.ToolTip1.SetToolTip(Me.uxQuoteNumberLabel, resources.GetString("uxQuoteNumberLabel.ToolTip"))
        '
        'uxCatalogLabel
        '
        resources.ApplyResources(Me.uxCatalogLabel, "uxCatalogLabel")
        Me.uxCatalogLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCatalogLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCatalogLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCatalogLabel.Name = "uxCatalogLabel"
        Me.ToolTip1.SetToolTip(Me.uxCatalogLabel, resources.GetString("uxCatalogLabel.ToolTip"))
        '
        'uxConstructionTypesComboBox
        '
        resources.ApplyResources(Me.uxConstructionTypesComboBox, "uxConstructionTypesComboBox")
        Me.uxConstructionTypesComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxConstructionTypesComboBox.DropDownWidth = 200
        Me.uxConstructionTypesComboBox.FormattingEnabled = True
        Me.uxConstructionTypesComboBox.Name = "uxConstructionTypesComboBox"
        Me.ToolTip1.SetToolTip(Me.uxConstructionTypesComboBox, resources.GetString("uxConstructionTypesComboBox.ToolTip"))
        '
        'ConstructionTypeLabel
        '
        resources.ApplyResources(Me.ConstructionTypeLabel, "ConstructionTypeLabel")
        Me.ConstructionTypeLabel.Name = "ConstructionTypeLabel"
        Me.ToolTip1.SetToolTip(Me.ConstructionTypeLabel, resources.GetString("ConstructionTypeLabel.ToolTip"))
        '
        'uxCultureManager
        '
        Me.uxCultureManager.ExcludeProperties.Add("ImageStream")
        Me.uxCultureManager.ManagedControl = Me
        '
        'QuoteListFilter
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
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
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents uxClearFilterButton As Windows.Forms.Button
    Private WithEvents uxApplyFilterButton As Windows.Forms.Button
    Private WithEvents ToolTip1 As Windows.Forms.ToolTip
    Private WithEvents uxCultureManager As Infralution.Localization.CultureManager
    Private WithEvents uxCatalogLabel As Windows.Forms.Label
    Private WithEvents uxCatalogComboBox As Windows.Forms.ComboBox
    Private WithEvents uxCustomerComboBox As Windows.Forms.ComboBox
    Private WithEvents uxSalesRepComboBox As Windows.Forms.ComboBox
    Private WithEvents uxTypeComboBox As Windows.Forms.ComboBox
    Private WithEvents uxFromDateTextBox As Windows.Forms.TextBox
    Private WithEvents uxToDateTextBox As Windows.Forms.TextBox
    Private WithEvents uxQuoteNumberTextBox As Windows.Forms.TextBox
    Private WithEvents uxProjectTextBox As Windows.Forms.TextBox
    Private WithEvents uxPoNumberTextBox As Windows.Forms.TextBox
    Private WithEvents uxToDateLabel As Windows.Forms.Label
    Private WithEvents uxFromDateLabel As Windows.Forms.Label
    Private WithEvents uxTypeLabel As Windows.Forms.Label
    Private WithEvents uxSalesRepLabel As Windows.Forms.Label
    Private WithEvents uxCustomerLabel As Windows.Forms.Label
    Private WithEvents uxQuoteNumberLabel As Windows.Forms.Label
    Private WithEvents uxProjectLabel As Windows.Forms.Label
    Private WithEvents uxPoNumberLabel As Windows.Forms.Label
    Friend WithEvents uxConstructionTypesComboBox As Windows.Forms.ComboBox
    Friend WithEvents ConstructionTypeLabel As Windows.Forms.Label
End Class
