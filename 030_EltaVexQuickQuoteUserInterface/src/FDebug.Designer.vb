<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FDebug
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FDebug))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxCurrentLineComboBox = New System.Windows.Forms.ComboBox()
        Me.uxViewPriceReportButton = New System.Windows.Forms.Button()
        Me.uxCopyToClipboardButton = New System.Windows.Forms.Button()
        Me.uxEmailLogFileButton = New System.Windows.Forms.Button()
        Me.uxCloseButton = New System.Windows.Forms.Button()
        Me.uxTabControl = New System.Windows.Forms.TabControl()
        Me.uxAttributesTabPage = New System.Windows.Forms.TabPage()
        Me.uxAttributesListView = New System.Windows.Forms.ListView()
        Me.uxAttributesNameColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxAttributesDescriptionColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxAttributesTypeColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxAttributesValueColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxAttributesSetByColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxAttributesRespStrValueColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxAttributesEnabledColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxAttributesExcludedColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxAttributesValidColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxAttributesVisibleColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxPricingDataTabPage = New System.Windows.Forms.TabPage()
        Me.uxPricingDataListView = New System.Windows.Forms.ListView()
        Me.uxPricingDataPriceCodeColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxPricingDataDescriptionColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxPricingDataPriceTypeColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxPricingDataAddDescColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxPricingDataFormulaCodeColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxPricingDataValueCodeAColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxPricingDataValueCodeBColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxPricingDataPromoCodeColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxPricingDataAddOnColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxBLDrawInfoTabPage = New System.Windows.Forms.TabPage()
        Me.uxBLDrawListView = New System.Windows.Forms.ListView()
        Me.uxBLDrawPropertyNameColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxBLDrawValueColumnHeader = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxStringsTabPage = New System.Windows.Forms.TabPage()
        Me.uxStringsTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxAttrStrLabel = New System.Windows.Forms.Label()
        Me.uxShortDescTextBox = New System.Windows.Forms.TextBox()
        Me.uxFullDescTextBox = New System.Windows.Forms.TextBox()
        Me.uxShortDescLabel = New System.Windows.Forms.Label()
        Me.uxJSysDrvRespStrLabel = New System.Windows.Forms.Label()
        Me.uxJSysDrvRespStrTextBox = New System.Windows.Forms.TextBox()
        Me.uxFullDescLabel = New System.Windows.Forms.Label()
        Me.uxAttrStrTextBox = New System.Windows.Forms.TextBox()
        Me.uxRespStrTextBox = New System.Windows.Forms.TextBox()
        Me.uxRespStrLabel = New System.Windows.Forms.Label()
        Me.uxCInfoStrTextBox = New System.Windows.Forms.TextBox()
        Me.uxCFormulaStrTextBox = New System.Windows.Forms.TextBox()
        Me.uxCInfoStrLabel = New System.Windows.Forms.Label()
        Me.uxCFormulaStrLabel = New System.Windows.Forms.Label()
        Me.uxLineItemTreeViewTabPage = New System.Windows.Forms.TabPage()
        Me.uxLineItemTreeView = New System.Windows.Forms.TreeView()
        Me.uxObjectsTabPage = New System.Windows.Forms.TabPage()
        Me.uxTotalControlsTextBox = New System.Windows.Forms.TextBox()
        Me.uxFormInfoTextBox = New System.Windows.Forms.TextBox()
        Me.uxQuotesLoadedTextBox = New System.Windows.Forms.TextBox()
        Me.uxAttributerInfoTextBox = New System.Windows.Forms.TextBox()
        Me.uxTotalControlsLabel = New System.Windows.Forms.Label()
        Me.uxFormInfoLabel = New System.Windows.Forms.Label()
        Me.uxQuotesLoadedLabel = New System.Windows.Forms.Label()
        Me.uxAttributerInfoLabel = New System.Windows.Forms.Label()
        Me.uxComponentsTabPage = New System.Windows.Forms.TabPage()
        Me.uxComponentInfoTextBox = New System.Windows.Forms.TextBox()
        Me.uxMiscellaneousTabPage = New System.Windows.Forms.TabPage()
        Me.uxCustomPriceRequiredGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxCPRGenericTextBox = New System.Windows.Forms.TextBox()
        Me.uxCPRGenericLabel = New System.Windows.Forms.Label()
        Me.uxCPRMaskTextBox = New System.Windows.Forms.TextBox()
        Me.uxCPRMatchedMaskTextBox = New System.Windows.Forms.TextBox()
        Me.uxCPRMaskTypeLabel = New System.Windows.Forms.Label()
        Me.uxCPRMatchedMaskLabel = New System.Windows.Forms.Label()
        Me.uxDrawingRequiredGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxDRGenericTextBox = New System.Windows.Forms.TextBox()
        Me.uxDRGenericLabel = New System.Windows.Forms.Label()
        Me.uxDRMaskTextBox = New System.Windows.Forms.TextBox()
        Me.uxDRMatchedMaskTextBox = New System.Windows.Forms.TextBox()
        Me.uxDRMaskLabel = New System.Windows.Forms.Label()
        Me.uxDRMatchedMaskLabel = New System.Windows.Forms.Label()
        Me.uxModifiedDateTextbox = New System.Windows.Forms.TextBox()
        Me.uxModifiedDateLabel = New System.Windows.Forms.Label()
        Me.uxTabControl.SuspendLayout
        Me.uxAttributesTabPage.SuspendLayout
        Me.uxPricingDataTabPage.SuspendLayout
        Me.uxBLDrawInfoTabPage.SuspendLayout
        Me.uxStringsTabPage.SuspendLayout
        Me.uxStringsTableLayoutPanel.SuspendLayout
        Me.uxLineItemTreeViewTabPage.SuspendLayout
        Me.uxObjectsTabPage.SuspendLayout
        Me.uxComponentsTabPage.SuspendLayout
        Me.uxMiscellaneousTabPage.SuspendLayout
        Me.uxCustomPriceRequiredGroupBox.SuspendLayout
        Me.uxDrawingRequiredGroupBox.SuspendLayout
        Me.SuspendLayout
        '
        'uxCurrentLineComboBox
        '
        resources.ApplyResources(Me.uxCurrentLineComboBox, "uxCurrentLineComboBox")
        Me.uxCurrentLineComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCurrentLineComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCurrentLineComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxCurrentLineComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCurrentLineComboBox.Name = "uxCurrentLineComboBox"
        '
        'uxViewPriceReportButton
        '
        resources.ApplyResources(Me.uxViewPriceReportButton, "uxViewPriceReportButton")
        Me.uxViewPriceReportButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxViewPriceReportButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxViewPriceReportButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxViewPriceReportButton.Name = "uxViewPriceReportButton"
        Me.uxViewPriceReportButton.UseVisualStyleBackColor = true
        '
        'uxCopyToClipboardButton
        '
        resources.ApplyResources(Me.uxCopyToClipboardButton, "uxCopyToClipboardButton")
        Me.uxCopyToClipboardButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCopyToClipboardButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCopyToClipboardButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCopyToClipboardButton.Name = "uxCopyToClipboardButton"
        Me.uxCopyToClipboardButton.UseVisualStyleBackColor = true
        '
        'uxEmailLogFileButton
        '
        resources.ApplyResources(Me.uxEmailLogFileButton, "uxEmailLogFileButton")
        Me.uxEmailLogFileButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxEmailLogFileButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxEmailLogFileButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxEmailLogFileButton.Name = "uxEmailLogFileButton"
        Me.uxEmailLogFileButton.UseVisualStyleBackColor = true
        '
        'uxCloseButton
        '
        resources.ApplyResources(Me.uxCloseButton, "uxCloseButton")
        Me.uxCloseButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCloseButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCloseButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCloseButton.Name = "uxCloseButton"
        Me.uxCloseButton.UseVisualStyleBackColor = true
        '
        'uxTabControl
        '
        resources.ApplyResources(Me.uxTabControl, "uxTabControl")
        Me.uxTabControl.Controls.Add(Me.uxAttributesTabPage)
        Me.uxTabControl.Controls.Add(Me.uxPricingDataTabPage)
        Me.uxTabControl.Controls.Add(Me.uxBLDrawInfoTabPage)
        Me.uxTabControl.Controls.Add(Me.uxStringsTabPage)
        Me.uxTabControl.Controls.Add(Me.uxLineItemTreeViewTabPage)
        Me.uxTabControl.Controls.Add(Me.uxObjectsTabPage)
        Me.uxTabControl.Controls.Add(Me.uxComponentsTabPage)
        Me.uxTabControl.Controls.Add(Me.uxMiscellaneousTabPage)
        Me.uxTabControl.Name = "uxTabControl"
        Me.uxTabControl.SelectedIndex = 0
        '
        'uxAttributesTabPage
        '
        Me.uxAttributesTabPage.Controls.Add(Me.uxAttributesListView)
        resources.ApplyResources(Me.uxAttributesTabPage, "uxAttributesTabPage")
        Me.uxAttributesTabPage.Name = "uxAttributesTabPage"
        Me.uxAttributesTabPage.UseVisualStyleBackColor = true
        '
        'uxAttributesListView
        '
        Me.uxAttributesListView.AllowColumnReorder = true
        Me.uxAttributesListView.BackColor = System.Drawing.SystemColors.Window
        Me.uxAttributesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.uxAttributesNameColumnHeader, Me.uxAttributesDescriptionColumnHeader, Me.uxAttributesTypeColumnHeader, Me.uxAttributesValueColumnHeader, Me.uxAttributesSetByColumnHeader, Me.uxAttributesRespStrValueColumnHeader, Me.uxAttributesEnabledColumnHeader, Me.uxAttributesExcludedColumnHeader, Me.uxAttributesValidColumnHeader, Me.uxAttributesVisibleColumnHeader})
        resources.ApplyResources(Me.uxAttributesListView, "uxAttributesListView")
        Me.uxAttributesListView.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxAttributesListView.FullRowSelect = true
        Me.uxAttributesListView.GridLines = true
        Me.uxAttributesListView.HideSelection = false
        Me.uxAttributesListView.Name = "uxAttributesListView"
        Me.uxAttributesListView.UseCompatibleStateImageBehavior = false
        Me.uxAttributesListView.View = System.Windows.Forms.View.Details
        '
        'uxAttributesNameColumnHeader
        '
        resources.ApplyResources(Me.uxAttributesNameColumnHeader, "uxAttributesNameColumnHeader")
        '
        'uxAttributesDescriptionColumnHeader
        '
        resources.ApplyResources(Me.uxAttributesDescriptionColumnHeader, "uxAttributesDescriptionColumnHeader")
        '
        'uxAttributesTypeColumnHeader
        '
        resources.ApplyResources(Me.uxAttributesTypeColumnHeader, "uxAttributesTypeColumnHeader")
        '
        'uxAttributesValueColumnHeader
        '
        resources.ApplyResources(Me.uxAttributesValueColumnHeader, "uxAttributesValueColumnHeader")
        '
        'uxAttributesSetByColumnHeader
        '
        resources.ApplyResources(Me.uxAttributesSetByColumnHeader, "uxAttributesSetByColumnHeader")
        '
        'uxAttributesRespStrValueColumnHeader
        '
        resources.ApplyResources(Me.uxAttributesRespStrValueColumnHeader, "uxAttributesRespStrValueColumnHeader")
        '
        'uxAttributesEnabledColumnHeader
        '
        resources.ApplyResources(Me.uxAttributesEnabledColumnHeader, "uxAttributesEnabledColumnHeader")
        '
        'uxAttributesExcludedColumnHeader
        '
        resources.ApplyResources(Me.uxAttributesExcludedColumnHeader, "uxAttributesExcludedColumnHeader")
        '
        'uxAttributesValidColumnHeader
        '
        resources.ApplyResources(Me.uxAttributesValidColumnHeader, "uxAttributesValidColumnHeader")
        '
        'uxAttributesVisibleColumnHeader
        '
        resources.ApplyResources(Me.uxAttributesVisibleColumnHeader, "uxAttributesVisibleColumnHeader")
        '
        'uxPricingDataTabPage
        '
        Me.uxPricingDataTabPage.Controls.Add(Me.uxPricingDataListView)
        resources.ApplyResources(Me.uxPricingDataTabPage, "uxPricingDataTabPage")
        Me.uxPricingDataTabPage.Name = "uxPricingDataTabPage"
        Me.uxPricingDataTabPage.UseVisualStyleBackColor = true
        '
        'uxPricingDataListView
        '
        Me.uxPricingDataListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.uxPricingDataPriceCodeColumnHeader, Me.uxPricingDataDescriptionColumnHeader, Me.uxPricingDataPriceTypeColumnHeader, Me.uxPricingDataAddDescColumnHeader, Me.uxPricingDataFormulaCodeColumnHeader, Me.uxPricingDataValueCodeAColumnHeader, Me.uxPricingDataValueCodeBColumnHeader, Me.uxPricingDataPromoCodeColumnHeader, Me.uxPricingDataAddOnColumnHeader})
        resources.ApplyResources(Me.uxPricingDataListView, "uxPricingDataListView")
        Me.uxPricingDataListView.FullRowSelect = true
        Me.uxPricingDataListView.HideSelection = false
        Me.uxPricingDataListView.MultiSelect = false
        Me.uxPricingDataListView.Name = "uxPricingDataListView"
        Me.uxPricingDataListView.UseCompatibleStateImageBehavior = false
        Me.uxPricingDataListView.View = System.Windows.Forms.View.Details
        '
        'uxPricingDataPriceCodeColumnHeader
        '
        resources.ApplyResources(Me.uxPricingDataPriceCodeColumnHeader, "uxPricingDataPriceCodeColumnHeader")
        '
        'uxPricingDataDescriptionColumnHeader
        '
        resources.ApplyResources(Me.uxPricingDataDescriptionColumnHeader, "uxPricingDataDescriptionColumnHeader")
        '
        'uxPricingDataPriceTypeColumnHeader
        '
        resources.ApplyResources(Me.uxPricingDataPriceTypeColumnHeader, "uxPricingDataPriceTypeColumnHeader")
        '
        'uxPricingDataAddDescColumnHeader
        '
        resources.ApplyResources(Me.uxPricingDataAddDescColumnHeader, "uxPricingDataAddDescColumnHeader")
        '
        'uxPricingDataFormulaCodeColumnHeader
        '
        resources.ApplyResources(Me.uxPricingDataFormulaCodeColumnHeader, "uxPricingDataFormulaCodeColumnHeader")
        '
        'uxPricingDataValueCodeAColumnHeader
        '
        resources.ApplyResources(Me.uxPricingDataValueCodeAColumnHeader, "uxPricingDataValueCodeAColumnHeader")
        '
        'uxPricingDataValueCodeBColumnHeader
        '
        resources.ApplyResources(Me.uxPricingDataValueCodeBColumnHeader, "uxPricingDataValueCodeBColumnHeader")
        '
        'uxPricingDataPromoCodeColumnHeader
        '
        resources.ApplyResources(Me.uxPricingDataPromoCodeColumnHeader, "uxPricingDataPromoCodeColumnHeader")
        '
        'uxPricingDataAddOnColumnHeader
        '
        resources.ApplyResources(Me.uxPricingDataAddOnColumnHeader, "uxPricingDataAddOnColumnHeader")
        '
        'uxBLDrawInfoTabPage
        '
        Me.uxBLDrawInfoTabPage.Controls.Add(Me.uxBLDrawListView)
        resources.ApplyResources(Me.uxBLDrawInfoTabPage, "uxBLDrawInfoTabPage")
        Me.uxBLDrawInfoTabPage.Name = "uxBLDrawInfoTabPage"
        Me.uxBLDrawInfoTabPage.UseVisualStyleBackColor = true
        '
        'uxBLDrawListView
        '
        Me.uxBLDrawListView.BackColor = System.Drawing.SystemColors.Window
        Me.uxBLDrawListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.uxBLDrawPropertyNameColumnHeader, Me.uxBLDrawValueColumnHeader})
        resources.ApplyResources(Me.uxBLDrawListView, "uxBLDrawListView")
        Me.uxBLDrawListView.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxBLDrawListView.LabelEdit = true
        Me.uxBLDrawListView.Name = "uxBLDrawListView"
        Me.uxBLDrawListView.UseCompatibleStateImageBehavior = false
        Me.uxBLDrawListView.View = System.Windows.Forms.View.Details
        '
        'uxBLDrawPropertyNameColumnHeader
        '
        resources.ApplyResources(Me.uxBLDrawPropertyNameColumnHeader, "uxBLDrawPropertyNameColumnHeader")
        '
        'uxBLDrawValueColumnHeader
        '
        resources.ApplyResources(Me.uxBLDrawValueColumnHeader, "uxBLDrawValueColumnHeader")
        '
        'uxStringsTabPage
        '
        Me.uxStringsTabPage.Controls.Add(Me.uxStringsTableLayoutPanel)
        resources.ApplyResources(Me.uxStringsTabPage, "uxStringsTabPage")
        Me.uxStringsTabPage.Name = "uxStringsTabPage"
        Me.uxStringsTabPage.UseVisualStyleBackColor = true
        '
        'uxStringsTableLayoutPanel
        '
        resources.ApplyResources(Me.uxStringsTableLayoutPanel, "uxStringsTableLayoutPanel")
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxAttrStrLabel, 0, 0)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxShortDescTextBox, 1, 6)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxFullDescTextBox, 1, 5)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxShortDescLabel, 0, 6)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxJSysDrvRespStrLabel, 0, 4)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxJSysDrvRespStrTextBox, 1, 4)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxFullDescLabel, 0, 5)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxAttrStrTextBox, 1, 0)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxRespStrTextBox, 1, 1)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxRespStrLabel, 0, 1)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxCInfoStrTextBox, 1, 2)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxCFormulaStrTextBox, 1, 3)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxCInfoStrLabel, 0, 2)
        Me.uxStringsTableLayoutPanel.Controls.Add(Me.uxCFormulaStrLabel, 0, 3)
        Me.uxStringsTableLayoutPanel.Name = "uxStringsTableLayoutPanel"
        '
        'uxAttrStrLabel
        '
        resources.ApplyResources(Me.uxAttrStrLabel, "uxAttrStrLabel")
        Me.uxAttrStrLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAttrStrLabel.Name = "uxAttrStrLabel"
        '
        'uxShortDescTextBox
        '
        Me.uxShortDescTextBox.AcceptsReturn = true
        Me.uxShortDescTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxShortDescTextBox, "uxShortDescTextBox")
        Me.uxShortDescTextBox.Name = "uxShortDescTextBox"
        Me.uxShortDescTextBox.ReadOnly = true
        '
        'uxFullDescTextBox
        '
        Me.uxFullDescTextBox.AcceptsReturn = true
        Me.uxFullDescTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxFullDescTextBox, "uxFullDescTextBox")
        Me.uxFullDescTextBox.Name = "uxFullDescTextBox"
        Me.uxFullDescTextBox.ReadOnly = true
        '
        'uxShortDescLabel
        '
        resources.ApplyResources(Me.uxShortDescLabel, "uxShortDescLabel")
        Me.uxShortDescLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxShortDescLabel.Name = "uxShortDescLabel"
        '
        'uxJSysDrvRespStrLabel
        '
        resources.ApplyResources(Me.uxJSysDrvRespStrLabel, "uxJSysDrvRespStrLabel")
        Me.uxJSysDrvRespStrLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxJSysDrvRespStrLabel.Name = "uxJSysDrvRespStrLabel"
        '
        'uxJSysDrvRespStrTextBox
        '
        Me.uxJSysDrvRespStrTextBox.AcceptsReturn = true
        Me.uxJSysDrvRespStrTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxJSysDrvRespStrTextBox, "uxJSysDrvRespStrTextBox")
        Me.uxJSysDrvRespStrTextBox.Name = "uxJSysDrvRespStrTextBox"
        Me.uxJSysDrvRespStrTextBox.ReadOnly = true
        '
        'uxFullDescLabel
        '
        resources.ApplyResources(Me.uxFullDescLabel, "uxFullDescLabel")
        Me.uxFullDescLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxFullDescLabel.Name = "uxFullDescLabel"
        '
        'uxAttrStrTextBox
        '
        Me.uxAttrStrTextBox.AcceptsReturn = true
        Me.uxAttrStrTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxAttrStrTextBox, "uxAttrStrTextBox")
        Me.uxAttrStrTextBox.Name = "uxAttrStrTextBox"
        Me.uxAttrStrTextBox.ReadOnly = true
        '
        'uxRespStrTextBox
        '
        Me.uxRespStrTextBox.AcceptsReturn = true
        Me.uxRespStrTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxRespStrTextBox, "uxRespStrTextBox")
        Me.uxRespStrTextBox.Name = "uxRespStrTextBox"
        Me.uxRespStrTextBox.ReadOnly = true
        '
        'uxRespStrLabel
        '
        resources.ApplyResources(Me.uxRespStrLabel, "uxRespStrLabel")
        Me.uxRespStrLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRespStrLabel.Name = "uxRespStrLabel"
        '
        'uxCInfoStrTextBox
        '
        Me.uxCInfoStrTextBox.AcceptsReturn = true
        Me.uxCInfoStrTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxCInfoStrTextBox, "uxCInfoStrTextBox")
        Me.uxCInfoStrTextBox.Name = "uxCInfoStrTextBox"
        Me.uxCInfoStrTextBox.ReadOnly = true
        '
        'uxCFormulaStrTextBox
        '
        Me.uxCFormulaStrTextBox.AcceptsReturn = true
        Me.uxCFormulaStrTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxCFormulaStrTextBox, "uxCFormulaStrTextBox")
        Me.uxCFormulaStrTextBox.Name = "uxCFormulaStrTextBox"
        Me.uxCFormulaStrTextBox.ReadOnly = true
        '
        'uxCInfoStrLabel
        '
        resources.ApplyResources(Me.uxCInfoStrLabel, "uxCInfoStrLabel")
        Me.uxCInfoStrLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCInfoStrLabel.Name = "uxCInfoStrLabel"
        '
        'uxCFormulaStrLabel
        '
        resources.ApplyResources(Me.uxCFormulaStrLabel, "uxCFormulaStrLabel")
        Me.uxCFormulaStrLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCFormulaStrLabel.Name = "uxCFormulaStrLabel"
        '
        'uxLineItemTreeViewTabPage
        '
        Me.uxLineItemTreeViewTabPage.Controls.Add(Me.uxLineItemTreeView)
        resources.ApplyResources(Me.uxLineItemTreeViewTabPage, "uxLineItemTreeViewTabPage")
        Me.uxLineItemTreeViewTabPage.Name = "uxLineItemTreeViewTabPage"
        Me.uxLineItemTreeViewTabPage.UseVisualStyleBackColor = true
        '
        'uxLineItemTreeView
        '
        resources.ApplyResources(Me.uxLineItemTreeView, "uxLineItemTreeView")
        Me.uxLineItemTreeView.Name = "uxLineItemTreeView"
        Me.uxLineItemTreeView.Sorted = true
        '
        'uxObjectsTabPage
        '
        Me.uxObjectsTabPage.Controls.Add(Me.uxTotalControlsTextBox)
        Me.uxObjectsTabPage.Controls.Add(Me.uxFormInfoTextBox)
        Me.uxObjectsTabPage.Controls.Add(Me.uxQuotesLoadedTextBox)
        Me.uxObjectsTabPage.Controls.Add(Me.uxAttributerInfoTextBox)
        Me.uxObjectsTabPage.Controls.Add(Me.uxTotalControlsLabel)
        Me.uxObjectsTabPage.Controls.Add(Me.uxFormInfoLabel)
        Me.uxObjectsTabPage.Controls.Add(Me.uxQuotesLoadedLabel)
        Me.uxObjectsTabPage.Controls.Add(Me.uxAttributerInfoLabel)
        resources.ApplyResources(Me.uxObjectsTabPage, "uxObjectsTabPage")
        Me.uxObjectsTabPage.Name = "uxObjectsTabPage"
        Me.uxObjectsTabPage.UseVisualStyleBackColor = true
        '
        'uxTotalControlsTextBox
        '
        Me.uxTotalControlsTextBox.AcceptsReturn = true
        resources.ApplyResources(Me.uxTotalControlsTextBox, "uxTotalControlsTextBox")
        Me.uxTotalControlsTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxTotalControlsTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxTotalControlsTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTotalControlsTextBox.Name = "uxTotalControlsTextBox"
        Me.uxTotalControlsTextBox.ReadOnly = true
        '
        'uxFormInfoTextBox
        '
        Me.uxFormInfoTextBox.AcceptsReturn = true
        resources.ApplyResources(Me.uxFormInfoTextBox, "uxFormInfoTextBox")
        Me.uxFormInfoTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxFormInfoTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxFormInfoTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxFormInfoTextBox.Name = "uxFormInfoTextBox"
        Me.uxFormInfoTextBox.ReadOnly = true
        '
        'uxQuotesLoadedTextBox
        '
        Me.uxQuotesLoadedTextBox.AcceptsReturn = true
        resources.ApplyResources(Me.uxQuotesLoadedTextBox, "uxQuotesLoadedTextBox")
        Me.uxQuotesLoadedTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxQuotesLoadedTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxQuotesLoadedTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxQuotesLoadedTextBox.Name = "uxQuotesLoadedTextBox"
        Me.uxQuotesLoadedTextBox.ReadOnly = true
        '
        'uxAttributerInfoTextBox
        '
        Me.uxAttributerInfoTextBox.AcceptsReturn = true
        resources.ApplyResources(Me.uxAttributerInfoTextBox, "uxAttributerInfoTextBox")
        Me.uxAttributerInfoTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxAttributerInfoTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxAttributerInfoTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxAttributerInfoTextBox.Name = "uxAttributerInfoTextBox"
        Me.uxAttributerInfoTextBox.ReadOnly = true
        '
        'uxTotalControlsLabel
        '
        Me.uxTotalControlsLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxTotalControlsLabel, "uxTotalControlsLabel")
        Me.uxTotalControlsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTotalControlsLabel.Name = "uxTotalControlsLabel"
        '
        'uxFormInfoLabel
        '
        Me.uxFormInfoLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxFormInfoLabel, "uxFormInfoLabel")
        Me.uxFormInfoLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxFormInfoLabel.Name = "uxFormInfoLabel"
        '
        'uxQuotesLoadedLabel
        '
        Me.uxQuotesLoadedLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxQuotesLoadedLabel, "uxQuotesLoadedLabel")
        Me.uxQuotesLoadedLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuotesLoadedLabel.Name = "uxQuotesLoadedLabel"
        '
        'uxAttributerInfoLabel
        '
        Me.uxAttributerInfoLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxAttributerInfoLabel, "uxAttributerInfoLabel")
        Me.uxAttributerInfoLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAttributerInfoLabel.Name = "uxAttributerInfoLabel"
        '
        'uxComponentsTabPage
        '
        Me.uxComponentsTabPage.Controls.Add(Me.uxComponentInfoTextBox)
        resources.ApplyResources(Me.uxComponentsTabPage, "uxComponentsTabPage")
        Me.uxComponentsTabPage.Name = "uxComponentsTabPage"
        Me.uxComponentsTabPage.UseVisualStyleBackColor = true
        '
        'uxComponentInfoTextBox
        '
        Me.uxComponentInfoTextBox.AcceptsReturn = true
        Me.uxComponentInfoTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxComponentInfoTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxComponentInfoTextBox, "uxComponentInfoTextBox")
        Me.uxComponentInfoTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxComponentInfoTextBox.Name = "uxComponentInfoTextBox"
        Me.uxComponentInfoTextBox.ReadOnly = true
        '
        'uxMiscellaneousTabPage
        '
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxCustomPriceRequiredGroupBox)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxDrawingRequiredGroupBox)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxModifiedDateTextbox)
        Me.uxMiscellaneousTabPage.Controls.Add(Me.uxModifiedDateLabel)
        resources.ApplyResources(Me.uxMiscellaneousTabPage, "uxMiscellaneousTabPage")
        Me.uxMiscellaneousTabPage.Name = "uxMiscellaneousTabPage"
        Me.uxMiscellaneousTabPage.UseVisualStyleBackColor = true
        '
        'uxCustomPriceRequiredGroupBox
        '
        resources.ApplyResources(Me.uxCustomPriceRequiredGroupBox, "uxCustomPriceRequiredGroupBox")
        Me.uxCustomPriceRequiredGroupBox.Controls.Add(Me.uxCPRGenericTextBox)
        Me.uxCustomPriceRequiredGroupBox.Controls.Add(Me.uxCPRGenericLabel)
        Me.uxCustomPriceRequiredGroupBox.Controls.Add(Me.uxCPRMaskTextBox)
        Me.uxCustomPriceRequiredGroupBox.Controls.Add(Me.uxCPRMatchedMaskTextBox)
        Me.uxCustomPriceRequiredGroupBox.Controls.Add(Me.uxCPRMaskTypeLabel)
        Me.uxCustomPriceRequiredGroupBox.Controls.Add(Me.uxCPRMatchedMaskLabel)
        Me.uxCustomPriceRequiredGroupBox.Name = "uxCustomPriceRequiredGroupBox"
        Me.uxCustomPriceRequiredGroupBox.TabStop = false
        '
        'uxCPRGenericTextBox
        '
        resources.ApplyResources(Me.uxCPRGenericTextBox, "uxCPRGenericTextBox")
        Me.uxCPRGenericTextBox.Name = "uxCPRGenericTextBox"
        Me.uxCPRGenericTextBox.ReadOnly = true
        '
        'uxCPRGenericLabel
        '
        resources.ApplyResources(Me.uxCPRGenericLabel, "uxCPRGenericLabel")
        Me.uxCPRGenericLabel.Name = "uxCPRGenericLabel"
        '
        'uxCPRMaskTextBox
        '
        resources.ApplyResources(Me.uxCPRMaskTextBox, "uxCPRMaskTextBox")
        Me.uxCPRMaskTextBox.Name = "uxCPRMaskTextBox"
        Me.uxCPRMaskTextBox.ReadOnly = true
        '
        'uxCPRMatchedMaskTextBox
        '
        resources.ApplyResources(Me.uxCPRMatchedMaskTextBox, "uxCPRMatchedMaskTextBox")
        Me.uxCPRMatchedMaskTextBox.Name = "uxCPRMatchedMaskTextBox"
        Me.uxCPRMatchedMaskTextBox.ReadOnly = true
        '
        'uxCPRMaskTypeLabel
        '
        resources.ApplyResources(Me.uxCPRMaskTypeLabel, "uxCPRMaskTypeLabel")
        Me.uxCPRMaskTypeLabel.Name = "uxCPRMaskTypeLabel"
        '
        'uxCPRMatchedMaskLabel
        '
        resources.ApplyResources(Me.uxCPRMatchedMaskLabel, "uxCPRMatchedMaskLabel")
        Me.uxCPRMatchedMaskLabel.Name = "uxCPRMatchedMaskLabel"
        '
        'uxDrawingRequiredGroupBox
        '
        resources.ApplyResources(Me.uxDrawingRequiredGroupBox, "uxDrawingRequiredGroupBox")
        Me.uxDrawingRequiredGroupBox.Controls.Add(Me.uxDRGenericTextBox)
        Me.uxDrawingRequiredGroupBox.Controls.Add(Me.uxDRGenericLabel)
        Me.uxDrawingRequiredGroupBox.Controls.Add(Me.uxDRMaskTextBox)
        Me.uxDrawingRequiredGroupBox.Controls.Add(Me.uxDRMatchedMaskTextBox)
        Me.uxDrawingRequiredGroupBox.Controls.Add(Me.uxDRMaskLabel)
        Me.uxDrawingRequiredGroupBox.Controls.Add(Me.uxDRMatchedMaskLabel)
        Me.uxDrawingRequiredGroupBox.Name = "uxDrawingRequiredGroupBox"
        Me.uxDrawingRequiredGroupBox.TabStop = false
        '
        'uxDRGenericTextBox
        '
        resources.ApplyResources(Me.uxDRGenericTextBox, "uxDRGenericTextBox")
        Me.uxDRGenericTextBox.Name = "uxDRGenericTextBox"
        Me.uxDRGenericTextBox.ReadOnly = true
        '
        'uxDRGenericLabel
        '
        resources.ApplyResources(Me.uxDRGenericLabel, "uxDRGenericLabel")
        Me.uxDRGenericLabel.Name = "uxDRGenericLabel"
        '
        'uxDRMaskTextBox
        '
        resources.ApplyResources(Me.uxDRMaskTextBox, "uxDRMaskTextBox")
        Me.uxDRMaskTextBox.Name = "uxDRMaskTextBox"
        Me.uxDRMaskTextBox.ReadOnly = true
        '
        'uxDRMatchedMaskTextBox
        '
        resources.ApplyResources(Me.uxDRMatchedMaskTextBox, "uxDRMatchedMaskTextBox")
        Me.uxDRMatchedMaskTextBox.Name = "uxDRMatchedMaskTextBox"
        Me.uxDRMatchedMaskTextBox.ReadOnly = true
        '
        'uxDRMaskLabel
        '
        resources.ApplyResources(Me.uxDRMaskLabel, "uxDRMaskLabel")
        Me.uxDRMaskLabel.Name = "uxDRMaskLabel"
        '
        'uxDRMatchedMaskLabel
        '
        resources.ApplyResources(Me.uxDRMatchedMaskLabel, "uxDRMatchedMaskLabel")
        Me.uxDRMatchedMaskLabel.Name = "uxDRMatchedMaskLabel"
        '
        'uxModifiedDateTextbox
        '
        resources.ApplyResources(Me.uxModifiedDateTextbox, "uxModifiedDateTextbox")
        Me.uxModifiedDateTextbox.Name = "uxModifiedDateTextbox"
        Me.uxModifiedDateTextbox.ReadOnly = true
        '
        'uxModifiedDateLabel
        '
        resources.ApplyResources(Me.uxModifiedDateLabel, "uxModifiedDateLabel")
        Me.uxModifiedDateLabel.Name = "uxModifiedDateLabel"
        '
        'FDebug
        '
        Me.AcceptButton = Me.uxCloseButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.uxTabControl)
        Me.Controls.Add(Me.uxCurrentLineComboBox)
        Me.Controls.Add(Me.uxViewPriceReportButton)
        Me.Controls.Add(Me.uxCopyToClipboardButton)
        Me.Controls.Add(Me.uxEmailLogFileButton)
        Me.Controls.Add(Me.uxCloseButton)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = true
        Me.MinimizeBox = false
        Me.Name = "FDebug"
        Me.ShowInTaskbar = false
        Me.uxTabControl.ResumeLayout(false)
        Me.uxAttributesTabPage.ResumeLayout(false)
        Me.uxPricingDataTabPage.ResumeLayout(false)
        Me.uxBLDrawInfoTabPage.ResumeLayout(false)
        Me.uxStringsTabPage.ResumeLayout(false)
        Me.uxStringsTabPage.PerformLayout
        Me.uxStringsTableLayoutPanel.ResumeLayout(false)
        Me.uxStringsTableLayoutPanel.PerformLayout
        Me.uxLineItemTreeViewTabPage.ResumeLayout(false)
        Me.uxObjectsTabPage.ResumeLayout(false)
        Me.uxObjectsTabPage.PerformLayout
        Me.uxComponentsTabPage.ResumeLayout(false)
        Me.uxComponentsTabPage.PerformLayout
        Me.uxMiscellaneousTabPage.ResumeLayout(false)
        Me.uxMiscellaneousTabPage.PerformLayout
        Me.uxCustomPriceRequiredGroupBox.ResumeLayout(false)
        Me.uxCustomPriceRequiredGroupBox.PerformLayout
        Me.uxDrawingRequiredGroupBox.ResumeLayout(false)
        Me.uxDrawingRequiredGroupBox.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxCurrentLineComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxViewPriceReportButton As System.Windows.Forms.Button
    Private WithEvents uxCopyToClipboardButton As System.Windows.Forms.Button
    Private WithEvents uxEmailLogFileButton As System.Windows.Forms.Button
    Private WithEvents uxCloseButton As System.Windows.Forms.Button
    Private WithEvents uxTabControl As System.Windows.Forms.TabControl
    Private WithEvents uxAttributesTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxPricingDataTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxBLDrawInfoTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxStringsTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxLineItemTreeViewTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxObjectsTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxComponentsTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxAttributesListView As System.Windows.Forms.ListView
    Private WithEvents uxAttributesNameColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxAttributesDescriptionColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxAttributesTypeColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxAttributesValueColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxAttributesSetByColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxAttributesRespStrValueColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxAttributesEnabledColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxAttributesExcludedColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxAttributesValidColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxAttributesVisibleColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxBLDrawListView As System.Windows.Forms.ListView
    Private WithEvents uxBLDrawPropertyNameColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxBLDrawValueColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxFullDescTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxShortDescTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCFormulaStrTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCInfoStrTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxRespStrTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxAttrStrTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxFullDescLabel As System.Windows.Forms.Label
    Private WithEvents uxShortDescLabel As System.Windows.Forms.Label
    Private WithEvents uxCFormulaStrLabel As System.Windows.Forms.Label
    Private WithEvents uxCInfoStrLabel As System.Windows.Forms.Label
    Private WithEvents uxRespStrLabel As System.Windows.Forms.Label
    Private WithEvents uxAttrStrLabel As System.Windows.Forms.Label
    Private WithEvents uxLineItemTreeView As System.Windows.Forms.TreeView
    Private WithEvents uxTotalControlsTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxFormInfoTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxQuotesLoadedTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxAttributerInfoTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTotalControlsLabel As System.Windows.Forms.Label
    Private WithEvents uxFormInfoLabel As System.Windows.Forms.Label
    Private WithEvents uxQuotesLoadedLabel As System.Windows.Forms.Label
    Private WithEvents uxAttributerInfoLabel As System.Windows.Forms.Label
    Private WithEvents uxComponentInfoTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxJSysDrvRespStrTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxJSysDrvRespStrLabel As System.Windows.Forms.Label
    Private WithEvents uxPricingDataListView As System.Windows.Forms.ListView
    Private WithEvents uxPricingDataPriceCodeColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxPricingDataDescriptionColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxPricingDataPriceTypeColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxPricingDataAddDescColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxPricingDataFormulaCodeColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxPricingDataValueCodeAColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxPricingDataValueCodeBColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxPricingDataAddOnColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxMiscellaneousTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxModifiedDateTextbox As System.Windows.Forms.TextBox
    Private WithEvents uxModifiedDateLabel As System.Windows.Forms.Label
    Private WithEvents uxDRMatchedMaskTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxDRMatchedMaskLabel As System.Windows.Forms.Label
    Private WithEvents uxDRMaskTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxDRMaskLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomPriceRequiredGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxCPRMaskTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCPRMatchedMaskTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCPRMaskTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxCPRMatchedMaskLabel As System.Windows.Forms.Label
    Private WithEvents uxDrawingRequiredGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxCPRGenericTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCPRGenericLabel As System.Windows.Forms.Label
    Private WithEvents uxDRGenericTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxDRGenericLabel As System.Windows.Forms.Label
    Private WithEvents uxStringsTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxPricingDataPromoCodeColumnHeader As System.Windows.Forms.ColumnHeader
End Class
