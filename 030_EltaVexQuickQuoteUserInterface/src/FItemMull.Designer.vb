Partial Class FItemMull
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FItemMull))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxBookCodeLookupButton = New System.Windows.Forms.Button()
        Me.uxGenericLookupButton = New System.Windows.Forms.Button()
        Me.uxLocationComboBox = New System.Windows.Forms.ComboBox()
        Me.uxToolBar = New System.Windows.Forms.ToolStrip()
        Me.uxEditToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxCloneToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxDeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxCommentsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxDiscountsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxPrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxConversionCalculatorToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxNotesToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxLocationTextBox = New System.Windows.Forms.TextBox()
        Me.uxDrawingNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxSubLinesListView = New System.Windows.Forms.ListView()
        Me._lvSubLines_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._lvSubLines_ColumnHeader_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._lvSubLines_ColumnHeader_3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._lvSubLines_ColumnHeader_4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._lvSubLines_ColumnHeader_5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxPriceButton = New System.Windows.Forms.Button()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxQuantityTextBox = New System.Windows.Forms.TextBox()
        Me.uxBookCodeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxGenericComboBox = New System.Windows.Forms.ComboBox()
        Me.uxGenericLabel = New System.Windows.Forms.Label()
        Me.uxBookCodeLabel = New System.Windows.Forms.Label()
        Me.uxSubLinesLabel = New System.Windows.Forms.Label()
        Me.uxQuantityLabel = New System.Windows.Forms.Label()
        Me.uxLocationLabel = New System.Windows.Forms.Label()
        Me.uxDrawingNumberLabel = New System.Windows.Forms.Label()
        Me.uxBaseNetPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxQtyListPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxBaseListPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxQtyNetPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxPricingLabel = New System.Windows.Forms.Label()
        Me.uxExtendedLabel = New System.Windows.Forms.Label()
        Me.uxUnitLabel = New System.Windows.Forms.Label()
        Me.uxListLabel = New System.Windows.Forms.Label()
        Me.uxNetLabel = New System.Windows.Forms.Label()
        Me.uxMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.uxMullMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxMullSaveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxMullPrintMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxMullSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxMullPropertiesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxMullSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxMullCloseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemNewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuItemNew_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemOpenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemCloneMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemCopyAttributesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxItemDeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxItemExportDxfMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewMullRulesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxViewDisplayStyleMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewDisplayStyleMainlineOnlyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewDisplayStyleMainlineAndSublinesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxViewConversionCalculatorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpContentsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSearchMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpReleaseNotesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuHelpReleaseNotes_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpWarrantyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSalesSupportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpEgressCalculatorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpAboutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxPricingPanel = New System.Windows.Forms.Panel()
        Me.uxContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.uxContextNewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextOpenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextCloneMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextCopyAttributesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxContextDeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxContextExportDxfMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxAlertTextBox = New System.Windows.Forms.TextBox()
        Me.uxScrollPanel = New EltaVex.QuickQuote.UserInterface.ExtendedPanel2()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxAttributesPanel = New EltaVex.QuickQuote.UserInterface.AttributesPanel()
        Me.uxStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.uxCatalogNameToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxDoorCodeLookupButton = New System.Windows.Forms.Button()
        Me.uxDoorCodeInfoPictureBox = New System.Windows.Forms.PictureBox()
        Me.ctlMullBuilder = New EltaVex.QuickQuote.UserInterface.ctlMullBuilder()
        Me.uxPerformanceDataToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxToolBar.SuspendLayout()
        Me.uxMenuStrip.SuspendLayout()
        Me.uxPricingPanel.SuspendLayout()
        Me.uxContextMenuStrip.SuspendLayout()
        Me.uxScrollPanel.SuspendLayout()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.uxStatusStrip.SuspendLayout()
        CType(Me.uxDoorCodeInfoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxBookCodeLookupButton
        '
        Me.uxBookCodeLookupButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxBookCodeLookupButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxBookCodeLookupButton, "uxBookCodeLookupButton")
        Me.uxBookCodeLookupButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxBookCodeLookupButton.Name = "uxBookCodeLookupButton"
        Me.ToolTip1.SetToolTip(Me.uxBookCodeLookupButton, resources.GetString("uxBookCodeLookupButton.ToolTip"))
        Me.uxBookCodeLookupButton.UseVisualStyleBackColor = True
        '
        'uxGenericLookupButton
        '
        Me.uxGenericLookupButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxGenericLookupButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxGenericLookupButton, "uxGenericLookupButton")
        Me.uxGenericLookupButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxGenericLookupButton.Name = "uxGenericLookupButton"
        Me.ToolTip1.SetToolTip(Me.uxGenericLookupButton, resources.GetString("uxGenericLookupButton.ToolTip"))
        Me.uxGenericLookupButton.UseVisualStyleBackColor = True
        '
        'uxLocationComboBox
        '
        Me.uxLocationComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxLocationComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxLocationComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxLocationComboBox, "uxLocationComboBox")
        Me.uxLocationComboBox.Name = "uxLocationComboBox"
        '
        'uxToolBar
        '
        Me.uxToolBar.CanOverflow = False
        Me.uxToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.uxToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxEditToolStripButton, Me.uxCloneToolStripButton, Me.uxDeleteToolStripButton, Me.uxToolStripSeparator1, Me.uxCommentsToolStripButton, Me.uxDiscountsToolStripButton, Me.uxPerformanceDataToolStripButton, Me.uxPrintToolStripButton, Me.uxConversionCalculatorToolStripButton, Me.uxNotesToolStripButton, Me.uxToolStripSeparator2})
        Me.uxToolBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        resources.ApplyResources(Me.uxToolBar, "uxToolBar")
        Me.uxToolBar.Name = "uxToolBar"
        Me.uxToolBar.TabStop = True
        '
        'uxEditToolStripButton
        '
        Me.uxEditToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxEditToolStripButton.Image = My.Resources.Resources.Open_16x16_24Bit
        resources.ApplyResources(Me.uxEditToolStripButton, "uxEditToolStripButton")
        Me.uxEditToolStripButton.Name = "uxEditToolStripButton"
        '
        'uxCloneToolStripButton
        '
        Me.uxCloneToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxCloneToolStripButton.Image = My.Resources.Resources.Clone_16x16_24Bit
        resources.ApplyResources(Me.uxCloneToolStripButton, "uxCloneToolStripButton")
        Me.uxCloneToolStripButton.Name = "uxCloneToolStripButton"
        '
        'uxDeleteToolStripButton
        '
        Me.uxDeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxDeleteToolStripButton.Image = My.Resources.Resources.Delete_16x16_24Bit
        resources.ApplyResources(Me.uxDeleteToolStripButton, "uxDeleteToolStripButton")
        Me.uxDeleteToolStripButton.Name = "uxDeleteToolStripButton"
        '
        'uxToolStripSeparator1
        '
        Me.uxToolStripSeparator1.Name = "uxToolStripSeparator1"
        resources.ApplyResources(Me.uxToolStripSeparator1, "uxToolStripSeparator1")
        '
        'uxCommentsToolStripButton
        '
        Me.uxCommentsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxCommentsToolStripButton.Image = My.Resources.Resources.NoComments_16x16_24Bit
        resources.ApplyResources(Me.uxCommentsToolStripButton, "uxCommentsToolStripButton")
        Me.uxCommentsToolStripButton.Name = "uxCommentsToolStripButton"
        '
        'uxDiscountsToolStripButton
        '
        Me.uxDiscountsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxDiscountsToolStripButton.Image = My.Resources.Resources.Discounts_16x16_24Bit
        resources.ApplyResources(Me.uxDiscountsToolStripButton, "uxDiscountsToolStripButton")
        Me.uxDiscountsToolStripButton.Name = "uxDiscountsToolStripButton"
        '
        'uxPrintToolStripButton
        '
        Me.uxPrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxPrintToolStripButton.Image = My.Resources.Resources.Print_16x16_24Bit
        resources.ApplyResources(Me.uxPrintToolStripButton, "uxPrintToolStripButton")
        Me.uxPrintToolStripButton.Name = "uxPrintToolStripButton"
        '
        'uxConversionCalculatorToolStripButton
        '
        Me.uxConversionCalculatorToolStripButton.CheckOnClick = True
        Me.uxConversionCalculatorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxConversionCalculatorToolStripButton.Image = My.Resources.Resources.Calculator_16x16_24Bit
        resources.ApplyResources(Me.uxConversionCalculatorToolStripButton, "uxConversionCalculatorToolStripButton")
        Me.uxConversionCalculatorToolStripButton.Name = "uxConversionCalculatorToolStripButton"
        '
        'uxNotesToolStripButton
        '
        Me.uxNotesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxNotesToolStripButton.Image = My.Resources.Resources.nonotes
        resources.ApplyResources(Me.uxNotesToolStripButton, "uxNotesToolStripButton")
        Me.uxNotesToolStripButton.Name = "uxNotesToolStripButton"
        '
        'uxToolStripSeparator2
        '
        Me.uxToolStripSeparator2.Name = "uxToolStripSeparator2"
        resources.ApplyResources(Me.uxToolStripSeparator2, "uxToolStripSeparator2")
        '
        'uxLocationTextBox
        '
        Me.uxLocationTextBox.AcceptsReturn = True
        Me.uxLocationTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxLocationTextBox, "uxLocationTextBox")
        Me.uxLocationTextBox.Name = "uxLocationTextBox"
        '
        'uxDrawingNumberTextBox
        '
        Me.uxDrawingNumberTextBox.AcceptsReturn = True
        Me.uxDrawingNumberTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxDrawingNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxDrawingNumberTextBox, "uxDrawingNumberTextBox")
        Me.uxDrawingNumberTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxDrawingNumberTextBox.Name = "uxDrawingNumberTextBox"
        '
        'uxSubLinesListView
        '
        resources.ApplyResources(Me.uxSubLinesListView, "uxSubLinesListView")
        Me.uxSubLinesListView.BackColor = System.Drawing.SystemColors.Window
        Me.uxSubLinesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvSubLines_ColumnHeader_1, Me._lvSubLines_ColumnHeader_2, Me._lvSubLines_ColumnHeader_3, Me._lvSubLines_ColumnHeader_4, Me._lvSubLines_ColumnHeader_5})
        Me.uxSubLinesListView.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxSubLinesListView.FullRowSelect = True
        Me.uxSubLinesListView.HideSelection = False
        Me.uxSubLinesListView.MultiSelect = False
        Me.uxSubLinesListView.Name = "uxSubLinesListView"
        Me.uxSubLinesListView.UseCompatibleStateImageBehavior = False
        Me.uxSubLinesListView.View = System.Windows.Forms.View.Details
        '
        '_lvSubLines_ColumnHeader_1
        '
        resources.ApplyResources(Me._lvSubLines_ColumnHeader_1, "_lvSubLines_ColumnHeader_1")
        '
        '_lvSubLines_ColumnHeader_2
        '
        resources.ApplyResources(Me._lvSubLines_ColumnHeader_2, "_lvSubLines_ColumnHeader_2")
        '
        '_lvSubLines_ColumnHeader_3
        '
        resources.ApplyResources(Me._lvSubLines_ColumnHeader_3, "_lvSubLines_ColumnHeader_3")
        '
        '_lvSubLines_ColumnHeader_4
        '
        resources.ApplyResources(Me._lvSubLines_ColumnHeader_4, "_lvSubLines_ColumnHeader_4")
        '
        '_lvSubLines_ColumnHeader_5
        '
        resources.ApplyResources(Me._lvSubLines_ColumnHeader_5, "_lvSubLines_ColumnHeader_5")
        '
        'uxPriceButton
        '
        Me.uxPriceButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxPriceButton, "uxPriceButton")
        Me.uxPriceButton.Name = "uxPriceButton"
        Me.uxPriceButton.UseVisualStyleBackColor = True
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
        Me.uxCancelButton.CausesValidation = False
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxQuantityTextBox
        '
        Me.uxQuantityTextBox.AcceptsReturn = True
        Me.uxQuantityTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxQuantityTextBox, "uxQuantityTextBox")
        Me.uxQuantityTextBox.Name = "uxQuantityTextBox"
        '
        'uxBookCodeComboBox
        '
        Me.uxBookCodeComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxBookCodeComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxBookCodeComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxBookCodeComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxBookCodeComboBox, "uxBookCodeComboBox")
        Me.uxBookCodeComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxBookCodeComboBox.Name = "uxBookCodeComboBox"
        '
        'uxGenericComboBox
        '
        Me.uxGenericComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxGenericComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxGenericComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxGenericComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxGenericComboBox, "uxGenericComboBox")
        Me.uxGenericComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxGenericComboBox.Name = "uxGenericComboBox"
        '
        'uxGenericLabel
        '
        Me.uxGenericLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxGenericLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxGenericLabel, "uxGenericLabel")
        Me.uxGenericLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxGenericLabel.Name = "uxGenericLabel"
        '
        'uxBookCodeLabel
        '
        Me.uxBookCodeLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxBookCodeLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxBookCodeLabel, "uxBookCodeLabel")
        Me.uxBookCodeLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxBookCodeLabel.Name = "uxBookCodeLabel"
        '
        'uxSubLinesLabel
        '
        Me.uxSubLinesLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSubLinesLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSubLinesLabel, "uxSubLinesLabel")
        Me.uxSubLinesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSubLinesLabel.Name = "uxSubLinesLabel"
        '
        'uxQuantityLabel
        '
        resources.ApplyResources(Me.uxQuantityLabel, "uxQuantityLabel")
        Me.uxQuantityLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuantityLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuantityLabel.Name = "uxQuantityLabel"
        '
        'uxLocationLabel
        '
        Me.uxLocationLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxLocationLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxLocationLabel, "uxLocationLabel")
        Me.uxLocationLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLocationLabel.Name = "uxLocationLabel"
        '
        'uxDrawingNumberLabel
        '
        Me.uxDrawingNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxDrawingNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxDrawingNumberLabel, "uxDrawingNumberLabel")
        Me.uxDrawingNumberLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDrawingNumberLabel.Name = "uxDrawingNumberLabel"
        '
        'uxBaseNetPriceTextBox
        '
        Me.uxBaseNetPriceTextBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxBaseNetPriceTextBox, "uxBaseNetPriceTextBox")
        Me.uxBaseNetPriceTextBox.Name = "uxBaseNetPriceTextBox"
        Me.uxBaseNetPriceTextBox.ReadOnly = True
        Me.uxBaseNetPriceTextBox.TabStop = False
        '
        'uxQtyListPriceTextBox
        '
        Me.uxQtyListPriceTextBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxQtyListPriceTextBox, "uxQtyListPriceTextBox")
        Me.uxQtyListPriceTextBox.Name = "uxQtyListPriceTextBox"
        Me.uxQtyListPriceTextBox.ReadOnly = True
        Me.uxQtyListPriceTextBox.TabStop = False
        '
        'uxBaseListPriceTextBox
        '
        Me.uxBaseListPriceTextBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxBaseListPriceTextBox, "uxBaseListPriceTextBox")
        Me.uxBaseListPriceTextBox.Name = "uxBaseListPriceTextBox"
        Me.uxBaseListPriceTextBox.ReadOnly = True
        Me.uxBaseListPriceTextBox.TabStop = False
        '
        'uxQtyNetPriceTextBox
        '
        Me.uxQtyNetPriceTextBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxQtyNetPriceTextBox, "uxQtyNetPriceTextBox")
        Me.uxQtyNetPriceTextBox.Name = "uxQtyNetPriceTextBox"
        Me.uxQtyNetPriceTextBox.ReadOnly = True
        Me.uxQtyNetPriceTextBox.TabStop = False
        '
        'uxPricingLabel
        '
        resources.ApplyResources(Me.uxPricingLabel, "uxPricingLabel")
        Me.uxPricingLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxPricingLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPricingLabel.Name = "uxPricingLabel"
        '
        'uxExtendedLabel
        '
        Me.uxExtendedLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxExtendedLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxExtendedLabel, "uxExtendedLabel")
        Me.uxExtendedLabel.Name = "uxExtendedLabel"
        '
        'uxUnitLabel
        '
        Me.uxUnitLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxUnitLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxUnitLabel, "uxUnitLabel")
        Me.uxUnitLabel.Name = "uxUnitLabel"
        '
        'uxListLabel
        '
        resources.ApplyResources(Me.uxListLabel, "uxListLabel")
        Me.uxListLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxListLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxListLabel.Name = "uxListLabel"
        '
        'uxNetLabel
        '
        resources.ApplyResources(Me.uxNetLabel, "uxNetLabel")
        Me.uxNetLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxNetLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNetLabel.Name = "uxNetLabel"
        '
        'uxMenuStrip
        '
        Me.uxMenuStrip.GripMargin = New System.Windows.Forms.Padding(0)
        Me.uxMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxMullMenuItem, Me.uxItemMenuItem, Me.uxViewMenuItem, Me.uxHelpMenuItem})
        resources.ApplyResources(Me.uxMenuStrip, "uxMenuStrip")
        Me.uxMenuStrip.Name = "uxMenuStrip"
        '
        'uxMullMenuItem
        '
        Me.uxMullMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxMullSaveMenuItem, Me.uxMullPrintMenuItem, Me.uxMullSeparator1, Me.uxMullPropertiesMenuItem, Me.uxMullSeparator2, Me.uxMullCloseMenuItem})
        Me.uxMullMenuItem.Name = "uxMullMenuItem"
        resources.ApplyResources(Me.uxMullMenuItem, "uxMullMenuItem")
        '
        'uxMullSaveMenuItem
        '
        Me.uxMullSaveMenuItem.Name = "uxMullSaveMenuItem"
        resources.ApplyResources(Me.uxMullSaveMenuItem, "uxMullSaveMenuItem")
        '
        'uxMullPrintMenuItem
        '
        Me.uxMullPrintMenuItem.Name = "uxMullPrintMenuItem"
        resources.ApplyResources(Me.uxMullPrintMenuItem, "uxMullPrintMenuItem")
        '
        'uxMullSeparator1
        '
        Me.uxMullSeparator1.Name = "uxMullSeparator1"
        resources.ApplyResources(Me.uxMullSeparator1, "uxMullSeparator1")
        '
        'uxMullPropertiesMenuItem
        '
        Me.uxMullPropertiesMenuItem.Name = "uxMullPropertiesMenuItem"
        resources.ApplyResources(Me.uxMullPropertiesMenuItem, "uxMullPropertiesMenuItem")
        '
        'uxMullSeparator2
        '
        Me.uxMullSeparator2.Name = "uxMullSeparator2"
        resources.ApplyResources(Me.uxMullSeparator2, "uxMullSeparator2")
        '
        'uxMullCloseMenuItem
        '
        Me.uxMullCloseMenuItem.Name = "uxMullCloseMenuItem"
        resources.ApplyResources(Me.uxMullCloseMenuItem, "uxMullCloseMenuItem")
        '
        'uxItemMenuItem
        '
        Me.uxItemMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxItemNewMenuItem, Me.uxItemOpenMenuItem, Me.uxItemCloneMenuItem, Me.uxItemCopyAttributesMenuItem, Me.uxItemSeparator1, Me.uxItemDeleteMenuItem, Me.uxItemSeparator2, Me.uxItemExportDxfMenuItem})
        Me.uxItemMenuItem.Name = "uxItemMenuItem"
        resources.ApplyResources(Me.uxItemMenuItem, "uxItemMenuItem")
        '
        'uxItemNewMenuItem
        '
        Me.uxItemNewMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuItemNew_0})
        Me.uxItemNewMenuItem.Name = "uxItemNewMenuItem"
        resources.ApplyResources(Me.uxItemNewMenuItem, "uxItemNewMenuItem")
        '
        '_mnuItemNew_0
        '
        Me._mnuItemNew_0.Name = "_mnuItemNew_0"
        resources.ApplyResources(Me._mnuItemNew_0, "_mnuItemNew_0")
        '
        'uxItemOpenMenuItem
        '
        Me.uxItemOpenMenuItem.Name = "uxItemOpenMenuItem"
        resources.ApplyResources(Me.uxItemOpenMenuItem, "uxItemOpenMenuItem")
        '
        'uxItemCloneMenuItem
        '
        Me.uxItemCloneMenuItem.Name = "uxItemCloneMenuItem"
        resources.ApplyResources(Me.uxItemCloneMenuItem, "uxItemCloneMenuItem")
        '
        'uxItemCopyAttributesMenuItem
        '
        Me.uxItemCopyAttributesMenuItem.Name = "uxItemCopyAttributesMenuItem"
        resources.ApplyResources(Me.uxItemCopyAttributesMenuItem, "uxItemCopyAttributesMenuItem")
        '
        'uxItemSeparator1
        '
        Me.uxItemSeparator1.Name = "uxItemSeparator1"
        resources.ApplyResources(Me.uxItemSeparator1, "uxItemSeparator1")
        '
        'uxItemDeleteMenuItem
        '
        Me.uxItemDeleteMenuItem.Name = "uxItemDeleteMenuItem"
        resources.ApplyResources(Me.uxItemDeleteMenuItem, "uxItemDeleteMenuItem")
        '
        'uxItemSeparator2
        '
        Me.uxItemSeparator2.Name = "uxItemSeparator2"
        resources.ApplyResources(Me.uxItemSeparator2, "uxItemSeparator2")
        '
        'uxItemExportDxfMenuItem
        '
        Me.uxItemExportDxfMenuItem.Name = "uxItemExportDxfMenuItem"
        resources.ApplyResources(Me.uxItemExportDxfMenuItem, "uxItemExportDxfMenuItem")
        '
        'uxViewMenuItem
        '
        Me.uxViewMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxViewMullRulesMenuItem, Me.uxViewSeparator1, Me.uxViewDisplayStyleMenuItem, Me.uxViewSeparator2, Me.uxViewConversionCalculatorMenuItem})
        Me.uxViewMenuItem.Name = "uxViewMenuItem"
        resources.ApplyResources(Me.uxViewMenuItem, "uxViewMenuItem")
        '
        'uxViewMullRulesMenuItem
        '
        Me.uxViewMullRulesMenuItem.Name = "uxViewMullRulesMenuItem"
        resources.ApplyResources(Me.uxViewMullRulesMenuItem, "uxViewMullRulesMenuItem")
        '
        'uxViewSeparator1
        '
        Me.uxViewSeparator1.Name = "uxViewSeparator1"
        resources.ApplyResources(Me.uxViewSeparator1, "uxViewSeparator1")
        '
        'uxViewDisplayStyleMenuItem
        '
        Me.uxViewDisplayStyleMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxViewDisplayStyleMainlineOnlyMenuItem, Me.uxViewDisplayStyleMainlineAndSublinesMenuItem, Me.uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed})
        Me.uxViewDisplayStyleMenuItem.Name = "uxViewDisplayStyleMenuItem"
        resources.ApplyResources(Me.uxViewDisplayStyleMenuItem, "uxViewDisplayStyleMenuItem")
        '
        'uxViewDisplayStyleMainlineOnlyMenuItem
        '
        Me.uxViewDisplayStyleMainlineOnlyMenuItem.Checked = True
        Me.uxViewDisplayStyleMainlineOnlyMenuItem.CheckOnClick = True
        Me.uxViewDisplayStyleMainlineOnlyMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.uxViewDisplayStyleMainlineOnlyMenuItem.Name = "uxViewDisplayStyleMainlineOnlyMenuItem"
        resources.ApplyResources(Me.uxViewDisplayStyleMainlineOnlyMenuItem, "uxViewDisplayStyleMainlineOnlyMenuItem")
        '
        'uxViewDisplayStyleMainlineAndSublinesMenuItem
        '
        Me.uxViewDisplayStyleMainlineAndSublinesMenuItem.CheckOnClick = True
        Me.uxViewDisplayStyleMainlineAndSublinesMenuItem.Name = "uxViewDisplayStyleMainlineAndSublinesMenuItem"
        resources.ApplyResources(Me.uxViewDisplayStyleMainlineAndSublinesMenuItem, "uxViewDisplayStyleMainlineAndSublinesMenuItem")
        '
        'uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed
        '
        Me.uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed.CheckOnClick = True
        Me.uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed.Name = "uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed"
        resources.ApplyResources(Me.uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed, "uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed")
        '
        'uxViewSeparator2
        '
        Me.uxViewSeparator2.Name = "uxViewSeparator2"
        resources.ApplyResources(Me.uxViewSeparator2, "uxViewSeparator2")
        '
        'uxViewConversionCalculatorMenuItem
        '
        Me.uxViewConversionCalculatorMenuItem.CheckOnClick = True
        Me.uxViewConversionCalculatorMenuItem.Name = "uxViewConversionCalculatorMenuItem"
        resources.ApplyResources(Me.uxViewConversionCalculatorMenuItem, "uxViewConversionCalculatorMenuItem")
        '
        'uxHelpMenuItem
        '
        Me.uxHelpMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxHelpContentsMenuItem, Me.uxHelpSearchMenuItem, Me.uxHelpSeparator1, Me.uxHelpReleaseNotesMenuItem, Me.uxHelpSeparator2, Me.uxHelpWarrantyMenuItem, Me.uxHelpSalesSupportMenuItem, Me.uxHelpSeparator3, Me.uxHelpEgressCalculatorMenuItem, Me.uxHelpSeparator4, Me.uxHelpAboutMenuItem})
        Me.uxHelpMenuItem.Name = "uxHelpMenuItem"
        resources.ApplyResources(Me.uxHelpMenuItem, "uxHelpMenuItem")
        '
        'uxHelpContentsMenuItem
        '
        Me.uxHelpContentsMenuItem.Name = "uxHelpContentsMenuItem"
        resources.ApplyResources(Me.uxHelpContentsMenuItem, "uxHelpContentsMenuItem")
        '
        'uxHelpSearchMenuItem
        '
        Me.uxHelpSearchMenuItem.Name = "uxHelpSearchMenuItem"
        resources.ApplyResources(Me.uxHelpSearchMenuItem, "uxHelpSearchMenuItem")
        '
        'uxHelpSeparator1
        '
        Me.uxHelpSeparator1.Name = "uxHelpSeparator1"
        resources.ApplyResources(Me.uxHelpSeparator1, "uxHelpSeparator1")
        '
        'uxHelpReleaseNotesMenuItem
        '
        Me.uxHelpReleaseNotesMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuHelpReleaseNotes_0})
        Me.uxHelpReleaseNotesMenuItem.Name = "uxHelpReleaseNotesMenuItem"
        resources.ApplyResources(Me.uxHelpReleaseNotesMenuItem, "uxHelpReleaseNotesMenuItem")
        '
        '_mnuHelpReleaseNotes_0
        '
        Me._mnuHelpReleaseNotes_0.Name = "_mnuHelpReleaseNotes_0"
        resources.ApplyResources(Me._mnuHelpReleaseNotes_0, "_mnuHelpReleaseNotes_0")
        '
        'uxHelpSeparator2
        '
        Me.uxHelpSeparator2.Name = "uxHelpSeparator2"
        resources.ApplyResources(Me.uxHelpSeparator2, "uxHelpSeparator2")
        '
        'uxHelpWarrantyMenuItem
        '
        Me.uxHelpWarrantyMenuItem.Name = "uxHelpWarrantyMenuItem"
        resources.ApplyResources(Me.uxHelpWarrantyMenuItem, "uxHelpWarrantyMenuItem")
        '
        'uxHelpSalesSupportMenuItem
        '
        Me.uxHelpSalesSupportMenuItem.Name = "uxHelpSalesSupportMenuItem"
        resources.ApplyResources(Me.uxHelpSalesSupportMenuItem, "uxHelpSalesSupportMenuItem")
        '
        'uxHelpSeparator3
        '
        Me.uxHelpSeparator3.Name = "uxHelpSeparator3"
        resources.ApplyResources(Me.uxHelpSeparator3, "uxHelpSeparator3")
        '
        'uxHelpEgressCalculatorMenuItem
        '
        Me.uxHelpEgressCalculatorMenuItem.Name = "uxHelpEgressCalculatorMenuItem"
        resources.ApplyResources(Me.uxHelpEgressCalculatorMenuItem, "uxHelpEgressCalculatorMenuItem")
        '
        'uxHelpSeparator4
        '
        Me.uxHelpSeparator4.Name = "uxHelpSeparator4"
        resources.ApplyResources(Me.uxHelpSeparator4, "uxHelpSeparator4")
        '
        'uxHelpAboutMenuItem
        '
        Me.uxHelpAboutMenuItem.Name = "uxHelpAboutMenuItem"
        resources.ApplyResources(Me.uxHelpAboutMenuItem, "uxHelpAboutMenuItem")
        '
        'uxPricingPanel
        '
        resources.ApplyResources(Me.uxPricingPanel, "uxPricingPanel")
        Me.uxPricingPanel.Controls.Add(Me.uxPriceButton)
        Me.uxPricingPanel.Controls.Add(Me.uxQuantityTextBox)
        Me.uxPricingPanel.Controls.Add(Me.uxQuantityLabel)
        Me.uxPricingPanel.Controls.Add(Me.uxBaseNetPriceTextBox)
        Me.uxPricingPanel.Controls.Add(Me.uxQtyListPriceTextBox)
        Me.uxPricingPanel.Controls.Add(Me.uxBaseListPriceTextBox)
        Me.uxPricingPanel.Controls.Add(Me.uxQtyNetPriceTextBox)
        Me.uxPricingPanel.Controls.Add(Me.uxPricingLabel)
        Me.uxPricingPanel.Controls.Add(Me.uxExtendedLabel)
        Me.uxPricingPanel.Controls.Add(Me.uxUnitLabel)
        Me.uxPricingPanel.Controls.Add(Me.uxListLabel)
        Me.uxPricingPanel.Controls.Add(Me.uxNetLabel)
        Me.uxPricingPanel.Name = "uxPricingPanel"
        '
        'uxContextMenuStrip
        '
        Me.uxContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxContextNewMenuItem, Me.uxContextOpenMenuItem, Me.uxContextCloneMenuItem, Me.uxContextCopyAttributesMenuItem, Me.uxContextSeparator1, Me.uxContextDeleteMenuItem, Me.uxContextSeparator2, Me.uxContextExportDxfMenuItem})
        Me.uxContextMenuStrip.Name = "uxContextMenuStrip"
        Me.uxContextMenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        resources.ApplyResources(Me.uxContextMenuStrip, "uxContextMenuStrip")
        '
        'uxContextNewMenuItem
        '
        Me.uxContextNewMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxContextNewMenuItem.Name = "uxContextNewMenuItem"
        resources.ApplyResources(Me.uxContextNewMenuItem, "uxContextNewMenuItem")
        '
        'uxContextOpenMenuItem
        '
        Me.uxContextOpenMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxContextOpenMenuItem.Name = "uxContextOpenMenuItem"
        resources.ApplyResources(Me.uxContextOpenMenuItem, "uxContextOpenMenuItem")
        '
        'uxContextCloneMenuItem
        '
        Me.uxContextCloneMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxContextCloneMenuItem.Name = "uxContextCloneMenuItem"
        resources.ApplyResources(Me.uxContextCloneMenuItem, "uxContextCloneMenuItem")
        '
        'uxContextCopyAttributesMenuItem
        '
        Me.uxContextCopyAttributesMenuItem.Name = "uxContextCopyAttributesMenuItem"
        resources.ApplyResources(Me.uxContextCopyAttributesMenuItem, "uxContextCopyAttributesMenuItem")
        '
        'uxContextSeparator1
        '
        Me.uxContextSeparator1.Name = "uxContextSeparator1"
        resources.ApplyResources(Me.uxContextSeparator1, "uxContextSeparator1")
        '
        'uxContextDeleteMenuItem
        '
        Me.uxContextDeleteMenuItem.Name = "uxContextDeleteMenuItem"
        resources.ApplyResources(Me.uxContextDeleteMenuItem, "uxContextDeleteMenuItem")
        '
        'uxContextSeparator2
        '
        Me.uxContextSeparator2.Name = "uxContextSeparator2"
        resources.ApplyResources(Me.uxContextSeparator2, "uxContextSeparator2")
        '
        'uxContextExportDxfMenuItem
        '
        Me.uxContextExportDxfMenuItem.Name = "uxContextExportDxfMenuItem"
        resources.ApplyResources(Me.uxContextExportDxfMenuItem, "uxContextExportDxfMenuItem")
        '
        'uxAlertTextBox
        '
        resources.ApplyResources(Me.uxAlertTextBox, "uxAlertTextBox")
        Me.uxAlertTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxAlertTextBox.ForeColor = System.Drawing.Color.Red
        Me.uxAlertTextBox.Name = "uxAlertTextBox"
        Me.uxAlertTextBox.ReadOnly = True
        '
        'uxScrollPanel
        '
        resources.ApplyResources(Me.uxScrollPanel, "uxScrollPanel")
        Me.uxScrollPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxScrollPanel.Controls.Add(Me.uxTableLayoutPanel)
        Me.uxScrollPanel.Name = "uxScrollPanel"
        '
        'uxTableLayoutPanel
        '
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.Controls.Add(Me.uxAttributesPanel, 0, 0)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        '
        'uxAttributesPanel
        '
        resources.ApplyResources(Me.uxAttributesPanel, "uxAttributesPanel")
        Me.uxAttributesPanel.EnabledAttributesOnly = False
        Me.uxAttributesPanel.HeaderText = "Header"
        Me.uxAttributesPanel.InheritanceAttributes = True
        Me.uxAttributesPanel.Name = "uxAttributesPanel"
        Me.uxAttributesPanel.ReadOnly = False
        Me.uxAttributesPanel.ShowHeader = True
        '
        'uxStatusStrip
        '
        resources.ApplyResources(Me.uxStatusStrip, "uxStatusStrip")
        Me.uxStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxCatalogNameToolStripStatusLabel})
        Me.uxStatusStrip.Name = "uxStatusStrip"
        '
        'uxCatalogNameToolStripStatusLabel
        '
        Me.uxCatalogNameToolStripStatusLabel.Name = "uxCatalogNameToolStripStatusLabel"
        resources.ApplyResources(Me.uxCatalogNameToolStripStatusLabel, "uxCatalogNameToolStripStatusLabel")
        '
        'uxDoorCodeLookupButton
        '
        resources.ApplyResources(Me.uxDoorCodeLookupButton, "uxDoorCodeLookupButton")
        Me.uxDoorCodeLookupButton.Name = "uxDoorCodeLookupButton"
        Me.uxDoorCodeLookupButton.UseVisualStyleBackColor = True
        '
        'uxDoorCodeInfoPictureBox
        '
        Me.uxDoorCodeInfoPictureBox.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.uxDoorCodeInfoPictureBox, "uxDoorCodeInfoPictureBox")
        Me.uxDoorCodeInfoPictureBox.Name = "uxDoorCodeInfoPictureBox"
        Me.uxDoorCodeInfoPictureBox.TabStop = False
        '
        'ctlMullBuilder
        '
        resources.ApplyResources(Me.ctlMullBuilder, "ctlMullBuilder")
        Me.ctlMullBuilder.DebugOn = False
        Me.ctlMullBuilder.IsLoading = False
        Me.ctlMullBuilder.Name = "ctlMullBuilder"
        '
        'uxPerformanceDataToolStripButton
        '
        Me.uxPerformanceDataToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.uxPerformanceDataToolStripButton, "uxPerformanceDataToolStripButton")
        Me.uxPerformanceDataToolStripButton.Image = My.Resources.Resources.Report_16x16_24Bit
        Me.uxPerformanceDataToolStripButton.Name = "uxPerformanceDataToolStripButton"
        '
        'FItemMull
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.uxDoorCodeInfoPictureBox)
        Me.Controls.Add(Me.uxDoorCodeLookupButton)
        Me.Controls.Add(Me.uxStatusStrip)
        Me.Controls.Add(Me.uxToolBar)
        Me.Controls.Add(Me.uxScrollPanel)
        Me.Controls.Add(Me.uxBookCodeLookupButton)
        Me.Controls.Add(Me.uxGenericLookupButton)
        Me.Controls.Add(Me.uxAlertTextBox)
        Me.Controls.Add(Me.uxDrawingNumberTextBox)
        Me.Controls.Add(Me.uxSubLinesListView)
        Me.Controls.Add(Me.uxLocationTextBox)
        Me.Controls.Add(Me.uxPricingPanel)
        Me.Controls.Add(Me.ctlMullBuilder)
        Me.Controls.Add(Me.uxLocationComboBox)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxBookCodeComboBox)
        Me.Controls.Add(Me.uxGenericComboBox)
        Me.Controls.Add(Me.uxSubLinesLabel)
        Me.Controls.Add(Me.uxGenericLabel)
        Me.Controls.Add(Me.uxBookCodeLabel)
        Me.Controls.Add(Me.uxDrawingNumberLabel)
        Me.Controls.Add(Me.uxLocationLabel)
        Me.Controls.Add(Me.uxMenuStrip)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Name = "FItemMull"
        Me.Tag = "mulls"
        Me.uxToolBar.ResumeLayout(False)
        Me.uxToolBar.PerformLayout()
        Me.uxMenuStrip.ResumeLayout(False)
        Me.uxMenuStrip.PerformLayout()
        Me.uxPricingPanel.ResumeLayout(False)
        Me.uxPricingPanel.PerformLayout()
        Me.uxContextMenuStrip.ResumeLayout(False)
        Me.uxScrollPanel.ResumeLayout(False)
        Me.uxScrollPanel.PerformLayout()
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        Me.uxStatusStrip.ResumeLayout(False)
        Me.uxStatusStrip.PerformLayout()
        CType(Me.uxDoorCodeInfoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
