Partial Friend Class FItem
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FItem))
        Dim uxGenericLabel As System.Windows.Forms.ToolStripLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxPartNumberLookupButton = New System.Windows.Forms.Button()
        Me.ilsImages = New System.Windows.Forms.ImageList(Me.components)
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxAddButton = New System.Windows.Forms.Button()
        Me.uxServicePartsListView = New System.Windows.Forms.ListView()
        Me.uxPartNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxPartTypesButton = New System.Windows.Forms.Button()
        Me.uxLocationComboBox = New System.Windows.Forms.ComboBox()
        Me.uxPartNumberComboBox = New System.Windows.Forms.ComboBox()
        Me.uxMainToolBar = New System.Windows.Forms.ToolStrip()
        Me.uxCommentsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxDiscountsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxPerformanceDataToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxPrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxCustomBarEditorToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxCalculatorToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxNotesToolStripButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxGenericComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.uxGenericLookupButton = New System.Windows.Forms.ToolStripButton()
        Me.uxBookCodeLabel = New System.Windows.Forms.ToolStripLabel()
        Me.uxBookCodeComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.uxBookCodeLookupButton = New System.Windows.Forms.ToolStripButton()
        Me.uxDrawingPanel = New System.Windows.Forms.Panel()
        Me.uxDrawingZoomButton = New System.Windows.Forms.Button()
        Me.uxDrawingPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxDrawingContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.uxCopyDrawingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuantityTextBox = New System.Windows.Forms.TextBox()
        Me.uxPriceButton = New System.Windows.Forms.Button()
        Me.uxDrawingNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxLocationTextBox = New System.Windows.Forms.TextBox()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxPartNumberLabel = New System.Windows.Forms.Label()
        Me.uxUnitOfMeasureLabel = New System.Windows.Forms.Label()
        Me.uxUoMLabel = New System.Windows.Forms.Label()
        Me.uxItemDescription2Label = New System.Windows.Forms.Label()
        Me.uxDescription2Label = New System.Windows.Forms.Label()
        Me.uxItemDescription1Label = New System.Windows.Forms.Label()
        Me.uxDescription1Label = New System.Windows.Forms.Label()
        Me.uxPricingLabel = New System.Windows.Forms.Label()
        Me.uxExtendedLabel = New System.Windows.Forms.Label()
        Me.uxUnitLabel = New System.Windows.Forms.Label()
        Me.uxListLabel = New System.Windows.Forms.Label()
        Me.uxNetLabel = New System.Windows.Forms.Label()
        Me.uxQuantityLabel = New System.Windows.Forms.Label()
        Me.uxBaseNetPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxQtyListPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxBaseListPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxQtyNetPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxDrawingNumberLabel = New System.Windows.Forms.Label()
        Me.uxLocationLabel = New System.Windows.Forms.Label()
        Me.uxMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.uxItemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemSaveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemSeparator1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.uxItemCopyDrawingMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemExportDxfMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemPrintMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemSeparator2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.uxItemPropertiesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemCloseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewCustomBarEditorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewSeparator1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.uxViewConversionCalculatorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpContentsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSearchMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpReleaseNotesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuHelpReleaseNotes_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpWarrantyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpEgressCalculatorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpCatalogSupportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpAboutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxPricingPanel = New System.Windows.Forms.Panel()
        Me.uxAlertTextBox = New System.Windows.Forms.TextBox()
        Me.uxDoorCodeLookupButton = New System.Windows.Forms.Button()
        Me.uxDoorCodeInfoPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxTopPanel = New System.Windows.Forms.Panel()
        Me.uxStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.uxCatalogNameToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxFilterDescriptionTextBox = New EltaVex.QuickQuote.UserInterface.ExtendedTextBox()
        Me.uxLeftAttributesPanel = New EltaVex.QuickQuote.UserInterface.AttributesPanel()
        Me.uxRightAttributesPanel = New EltaVex.QuickQuote.UserInterface.AttributesPanel()
        Me.uxHelpSeparator4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        uxGenericLabel = New System.Windows.Forms.ToolStripLabel()
        Me.uxMainToolBar.SuspendLayout()
        Me.uxDrawingPanel.SuspendLayout()
        CType(Me.uxDrawingPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uxDrawingContextMenuStrip.SuspendLayout()
        Me.uxMenuStrip.SuspendLayout()
        Me.uxPricingPanel.SuspendLayout()
        CType(Me.uxDoorCodeInfoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uxStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxGenericLabel
        '
        resources.ApplyResources(uxGenericLabel, "uxGenericLabel")
        uxGenericLabel.Name = "uxGenericLabel"
        '
        'uxPartNumberLookupButton
        '
        Me.uxPartNumberLookupButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxPartNumberLookupButton, "uxPartNumberLookupButton")
        Me.uxPartNumberLookupButton.ImageList = Me.ilsImages
        Me.uxPartNumberLookupButton.Name = "uxPartNumberLookupButton"
        Me.ToolTip1.SetToolTip(Me.uxPartNumberLookupButton, resources.GetString("uxPartNumberLookupButton.ToolTip"))
        Me.uxPartNumberLookupButton.UseVisualStyleBackColor = False
        '
        'ilsImages
        '
        Me.ilsImages.ImageStream = CType(resources.GetObject("ilsImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsImages.TransparentColor = System.Drawing.Color.Magenta
        Me.ilsImages.Images.SetKeyName(0, "Ellipsis.bmp")
        Me.ilsImages.Images.SetKeyName(1, "Preview.bmp")
        Me.ilsImages.Images.SetKeyName(2, "NoNotes")
        Me.ilsImages.Images.SetKeyName(3, "Notes")
        '
        'uxOkButton
        '
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Name = "uxOkButton"
        Me.ToolTip1.SetToolTip(Me.uxOkButton, resources.GetString("uxOkButton.ToolTip"))
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxAddButton
        '
        Me.uxAddButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxAddButton, "uxAddButton")
        Me.uxAddButton.Name = "uxAddButton"
        Me.ToolTip1.SetToolTip(Me.uxAddButton, resources.GetString("uxAddButton.ToolTip"))
        Me.uxAddButton.UseVisualStyleBackColor = True
        '
        'uxServicePartsListView
        '
        Me.uxServicePartsListView.FullRowSelect = True
        Me.uxServicePartsListView.HideSelection = False
        resources.ApplyResources(Me.uxServicePartsListView, "uxServicePartsListView")
        Me.uxServicePartsListView.MultiSelect = False
        Me.uxServicePartsListView.Name = "uxServicePartsListView"
        Me.uxServicePartsListView.UseCompatibleStateImageBehavior = False
        Me.uxServicePartsListView.View = System.Windows.Forms.View.Details
        '
        'uxPartNumberTextBox
        '
        Me.uxPartNumberTextBox.AcceptsReturn = True
        Me.uxPartNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxPartNumberTextBox, "uxPartNumberTextBox")
        Me.uxPartNumberTextBox.Name = "uxPartNumberTextBox"
        '
        'uxPartTypesButton
        '
        Me.uxPartTypesButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxPartTypesButton, "uxPartTypesButton")
        Me.uxPartTypesButton.Name = "uxPartTypesButton"
        Me.uxPartTypesButton.UseVisualStyleBackColor = True
        '
        'uxLocationComboBox
        '
        Me.uxLocationComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxLocationComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxLocationComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxLocationComboBox, "uxLocationComboBox")
        Me.uxLocationComboBox.Name = "uxLocationComboBox"
        '
        'uxPartNumberComboBox
        '
        Me.uxPartNumberComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxPartNumberComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxPartNumberComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxPartNumberComboBox, "uxPartNumberComboBox")
        Me.uxPartNumberComboBox.Name = "uxPartNumberComboBox"
        '
        'uxMainToolBar
        '
        resources.ApplyResources(Me.uxMainToolBar, "uxMainToolBar")
        Me.uxMainToolBar.CanOverflow = False
        Me.uxMainToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.uxMainToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxCommentsToolStripButton, Me.uxDiscountsToolStripButton, Me.uxPerformanceDataToolStripButton, Me.uxPrintToolStripButton, Me.uxCustomBarEditorToolStripButton, Me.uxCalculatorToolStripButton, Me.uxNotesToolStripButton, uxGenericLabel, Me.uxGenericComboBox, Me.uxGenericLookupButton, Me.uxBookCodeLabel, Me.uxBookCodeComboBox, Me.uxBookCodeLookupButton})
        Me.uxMainToolBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.uxMainToolBar.Name = "uxMainToolBar"
        Me.uxMainToolBar.TabStop = True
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
        'uxPerformanceDataToolStripButton
        '
        Me.uxPerformanceDataToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.uxPerformanceDataToolStripButton, "uxPerformanceDataToolStripButton")
        Me.uxPerformanceDataToolStripButton.Image = My.Resources.Resources.Report_16x16_24Bit
        Me.uxPerformanceDataToolStripButton.Name = "uxPerformanceDataToolStripButton"
        '
        'uxPrintToolStripButton
        '
        Me.uxPrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxPrintToolStripButton.Image = My.Resources.Resources.Print_16x16_24Bit
        resources.ApplyResources(Me.uxPrintToolStripButton, "uxPrintToolStripButton")
        Me.uxPrintToolStripButton.Name = "uxPrintToolStripButton"
        '
        'uxCustomBarEditorToolStripButton
        '
        Me.uxCustomBarEditorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxCustomBarEditorToolStripButton.Image = My.Resources.Resources.CustomBarEditor_16x16_24Bit
        resources.ApplyResources(Me.uxCustomBarEditorToolStripButton, "uxCustomBarEditorToolStripButton")
        Me.uxCustomBarEditorToolStripButton.Name = "uxCustomBarEditorToolStripButton"
        '
        'uxCalculatorToolStripButton
        '
        Me.uxCalculatorToolStripButton.CheckOnClick = True
        Me.uxCalculatorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxCalculatorToolStripButton.Image = My.Resources.Resources.Calculator_16x16_24Bit
        resources.ApplyResources(Me.uxCalculatorToolStripButton, "uxCalculatorToolStripButton")
        Me.uxCalculatorToolStripButton.Name = "uxCalculatorToolStripButton"
        '
        'uxNotesToolStripButton
        '
        Me.uxNotesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.uxNotesToolStripButton, "uxNotesToolStripButton")
        Me.uxNotesToolStripButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxNotesToolStripButton.MinimumSize = New System.Drawing.Size(0, 0)
        Me.uxNotesToolStripButton.Name = "uxNotesToolStripButton"
        '
        'uxGenericComboBox
        '
        Me.uxGenericComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxGenericComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.uxGenericComboBox, "uxGenericComboBox")
        Me.uxGenericComboBox.Name = "uxGenericComboBox"
        '
        'uxGenericLookupButton
        '
        Me.uxGenericLookupButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxGenericLookupButton.Image = My.Resources.Resources.Magnify_16x16_8Bit
        resources.ApplyResources(Me.uxGenericLookupButton, "uxGenericLookupButton")
        Me.uxGenericLookupButton.Name = "uxGenericLookupButton"
        '
        'uxBookCodeLabel
        '
        resources.ApplyResources(Me.uxBookCodeLabel, "uxBookCodeLabel")
        Me.uxBookCodeLabel.Name = "uxBookCodeLabel"
        '
        'uxBookCodeComboBox
        '
        Me.uxBookCodeComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxBookCodeComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.uxBookCodeComboBox, "uxBookCodeComboBox")
        Me.uxBookCodeComboBox.Name = "uxBookCodeComboBox"
        '
        'uxBookCodeLookupButton
        '
        Me.uxBookCodeLookupButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxBookCodeLookupButton.Image = My.Resources.Resources.Ellipsis_16x16_24Bit
        resources.ApplyResources(Me.uxBookCodeLookupButton, "uxBookCodeLookupButton")
        Me.uxBookCodeLookupButton.Name = "uxBookCodeLookupButton"
        '
        'uxDrawingPanel
        '
        Me.uxDrawingPanel.BackColor = System.Drawing.Color.White
        Me.uxDrawingPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxDrawingPanel.Controls.Add(Me.uxDrawingZoomButton)
        Me.uxDrawingPanel.Controls.Add(Me.uxDrawingPictureBox)
        Me.uxDrawingPanel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxDrawingPanel, "uxDrawingPanel")
        Me.uxDrawingPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDrawingPanel.Name = "uxDrawingPanel"
        '
        'uxDrawingZoomButton
        '
        resources.ApplyResources(Me.uxDrawingZoomButton, "uxDrawingZoomButton")
        Me.uxDrawingZoomButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxDrawingZoomButton.ImageList = Me.ilsImages
        Me.uxDrawingZoomButton.Name = "uxDrawingZoomButton"
        Me.uxDrawingZoomButton.UseVisualStyleBackColor = False
        '
        'uxDrawingPictureBox
        '
        Me.uxDrawingPictureBox.BackColor = System.Drawing.Color.White
        Me.uxDrawingPictureBox.CausesValidation = False
        Me.uxDrawingPictureBox.ContextMenuStrip = Me.uxDrawingContextMenuStrip
        Me.uxDrawingPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxDrawingPictureBox, "uxDrawingPictureBox")
        Me.uxDrawingPictureBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxDrawingPictureBox.Name = "uxDrawingPictureBox"
        Me.uxDrawingPictureBox.TabStop = False
        '
        'uxDrawingContextMenuStrip
        '
        Me.uxDrawingContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxCopyDrawingToolStripMenuItem})
        Me.uxDrawingContextMenuStrip.Name = "uxDrawingContextMenuStrip"
        resources.ApplyResources(Me.uxDrawingContextMenuStrip, "uxDrawingContextMenuStrip")
        '
        'uxCopyDrawingToolStripMenuItem
        '
        Me.uxCopyDrawingToolStripMenuItem.Name = "uxCopyDrawingToolStripMenuItem"
        resources.ApplyResources(Me.uxCopyDrawingToolStripMenuItem, "uxCopyDrawingToolStripMenuItem")
        '
        'uxQuantityTextBox
        '
        Me.uxQuantityTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxQuantityTextBox, "uxQuantityTextBox")
        Me.uxQuantityTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxQuantityTextBox.Name = "uxQuantityTextBox"
        '
        'uxPriceButton
        '
        resources.ApplyResources(Me.uxPriceButton, "uxPriceButton")
        Me.uxPriceButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPriceButton.Name = "uxPriceButton"
        Me.uxPriceButton.UseVisualStyleBackColor = True
        '
        'uxDrawingNumberTextBox
        '
        Me.uxDrawingNumberTextBox.AcceptsReturn = True
        Me.uxDrawingNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxDrawingNumberTextBox, "uxDrawingNumberTextBox")
        Me.uxDrawingNumberTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxDrawingNumberTextBox.Name = "uxDrawingNumberTextBox"
        '
        'uxLocationTextBox
        '
        Me.uxLocationTextBox.AcceptsReturn = True
        Me.uxLocationTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxLocationTextBox, "uxLocationTextBox")
        Me.uxLocationTextBox.Name = "uxLocationTextBox"
        '
        'uxCancelButton
        '
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxPartNumberLabel
        '
        Me.uxPartNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxPartNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxPartNumberLabel, "uxPartNumberLabel")
        Me.uxPartNumberLabel.Name = "uxPartNumberLabel"
        '
        'uxUnitOfMeasureLabel
        '
        Me.uxUnitOfMeasureLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxUnitOfMeasureLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxUnitOfMeasureLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxUnitOfMeasureLabel, "uxUnitOfMeasureLabel")
        Me.uxUnitOfMeasureLabel.Name = "uxUnitOfMeasureLabel"
        '
        'uxUoMLabel
        '
        Me.uxUoMLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxUoMLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxUoMLabel, "uxUoMLabel")
        Me.uxUoMLabel.Name = "uxUoMLabel"
        '
        'uxItemDescription2Label
        '
        Me.uxItemDescription2Label.BackColor = System.Drawing.Color.Transparent
        Me.uxItemDescription2Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxItemDescription2Label.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxItemDescription2Label, "uxItemDescription2Label")
        Me.uxItemDescription2Label.Name = "uxItemDescription2Label"
        '
        'uxDescription2Label
        '
        Me.uxDescription2Label.BackColor = System.Drawing.Color.Transparent
        Me.uxDescription2Label.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxDescription2Label, "uxDescription2Label")
        Me.uxDescription2Label.Name = "uxDescription2Label"
        '
        'uxItemDescription1Label
        '
        Me.uxItemDescription1Label.BackColor = System.Drawing.Color.Transparent
        Me.uxItemDescription1Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxItemDescription1Label.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxItemDescription1Label, "uxItemDescription1Label")
        Me.uxItemDescription1Label.Name = "uxItemDescription1Label"
        '
        'uxDescription1Label
        '
        Me.uxDescription1Label.BackColor = System.Drawing.Color.Transparent
        Me.uxDescription1Label.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxDescription1Label, "uxDescription1Label")
        Me.uxDescription1Label.Name = "uxDescription1Label"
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
        resources.ApplyResources(Me.uxExtendedLabel, "uxExtendedLabel")
        Me.uxExtendedLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxExtendedLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxExtendedLabel.Name = "uxExtendedLabel"
        '
        'uxUnitLabel
        '
        resources.ApplyResources(Me.uxUnitLabel, "uxUnitLabel")
        Me.uxUnitLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxUnitLabel.Cursor = System.Windows.Forms.Cursors.Default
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
        'uxQuantityLabel
        '
        resources.ApplyResources(Me.uxQuantityLabel, "uxQuantityLabel")
        Me.uxQuantityLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuantityLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuantityLabel.Name = "uxQuantityLabel"
        '
        'uxBaseNetPriceTextBox
        '
        resources.ApplyResources(Me.uxBaseNetPriceTextBox, "uxBaseNetPriceTextBox")
        Me.uxBaseNetPriceTextBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxBaseNetPriceTextBox.Name = "uxBaseNetPriceTextBox"
        Me.uxBaseNetPriceTextBox.ReadOnly = True
        Me.uxBaseNetPriceTextBox.TabStop = False
        '
        'uxQtyListPriceTextBox
        '
        resources.ApplyResources(Me.uxQtyListPriceTextBox, "uxQtyListPriceTextBox")
        Me.uxQtyListPriceTextBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQtyListPriceTextBox.Name = "uxQtyListPriceTextBox"
        Me.uxQtyListPriceTextBox.ReadOnly = True
        Me.uxQtyListPriceTextBox.TabStop = False
        '
        'uxBaseListPriceTextBox
        '
        resources.ApplyResources(Me.uxBaseListPriceTextBox, "uxBaseListPriceTextBox")
        Me.uxBaseListPriceTextBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxBaseListPriceTextBox.Name = "uxBaseListPriceTextBox"
        Me.uxBaseListPriceTextBox.ReadOnly = True
        Me.uxBaseListPriceTextBox.TabStop = False
        '
        'uxQtyNetPriceTextBox
        '
        resources.ApplyResources(Me.uxQtyNetPriceTextBox, "uxQtyNetPriceTextBox")
        Me.uxQtyNetPriceTextBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQtyNetPriceTextBox.Name = "uxQtyNetPriceTextBox"
        Me.uxQtyNetPriceTextBox.ReadOnly = True
        Me.uxQtyNetPriceTextBox.TabStop = False
        '
        'uxDrawingNumberLabel
        '
        resources.ApplyResources(Me.uxDrawingNumberLabel, "uxDrawingNumberLabel")
        Me.uxDrawingNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxDrawingNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDrawingNumberLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxDrawingNumberLabel.Name = "uxDrawingNumberLabel"
        '
        'uxLocationLabel
        '
        resources.ApplyResources(Me.uxLocationLabel, "uxLocationLabel")
        Me.uxLocationLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxLocationLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLocationLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxLocationLabel.Name = "uxLocationLabel"
        '
        'uxMenuStrip
        '
        Me.uxMenuStrip.GripMargin = New System.Windows.Forms.Padding(0)
        Me.uxMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxItemMenuItem, Me.uxViewMenuItem, Me.uxHelpMenuItem})
        resources.ApplyResources(Me.uxMenuStrip, "uxMenuStrip")
        Me.uxMenuStrip.Name = "uxMenuStrip"
        '
        'uxItemMenuItem
        '
        Me.uxItemMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxItemSaveMenuItem, Me.uxItemSeparator1MenuItem, Me.uxItemCopyDrawingMenuItem, Me.uxItemExportDxfMenuItem, Me.uxItemPrintMenuItem, Me.uxItemSeparator2MenuItem, Me.uxItemPropertiesMenuItem, Me.uxItemCloseMenuItem})
        Me.uxItemMenuItem.Name = "uxItemMenuItem"
        resources.ApplyResources(Me.uxItemMenuItem, "uxItemMenuItem")
        '
        'uxItemSaveMenuItem
        '
        Me.uxItemSaveMenuItem.Name = "uxItemSaveMenuItem"
        resources.ApplyResources(Me.uxItemSaveMenuItem, "uxItemSaveMenuItem")
        '
        'uxItemSeparator1MenuItem
        '
        Me.uxItemSeparator1MenuItem.Name = "uxItemSeparator1MenuItem"
        resources.ApplyResources(Me.uxItemSeparator1MenuItem, "uxItemSeparator1MenuItem")
        '
        'uxItemCopyDrawingMenuItem
        '
        Me.uxItemCopyDrawingMenuItem.Name = "uxItemCopyDrawingMenuItem"
        resources.ApplyResources(Me.uxItemCopyDrawingMenuItem, "uxItemCopyDrawingMenuItem")
        '
        'uxItemExportDxfMenuItem
        '
        Me.uxItemExportDxfMenuItem.Name = "uxItemExportDxfMenuItem"
        resources.ApplyResources(Me.uxItemExportDxfMenuItem, "uxItemExportDxfMenuItem")
        '
        'uxItemPrintMenuItem
        '
        Me.uxItemPrintMenuItem.Name = "uxItemPrintMenuItem"
        resources.ApplyResources(Me.uxItemPrintMenuItem, "uxItemPrintMenuItem")
        '
        'uxItemSeparator2MenuItem
        '
        Me.uxItemSeparator2MenuItem.Name = "uxItemSeparator2MenuItem"
        resources.ApplyResources(Me.uxItemSeparator2MenuItem, "uxItemSeparator2MenuItem")
        '
        'uxItemPropertiesMenuItem
        '
        Me.uxItemPropertiesMenuItem.Name = "uxItemPropertiesMenuItem"
        resources.ApplyResources(Me.uxItemPropertiesMenuItem, "uxItemPropertiesMenuItem")
        '
        'uxItemCloseMenuItem
        '
        Me.uxItemCloseMenuItem.Name = "uxItemCloseMenuItem"
        resources.ApplyResources(Me.uxItemCloseMenuItem, "uxItemCloseMenuItem")
        '
        'uxViewMenuItem
        '
        Me.uxViewMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxViewCustomBarEditorMenuItem, Me.uxViewSeparator1MenuItem, Me.uxViewConversionCalculatorMenuItem})
        Me.uxViewMenuItem.Name = "uxViewMenuItem"
        resources.ApplyResources(Me.uxViewMenuItem, "uxViewMenuItem")
        '
        'uxViewCustomBarEditorMenuItem
        '
        Me.uxViewCustomBarEditorMenuItem.Name = "uxViewCustomBarEditorMenuItem"
        resources.ApplyResources(Me.uxViewCustomBarEditorMenuItem, "uxViewCustomBarEditorMenuItem")
        '
        'uxViewSeparator1MenuItem
        '
        Me.uxViewSeparator1MenuItem.Name = "uxViewSeparator1MenuItem"
        resources.ApplyResources(Me.uxViewSeparator1MenuItem, "uxViewSeparator1MenuItem")
        '
        'uxViewConversionCalculatorMenuItem
        '
        Me.uxViewConversionCalculatorMenuItem.CheckOnClick = True
        Me.uxViewConversionCalculatorMenuItem.Name = "uxViewConversionCalculatorMenuItem"
        resources.ApplyResources(Me.uxViewConversionCalculatorMenuItem, "uxViewConversionCalculatorMenuItem")
        '
        'uxHelpMenuItem
        '
        Me.uxHelpMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxHelpContentsMenuItem, Me.uxHelpSearchMenuItem, Me.uxHelpSeparator1MenuItem, Me.uxHelpReleaseNotesMenuItem, Me.uxHelpSeparator2MenuItem, Me.uxHelpWarrantyMenuItem, Me.uxHelpCatalogSupportMenuItem, Me.uxHelpSeparator3MenuItem, Me.uxHelpEgressCalculatorMenuItem, Me.uxHelpSeparator4MenuItem, Me.uxHelpAboutMenuItem})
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
        'uxHelpSeparator1MenuItem
        '
        Me.uxHelpSeparator1MenuItem.Name = "uxHelpSeparator1MenuItem"
        resources.ApplyResources(Me.uxHelpSeparator1MenuItem, "uxHelpSeparator1MenuItem")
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
        'uxHelpSeparator2MenuItem
        '
        Me.uxHelpSeparator2MenuItem.Name = "uxHelpSeparator2MenuItem"
        resources.ApplyResources(Me.uxHelpSeparator2MenuItem, "uxHelpSeparator2MenuItem")
        '
        'uxHelpWarrantyMenuItem
        '
        Me.uxHelpWarrantyMenuItem.Name = "uxHelpWarrantyMenuItem"
        resources.ApplyResources(Me.uxHelpWarrantyMenuItem, "uxHelpWarrantyMenuItem")
        '
        'uxHelpEgressCalculatorMenuItem
        '
        Me.uxHelpEgressCalculatorMenuItem.Name = "uxHelpEgressCalculatorMenuItem"
        resources.ApplyResources(Me.uxHelpEgressCalculatorMenuItem, "uxHelpEgressCalculatorMenuItem")
        '
        'uxHelpCatalogSupportMenuItem
        '
        Me.uxHelpCatalogSupportMenuItem.Name = "uxHelpCatalogSupportMenuItem"
        resources.ApplyResources(Me.uxHelpCatalogSupportMenuItem, "uxHelpCatalogSupportMenuItem")
        '
        'uxHelpSeparator3MenuItem
        '
        Me.uxHelpSeparator3MenuItem.Name = "uxHelpSeparator3MenuItem"
        resources.ApplyResources(Me.uxHelpSeparator3MenuItem, "uxHelpSeparator3MenuItem")
        '
        'uxHelpAboutMenuItem
        '
        Me.uxHelpAboutMenuItem.Name = "uxHelpAboutMenuItem"
        resources.ApplyResources(Me.uxHelpAboutMenuItem, "uxHelpAboutMenuItem")
        '
        'uxPricingPanel
        '
        Me.uxPricingPanel.Controls.Add(Me.uxBaseListPriceTextBox)
        Me.uxPricingPanel.Controls.Add(Me.uxBaseNetPriceTextBox)
        Me.uxPricingPanel.Controls.Add(Me.uxQtyListPriceTextBox)
        Me.uxPricingPanel.Controls.Add(Me.uxQtyNetPriceTextBox)
        Me.uxPricingPanel.Controls.Add(Me.uxQuantityTextBox)
        Me.uxPricingPanel.Controls.Add(Me.uxPriceButton)
        Me.uxPricingPanel.Controls.Add(Me.uxPricingLabel)
        Me.uxPricingPanel.Controls.Add(Me.uxExtendedLabel)
        Me.uxPricingPanel.Controls.Add(Me.uxUnitLabel)
        Me.uxPricingPanel.Controls.Add(Me.uxListLabel)
        Me.uxPricingPanel.Controls.Add(Me.uxQuantityLabel)
        Me.uxPricingPanel.Controls.Add(Me.uxNetLabel)
        resources.ApplyResources(Me.uxPricingPanel, "uxPricingPanel")
        Me.uxPricingPanel.Name = "uxPricingPanel"
        '
        'uxAlertTextBox
        '
        resources.ApplyResources(Me.uxAlertTextBox, "uxAlertTextBox")
        Me.uxAlertTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxAlertTextBox.ForeColor = System.Drawing.Color.Red
        Me.uxAlertTextBox.Name = "uxAlertTextBox"
        Me.uxAlertTextBox.ReadOnly = True
        '
        'uxDoorCodeLookupButton
        '
        resources.ApplyResources(Me.uxDoorCodeLookupButton, "uxDoorCodeLookupButton")
        Me.uxDoorCodeLookupButton.ImageList = Me.ilsImages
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
        'uxTopPanel
        '
        Me.uxTopPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxTopPanel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxTopPanel, "uxTopPanel")
        Me.uxTopPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTopPanel.Name = "uxTopPanel"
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
        'uxFilterDescriptionTextBox
        '
        Me.uxFilterDescriptionTextBox.AcceptsReturn = True
        Me.uxFilterDescriptionTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxFilterDescriptionTextBox, "uxFilterDescriptionTextBox")
        Me.uxFilterDescriptionTextBox.Name = "uxFilterDescriptionTextBox"
        Me.uxFilterDescriptionTextBox.WatermarkFont = Nothing
        Me.uxFilterDescriptionTextBox.WatermarkForeColor = System.Drawing.SystemColors.GrayText
        Me.uxFilterDescriptionTextBox.WatermarkText = Nothing
        '
        'uxLeftAttributesPanel
        '
        resources.ApplyResources(Me.uxLeftAttributesPanel, "uxLeftAttributesPanel")
        Me.uxLeftAttributesPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxLeftAttributesPanel.EnabledAttributesOnly = False
        Me.uxLeftAttributesPanel.HeaderText = "Header"
        Me.uxLeftAttributesPanel.InheritanceAttributes = True
        Me.uxLeftAttributesPanel.Name = "uxLeftAttributesPanel"
        Me.uxLeftAttributesPanel.ReadOnly = False
        Me.uxLeftAttributesPanel.ShowHeader = False
        '
        'uxRightAttributesPanel
        '
        resources.ApplyResources(Me.uxRightAttributesPanel, "uxRightAttributesPanel")
        Me.uxRightAttributesPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxRightAttributesPanel.EnabledAttributesOnly = False
        Me.uxRightAttributesPanel.HeaderText = "Header"
        Me.uxRightAttributesPanel.InheritanceAttributes = True
        Me.uxRightAttributesPanel.Name = "uxRightAttributesPanel"
        Me.uxRightAttributesPanel.ReadOnly = False
        Me.uxRightAttributesPanel.ShowHeader = False
        '
        'uxHelpSeparator4MenuItem
        '
        Me.uxHelpSeparator4MenuItem.Name = "uxHelpSeparator4MenuItem"
        resources.ApplyResources(Me.uxHelpSeparator4MenuItem, "uxHelpSeparator4MenuItem")
        '
        'FItem
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.uxAddButton)
        Me.Controls.Add(Me.uxStatusStrip)
        Me.Controls.Add(Me.uxTopPanel)
        Me.Controls.Add(Me.uxMainToolBar)
        Me.Controls.Add(Me.uxDoorCodeInfoPictureBox)
        Me.Controls.Add(Me.uxDoorCodeLookupButton)
        Me.Controls.Add(Me.uxPartNumberTextBox)
        Me.Controls.Add(Me.uxServicePartsListView)
        Me.Controls.Add(Me.uxAlertTextBox)
        Me.Controls.Add(Me.uxPartTypesButton)
        Me.Controls.Add(Me.uxLeftAttributesPanel)
        Me.Controls.Add(Me.uxPartNumberComboBox)
        Me.Controls.Add(Me.uxPricingPanel)
        Me.Controls.Add(Me.uxLocationComboBox)
        Me.Controls.Add(Me.uxPartNumberLookupButton)
        Me.Controls.Add(Me.uxDrawingPanel)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxLocationTextBox)
        Me.Controls.Add(Me.uxDrawingNumberTextBox)
        Me.Controls.Add(Me.uxRightAttributesPanel)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxFilterDescriptionTextBox)
        Me.Controls.Add(Me.uxUnitOfMeasureLabel)
        Me.Controls.Add(Me.uxItemDescription2Label)
        Me.Controls.Add(Me.uxPartNumberLabel)
        Me.Controls.Add(Me.uxUoMLabel)
        Me.Controls.Add(Me.uxItemDescription1Label)
        Me.Controls.Add(Me.uxDescription2Label)
        Me.Controls.Add(Me.uxDescription1Label)
        Me.Controls.Add(Me.uxDrawingNumberLabel)
        Me.Controls.Add(Me.uxMenuStrip)
        Me.Controls.Add(Me.uxLocationLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.Name = "FItem"
        Me.uxMainToolBar.ResumeLayout(False)
        Me.uxMainToolBar.PerformLayout()
        Me.uxDrawingPanel.ResumeLayout(False)
        CType(Me.uxDrawingPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uxDrawingContextMenuStrip.ResumeLayout(False)
        Me.uxMenuStrip.ResumeLayout(False)
        Me.uxMenuStrip.PerformLayout()
        Me.uxPricingPanel.ResumeLayout(False)
        Me.uxPricingPanel.PerformLayout()
        CType(Me.uxDoorCodeInfoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uxStatusStrip.ResumeLayout(False)
        Me.uxStatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
