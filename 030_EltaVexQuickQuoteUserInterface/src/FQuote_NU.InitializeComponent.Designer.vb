Partial Class FQuote_NU
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FQuote_NU))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxPoNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxSoldToCustomerLookupButton = New System.Windows.Forms.Button()
        Me.uxSoldToPhoneTextBox = New System.Windows.Forms.TextBox()
        Me.uxProjectTextBox = New System.Windows.Forms.TextBox()
        Me.uxSoldToContactTextBox = New System.Windows.Forms.TextBox()
        Me.uxSoldToCustomerNameComboBox = New System.Windows.Forms.ComboBox()
        Me.uxInstallationMaterialsButton = New System.Windows.Forms.Button()
        Me.uxReferenceTextBox = New System.Windows.Forms.TextBox()
        Me.uxLineItemsListView = New System.Windows.Forms.ListView()
        Me.uxLineItemsListViewLineColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxLineItemsListViewTypeColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxLineItemsListViewBookCodeColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxLineItemsListViewProductColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxLineItemsListViewLocationColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxLineItemsListViewDrawingColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxLineItemsListViewUnitPriceColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxLineItemsListViewQuantityColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxLineItemsListViewExtendedPriceColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxLineItemsListViewSerialNumberColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.uxContextNewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextOpenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextCloneMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxContextCopyLineItemsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextPasteLineItemsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxContextDeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxContextMoveLineItemDownMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextMoveLineItemUpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxContextExportDxfMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextPrintMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxContextPropertiesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxLineItemsListViewProductFullDescriptionColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxLineItemsListViewUnitGrossColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxLineItemsListViewDiscountColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxQuoteInfoGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxConstructionTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.uxConstructionTypeLabel = New System.Windows.Forms.Label()
        Me.uxReferenceLabel = New System.Windows.Forms.Label()
        Me.uxPriceVersionButton = New System.Windows.Forms.Button()
        Me.uxSalesmanComboBox = New System.Windows.Forms.ComboBox()
        Me.uxItemTemplateComboBox = New System.Windows.Forms.ComboBox()
        Me.uxPoNumberLabel = New System.Windows.Forms.Label()
        Me.uxSalesmanLabel = New System.Windows.Forms.Label()
        Me.uxItemTemplateLabel = New System.Windows.Forms.Label()
        Me.uxSoldToPhoneLabel = New System.Windows.Forms.Label()
        Me.uxProjectLabel = New System.Windows.Forms.Label()
        Me.uxSoldToCustomerNameLabel = New System.Windows.Forms.Label()
        Me.uxSoldToContactLabel = New System.Windows.Forms.Label()
        Me.uxCatalogNameLabel = New System.Windows.Forms.Label()
        Me.uxMenu = New System.Windows.Forms.MenuStrip()
        Me.uxQuoteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuoteExportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuoteImportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuoteSendMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuoteSendPdfMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuoteSendEtxMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuoteSendPdfEtxMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuoteRetrieveCustomPricingMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuoteRepriceMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuoteSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxQuotePreviewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuotePrintMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxQuoteSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxQuoteCloseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemNewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemOpenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemCloneMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxItemCopyLineItemsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemPasteLineItemsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxItemDeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxItemMoveDownMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemMoveUpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxItemExportDxfMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemPrintMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxItemSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxItemPropertiesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxCatalogsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewOrderStatusMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewOperationLogMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxViewHeaderMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewServiceOrderHeaderMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewDiscountsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxViewProductPicturesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewProductPicturesLargeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewProductPicturesSmallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewProductPicturesNoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewColumnChooserMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsOptionsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsItemTemplatesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsRetailDiscountCalculatorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsCheckErrorsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolsSummaryCostReportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsSummaryCheckingReportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolsChangeAllMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpContentsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSearchMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpReleaseNotesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxTechSupportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpTechSupportSendEmailMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpWarrantyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpCatalogSupportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpEgressCalculatorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpAboutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxPanel = New System.Windows.Forms.Panel()
        Me.uxHeaderTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxPriceVersionLabel = New System.Windows.Forms.Label()
        Me.uxListTotalTextBox = New System.Windows.Forms.TextBox()
        Me.uxListTotalLabel = New System.Windows.Forms.Label()
        Me.uxNetTotalTextBox = New System.Windows.Forms.TextBox()
        Me.uxNetTotalLabel = New System.Windows.Forms.Label()
        Me.uxDepositAmountTextBox = New System.Windows.Forms.TextBox()
        Me.uxDepositAmountLabel = New System.Windows.Forms.Label()
        Me.uxToolBar = New System.Windows.Forms.ToolStrip()
        Me.ilsIcons24x24 = New System.Windows.Forms.ImageList(Me.components)
        Me.uxToolBarSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolBarSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolBarSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolBarSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxProductGroupsToolBar = New System.Windows.Forms.ToolStrip()
        Me.ilsProductGroupGraphics = New System.Windows.Forms.ImageList(Me.components)
        Me.tmrSoldToNameValidation = New System.Windows.Forms.Timer(Me.components)
        Me.ilsEmpty = New System.Windows.Forms.ImageList(Me.components)
        Me.ilsIcons24x24Disabled = New System.Windows.Forms.ImageList(Me.components)
        Me.ilsIcons24x24Hot = New System.Windows.Forms.ImageList(Me.components)
        Me.ilsCatalogIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ilsInstallationMaterials = New System.Windows.Forms.ImageList(Me.components)
        Me.uxWeightedAverageGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxUFactorLabel = New System.Windows.Forms.Label()
        Me.uxSHGCWeightedAverageTextBox = New System.Windows.Forms.TextBox()
        Me.uxSHGCLabel = New System.Windows.Forms.Label()
        Me.uxUFactorAverageWeightTextBox = New System.Windows.Forms.TextBox()
        Me.uxToolBarCatalogsButton = New EltaVex.QuickQuote.UserInterface.ToolStripDropDownButtonEx()
        Me.uxToolBarOpenButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarCloneButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarDeleteButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarPrintButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarPreviewButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarChangeAllButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarHeaderButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarHeaderServiceOrderButton = New EltaVex.QuickQuote.UserInterface.ToolStripSplitButtonEx()
        Me.uxToolBarHeaderQuoteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolBarHeaderServiceOrderMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolBarCommentsButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarDiscountsButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarAdditionalChargesButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarNotesButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarImportButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarExportButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarStatusButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarSendButton = New EltaVex.QuickQuote.UserInterface.ToolStripDropDownButtonEx()
        Me.uxToolBarSendPdfMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolBarSendEtxMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolBarSendPdfEtxMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolBarHelpButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxContextMenuStrip.SuspendLayout()
        Me.uxQuoteInfoGroupBox.SuspendLayout()
        Me.uxMenu.SuspendLayout()
        Me.uxPanel.SuspendLayout()
        Me.uxHeaderTableLayoutPanel.SuspendLayout()
        Me.uxToolBar.SuspendLayout()
        Me.uxWeightedAverageGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxPoNumberTextBox
        '
        Me.uxPoNumberTextBox.AcceptsReturn = True
        Me.uxPoNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxPoNumberTextBox, "uxPoNumberTextBox")
        Me.uxPoNumberTextBox.Name = "uxPoNumberTextBox"
        Me.ToolTip1.SetToolTip(Me.uxPoNumberTextBox, resources.GetString("uxPoNumberTextBox.ToolTip"))
        '
        'uxSoldToCustomerLookupButton
        '
        Me.uxSoldToCustomerLookupButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToCustomerLookupButton, "uxSoldToCustomerLookupButton")
        Me.uxSoldToCustomerLookupButton.Name = "uxSoldToCustomerLookupButton"
        Me.ToolTip1.SetToolTip(Me.uxSoldToCustomerLookupButton, resources.GetString("uxSoldToCustomerLookupButton.ToolTip"))
        Me.uxSoldToCustomerLookupButton.UseVisualStyleBackColor = True
        '
        'uxSoldToPhoneTextBox
        '
        Me.uxSoldToPhoneTextBox.AcceptsReturn = True
        Me.uxSoldToPhoneTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxSoldToPhoneTextBox, "uxSoldToPhoneTextBox")
        Me.uxSoldToPhoneTextBox.Name = "uxSoldToPhoneTextBox"
        Me.ToolTip1.SetToolTip(Me.uxSoldToPhoneTextBox, resources.GetString("uxSoldToPhoneTextBox.ToolTip"))
        '
        'uxProjectTextBox
        '
        Me.uxProjectTextBox.AcceptsReturn = True
        Me.uxProjectTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxProjectTextBox, "uxProjectTextBox")
        Me.uxProjectTextBox.Name = "uxProjectTextBox"
        Me.ToolTip1.SetToolTip(Me.uxProjectTextBox, resources.GetString("uxProjectTextBox.ToolTip"))
        '
        'uxSoldToContactTextBox
        '
        Me.uxSoldToContactTextBox.AcceptsReturn = True
        Me.uxSoldToContactTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxSoldToContactTextBox, "uxSoldToContactTextBox")
        Me.uxSoldToContactTextBox.Name = "uxSoldToContactTextBox"
        Me.ToolTip1.SetToolTip(Me.uxSoldToContactTextBox, resources.GetString("uxSoldToContactTextBox.ToolTip"))
        '
        'uxSoldToCustomerNameComboBox
        '
        Me.uxSoldToCustomerNameComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.uxSoldToCustomerNameComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxSoldToCustomerNameComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSoldToCustomerNameComboBox, "uxSoldToCustomerNameComboBox")
        Me.uxSoldToCustomerNameComboBox.Name = "uxSoldToCustomerNameComboBox"
        Me.uxSoldToCustomerNameComboBox.Sorted = True
        Me.ToolTip1.SetToolTip(Me.uxSoldToCustomerNameComboBox, resources.GetString("uxSoldToCustomerNameComboBox.ToolTip"))
        '
        'uxInstallationMaterialsButton
        '
        Me.uxInstallationMaterialsButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxInstallationMaterialsButton.FlatAppearance.BorderColor = System.Drawing.Color.Lime
        Me.uxInstallationMaterialsButton.FlatAppearance.BorderSize = 3
        resources.ApplyResources(Me.uxInstallationMaterialsButton, "uxInstallationMaterialsButton")
        Me.uxInstallationMaterialsButton.Name = "uxInstallationMaterialsButton"
        Me.ToolTip1.SetToolTip(Me.uxInstallationMaterialsButton, resources.GetString("uxInstallationMaterialsButton.ToolTip"))
        Me.uxInstallationMaterialsButton.UseVisualStyleBackColor = True
        '
        'uxReferenceTextBox
        '
        Me.uxReferenceTextBox.AcceptsReturn = True
        Me.uxReferenceTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxReferenceTextBox, "uxReferenceTextBox")
        Me.uxReferenceTextBox.Name = "uxReferenceTextBox"
        Me.ToolTip1.SetToolTip(Me.uxReferenceTextBox, resources.GetString("uxReferenceTextBox.ToolTip"))
        '
        'uxLineItemsListView
        '
        Me.uxLineItemsListView.AllowDrop = True
        resources.ApplyResources(Me.uxLineItemsListView, "uxLineItemsListView")
        Me.uxLineItemsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.uxLineItemsListViewLineColumnHeader, Me.uxLineItemsListViewTypeColumnHeader, Me.uxLineItemsListViewBookCodeColumnHeader, Me.uxLineItemsListViewProductColumnHeader, Me.uxLineItemsListViewLocationColumnHeader, Me.uxLineItemsListViewDrawingColumnHeader, Me.uxLineItemsListViewUnitPriceColumnHeader, Me.uxLineItemsListViewQuantityColumnHeader, Me.uxLineItemsListViewExtendedPriceColumnHeader, Me.uxLineItemsListViewSerialNumberColumnHeader})
        Me.uxLineItemsListView.ContextMenuStrip = Me.uxContextMenuStrip
        Me.uxLineItemsListView.FullRowSelect = True
        Me.uxLineItemsListView.HideSelection = False
        Me.uxLineItemsListView.Name = "uxLineItemsListView"
        Me.uxLineItemsListView.UseCompatibleStateImageBehavior = False
        Me.uxLineItemsListView.View = System.Windows.Forms.View.Details
        '
        'uxLineItemsListViewLineColumnHeader
        '
        resources.ApplyResources(Me.uxLineItemsListViewLineColumnHeader, "uxLineItemsListViewLineColumnHeader")
        '
        'uxLineItemsListViewTypeColumnHeader
        '
        resources.ApplyResources(Me.uxLineItemsListViewTypeColumnHeader, "uxLineItemsListViewTypeColumnHeader")
        '
        'uxLineItemsListViewBookCodeColumnHeader
        '
        resources.ApplyResources(Me.uxLineItemsListViewBookCodeColumnHeader, "uxLineItemsListViewBookCodeColumnHeader")
        '
        'uxLineItemsListViewProductColumnHeader
        '
        resources.ApplyResources(Me.uxLineItemsListViewProductColumnHeader, "uxLineItemsListViewProductColumnHeader")
        '
        'uxLineItemsListViewLocationColumnHeader
        '
        resources.ApplyResources(Me.uxLineItemsListViewLocationColumnHeader, "uxLineItemsListViewLocationColumnHeader")
        '
        'uxLineItemsListViewDrawingColumnHeader
        '
        resources.ApplyResources(Me.uxLineItemsListViewDrawingColumnHeader, "uxLineItemsListViewDrawingColumnHeader")
        '
        'uxLineItemsListViewUnitPriceColumnHeader
        '
        resources.ApplyResources(Me.uxLineItemsListViewUnitPriceColumnHeader, "uxLineItemsListViewUnitPriceColumnHeader")
        '
        'uxLineItemsListViewQuantityColumnHeader
        '
        resources.ApplyResources(Me.uxLineItemsListViewQuantityColumnHeader, "uxLineItemsListViewQuantityColumnHeader")
        '
        'uxLineItemsListViewExtendedPriceColumnHeader
        '
        resources.ApplyResources(Me.uxLineItemsListViewExtendedPriceColumnHeader, "uxLineItemsListViewExtendedPriceColumnHeader")
        '
        'uxLineItemsListViewSerialNumberColumnHeader
        '
        resources.ApplyResources(Me.uxLineItemsListViewSerialNumberColumnHeader, "uxLineItemsListViewSerialNumberColumnHeader")
        '
        'uxContextMenuStrip
        '
        Me.uxContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxContextNewMenuItem, Me.uxContextOpenMenuItem, Me.uxContextCloneMenuItem, Me.uxContextSeparator1, Me.uxContextCopyLineItemsMenuItem, Me.uxContextPasteLineItemsMenuItem, Me.uxContextSeparator2, Me.uxContextDeleteMenuItem, Me.uxContextSeparator3, Me.uxContextMoveLineItemDownMenuItem, Me.uxContextMoveLineItemUpMenuItem, Me.uxContextSeparator4, Me.uxContextExportDxfMenuItem, Me.uxContextPrintMenuItem, Me.uxContextSeparator5, Me.uxContextPropertiesMenuItem})
        Me.uxContextMenuStrip.Name = "uxContextMenuStrip"
        resources.ApplyResources(Me.uxContextMenuStrip, "uxContextMenuStrip")
        '
        'uxContextNewMenuItem
        '
        Me.uxContextNewMenuItem.Name = "uxContextNewMenuItem"
        resources.ApplyResources(Me.uxContextNewMenuItem, "uxContextNewMenuItem")
        '
        'uxContextOpenMenuItem
        '
        Me.uxContextOpenMenuItem.Name = "uxContextOpenMenuItem"
        resources.ApplyResources(Me.uxContextOpenMenuItem, "uxContextOpenMenuItem")
        '
        'uxContextCloneMenuItem
        '
        Me.uxContextCloneMenuItem.Name = "uxContextCloneMenuItem"
        resources.ApplyResources(Me.uxContextCloneMenuItem, "uxContextCloneMenuItem")
        '
        'uxContextSeparator1
        '
        Me.uxContextSeparator1.Name = "uxContextSeparator1"
        resources.ApplyResources(Me.uxContextSeparator1, "uxContextSeparator1")
        '
        'uxContextCopyLineItemsMenuItem
        '
        Me.uxContextCopyLineItemsMenuItem.Name = "uxContextCopyLineItemsMenuItem"
        resources.ApplyResources(Me.uxContextCopyLineItemsMenuItem, "uxContextCopyLineItemsMenuItem")
        '
        'uxContextPasteLineItemsMenuItem
        '
        Me.uxContextPasteLineItemsMenuItem.Name = "uxContextPasteLineItemsMenuItem"
        resources.ApplyResources(Me.uxContextPasteLineItemsMenuItem, "uxContextPasteLineItemsMenuItem")
        '
        'uxContextSeparator2
        '
        Me.uxContextSeparator2.Name = "uxContextSeparator2"
        resources.ApplyResources(Me.uxContextSeparator2, "uxContextSeparator2")
        '
        'uxContextDeleteMenuItem
        '
        Me.uxContextDeleteMenuItem.Name = "uxContextDeleteMenuItem"
        resources.ApplyResources(Me.uxContextDeleteMenuItem, "uxContextDeleteMenuItem")
        '
        'uxContextSeparator3
        '
        Me.uxContextSeparator3.Name = "uxContextSeparator3"
        resources.ApplyResources(Me.uxContextSeparator3, "uxContextSeparator3")
        '
        'uxContextMoveLineItemDownMenuItem
        '
        Me.uxContextMoveLineItemDownMenuItem.Name = "uxContextMoveLineItemDownMenuItem"
        resources.ApplyResources(Me.uxContextMoveLineItemDownMenuItem, "uxContextMoveLineItemDownMenuItem")
        '
        'uxContextMoveLineItemUpMenuItem
        '
        Me.uxContextMoveLineItemUpMenuItem.Name = "uxContextMoveLineItemUpMenuItem"
        resources.ApplyResources(Me.uxContextMoveLineItemUpMenuItem, "uxContextMoveLineItemUpMenuItem")
        '
        'uxContextSeparator4
        '
        Me.uxContextSeparator4.Name = "uxContextSeparator4"
        resources.ApplyResources(Me.uxContextSeparator4, "uxContextSeparator4")
        '
        'uxContextExportDxfMenuItem
        '
        Me.uxContextExportDxfMenuItem.Name = "uxContextExportDxfMenuItem"
        resources.ApplyResources(Me.uxContextExportDxfMenuItem, "uxContextExportDxfMenuItem")
        '
        'uxContextPrintMenuItem
        '
        Me.uxContextPrintMenuItem.Name = "uxContextPrintMenuItem"
        resources.ApplyResources(Me.uxContextPrintMenuItem, "uxContextPrintMenuItem")
        '
        'uxContextSeparator5
        '
        Me.uxContextSeparator5.Name = "uxContextSeparator5"
        resources.ApplyResources(Me.uxContextSeparator5, "uxContextSeparator5")
        '
        'uxContextPropertiesMenuItem
        '
        Me.uxContextPropertiesMenuItem.Name = "uxContextPropertiesMenuItem"
        resources.ApplyResources(Me.uxContextPropertiesMenuItem, "uxContextPropertiesMenuItem")
        '
        'uxOkButton
        '
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxQuoteInfoGroupBox
        '
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxWeightedAverageGroupBox)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxConstructionTypeComboBox)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxConstructionTypeLabel)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxReferenceTextBox)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxReferenceLabel)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxPriceVersionButton)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxPoNumberTextBox)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxSoldToCustomerLookupButton)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxSalesmanComboBox)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxItemTemplateComboBox)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxSoldToPhoneTextBox)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxProjectTextBox)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxSoldToContactTextBox)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxSoldToCustomerNameComboBox)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxPoNumberLabel)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxSalesmanLabel)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxItemTemplateLabel)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxSoldToPhoneLabel)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxProjectLabel)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxSoldToCustomerNameLabel)
        Me.uxQuoteInfoGroupBox.Controls.Add(Me.uxSoldToContactLabel)
        resources.ApplyResources(Me.uxQuoteInfoGroupBox, "uxQuoteInfoGroupBox")
        Me.uxQuoteInfoGroupBox.Name = "uxQuoteInfoGroupBox"
        Me.uxQuoteInfoGroupBox.TabStop = False
        '
        'uxConstructionTypeComboBox
        '
        Me.uxConstructionTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxConstructionTypeComboBox.DropDownWidth = 200
        Me.uxConstructionTypeComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.uxConstructionTypeComboBox, "uxConstructionTypeComboBox")
        Me.uxConstructionTypeComboBox.Name = "uxConstructionTypeComboBox"
        '
        'uxConstructionTypeLabel
        '
        resources.ApplyResources(Me.uxConstructionTypeLabel, "uxConstructionTypeLabel")
        Me.uxConstructionTypeLabel.Name = "uxConstructionTypeLabel"
        '
        'uxReferenceLabel
        '
        resources.ApplyResources(Me.uxReferenceLabel, "uxReferenceLabel")
        Me.uxReferenceLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxReferenceLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxReferenceLabel.Name = "uxReferenceLabel"
        '
        'uxPriceVersionButton
        '
        resources.ApplyResources(Me.uxPriceVersionButton, "uxPriceVersionButton")
        Me.uxPriceVersionButton.Name = "uxPriceVersionButton"
        Me.uxPriceVersionButton.UseVisualStyleBackColor = True
        '
        'uxSalesmanComboBox
        '
        Me.uxSalesmanComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxSalesmanComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxSalesmanComboBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxSalesmanComboBox, "uxSalesmanComboBox")
        Me.uxSalesmanComboBox.Name = "uxSalesmanComboBox"
        Me.uxSalesmanComboBox.Sorted = True
        '
        'uxItemTemplateComboBox
        '
        Me.uxItemTemplateComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxItemTemplateComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxItemTemplateComboBox, "uxItemTemplateComboBox")
        Me.uxItemTemplateComboBox.Name = "uxItemTemplateComboBox"
        '
        'uxPoNumberLabel
        '
        resources.ApplyResources(Me.uxPoNumberLabel, "uxPoNumberLabel")
        Me.uxPoNumberLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxPoNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPoNumberLabel.Name = "uxPoNumberLabel"
        '
        'uxSalesmanLabel
        '
        resources.ApplyResources(Me.uxSalesmanLabel, "uxSalesmanLabel")
        Me.uxSalesmanLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSalesmanLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSalesmanLabel.Name = "uxSalesmanLabel"
        '
        'uxItemTemplateLabel
        '
        resources.ApplyResources(Me.uxItemTemplateLabel, "uxItemTemplateLabel")
        Me.uxItemTemplateLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxItemTemplateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxItemTemplateLabel.Name = "uxItemTemplateLabel"
        '
        'uxSoldToPhoneLabel
        '
        resources.ApplyResources(Me.uxSoldToPhoneLabel, "uxSoldToPhoneLabel")
        Me.uxSoldToPhoneLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxSoldToPhoneLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSoldToPhoneLabel.Name = "uxSoldToPhoneLabel"
        '
        'uxProjectLabel
        '
        resources.ApplyResources(Me.uxProjectLabel, "uxProjectLabel")
        Me.uxProjectLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxProjectLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxProjectLabel.Name = "uxProjectLabel"
        '
        'uxSoldToCustomerNameLabel
        '
        resources.ApplyResources(Me.uxSoldToCustomerNameLabel, "uxSoldToCustomerNameLabel")
        Me.uxSoldToCustomerNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToCustomerNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSoldToCustomerNameLabel.Name = "uxSoldToCustomerNameLabel"
        '
        'uxSoldToContactLabel
        '
        resources.ApplyResources(Me.uxSoldToContactLabel, "uxSoldToContactLabel")
        Me.uxSoldToContactLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxSoldToContactLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSoldToContactLabel.Name = "uxSoldToContactLabel"
        '
        'uxCatalogNameLabel
        '
        Me.uxCatalogNameLabel.BackColor = System.Drawing.SystemColors.GrayText
        Me.uxCatalogNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCatalogNameLabel, "uxCatalogNameLabel")
        Me.uxCatalogNameLabel.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.uxCatalogNameLabel.Name = "uxCatalogNameLabel"
        Me.uxCatalogNameLabel.UseMnemonic = False
        '
        'uxMenu
        '
        Me.uxMenu.BackColor = System.Drawing.Color.Transparent
        Me.uxMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxQuoteMenuItem, Me.uxItemMenuItem, Me.uxCatalogsMenuItem, Me.uxViewMenuItem, Me.uxToolsMenuItem, Me.uxHelpMenuItem})
        resources.ApplyResources(Me.uxMenu, "uxMenu")
        Me.uxMenu.Name = "uxMenu"
        '
        'uxQuoteMenuItem
        '
        Me.uxQuoteMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxQuoteExportMenuItem, Me.uxQuoteImportMenuItem, Me.uxQuoteSendMenuItem, Me.uxQuoteRetrieveCustomPricingMenuItem, Me.uxQuoteRepriceMenuItem, Me.uxQuoteSeparator1, Me.uxQuotePreviewMenuItem, Me.uxQuotePrintMenuItem, Me.uxQuoteSeparator2, Me.uxQuoteCloseMenuItem})
        Me.uxQuoteMenuItem.Name = "uxQuoteMenuItem"
        resources.ApplyResources(Me.uxQuoteMenuItem, "uxQuoteMenuItem")
        '
        'uxQuoteExportMenuItem
        '
        Me.uxQuoteExportMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxQuoteExportMenuItem.Name = "uxQuoteExportMenuItem"
        resources.ApplyResources(Me.uxQuoteExportMenuItem, "uxQuoteExportMenuItem")
        '
        'uxQuoteImportMenuItem
        '
        Me.uxQuoteImportMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxQuoteImportMenuItem.Name = "uxQuoteImportMenuItem"
        resources.ApplyResources(Me.uxQuoteImportMenuItem, "uxQuoteImportMenuItem")
        '
        'uxQuoteSendMenuItem
        '
        Me.uxQuoteSendMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxQuoteSendMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxQuoteSendPdfMenuItem, Me.uxQuoteSendEtxMenuItem, Me.uxQuoteSendPdfEtxMenuItem})
        Me.uxQuoteSendMenuItem.Name = "uxQuoteSendMenuItem"
        resources.ApplyResources(Me.uxQuoteSendMenuItem, "uxQuoteSendMenuItem")
        '
        'uxQuoteSendPdfMenuItem
        '
        Me.uxQuoteSendPdfMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxQuoteSendPdfMenuItem.Name = "uxQuoteSendPdfMenuItem"
        resources.ApplyResources(Me.uxQuoteSendPdfMenuItem, "uxQuoteSendPdfMenuItem")
        '
        'uxQuoteSendEtxMenuItem
        '
        Me.uxQuoteSendEtxMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxQuoteSendEtxMenuItem.Name = "uxQuoteSendEtxMenuItem"
        resources.ApplyResources(Me.uxQuoteSendEtxMenuItem, "uxQuoteSendEtxMenuItem")
        '
        'uxQuoteSendPdfEtxMenuItem
        '
        Me.uxQuoteSendPdfEtxMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxQuoteSendPdfEtxMenuItem.Name = "uxQuoteSendPdfEtxMenuItem"
        resources.ApplyResources(Me.uxQuoteSendPdfEtxMenuItem, "uxQuoteSendPdfEtxMenuItem")
        '
        'uxQuoteRetrieveCustomPricingMenuItem
        '
        Me.uxQuoteRetrieveCustomPricingMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxQuoteRetrieveCustomPricingMenuItem.Name = "uxQuoteRetrieveCustomPricingMenuItem"
        resources.ApplyResources(Me.uxQuoteRetrieveCustomPricingMenuItem, "uxQuoteRetrieveCustomPricingMenuItem")
        '
        'uxQuoteRepriceMenuItem
        '
        Me.uxQuoteRepriceMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxQuoteRepriceMenuItem.Name = "uxQuoteRepriceMenuItem"
        resources.ApplyResources(Me.uxQuoteRepriceMenuItem, "uxQuoteRepriceMenuItem")
        '
        'uxQuoteSeparator1
        '
        Me.uxQuoteSeparator1.Name = "uxQuoteSeparator1"
        resources.ApplyResources(Me.uxQuoteSeparator1, "uxQuoteSeparator1")
        '
        'uxQuotePreviewMenuItem
        '
        Me.uxQuotePreviewMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxQuotePreviewMenuItem.Name = "uxQuotePreviewMenuItem"
        resources.ApplyResources(Me.uxQuotePreviewMenuItem, "uxQuotePreviewMenuItem")
        '
        'uxQuotePrintMenuItem
        '
        Me.uxQuotePrintMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxQuotePrintMenuItem.Name = "uxQuotePrintMenuItem"
        resources.ApplyResources(Me.uxQuotePrintMenuItem, "uxQuotePrintMenuItem")
        '
        'uxQuoteSeparator2
        '
        Me.uxQuoteSeparator2.Name = "uxQuoteSeparator2"
        resources.ApplyResources(Me.uxQuoteSeparator2, "uxQuoteSeparator2")
        '
        'uxQuoteCloseMenuItem
        '
        Me.uxQuoteCloseMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxQuoteCloseMenuItem.Name = "uxQuoteCloseMenuItem"
        resources.ApplyResources(Me.uxQuoteCloseMenuItem, "uxQuoteCloseMenuItem")
        '
        'uxItemMenuItem
        '
        Me.uxItemMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxItemNewMenuItem, Me.uxItemOpenMenuItem, Me.uxItemCloneMenuItem, Me.uxItemSeparator1, Me.uxItemCopyLineItemsMenuItem, Me.uxItemPasteLineItemsMenuItem, Me.uxItemSeparator2, Me.uxItemDeleteMenuItem, Me.uxItemSeparator3, Me.uxItemMoveDownMenuItem, Me.uxItemMoveUpMenuItem, Me.uxItemSeparator4, Me.uxItemExportDxfMenuItem, Me.uxItemPrintMenuItem, Me.uxItemSeparator5, Me.uxItemPropertiesMenuItem})
        Me.uxItemMenuItem.Name = "uxItemMenuItem"
        resources.ApplyResources(Me.uxItemMenuItem, "uxItemMenuItem")
        '
        'uxItemNewMenuItem
        '
        Me.uxItemNewMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxItemNewMenuItem.Name = "uxItemNewMenuItem"
        resources.ApplyResources(Me.uxItemNewMenuItem, "uxItemNewMenuItem")
        '
        'uxItemOpenMenuItem
        '
        Me.uxItemOpenMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxItemOpenMenuItem.Name = "uxItemOpenMenuItem"
        resources.ApplyResources(Me.uxItemOpenMenuItem, "uxItemOpenMenuItem")
        '
        'uxItemCloneMenuItem
        '
        Me.uxItemCloneMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxItemCloneMenuItem.Name = "uxItemCloneMenuItem"
        resources.ApplyResources(Me.uxItemCloneMenuItem, "uxItemCloneMenuItem")
        '
        'uxItemSeparator1
        '
        Me.uxItemSeparator1.Name = "uxItemSeparator1"
        resources.ApplyResources(Me.uxItemSeparator1, "uxItemSeparator1")
        '
        'uxItemCopyLineItemsMenuItem
        '
        Me.uxItemCopyLineItemsMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxItemCopyLineItemsMenuItem.Name = "uxItemCopyLineItemsMenuItem"
        resources.ApplyResources(Me.uxItemCopyLineItemsMenuItem, "uxItemCopyLineItemsMenuItem")
        '
        'uxItemPasteLineItemsMenuItem
        '
        Me.uxItemPasteLineItemsMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxItemPasteLineItemsMenuItem.Name = "uxItemPasteLineItemsMenuItem"
        resources.ApplyResources(Me.uxItemPasteLineItemsMenuItem, "uxItemPasteLineItemsMenuItem")
        '
        'uxItemSeparator2
        '
        Me.uxItemSeparator2.Name = "uxItemSeparator2"
        resources.ApplyResources(Me.uxItemSeparator2, "uxItemSeparator2")
        '
        'uxItemDeleteMenuItem
        '
        Me.uxItemDeleteMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxItemDeleteMenuItem.Name = "uxItemDeleteMenuItem"
        resources.ApplyResources(Me.uxItemDeleteMenuItem, "uxItemDeleteMenuItem")
        '
        'uxItemSeparator3
        '
        Me.uxItemSeparator3.Name = "uxItemSeparator3"
        resources.ApplyResources(Me.uxItemSeparator3, "uxItemSeparator3")
        '
        'uxItemMoveDownMenuItem
        '
        Me.uxItemMoveDownMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxItemMoveDownMenuItem.Name = "uxItemMoveDownMenuItem"
        resources.ApplyResources(Me.uxItemMoveDownMenuItem, "uxItemMoveDownMenuItem")
        '
        'uxItemMoveUpMenuItem
        '
        Me.uxItemMoveUpMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxItemMoveUpMenuItem.Name = "uxItemMoveUpMenuItem"
        resources.ApplyResources(Me.uxItemMoveUpMenuItem, "uxItemMoveUpMenuItem")
        '
        'uxItemSeparator4
        '
        Me.uxItemSeparator4.Name = "uxItemSeparator4"
        resources.ApplyResources(Me.uxItemSeparator4, "uxItemSeparator4")
        '
        'uxItemExportDxfMenuItem
        '
        Me.uxItemExportDxfMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxItemExportDxfMenuItem.Name = "uxItemExportDxfMenuItem"
        resources.ApplyResources(Me.uxItemExportDxfMenuItem, "uxItemExportDxfMenuItem")
        '
        'uxItemPrintMenuItem
        '
        Me.uxItemPrintMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxItemPrintMenuItem.Name = "uxItemPrintMenuItem"
        resources.ApplyResources(Me.uxItemPrintMenuItem, "uxItemPrintMenuItem")
        '
        'uxItemSeparator5
        '
        Me.uxItemSeparator5.Name = "uxItemSeparator5"
        resources.ApplyResources(Me.uxItemSeparator5, "uxItemSeparator5")
        '
        'uxItemPropertiesMenuItem
        '
        Me.uxItemPropertiesMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxItemPropertiesMenuItem.Name = "uxItemPropertiesMenuItem"
        resources.ApplyResources(Me.uxItemPropertiesMenuItem, "uxItemPropertiesMenuItem")
        '
        'uxCatalogsMenuItem
        '
        Me.uxCatalogsMenuItem.Name = "uxCatalogsMenuItem"
        resources.ApplyResources(Me.uxCatalogsMenuItem, "uxCatalogsMenuItem")
        '
        'uxViewMenuItem
        '
        Me.uxViewMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxViewOrderStatusMenuItem, Me.uxViewOperationLogMenuItem, Me.uxViewSeparator1, Me.uxViewHeaderMenuItem, Me.uxViewServiceOrderHeaderMenuItem, Me.uxViewDiscountsMenuItem, Me.uxViewSeparator2, Me.uxViewProductPicturesMenuItem, Me.uxViewColumnChooserMenuItem})
        Me.uxViewMenuItem.Name = "uxViewMenuItem"
        resources.ApplyResources(Me.uxViewMenuItem, "uxViewMenuItem")
        '
        'uxViewOrderStatusMenuItem
        '
        Me.uxViewOrderStatusMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.uxViewOrderStatusMenuItem, "uxViewOrderStatusMenuItem")
        Me.uxViewOrderStatusMenuItem.Name = "uxViewOrderStatusMenuItem"
        '
        'uxViewOperationLogMenuItem
        '
        Me.uxViewOperationLogMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxViewOperationLogMenuItem.Name = "uxViewOperationLogMenuItem"
        resources.ApplyResources(Me.uxViewOperationLogMenuItem, "uxViewOperationLogMenuItem")
        '
        'uxViewSeparator1
        '
        Me.uxViewSeparator1.Name = "uxViewSeparator1"
        resources.ApplyResources(Me.uxViewSeparator1, "uxViewSeparator1")
        '
        'uxViewHeaderMenuItem
        '
        Me.uxViewHeaderMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxViewHeaderMenuItem.Name = "uxViewHeaderMenuItem"
        resources.ApplyResources(Me.uxViewHeaderMenuItem, "uxViewHeaderMenuItem")
        '
        'uxViewServiceOrderHeaderMenuItem
        '
        Me.uxViewServiceOrderHeaderMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxViewServiceOrderHeaderMenuItem.Name = "uxViewServiceOrderHeaderMenuItem"
        resources.ApplyResources(Me.uxViewServiceOrderHeaderMenuItem, "uxViewServiceOrderHeaderMenuItem")
        '
        'uxViewDiscountsMenuItem
        '
        Me.uxViewDiscountsMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxViewDiscountsMenuItem.Name = "uxViewDiscountsMenuItem"
        resources.ApplyResources(Me.uxViewDiscountsMenuItem, "uxViewDiscountsMenuItem")
        '
        'uxViewSeparator2
        '
        Me.uxViewSeparator2.Name = "uxViewSeparator2"
        resources.ApplyResources(Me.uxViewSeparator2, "uxViewSeparator2")
        '
        'uxViewProductPicturesMenuItem
        '
        Me.uxViewProductPicturesMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxViewProductPicturesMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxViewProductPicturesLargeToolStripMenuItem, Me.uxViewProductPicturesSmallToolStripMenuItem, Me.uxViewProductPicturesNoneToolStripMenuItem})
        Me.uxViewProductPicturesMenuItem.Name = "uxViewProductPicturesMenuItem"
        resources.ApplyResources(Me.uxViewProductPicturesMenuItem, "uxViewProductPicturesMenuItem")
        '
        'uxViewProductPicturesLargeToolStripMenuItem
        '
        Me.uxViewProductPicturesLargeToolStripMenuItem.CheckOnClick = True
        Me.uxViewProductPicturesLargeToolStripMenuItem.Name = "uxViewProductPicturesLargeToolStripMenuItem"
        resources.ApplyResources(Me.uxViewProductPicturesLargeToolStripMenuItem, "uxViewProductPicturesLargeToolStripMenuItem")
        '
        'uxViewProductPicturesSmallToolStripMenuItem
        '
        Me.uxViewProductPicturesSmallToolStripMenuItem.CheckOnClick = True
        Me.uxViewProductPicturesSmallToolStripMenuItem.Name = "uxViewProductPicturesSmallToolStripMenuItem"
        resources.ApplyResources(Me.uxViewProductPicturesSmallToolStripMenuItem, "uxViewProductPicturesSmallToolStripMenuItem")
        '
        'uxViewProductPicturesNoneToolStripMenuItem
        '
        Me.uxViewProductPicturesNoneToolStripMenuItem.CheckOnClick = True
        Me.uxViewProductPicturesNoneToolStripMenuItem.Name = "uxViewProductPicturesNoneToolStripMenuItem"
        resources.ApplyResources(Me.uxViewProductPicturesNoneToolStripMenuItem, "uxViewProductPicturesNoneToolStripMenuItem")
        '
        'uxViewColumnChooserMenuItem
        '
        Me.uxViewColumnChooserMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxViewColumnChooserMenuItem.Name = "uxViewColumnChooserMenuItem"
        resources.ApplyResources(Me.uxViewColumnChooserMenuItem, "uxViewColumnChooserMenuItem")
        '
        'uxToolsMenuItem
        '
        Me.uxToolsMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxToolsOptionsMenuItem, Me.uxToolsItemTemplatesMenuItem, Me.uxToolsRetailDiscountCalculatorMenuItem, Me.uxToolsCheckErrorsMenuItem, Me.uxToolsSeparator1, Me.uxToolsSummaryCostReportMenuItem, Me.uxToolsSummaryCheckingReportMenuItem, Me.uxToolsSeparator2, Me.uxToolsChangeAllMenuItem})
        Me.uxToolsMenuItem.Name = "uxToolsMenuItem"
        resources.ApplyResources(Me.uxToolsMenuItem, "uxToolsMenuItem")
        '
        'uxToolsOptionsMenuItem
        '
        Me.uxToolsOptionsMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsOptionsMenuItem.Name = "uxToolsOptionsMenuItem"
        resources.ApplyResources(Me.uxToolsOptionsMenuItem, "uxToolsOptionsMenuItem")
        '
        'uxToolsItemTemplatesMenuItem
        '
        Me.uxToolsItemTemplatesMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsItemTemplatesMenuItem.Name = "uxToolsItemTemplatesMenuItem"
        resources.ApplyResources(Me.uxToolsItemTemplatesMenuItem, "uxToolsItemTemplatesMenuItem")
        '
        'uxToolsRetailDiscountCalculatorMenuItem
        '
        Me.uxToolsRetailDiscountCalculatorMenuItem.Name = "uxToolsRetailDiscountCalculatorMenuItem"
        resources.ApplyResources(Me.uxToolsRetailDiscountCalculatorMenuItem, "uxToolsRetailDiscountCalculatorMenuItem")
        '
        'uxToolsCheckErrorsMenuItem
        '
        Me.uxToolsCheckErrorsMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsCheckErrorsMenuItem.Name = "uxToolsCheckErrorsMenuItem"
        resources.ApplyResources(Me.uxToolsCheckErrorsMenuItem, "uxToolsCheckErrorsMenuItem")
        '
        'uxToolsSeparator1
        '
        Me.uxToolsSeparator1.Name = "uxToolsSeparator1"
        resources.ApplyResources(Me.uxToolsSeparator1, "uxToolsSeparator1")
        '
        'uxToolsSummaryCostReportMenuItem
        '
        Me.uxToolsSummaryCostReportMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsSummaryCostReportMenuItem.Name = "uxToolsSummaryCostReportMenuItem"
        resources.ApplyResources(Me.uxToolsSummaryCostReportMenuItem, "uxToolsSummaryCostReportMenuItem")
        '
        'uxToolsSummaryCheckingReportMenuItem
        '
        Me.uxToolsSummaryCheckingReportMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsSummaryCheckingReportMenuItem.Name = "uxToolsSummaryCheckingReportMenuItem"
        resources.ApplyResources(Me.uxToolsSummaryCheckingReportMenuItem, "uxToolsSummaryCheckingReportMenuItem")
        '
        'uxToolsSeparator2
        '
        Me.uxToolsSeparator2.Name = "uxToolsSeparator2"
        resources.ApplyResources(Me.uxToolsSeparator2, "uxToolsSeparator2")
        '
        'uxToolsChangeAllMenuItem
        '
        Me.uxToolsChangeAllMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsChangeAllMenuItem.Name = "uxToolsChangeAllMenuItem"
        resources.ApplyResources(Me.uxToolsChangeAllMenuItem, "uxToolsChangeAllMenuItem")
        '
        'uxHelpMenuItem
        '
        Me.uxHelpMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxHelpContentsMenuItem, Me.uxHelpSearchMenuItem, Me.uxHelpSeparator1, Me.uxHelpReleaseNotesMenuItem, Me.uxTechSupportMenuItem, Me.uxHelpSeparator2, Me.uxHelpWarrantyMenuItem, Me.uxHelpCatalogSupportMenuItem, Me.uxHelpSeparator3, Me.uxHelpEgressCalculatorMenuItem, Me.uxHelpSeparator4, Me.uxHelpAboutMenuItem})
        Me.uxHelpMenuItem.Name = "uxHelpMenuItem"
        resources.ApplyResources(Me.uxHelpMenuItem, "uxHelpMenuItem")
        '
        'uxHelpContentsMenuItem
        '
        Me.uxHelpContentsMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxHelpContentsMenuItem.Name = "uxHelpContentsMenuItem"
        resources.ApplyResources(Me.uxHelpContentsMenuItem, "uxHelpContentsMenuItem")
        '
        'uxHelpSearchMenuItem
        '
        Me.uxHelpSearchMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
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
        Me.uxHelpReleaseNotesMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxHelpReleaseNotesMenuItem.Name = "uxHelpReleaseNotesMenuItem"
        resources.ApplyResources(Me.uxHelpReleaseNotesMenuItem, "uxHelpReleaseNotesMenuItem")
        '
        'uxTechSupportMenuItem
        '
        Me.uxTechSupportMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxHelpTechSupportSendEmailMenuItem})
        Me.uxTechSupportMenuItem.Name = "uxTechSupportMenuItem"
        resources.ApplyResources(Me.uxTechSupportMenuItem, "uxTechSupportMenuItem")
        '
        'uxHelpTechSupportSendEmailMenuItem
        '
        Me.uxHelpTechSupportSendEmailMenuItem.Name = "uxHelpTechSupportSendEmailMenuItem"
        resources.ApplyResources(Me.uxHelpTechSupportSendEmailMenuItem, "uxHelpTechSupportSendEmailMenuItem")
        '
        'uxHelpSeparator2
        '
        Me.uxHelpSeparator2.Name = "uxHelpSeparator2"
        resources.ApplyResources(Me.uxHelpSeparator2, "uxHelpSeparator2")
        '
        'uxHelpWarrantyMenuItem
        '
        Me.uxHelpWarrantyMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxHelpWarrantyMenuItem.Name = "uxHelpWarrantyMenuItem"
        resources.ApplyResources(Me.uxHelpWarrantyMenuItem, "uxHelpWarrantyMenuItem")
        '
        'uxHelpCatalogSupportMenuItem
        '
        Me.uxHelpCatalogSupportMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxHelpCatalogSupportMenuItem.Name = "uxHelpCatalogSupportMenuItem"
        resources.ApplyResources(Me.uxHelpCatalogSupportMenuItem, "uxHelpCatalogSupportMenuItem")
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
        Me.uxHelpAboutMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxHelpAboutMenuItem.Name = "uxHelpAboutMenuItem"
        resources.ApplyResources(Me.uxHelpAboutMenuItem, "uxHelpAboutMenuItem")
        '
        'uxPanel
        '
        Me.uxPanel.Controls.Add(Me.uxHeaderTableLayoutPanel)
        Me.uxPanel.Controls.Add(Me.uxListTotalTextBox)
        Me.uxPanel.Controls.Add(Me.uxListTotalLabel)
        Me.uxPanel.Controls.Add(Me.uxNetTotalTextBox)
        Me.uxPanel.Controls.Add(Me.uxNetTotalLabel)
        Me.uxPanel.Controls.Add(Me.uxInstallationMaterialsButton)
        Me.uxPanel.Controls.Add(Me.uxLineItemsListView)
        Me.uxPanel.Controls.Add(Me.uxOkButton)
        Me.uxPanel.Controls.Add(Me.uxQuoteInfoGroupBox)
        Me.uxPanel.Controls.Add(Me.uxDepositAmountTextBox)
        Me.uxPanel.Controls.Add(Me.uxDepositAmountLabel)
        resources.ApplyResources(Me.uxPanel, "uxPanel")
        Me.uxPanel.Name = "uxPanel"
        '
        'uxHeaderTableLayoutPanel
        '
        resources.ApplyResources(Me.uxHeaderTableLayoutPanel, "uxHeaderTableLayoutPanel")
        Me.uxHeaderTableLayoutPanel.Controls.Add(Me.uxPriceVersionLabel, 1, 0)
        Me.uxHeaderTableLayoutPanel.Controls.Add(Me.uxCatalogNameLabel, 0, 0)
        Me.uxHeaderTableLayoutPanel.Name = "uxHeaderTableLayoutPanel"
        '
        'uxPriceVersionLabel
        '
        resources.ApplyResources(Me.uxPriceVersionLabel, "uxPriceVersionLabel")
        Me.uxPriceVersionLabel.BackColor = System.Drawing.SystemColors.GrayText
        Me.uxPriceVersionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPriceVersionLabel.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.uxPriceVersionLabel.Name = "uxPriceVersionLabel"
        Me.uxPriceVersionLabel.UseMnemonic = False
        '
        'uxListTotalTextBox
        '
        Me.uxListTotalTextBox.AcceptsReturn = True
        Me.uxListTotalTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxListTotalTextBox, "uxListTotalTextBox")
        Me.uxListTotalTextBox.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxListTotalTextBox.Name = "uxListTotalTextBox"
        Me.uxListTotalTextBox.ReadOnly = True
        Me.uxListTotalTextBox.TabStop = False
        '
        'uxListTotalLabel
        '
        resources.ApplyResources(Me.uxListTotalLabel, "uxListTotalLabel")
        Me.uxListTotalLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxListTotalLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxListTotalLabel.Name = "uxListTotalLabel"
        '
        'uxNetTotalTextBox
        '
        Me.uxNetTotalTextBox.AcceptsReturn = True
        Me.uxNetTotalTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxNetTotalTextBox, "uxNetTotalTextBox")
        Me.uxNetTotalTextBox.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxNetTotalTextBox.Name = "uxNetTotalTextBox"
        Me.uxNetTotalTextBox.ReadOnly = True
        Me.uxNetTotalTextBox.TabStop = False
        '
        'uxNetTotalLabel
        '
        resources.ApplyResources(Me.uxNetTotalLabel, "uxNetTotalLabel")
        Me.uxNetTotalLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxNetTotalLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNetTotalLabel.Name = "uxNetTotalLabel"
        '
        'uxDepositAmountTextBox
        '
        Me.uxDepositAmountTextBox.AcceptsReturn = True
        Me.uxDepositAmountTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxDepositAmountTextBox, "uxDepositAmountTextBox")
        Me.uxDepositAmountTextBox.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.uxDepositAmountTextBox.Name = "uxDepositAmountTextBox"
        Me.uxDepositAmountTextBox.ReadOnly = True
        Me.uxDepositAmountTextBox.TabStop = False
        '
        'uxDepositAmountLabel
        '
        resources.ApplyResources(Me.uxDepositAmountLabel, "uxDepositAmountLabel")
        Me.uxDepositAmountLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxDepositAmountLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDepositAmountLabel.Name = "uxDepositAmountLabel"
        '
        'uxToolBar
        '
        Me.uxToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.uxToolBar.ImageList = Me.ilsIcons24x24
        Me.uxToolBar.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.uxToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxToolBarCatalogsButton, Me.uxToolBarSeparator1, Me.uxToolBarOpenButton, Me.uxToolBarCloneButton, Me.uxToolBarDeleteButton, Me.uxToolBarSeparator2, Me.uxToolBarPrintButton, Me.uxToolBarPreviewButton, Me.uxToolBarSeparator3, Me.uxToolBarChangeAllButton, Me.uxToolBarHeaderButton, Me.uxToolBarHeaderServiceOrderButton, Me.uxToolBarCommentsButton, Me.uxToolBarDiscountsButton, Me.uxToolBarAdditionalChargesButton, Me.uxToolBarNotesButton, Me.uxToolBarSeparator4, Me.uxToolBarImportButton, Me.uxToolBarExportButton, Me.uxToolBarStatusButton, Me.uxToolBarSendButton, Me.uxToolBarHelpButton})
        Me.uxToolBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        resources.ApplyResources(Me.uxToolBar, "uxToolBar")
        Me.uxToolBar.Name = "uxToolBar"
        '
        'ilsIcons24x24
        '
        Me.ilsIcons24x24.ImageStream = CType(resources.GetObject("ilsIcons24x24.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsIcons24x24.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ilsIcons24x24.Images.SetKeyName(0, "Open")
        Me.ilsIcons24x24.Images.SetKeyName(1, "Open16")
        Me.ilsIcons24x24.Images.SetKeyName(2, "Clone")
        Me.ilsIcons24x24.Images.SetKeyName(3, "Clone16")
        Me.ilsIcons24x24.Images.SetKeyName(4, "Delete")
        Me.ilsIcons24x24.Images.SetKeyName(5, "Delete16")
        Me.ilsIcons24x24.Images.SetKeyName(6, "Print")
        Me.ilsIcons24x24.Images.SetKeyName(7, "Print16")
        Me.ilsIcons24x24.Images.SetKeyName(8, "Preview")
        Me.ilsIcons24x24.Images.SetKeyName(9, "Preview16")
        Me.ilsIcons24x24.Images.SetKeyName(10, "MassChange")
        Me.ilsIcons24x24.Images.SetKeyName(11, "MassChange16")
        Me.ilsIcons24x24.Images.SetKeyName(12, "Header")
        Me.ilsIcons24x24.Images.SetKeyName(13, "Header16")
        Me.ilsIcons24x24.Images.SetKeyName(14, "Comments")
        Me.ilsIcons24x24.Images.SetKeyName(15, "Comments16")
        Me.ilsIcons24x24.Images.SetKeyName(16, "NoComments")
        Me.ilsIcons24x24.Images.SetKeyName(17, "NoComments16")
        Me.ilsIcons24x24.Images.SetKeyName(18, "Discounts")
        Me.ilsIcons24x24.Images.SetKeyName(19, "Discounts16")
        Me.ilsIcons24x24.Images.SetKeyName(20, "Export")
        Me.ilsIcons24x24.Images.SetKeyName(21, "Export16")
        Me.ilsIcons24x24.Images.SetKeyName(22, "Help")
        Me.ilsIcons24x24.Images.SetKeyName(23, "Help16")
        Me.ilsIcons24x24.Images.SetKeyName(24, "EMail")
        Me.ilsIcons24x24.Images.SetKeyName(25, "EMail16")
        Me.ilsIcons24x24.Images.SetKeyName(26, "OrderStatus")
        Me.ilsIcons24x24.Images.SetKeyName(27, "OrderStatus16")
        Me.ilsIcons24x24.Images.SetKeyName(28, "Catalogs")
        Me.ilsIcons24x24.Images.SetKeyName(29, "Catalogs16")
        Me.ilsIcons24x24.Images.SetKeyName(30, "Import")
        Me.ilsIcons24x24.Images.SetKeyName(31, "Import16")
        Me.ilsIcons24x24.Images.SetKeyName(32, "AddCharges")
        Me.ilsIcons24x24.Images.SetKeyName(33, "Notes")
        Me.ilsIcons24x24.Images.SetKeyName(34, "NoNotes")
        '
        'uxToolBarSeparator1
        '
        Me.uxToolBarSeparator1.Name = "uxToolBarSeparator1"
        resources.ApplyResources(Me.uxToolBarSeparator1, "uxToolBarSeparator1")
        '
        'uxToolBarSeparator2
        '
        Me.uxToolBarSeparator2.Name = "uxToolBarSeparator2"
        resources.ApplyResources(Me.uxToolBarSeparator2, "uxToolBarSeparator2")
        '
        'uxToolBarSeparator3
        '
        Me.uxToolBarSeparator3.Name = "uxToolBarSeparator3"
        resources.ApplyResources(Me.uxToolBarSeparator3, "uxToolBarSeparator3")
        '
        'uxToolBarSeparator4
        '
        Me.uxToolBarSeparator4.Name = "uxToolBarSeparator4"
        resources.ApplyResources(Me.uxToolBarSeparator4, "uxToolBarSeparator4")
        '
        'uxProductGroupsToolBar
        '
        Me.uxProductGroupsToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.uxProductGroupsToolBar.ImageList = Me.ilsProductGroupGraphics
        Me.uxProductGroupsToolBar.ImageScalingSize = New System.Drawing.Size(120, 120)
        resources.ApplyResources(Me.uxProductGroupsToolBar, "uxProductGroupsToolBar")
        Me.uxProductGroupsToolBar.Name = "uxProductGroupsToolBar"
        '
        'ilsProductGroupGraphics
        '
        Me.ilsProductGroupGraphics.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ilsProductGroupGraphics, "ilsProductGroupGraphics")
        Me.ilsProductGroupGraphics.TransparentColor = System.Drawing.Color.Magenta
        '
        'tmrSoldToNameValidation
        '
        Me.tmrSoldToNameValidation.Interval = 1
        '
        'ilsEmpty
        '
        Me.ilsEmpty.ImageStream = CType(resources.GetObject("ilsEmpty.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsEmpty.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ilsEmpty.Images.SetKeyName(0, "empty")
        '
        'ilsIcons24x24Disabled
        '
        Me.ilsIcons24x24Disabled.ImageStream = CType(resources.GetObject("ilsIcons24x24Disabled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsIcons24x24Disabled.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ilsIcons24x24Disabled.Images.SetKeyName(0, "Open")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(1, "Open16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(2, "Clone")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(3, "Clone16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(4, "Delete")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(5, "Delete16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(6, "Print")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(7, "Print16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(8, "Preview")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(9, "Preview16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(10, "MassChange")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(11, "MassChange16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(12, "Header")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(13, "Header16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(14, "Comments")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(15, "Comments16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(16, "NoComments")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(17, "NoComments16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(18, "Discounts")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(19, "Discounts16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(20, "Export")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(21, "Export16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(22, "Help")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(23, "Help16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(24, "EMail")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(25, "EMail16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(26, "OrderStatus")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(27, "OrderStatus16")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(28, "Catalogs")
        Me.ilsIcons24x24Disabled.Images.SetKeyName(29, "Catalogs16")
        '
        'ilsIcons24x24Hot
        '
        Me.ilsIcons24x24Hot.ImageStream = CType(resources.GetObject("ilsIcons24x24Hot.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsIcons24x24Hot.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ilsIcons24x24Hot.Images.SetKeyName(0, "Open")
        Me.ilsIcons24x24Hot.Images.SetKeyName(1, "Open16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(2, "Clone")
        Me.ilsIcons24x24Hot.Images.SetKeyName(3, "Clone16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(4, "Delete")
        Me.ilsIcons24x24Hot.Images.SetKeyName(5, "Delete16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(6, "Print")
        Me.ilsIcons24x24Hot.Images.SetKeyName(7, "Print16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(8, "Preview")
        Me.ilsIcons24x24Hot.Images.SetKeyName(9, "Preview16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(10, "MassChange")
        Me.ilsIcons24x24Hot.Images.SetKeyName(11, "MassChange16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(12, "Header")
        Me.ilsIcons24x24Hot.Images.SetKeyName(13, "Header16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(14, "Comments")
        Me.ilsIcons24x24Hot.Images.SetKeyName(15, "Comments16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(16, "NoComments")
        Me.ilsIcons24x24Hot.Images.SetKeyName(17, "NoComments16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(18, "Discounts")
        Me.ilsIcons24x24Hot.Images.SetKeyName(19, "Discounts16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(20, "Export")
        Me.ilsIcons24x24Hot.Images.SetKeyName(21, "Export16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(22, "Help")
        Me.ilsIcons24x24Hot.Images.SetKeyName(23, "Help16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(24, "EMail")
        Me.ilsIcons24x24Hot.Images.SetKeyName(25, "EMail16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(26, "OrderStatus")
        Me.ilsIcons24x24Hot.Images.SetKeyName(27, "OrderStatus16")
        Me.ilsIcons24x24Hot.Images.SetKeyName(28, "Catalogs")
        Me.ilsIcons24x24Hot.Images.SetKeyName(29, "Catalogs16")
        '
        'ilsCatalogIcons
        '
        Me.ilsCatalogIcons.ImageStream = CType(resources.GetObject("ilsCatalogIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsCatalogIcons.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ilsCatalogIcons.Images.SetKeyName(0, "unknown")
        '
        'ilsInstallationMaterials
        '
        Me.ilsInstallationMaterials.ImageStream = CType(resources.GetObject("ilsInstallationMaterials.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsInstallationMaterials.TransparentColor = System.Drawing.Color.Magenta
        Me.ilsInstallationMaterials.Images.SetKeyName(0, "InstMat")
        Me.ilsInstallationMaterials.Images.SetKeyName(1, "InstMatChanged")
        '
        'uxWeightedAverageGroupBox
        '
        Me.uxWeightedAverageGroupBox.Controls.Add(Me.uxUFactorLabel)
        Me.uxWeightedAverageGroupBox.Controls.Add(Me.uxSHGCWeightedAverageTextBox)
        Me.uxWeightedAverageGroupBox.Controls.Add(Me.uxSHGCLabel)
        Me.uxWeightedAverageGroupBox.Controls.Add(Me.uxUFactorAverageWeightTextBox)
        resources.ApplyResources(Me.uxWeightedAverageGroupBox, "uxWeightedAverageGroupBox")
        Me.uxWeightedAverageGroupBox.Name = "uxWeightedAverageGroupBox"
        Me.uxWeightedAverageGroupBox.TabStop = False
        '
        'uxUFactorLabel
        '
        resources.ApplyResources(Me.uxUFactorLabel, "uxUFactorLabel")
        Me.uxUFactorLabel.Name = "uxUFactorLabel"
        '
        'uxSHGCWeightedAverageTextBox
        '
        resources.ApplyResources(Me.uxSHGCWeightedAverageTextBox, "uxSHGCWeightedAverageTextBox")
        Me.uxSHGCWeightedAverageTextBox.Name = "uxSHGCWeightedAverageTextBox"
        Me.uxSHGCWeightedAverageTextBox.ReadOnly = True
        '
        'uxSHGCLabel
        '
        resources.ApplyResources(Me.uxSHGCLabel, "uxSHGCLabel")
        Me.uxSHGCLabel.Name = "uxSHGCLabel"
        '
        'uxUFactorAverageWeightTextBox
        '
        resources.ApplyResources(Me.uxUFactorAverageWeightTextBox, "uxUFactorAverageWeightTextBox")
        Me.uxUFactorAverageWeightTextBox.Name = "uxUFactorAverageWeightTextBox"
        Me.uxUFactorAverageWeightTextBox.ReadOnly = True
        '
        'uxToolBarCatalogsButton
        '
        resources.ApplyResources(Me.uxToolBarCatalogsButton, "uxToolBarCatalogsButton")
        Me.uxToolBarCatalogsButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarCatalogsButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarCatalogsButton.Name = "uxToolBarCatalogsButton"
        '
        'uxToolBarOpenButton
        '
        resources.ApplyResources(Me.uxToolBarOpenButton, "uxToolBarOpenButton")
        Me.uxToolBarOpenButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarOpenButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarOpenButton.Name = "uxToolBarOpenButton"
        '
        'uxToolBarCloneButton
        '
        resources.ApplyResources(Me.uxToolBarCloneButton, "uxToolBarCloneButton")
        Me.uxToolBarCloneButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarCloneButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarCloneButton.Name = "uxToolBarCloneButton"
        '
        'uxToolBarDeleteButton
        '
        resources.ApplyResources(Me.uxToolBarDeleteButton, "uxToolBarDeleteButton")
        Me.uxToolBarDeleteButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarDeleteButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarDeleteButton.Name = "uxToolBarDeleteButton"
        '
        'uxToolBarPrintButton
        '
        resources.ApplyResources(Me.uxToolBarPrintButton, "uxToolBarPrintButton")
        Me.uxToolBarPrintButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarPrintButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarPrintButton.Name = "uxToolBarPrintButton"
        '
        'uxToolBarPreviewButton
        '
        resources.ApplyResources(Me.uxToolBarPreviewButton, "uxToolBarPreviewButton")
        Me.uxToolBarPreviewButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarPreviewButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarPreviewButton.Name = "uxToolBarPreviewButton"
        '
        'uxToolBarChangeAllButton
        '
        resources.ApplyResources(Me.uxToolBarChangeAllButton, "uxToolBarChangeAllButton")
        Me.uxToolBarChangeAllButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarChangeAllButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarChangeAllButton.Name = "uxToolBarChangeAllButton"
        '
        'uxToolBarHeaderButton
        '
        resources.ApplyResources(Me.uxToolBarHeaderButton, "uxToolBarHeaderButton")
        Me.uxToolBarHeaderButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarHeaderButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarHeaderButton.Name = "uxToolBarHeaderButton"
        '
        'uxToolBarHeaderServiceOrderButton
        '
        Me.uxToolBarHeaderServiceOrderButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxToolBarHeaderQuoteMenuItem, Me.uxToolBarHeaderServiceOrderMenuItem})
        resources.ApplyResources(Me.uxToolBarHeaderServiceOrderButton, "uxToolBarHeaderServiceOrderButton")
        Me.uxToolBarHeaderServiceOrderButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarHeaderServiceOrderButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarHeaderServiceOrderButton.Name = "uxToolBarHeaderServiceOrderButton"
        '
        'uxToolBarHeaderQuoteMenuItem
        '
        Me.uxToolBarHeaderQuoteMenuItem.Name = "uxToolBarHeaderQuoteMenuItem"
        resources.ApplyResources(Me.uxToolBarHeaderQuoteMenuItem, "uxToolBarHeaderQuoteMenuItem")
        '
        'uxToolBarHeaderServiceOrderMenuItem
        '
        Me.uxToolBarHeaderServiceOrderMenuItem.Name = "uxToolBarHeaderServiceOrderMenuItem"
        resources.ApplyResources(Me.uxToolBarHeaderServiceOrderMenuItem, "uxToolBarHeaderServiceOrderMenuItem")
        '
        'uxToolBarCommentsButton
        '
        resources.ApplyResources(Me.uxToolBarCommentsButton, "uxToolBarCommentsButton")
        Me.uxToolBarCommentsButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarCommentsButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarCommentsButton.Name = "uxToolBarCommentsButton"
        '
        'uxToolBarDiscountsButton
        '
        resources.ApplyResources(Me.uxToolBarDiscountsButton, "uxToolBarDiscountsButton")
        Me.uxToolBarDiscountsButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarDiscountsButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarDiscountsButton.Name = "uxToolBarDiscountsButton"
        '
        'uxToolBarAdditionalChargesButton
        '
        resources.ApplyResources(Me.uxToolBarAdditionalChargesButton, "uxToolBarAdditionalChargesButton")
        Me.uxToolBarAdditionalChargesButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarAdditionalChargesButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarAdditionalChargesButton.Name = "uxToolBarAdditionalChargesButton"
        '
        'uxToolBarNotesButton
        '
        resources.ApplyResources(Me.uxToolBarNotesButton, "uxToolBarNotesButton")
        Me.uxToolBarNotesButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarNotesButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarNotesButton.Name = "uxToolBarNotesButton"
        '
        'uxToolBarImportButton
        '
        resources.ApplyResources(Me.uxToolBarImportButton, "uxToolBarImportButton")
        Me.uxToolBarImportButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarImportButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarImportButton.Name = "uxToolBarImportButton"
        '
        'uxToolBarExportButton
        '
        resources.ApplyResources(Me.uxToolBarExportButton, "uxToolBarExportButton")
        Me.uxToolBarExportButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarExportButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarExportButton.Name = "uxToolBarExportButton"
        '
        'uxToolBarStatusButton
        '
        resources.ApplyResources(Me.uxToolBarStatusButton, "uxToolBarStatusButton")
        Me.uxToolBarStatusButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarStatusButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarStatusButton.Name = "uxToolBarStatusButton"
        '
        'uxToolBarSendButton
        '
        Me.uxToolBarSendButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxToolBarSendPdfMenuItem, Me.uxToolBarSendEtxMenuItem, Me.uxToolBarSendPdfEtxMenuItem})
        resources.ApplyResources(Me.uxToolBarSendButton, "uxToolBarSendButton")
        Me.uxToolBarSendButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarSendButton.MinimumSize = New System.Drawing.Size(74, 45)
        Me.uxToolBarSendButton.Name = "uxToolBarSendButton"
        '
        'uxToolBarSendPdfMenuItem
        '
        Me.uxToolBarSendPdfMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolBarSendPdfMenuItem.Name = "uxToolBarSendPdfMenuItem"
        resources.ApplyResources(Me.uxToolBarSendPdfMenuItem, "uxToolBarSendPdfMenuItem")
        '
        'uxToolBarSendEtxMenuItem
        '
        Me.uxToolBarSendEtxMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolBarSendEtxMenuItem.Name = "uxToolBarSendEtxMenuItem"
        resources.ApplyResources(Me.uxToolBarSendEtxMenuItem, "uxToolBarSendEtxMenuItem")
        '
        'uxToolBarSendPdfEtxMenuItem
        '
        Me.uxToolBarSendPdfEtxMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolBarSendPdfEtxMenuItem.Name = "uxToolBarSendPdfEtxMenuItem"
        resources.ApplyResources(Me.uxToolBarSendPdfEtxMenuItem, "uxToolBarSendPdfEtxMenuItem")
        '
        'uxToolBarHelpButton
        '
        resources.ApplyResources(Me.uxToolBarHelpButton, "uxToolBarHelpButton")
        Me.uxToolBarHelpButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarHelpButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarHelpButton.Name = "uxToolBarHelpButton"
        '
        'FQuote_NU
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = False
        Me.Controls.Add(Me.uxPanel)
        Me.Controls.Add(Me.uxProductGroupsToolBar)
        Me.Controls.Add(Me.uxToolBar)
        Me.Controls.Add(Me.uxMenu)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.uxMenu
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FQuote_NU"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Tag = "home"
        Me.uxContextMenuStrip.ResumeLayout(False)
        Me.uxQuoteInfoGroupBox.ResumeLayout(False)
        Me.uxQuoteInfoGroupBox.PerformLayout()
        Me.uxMenu.ResumeLayout(False)
        Me.uxMenu.PerformLayout()
        Me.uxPanel.ResumeLayout(False)
        Me.uxPanel.PerformLayout()
        Me.uxHeaderTableLayoutPanel.ResumeLayout(False)
        Me.uxHeaderTableLayoutPanel.PerformLayout()
        Me.uxToolBar.ResumeLayout(False)
        Me.uxToolBar.PerformLayout()
        Me.uxWeightedAverageGroupBox.ResumeLayout(False)
        Me.uxWeightedAverageGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
