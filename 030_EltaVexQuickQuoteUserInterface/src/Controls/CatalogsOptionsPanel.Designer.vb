Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CatalogsOptionsPanel
    Inherits FOptionsUserControlBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CatalogsOptionsPanel))
        Me.uxCatalogsPanel = New System.Windows.Forms.Panel()
        Me.uxDefaultCatalogLabel = New System.Windows.Forms.Label()
        Me.CatalogIconPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxDisplayBuilderAgreementCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxTransferToEltaVexPanel = New System.Windows.Forms.Panel()
        Me.uxTransferToEltaVexLabel = New System.Windows.Forms.Label()
        Me.uxThisComputerWillLabel = New System.Windows.Forms.Label()
        Me.uxProductLinesLabel = New System.Windows.Forms.Label()
        Me.uxCatalogAdvancedButton = New System.Windows.Forms.Button()
        Me.uxManufacturerDiscountTextBox = New System.Windows.Forms.TextBox()
        Me.uxManufacturerDiscountLabel = New System.Windows.Forms.Label()
        Me.uxProductLineLabel = New System.Windows.Forms.Label()
        Me.uxProductLineComboBox = New System.Windows.Forms.ComboBox()
        Me.uxMarkupControl = New EltaVex.QuickQuote.UserInterface.MarkupControl()
        Me.uxOrderTransferSettingsLabel = New System.Windows.Forms.Label()
        Me.uxCatalogsLineLabel = New System.Windows.Forms.Label()
        Me.uxProductLinesListView = New System.Windows.Forms.ListView()
        Me.uxSupplierLabel = New System.Windows.Forms.Label()
        Me.uxEntityComboBox = New System.Windows.Forms.ComboBox()
        Me.uxStdDiscountsLabel = New System.Windows.Forms.Label()
        Me.uxSupplierLineLabel = New System.Windows.Forms.Label()
        Me.uxSelectProductLinesLabel = New System.Windows.Forms.Label()
        Me.uxAllowEltaVexOrderExportCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxTransferSettingsLineLabel = New System.Windows.Forms.Label()
        Me.uxProductLinesLineLabel = New System.Windows.Forms.Label()
        Me.uxAllowEltaVexQuoteExportCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxIncompleteItemsPanel = New System.Windows.Forms.Panel()
        Me.uxIncompleteItems3Label = New System.Windows.Forms.Label()
        Me.uxIncompleteItems2Label = New System.Windows.Forms.Label()
        Me.uxIncompleteItems1Label = New System.Windows.Forms.Label()
        Me.uxIncompleteItems0Label = New System.Windows.Forms.Label()
        Me.uxStdCustomerDiscountsLineLabel = New System.Windows.Forms.Label()
        Me.uxAllowIncompleteItemExportCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxStdCustomerDiscountsLabel = New System.Windows.Forms.Label()
        Me.uxStdManufacturerDiscountsLabel = New System.Windows.Forms.Label()
        Me.uxCatalogVisibleCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxStdManufacturerDiscountsLineLabel = New System.Windows.Forms.Label()
        Me.uxSaveLineItemCommentsWithConvertToOrderCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCatalogsPanel.SuspendLayout()
        CType(Me.CatalogIconPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uxTransferToEltaVexPanel.SuspendLayout()
        Me.uxIncompleteItemsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxCatalogsPanel
        '
        Me.uxCatalogsPanel.Controls.Add(Me.uxDefaultCatalogLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.CatalogIconPictureBox)
        Me.uxCatalogsPanel.Controls.Add(Me.uxDisplayBuilderAgreementCheckBox)
        Me.uxCatalogsPanel.Controls.Add(Me.uxTransferToEltaVexPanel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxThisComputerWillLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxProductLinesLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxCatalogAdvancedButton)
        Me.uxCatalogsPanel.Controls.Add(Me.uxManufacturerDiscountTextBox)
        Me.uxCatalogsPanel.Controls.Add(Me.uxManufacturerDiscountLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxProductLineLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxProductLineComboBox)
        Me.uxCatalogsPanel.Controls.Add(Me.uxMarkupControl)
        Me.uxCatalogsPanel.Controls.Add(Me.uxOrderTransferSettingsLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxCatalogsLineLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxProductLinesListView)
        Me.uxCatalogsPanel.Controls.Add(Me.uxSupplierLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxEntityComboBox)
        Me.uxCatalogsPanel.Controls.Add(Me.uxStdDiscountsLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxSupplierLineLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxSelectProductLinesLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxAllowEltaVexOrderExportCheckBox)
        Me.uxCatalogsPanel.Controls.Add(Me.uxTransferSettingsLineLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxProductLinesLineLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxAllowEltaVexQuoteExportCheckBox)
        Me.uxCatalogsPanel.Controls.Add(Me.uxIncompleteItemsPanel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxStdCustomerDiscountsLineLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxAllowIncompleteItemExportCheckBox)
        Me.uxCatalogsPanel.Controls.Add(Me.uxStdCustomerDiscountsLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxStdManufacturerDiscountsLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxCatalogVisibleCheckBox)
        Me.uxCatalogsPanel.Controls.Add(Me.uxStdManufacturerDiscountsLineLabel)
        Me.uxCatalogsPanel.Controls.Add(Me.uxSaveLineItemCommentsWithConvertToOrderCheckBox)
        resources.ApplyResources(Me.uxCatalogsPanel, "uxCatalogsPanel")
        Me.uxCatalogsPanel.Name = "uxCatalogsPanel"
        '
        'uxDefaultCatalogLabel
        '
        resources.ApplyResources(Me.uxDefaultCatalogLabel, "uxDefaultCatalogLabel")
        Me.uxDefaultCatalogLabel.Name = "uxDefaultCatalogLabel"
        '
        'CatalogIconPictureBox
        '
        resources.ApplyResources(Me.CatalogIconPictureBox, "CatalogIconPictureBox")
        Me.CatalogIconPictureBox.Name = "CatalogIconPictureBox"
        Me.CatalogIconPictureBox.TabStop = False
        '
        'uxDisplayBuilderAgreementCheckBox
        '
        resources.ApplyResources(Me.uxDisplayBuilderAgreementCheckBox, "uxDisplayBuilderAgreementCheckBox")
        Me.uxDisplayBuilderAgreementCheckBox.Name = "uxDisplayBuilderAgreementCheckBox"
        Me.uxDisplayBuilderAgreementCheckBox.UseVisualStyleBackColor = True
        '
        'uxTransferToEltaVexPanel
        '
        resources.ApplyResources(Me.uxTransferToEltaVexPanel, "uxTransferToEltaVexPanel")
        Me.uxTransferToEltaVexPanel.Controls.Add(Me.uxTransferToEltaVexLabel)
        Me.uxTransferToEltaVexPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTransferToEltaVexPanel.Name = "uxTransferToEltaVexPanel"
        '
        'uxTransferToEltaVexLabel
        '
        resources.ApplyResources(Me.uxTransferToEltaVexLabel, "uxTransferToEltaVexLabel")
        Me.uxTransferToEltaVexLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTransferToEltaVexLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxTransferToEltaVexLabel.Name = "uxTransferToEltaVexLabel"
        '
        'uxThisComputerWillLabel
        '
        resources.ApplyResources(Me.uxThisComputerWillLabel, "uxThisComputerWillLabel")
        Me.uxThisComputerWillLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxThisComputerWillLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxThisComputerWillLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxThisComputerWillLabel.Name = "uxThisComputerWillLabel"
        '
        'uxProductLinesLabel
        '
        resources.ApplyResources(Me.uxProductLinesLabel, "uxProductLinesLabel")
        Me.uxProductLinesLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxProductLinesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProductLinesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxProductLinesLabel.Name = "uxProductLinesLabel"
        '
        'uxCatalogAdvancedButton
        '
        resources.ApplyResources(Me.uxCatalogAdvancedButton, "uxCatalogAdvancedButton")
        Me.uxCatalogAdvancedButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCatalogAdvancedButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCatalogAdvancedButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCatalogAdvancedButton.Name = "uxCatalogAdvancedButton"
        Me.uxCatalogAdvancedButton.UseVisualStyleBackColor = True
        '
        'uxManufacturerDiscountTextBox
        '
        resources.ApplyResources(Me.uxManufacturerDiscountTextBox, "uxManufacturerDiscountTextBox")
        Me.uxManufacturerDiscountTextBox.Name = "uxManufacturerDiscountTextBox"
        '
        'uxManufacturerDiscountLabel
        '
        resources.ApplyResources(Me.uxManufacturerDiscountLabel, "uxManufacturerDiscountLabel")
        Me.uxManufacturerDiscountLabel.Name = "uxManufacturerDiscountLabel"
        '
        'uxProductLineLabel
        '
        resources.ApplyResources(Me.uxProductLineLabel, "uxProductLineLabel")
        Me.uxProductLineLabel.Name = "uxProductLineLabel"
        '
        'uxProductLineComboBox
        '
        Me.uxProductLineComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxProductLineComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxProductLineComboBox, "uxProductLineComboBox")
        Me.uxProductLineComboBox.Name = "uxProductLineComboBox"
        '
        'uxMarkupControl
        '
        resources.ApplyResources(Me.uxMarkupControl, "uxMarkupControl")
        Me.uxMarkupControl.ManufacturerDiscountStyle = EltaVex.QuickQuote.UserInterface.ManufacturerDiscountStyle.None
        Me.uxMarkupControl.Name = "uxMarkupControl"
        Me.uxMarkupControl.StandardDiscountVisible = False
        Me.uxMarkupControl.UpdateDiscounts = False
        '
        'uxOrderTransferSettingsLabel
        '
        resources.ApplyResources(Me.uxOrderTransferSettingsLabel, "uxOrderTransferSettingsLabel")
        Me.uxOrderTransferSettingsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxOrderTransferSettingsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOrderTransferSettingsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOrderTransferSettingsLabel.Name = "uxOrderTransferSettingsLabel"
        '
        'uxCatalogsLineLabel
        '
        Me.uxCatalogsLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxCatalogsLineLabel, "uxCatalogsLineLabel")
        Me.uxCatalogsLineLabel.Name = "uxCatalogsLineLabel"
        '
        'uxProductLinesListView
        '
        Me.uxProductLinesListView.BackColor = System.Drawing.SystemColors.Window
        Me.uxProductLinesListView.CheckBoxes = True
        resources.ApplyResources(Me.uxProductLinesListView, "uxProductLinesListView")
        Me.uxProductLinesListView.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxProductLinesListView.Name = "uxProductLinesListView"
        Me.uxProductLinesListView.UseCompatibleStateImageBehavior = False
        Me.uxProductLinesListView.View = System.Windows.Forms.View.Details
        '
        'uxSupplierLabel
        '
        resources.ApplyResources(Me.uxSupplierLabel, "uxSupplierLabel")
        Me.uxSupplierLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSupplierLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSupplierLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSupplierLabel.Name = "uxSupplierLabel"
        Me.uxSupplierLabel.UseMnemonic = False
        '
        'uxEntityComboBox
        '
        Me.uxEntityComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxEntityComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxEntityComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxEntityComboBox, "uxEntityComboBox")
        Me.uxEntityComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxEntityComboBox.Name = "uxEntityComboBox"
        '
        'uxStdDiscountsLabel
        '
        Me.uxStdDiscountsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxStdDiscountsLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxStdDiscountsLabel, "uxStdDiscountsLabel")
        Me.uxStdDiscountsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxStdDiscountsLabel.Name = "uxStdDiscountsLabel"
        '
        'uxSupplierLineLabel
        '
        Me.uxSupplierLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxSupplierLineLabel, "uxSupplierLineLabel")
        Me.uxSupplierLineLabel.Name = "uxSupplierLineLabel"
        '
        'uxSelectProductLinesLabel
        '
        Me.uxSelectProductLinesLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSelectProductLinesLabel, "uxSelectProductLinesLabel")
        Me.uxSelectProductLinesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSelectProductLinesLabel.Name = "uxSelectProductLinesLabel"
        '
        'uxAllowEltaVexOrderExportCheckBox
        '
        Me.uxAllowEltaVexOrderExportCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxAllowEltaVexOrderExportCheckBox, "uxAllowEltaVexOrderExportCheckBox")
        Me.uxAllowEltaVexOrderExportCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAllowEltaVexOrderExportCheckBox.Name = "uxAllowEltaVexOrderExportCheckBox"
        Me.uxAllowEltaVexOrderExportCheckBox.UseVisualStyleBackColor = False
        '
        'uxTransferSettingsLineLabel
        '
        Me.uxTransferSettingsLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxTransferSettingsLineLabel, "uxTransferSettingsLineLabel")
        Me.uxTransferSettingsLineLabel.Name = "uxTransferSettingsLineLabel"
        '
        'uxProductLinesLineLabel
        '
        Me.uxProductLinesLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxProductLinesLineLabel, "uxProductLinesLineLabel")
        Me.uxProductLinesLineLabel.Name = "uxProductLinesLineLabel"
        '
        'uxAllowEltaVexQuoteExportCheckBox
        '
        Me.uxAllowEltaVexQuoteExportCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxAllowEltaVexQuoteExportCheckBox, "uxAllowEltaVexQuoteExportCheckBox")
        Me.uxAllowEltaVexQuoteExportCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAllowEltaVexQuoteExportCheckBox.Name = "uxAllowEltaVexQuoteExportCheckBox"
        Me.uxAllowEltaVexQuoteExportCheckBox.UseVisualStyleBackColor = False
        '
        'uxIncompleteItemsPanel
        '
        resources.ApplyResources(Me.uxIncompleteItemsPanel, "uxIncompleteItemsPanel")
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems3Label)
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems2Label)
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems1Label)
        Me.uxIncompleteItemsPanel.Controls.Add(Me.uxIncompleteItems0Label)
        Me.uxIncompleteItemsPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxIncompleteItemsPanel.Name = "uxIncompleteItemsPanel"
        '
        'uxIncompleteItems3Label
        '
        resources.ApplyResources(Me.uxIncompleteItems3Label, "uxIncompleteItems3Label")
        Me.uxIncompleteItems3Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems3Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems3Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems3Label.Name = "uxIncompleteItems3Label"
        '
        'uxIncompleteItems2Label
        '
        resources.ApplyResources(Me.uxIncompleteItems2Label, "uxIncompleteItems2Label")
        Me.uxIncompleteItems2Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems2Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems2Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems2Label.Name = "uxIncompleteItems2Label"
        '
        'uxIncompleteItems1Label
        '
        resources.ApplyResources(Me.uxIncompleteItems1Label, "uxIncompleteItems1Label")
        Me.uxIncompleteItems1Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems1Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems1Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems1Label.Name = "uxIncompleteItems1Label"
        '
        'uxIncompleteItems0Label
        '
        resources.ApplyResources(Me.uxIncompleteItems0Label, "uxIncompleteItems0Label")
        Me.uxIncompleteItems0Label.BackColor = System.Drawing.Color.Transparent
        Me.uxIncompleteItems0Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxIncompleteItems0Label.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxIncompleteItems0Label.Name = "uxIncompleteItems0Label"
        '
        'uxStdCustomerDiscountsLineLabel
        '
        Me.uxStdCustomerDiscountsLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxStdCustomerDiscountsLineLabel, "uxStdCustomerDiscountsLineLabel")
        Me.uxStdCustomerDiscountsLineLabel.Name = "uxStdCustomerDiscountsLineLabel"
        '
        'uxAllowIncompleteItemExportCheckBox
        '
        resources.ApplyResources(Me.uxAllowIncompleteItemExportCheckBox, "uxAllowIncompleteItemExportCheckBox")
        Me.uxAllowIncompleteItemExportCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAllowIncompleteItemExportCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAllowIncompleteItemExportCheckBox.Name = "uxAllowIncompleteItemExportCheckBox"
        Me.uxAllowIncompleteItemExportCheckBox.UseVisualStyleBackColor = False
        '
        'uxStdCustomerDiscountsLabel
        '
        Me.uxStdCustomerDiscountsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxStdCustomerDiscountsLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxStdCustomerDiscountsLabel, "uxStdCustomerDiscountsLabel")
        Me.uxStdCustomerDiscountsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxStdCustomerDiscountsLabel.Name = "uxStdCustomerDiscountsLabel"
        '
        'uxStdManufacturerDiscountsLabel
        '
        resources.ApplyResources(Me.uxStdManufacturerDiscountsLabel, "uxStdManufacturerDiscountsLabel")
        Me.uxStdManufacturerDiscountsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxStdManufacturerDiscountsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxStdManufacturerDiscountsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxStdManufacturerDiscountsLabel.Name = "uxStdManufacturerDiscountsLabel"
        '
        'uxCatalogVisibleCheckBox
        '
        Me.uxCatalogVisibleCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCatalogVisibleCheckBox, "uxCatalogVisibleCheckBox")
        Me.uxCatalogVisibleCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCatalogVisibleCheckBox.Name = "uxCatalogVisibleCheckBox"
        Me.uxCatalogVisibleCheckBox.UseVisualStyleBackColor = False
        '
        'uxStdManufacturerDiscountsLineLabel
        '
        Me.uxStdManufacturerDiscountsLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.uxStdManufacturerDiscountsLineLabel, "uxStdManufacturerDiscountsLineLabel")
        Me.uxStdManufacturerDiscountsLineLabel.Name = "uxStdManufacturerDiscountsLineLabel"
        '
        'uxSaveLineItemCommentsWithConvertToOrderCheckBox
        '
        Me.uxSaveLineItemCommentsWithConvertToOrderCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSaveLineItemCommentsWithConvertToOrderCheckBox, "uxSaveLineItemCommentsWithConvertToOrderCheckBox")
        Me.uxSaveLineItemCommentsWithConvertToOrderCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSaveLineItemCommentsWithConvertToOrderCheckBox.Name = "uxSaveLineItemCommentsWithConvertToOrderCheckBox"
        Me.uxSaveLineItemCommentsWithConvertToOrderCheckBox.UseVisualStyleBackColor = False
        '
        'CatalogsOptionsPanel
        '
        Me.Controls.Add(Me.uxCatalogsPanel)
        resources.ApplyResources(Me, "$this")
        Me.Name = "CatalogsOptionsPanel"
        Me.uxCatalogsPanel.ResumeLayout(False)
        Me.uxCatalogsPanel.PerformLayout()
        CType(Me.CatalogIconPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uxTransferToEltaVexPanel.ResumeLayout(False)
        Me.uxIncompleteItemsPanel.ResumeLayout(False)
        Me.uxIncompleteItemsPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents uxCatalogsPanel As System.Windows.Forms.Panel
    Private WithEvents uxManufacturerDiscountTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxManufacturerDiscountLabel As System.Windows.Forms.Label
    Private WithEvents uxProductLineLabel As System.Windows.Forms.Label
    Private WithEvents uxProductLineComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxMarkupControl As MarkupControl
    Private WithEvents uxOrderTransferSettingsLabel As System.Windows.Forms.Label
    Private WithEvents uxThisComputerWillLabel As System.Windows.Forms.Label
    Private WithEvents uxProductLinesListView As System.Windows.Forms.ListView
    Private WithEvents uxSupplierLabel As System.Windows.Forms.Label
    Private WithEvents uxEntityComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxStdDiscountsLabel As System.Windows.Forms.Label
    Private WithEvents uxSupplierLineLabel As System.Windows.Forms.Label
    Private WithEvents uxSelectProductLinesLabel As System.Windows.Forms.Label
    Private WithEvents uxAllowEltaVexOrderExportCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxTransferSettingsLineLabel As System.Windows.Forms.Label
    Private WithEvents uxProductLinesLineLabel As System.Windows.Forms.Label
    Private WithEvents uxAllowEltaVexQuoteExportCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxIncompleteItemsPanel As System.Windows.Forms.Panel
    Private WithEvents uxIncompleteItems3Label As System.Windows.Forms.Label
    Private WithEvents uxIncompleteItems2Label As System.Windows.Forms.Label
    Private WithEvents uxIncompleteItems1Label As System.Windows.Forms.Label
    Private WithEvents uxIncompleteItems0Label As System.Windows.Forms.Label
    Private WithEvents uxStdCustomerDiscountsLineLabel As System.Windows.Forms.Label
    Private WithEvents uxProductLinesLabel As System.Windows.Forms.Label
    Private WithEvents uxAllowIncompleteItemExportCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxStdCustomerDiscountsLabel As System.Windows.Forms.Label
    Private WithEvents uxStdManufacturerDiscountsLabel As System.Windows.Forms.Label
    Private WithEvents uxCatalogVisibleCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxStdManufacturerDiscountsLineLabel As System.Windows.Forms.Label
    Private WithEvents uxCatalogsLineLabel As System.Windows.Forms.Label
    Private WithEvents uxCatalogAdvancedButton As System.Windows.Forms.Button
    Friend WithEvents uxDisplayBuilderAgreementCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CatalogIconPictureBox As PictureBox
    Friend WithEvents uxDefaultCatalogLabel As Label
    Private WithEvents uxSaveLineItemCommentsWithConvertToOrderCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxTransferToEltaVexPanel As System.Windows.Forms.Panel
    Private WithEvents uxTransferToEltaVexLabel As System.Windows.Forms.Label
End Class
End Namespace
