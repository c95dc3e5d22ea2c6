Partial Class FOpenQuotes
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FOpenQuotes))
        Me.uxSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.uxTaskPaneExplorerBar = New EltaVex.QuickQuote.Controls.ExplorerPane.ExplorerPane()
        Me.ilsTaskPaneIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.uxQuotesListView = New System.Windows.Forms.ListView()
        Me.uxQuotesListViewColumnHeaderQuoteNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderDiscount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderTotalGross = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderCustomerName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderProject = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderReference = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderNetPrice = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderPONumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderSortNet = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderSortDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderSalesRep = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderTitanNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderCustomerNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListviewColumnHeaderConstructionType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListviewColumnHeaderModifiedDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxQuotesListViewColumnHeaderSortModDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.uxContextNewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextOpenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextCloneMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxContextDeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxContextExportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextPrintMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxContextRepriceMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextConvertToOrderMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextConvertToReplacementOrderMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxContextUnlockMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxToolBar = New System.Windows.Forms.ToolStrip()
        Me.ilsImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.uxToolBarNewQuoteButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarOpenQuoteButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarCloneQuoteButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarDeleteQuoteButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolBarPrintQuoteButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolBarImportButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarConvertButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarExportButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarOrderStatusButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolBarEditCustomersButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarOptionsButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarFilterButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarTaskPaneButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxToolBarSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolBarSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolBarWarrantyDropDownButton = New EltaVex.QuickQuote.UserInterface.ToolStripDropDownButtonEx()
        Me.uxToolBarHelpButton = New EltaVex.QuickQuote.UserInterface.ToolStripButtonEx()
        Me.uxMenu = New System.Windows.Forms.MenuStrip()
        Me.uxFileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileNewQuoteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileNewServiceOrderMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileNewReplacementOrderMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileOpenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileCloneMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxFileDeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxFileExportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileImportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxFilePrintMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxFileMRU1MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileMRU2MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileMRU3MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileMRU4MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxFileSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxFileExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxEditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxEditSelectAllMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewOrderStatusMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewOperationLogMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxViewCustomersMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewSalesRepsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewZipCodesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxViewToolbarMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewFilterMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewTaskPaneMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewColumnsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxViewLanguageMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewLanguageEnglishMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewLanguageEnglishGBMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewLanguageFrenchMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewLanguageFrenchFranceMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxViewRefreshMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsOptionsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsItemTemplatesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsRetailDiscountCalculatorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsCheckForErrorsMenuItems = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxExportQuoteListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolsRepriceMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsConvertToOrderMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsConvertToReplacementOrderMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsUnlockMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolsArchiveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsDatabaseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsDatabaseBackupMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsDatabaseRestoreMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsDatabaseRepairMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsDatabaseSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolsDatabaseBackupAddressBookMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsDatabaseRestoreAddressBookMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsDatabaseSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolsDatabaseCatalogImportWizardMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolsSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxToolsRegisterMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpContentsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSearchMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpReleaseNotesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpTechSupportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpTechSupportSendEmailMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpWarrantyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpCatalogSupportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpViewProductSpecsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxHelpCheckForUpdatesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpEltaVexHomePageMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpEltaVexPartnersPortalMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpEltaVexSmartHomePageMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpAboutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.uxPanel = New System.Windows.Forms.Panel()
        Me.uxQuotesListViewImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.uxCultureManager = New Infralution.Localization.CultureManager(Me.components)
        Me.uxHelpExportToQQL = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.uxSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uxSplitContainer.Panel1.SuspendLayout()
        Me.uxSplitContainer.Panel2.SuspendLayout()
        Me.uxSplitContainer.SuspendLayout()
        Me.uxContextMenu.SuspendLayout()
        Me.uxToolBar.SuspendLayout()
        Me.uxMenu.SuspendLayout()
        Me.uxToolStripPanel.SuspendLayout()
        Me.uxPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxSplitContainer
        '
        resources.ApplyResources(Me.uxSplitContainer, "uxSplitContainer")
        Me.uxSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.uxSplitContainer.Name = "uxSplitContainer"
        '
        'uxSplitContainer.Panel1
        '
        Me.uxSplitContainer.Panel1.Controls.Add(Me.uxTaskPaneExplorerBar)
        '
        'uxSplitContainer.Panel2
        '
        Me.uxSplitContainer.Panel2.Controls.Add(Me.uxQuotesListView)
        '
        'uxTaskPaneExplorerBar
        '
        Me.uxTaskPaneExplorerBar.AnimateStateChanges = True
        Me.uxTaskPaneExplorerBar.BackColor = System.Drawing.Color.Transparent
        Me.uxTaskPaneExplorerBar.BackColorEnd = System.Drawing.Color.Transparent
        Me.uxTaskPaneExplorerBar.BackColorStart = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.uxTaskPaneExplorerBar, "uxTaskPaneExplorerBar")
        Me.uxTaskPaneExplorerBar.DrawingStyle = EltaVex.QuickQuote.Controls.ExplorerPane.ExplorerBarDrawingStyle.Office2003
        Me.uxTaskPaneExplorerBar.ImageList = Me.ilsTaskPaneIcons
        Me.uxTaskPaneExplorerBar.Mode = EltaVex.QuickQuote.Controls.ExplorerPane.ExplorerBarMode.VisualStudio2005
        Me.uxTaskPaneExplorerBar.Name = "uxTaskPaneExplorerBar"
        Me.uxTaskPaneExplorerBar.Redraw = True
        Me.uxTaskPaneExplorerBar.ShowFocusRect = False
        Me.uxTaskPaneExplorerBar.TitleImageList = Me.ilsTaskPaneIcons
        Me.uxTaskPaneExplorerBar.ToolTip = Nothing
        '
        'ilsTaskPaneIcons
        '
        Me.ilsTaskPaneIcons.ImageStream = CType(resources.GetObject("ilsTaskPaneIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsTaskPaneIcons.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ilsTaskPaneIcons.Images.SetKeyName(0, "unknown")
        Me.ilsTaskPaneIcons.Images.SetKeyName(1, "warning")
        Me.ilsTaskPaneIcons.Images.SetKeyName(2, "convert")
        Me.ilsTaskPaneIcons.Images.SetKeyName(3, "import")
        Me.ilsTaskPaneIcons.Images.SetKeyName(4, "export")
        Me.ilsTaskPaneIcons.Images.SetKeyName(5, "delete")
        Me.ilsTaskPaneIcons.Images.SetKeyName(6, "open")
        Me.ilsTaskPaneIcons.Images.SetKeyName(7, "clone")
        Me.ilsTaskPaneIcons.Images.SetKeyName(8, "orderstatus")
        Me.ilsTaskPaneIcons.Images.SetKeyName(9, "print")
        Me.ilsTaskPaneIcons.Images.SetKeyName(10, "unlock")
        Me.ilsTaskPaneIcons.Images.SetKeyName(11, "new")
        '
        'uxQuotesListView
        '
        Me.uxQuotesListView.AllowDrop = True
        Me.uxQuotesListView.BackColor = System.Drawing.SystemColors.Window
        Me.uxQuotesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.uxQuotesListViewColumnHeaderQuoteNumber, Me.uxQuotesListViewColumnHeaderType, Me.uxQuotesListViewColumnHeaderCustomerName, Me.uxQuotesListViewColumnHeaderProject, Me.uxQuotesListViewColumnHeaderReference, Me.uxQuotesListViewColumnHeaderNetPrice, Me.uxQuotesListViewColumnHeaderDate, Me.uxQuotesListViewColumnHeaderPONumber, Me.uxQuotesListViewColumnHeaderSortNet, Me.uxQuotesListViewColumnHeaderSortDate, Me.uxQuotesListViewColumnHeaderSalesRep, Me.uxQuotesListViewColumnHeaderTitanNumber, Me.uxQuotesListViewColumnHeaderCustomerNumber, Me.uxQuotesListviewColumnHeaderConstructionType, Me.uxQuotesListviewColumnHeaderModifiedDate, Me.uxQuotesListViewColumnHeaderSortModDate})
        Me.uxQuotesListView.ContextMenuStrip = Me.uxContextMenu
        resources.ApplyResources(Me.uxQuotesListView, "uxQuotesListView")
        Me.uxQuotesListView.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxQuotesListView.FullRowSelect = True
        Me.uxQuotesListView.HideSelection = False
        Me.uxQuotesListView.Name = "uxQuotesListView"
        Me.uxQuotesListView.Sorting = System.Windows.Forms.SortOrder.Descending
        Me.uxQuotesListView.UseCompatibleStateImageBehavior = False
        Me.uxQuotesListView.View = System.Windows.Forms.View.Details
        '
        'uxQuotesListViewColumnHeaderQuoteNumber
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderQuoteNumber, "uxQuotesListViewColumnHeaderQuoteNumber")
        '
        'uxQuotesListViewColumnHeaderTotalGross
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderTotalGross, "uxQuotesListViewColumnHeaderTotalGross")
        '
        'uxQuotesListViewColumnHeaderDiscount
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderDiscount, "uxQuotesListViewColumnHeaderDiscount")
        '
        'uxQuotesListViewColumnHeaderType
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderType, "uxQuotesListViewColumnHeaderType")
        '
        'uxQuotesListViewColumnHeaderCustomerName
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderCustomerName, "uxQuotesListViewColumnHeaderCustomerName")
        '
        'uxQuotesListViewColumnHeaderProject
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderProject, "uxQuotesListViewColumnHeaderProject")
        '
        'uxQuotesListViewColumnHeaderReference
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderReference, "uxQuotesListViewColumnHeaderReference")
        '
        'uxQuotesListViewColumnHeaderNetPrice
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderNetPrice, "uxQuotesListViewColumnHeaderNetPrice")
        '
        'uxQuotesListViewColumnHeaderDate
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderDate, "uxQuotesListViewColumnHeaderDate")
        '
        'uxQuotesListViewColumnHeaderPONumber
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderPONumber, "uxQuotesListViewColumnHeaderPONumber")
        '
        'uxQuotesListViewColumnHeaderSortNet
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderSortNet, "uxQuotesListViewColumnHeaderSortNet")
        '
        'uxQuotesListViewColumnHeaderSortDate
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderSortDate, "uxQuotesListViewColumnHeaderSortDate")
        '
        'uxQuotesListViewColumnHeaderSalesRep
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderSalesRep, "uxQuotesListViewColumnHeaderSalesRep")
        '
        'uxQuotesListViewColumnHeaderTitanNumber
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderTitanNumber, "uxQuotesListViewColumnHeaderTitanNumber")
        '
        'uxQuotesListViewColumnHeaderCustomerNumber
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderCustomerNumber, "uxQuotesListViewColumnHeaderCustomerNumber")
        '
        'uxQuotesListviewColumnHeaderConstructionType
        '
        resources.ApplyResources(Me.uxQuotesListviewColumnHeaderConstructionType, "uxQuotesListviewColumnHeaderConstructionType")
        '
        'uxQuotesListviewColumnHeaderModifiedDate
        '
        resources.ApplyResources(Me.uxQuotesListviewColumnHeaderModifiedDate, "uxQuotesListviewColumnHeaderModifiedDate")
        '
        'uxQuotesListViewColumnHeaderSortModDate
        '
        resources.ApplyResources(Me.uxQuotesListViewColumnHeaderSortModDate, "uxQuotesListViewColumnHeaderSortModDate")
        '
        'uxContextMenu
        '
        Me.uxContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxContextNewMenuItem, Me.uxContextOpenMenuItem, Me.uxContextCloneMenuItem, Me.uxContextSeparator1, Me.uxContextDeleteMenuItem, Me.uxContextSeparator2, Me.uxContextExportMenuItem, Me.uxContextPrintMenuItem, Me.uxContextSeparator3, Me.uxContextRepriceMenuItem, Me.uxContextConvertToOrderMenuItem, Me.uxContextConvertToReplacementOrderMenuItem, Me.uxContextUnlockMenuItem})
        Me.uxContextMenu.Name = "uxContextMenu"
        resources.ApplyResources(Me.uxContextMenu, "uxContextMenu")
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
        'uxContextExportMenuItem
        '
        Me.uxContextExportMenuItem.Name = "uxContextExportMenuItem"
        resources.ApplyResources(Me.uxContextExportMenuItem, "uxContextExportMenuItem")
        '
        'uxContextPrintMenuItem
        '
        Me.uxContextPrintMenuItem.Name = "uxContextPrintMenuItem"
        resources.ApplyResources(Me.uxContextPrintMenuItem, "uxContextPrintMenuItem")
        '
        'uxContextSeparator3
        '
        Me.uxContextSeparator3.Name = "uxContextSeparator3"
        resources.ApplyResources(Me.uxContextSeparator3, "uxContextSeparator3")
        '
        'uxContextRepriceMenuItem
        '
        Me.uxContextRepriceMenuItem.Name = "uxContextRepriceMenuItem"
        resources.ApplyResources(Me.uxContextRepriceMenuItem, "uxContextRepriceMenuItem")
        '
        'uxContextConvertToOrderMenuItem
        '
        Me.uxContextConvertToOrderMenuItem.Name = "uxContextConvertToOrderMenuItem"
        resources.ApplyResources(Me.uxContextConvertToOrderMenuItem, "uxContextConvertToOrderMenuItem")
        '
        'uxContextConvertToReplacementOrderMenuItem
        '
        Me.uxContextConvertToReplacementOrderMenuItem.Name = "uxContextConvertToReplacementOrderMenuItem"
        resources.ApplyResources(Me.uxContextConvertToReplacementOrderMenuItem, "uxContextConvertToReplacementOrderMenuItem")
        '
        'uxContextUnlockMenuItem
        '
        Me.uxContextUnlockMenuItem.Name = "uxContextUnlockMenuItem"
        resources.ApplyResources(Me.uxContextUnlockMenuItem, "uxContextUnlockMenuItem")
        '
        'uxToolBar
        '
        resources.ApplyResources(Me.uxToolBar, "uxToolBar")
        Me.uxToolBar.GripMargin = New System.Windows.Forms.Padding(0)
        Me.uxToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.uxToolBar.ImageList = Me.ilsImageList
        Me.uxToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxToolBarNewQuoteButton, Me.uxToolBarOpenQuoteButton, Me.uxToolBarCloneQuoteButton, Me.uxToolBarDeleteQuoteButton, Me.uxToolBarSeparator1, Me.uxToolBarPrintQuoteButton, Me.uxToolBarSeparator2, Me.uxToolBarImportButton, Me.uxToolBarConvertButton, Me.uxToolBarExportButton, Me.uxToolBarOrderStatusButton, Me.uxToolBarSeparator3, Me.uxToolBarEditCustomersButton, Me.uxToolBarOptionsButton, Me.uxToolBarFilterButton, Me.uxToolBarTaskPaneButton, Me.uxToolBarSeparator4, Me.uxToolBarSeparator5, Me.uxToolBarWarrantyDropDownButton, Me.uxToolBarHelpButton})
        Me.uxToolBar.Name = "uxToolBar"
        Me.uxToolBar.Stretch = True
        '
        'ilsImageList
        '
        Me.ilsImageList.ImageStream = CType(resources.GetObject("ilsImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsImageList.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ilsImageList.Images.SetKeyName(0, "Clone")
        Me.ilsImageList.Images.SetKeyName(1, "Clone16")
        Me.ilsImageList.Images.SetKeyName(2, "Convert")
        Me.ilsImageList.Images.SetKeyName(3, "Convert16")
        Me.ilsImageList.Images.SetKeyName(4, "Delete")
        Me.ilsImageList.Images.SetKeyName(5, "Delete16")
        Me.ilsImageList.Images.SetKeyName(6, "EditCustomer")
        Me.ilsImageList.Images.SetKeyName(7, "EditCustomer16")
        Me.ilsImageList.Images.SetKeyName(8, "Export")
        Me.ilsImageList.Images.SetKeyName(9, "Export16")
        Me.ilsImageList.Images.SetKeyName(10, "Filter")
        Me.ilsImageList.Images.SetKeyName(11, "Filter16")
        Me.ilsImageList.Images.SetKeyName(12, "Help")
        Me.ilsImageList.Images.SetKeyName(13, "Help16")
        Me.ilsImageList.Images.SetKeyName(14, "New")
        Me.ilsImageList.Images.SetKeyName(15, "New16")
        Me.ilsImageList.Images.SetKeyName(16, "Open")
        Me.ilsImageList.Images.SetKeyName(17, "Open16")
        Me.ilsImageList.Images.SetKeyName(18, "Options")
        Me.ilsImageList.Images.SetKeyName(19, "Options16")
        Me.ilsImageList.Images.SetKeyName(20, "Warranty")
        Me.ilsImageList.Images.SetKeyName(21, "Warranty16")
        Me.ilsImageList.Images.SetKeyName(22, kmsOrderStatus)
        Me.ilsImageList.Images.SetKeyName(23, "OrderStatus16")
        Me.ilsImageList.Images.SetKeyName(24, "Print")
        Me.ilsImageList.Images.SetKeyName(25, "Print16")
        Me.ilsImageList.Images.SetKeyName(26, "Import")
        Me.ilsImageList.Images.SetKeyName(27, "Import16")
        '
        'uxToolBarNewQuoteButton
        '
        resources.ApplyResources(Me.uxToolBarNewQuoteButton, "uxToolBarNewQuoteButton")
        Me.uxToolBarNewQuoteButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarNewQuoteButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarNewQuoteButton.Name = "uxToolBarNewQuoteButton"
        '
        'uxToolBarOpenQuoteButton
        '
        resources.ApplyResources(Me.uxToolBarOpenQuoteButton, "uxToolBarOpenQuoteButton")
        Me.uxToolBarOpenQuoteButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarOpenQuoteButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarOpenQuoteButton.Name = "uxToolBarOpenQuoteButton"
        '
        'uxToolBarCloneQuoteButton
        '
        resources.ApplyResources(Me.uxToolBarCloneQuoteButton, "uxToolBarCloneQuoteButton")
        Me.uxToolBarCloneQuoteButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarCloneQuoteButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarCloneQuoteButton.Name = "uxToolBarCloneQuoteButton"
        '
        'uxToolBarDeleteQuoteButton
        '
        resources.ApplyResources(Me.uxToolBarDeleteQuoteButton, "uxToolBarDeleteQuoteButton")
        Me.uxToolBarDeleteQuoteButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarDeleteQuoteButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarDeleteQuoteButton.Name = "uxToolBarDeleteQuoteButton"
        '
        'uxToolBarSeparator1
        '
        Me.uxToolBarSeparator1.Name = "uxToolBarSeparator1"
        resources.ApplyResources(Me.uxToolBarSeparator1, "uxToolBarSeparator1")
        '
        'uxToolBarPrintQuoteButton
        '
        resources.ApplyResources(Me.uxToolBarPrintQuoteButton, "uxToolBarPrintQuoteButton")
        Me.uxToolBarPrintQuoteButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarPrintQuoteButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarPrintQuoteButton.Name = "uxToolBarPrintQuoteButton"
        '
        'uxToolBarSeparator2
        '
        Me.uxToolBarSeparator2.Name = "uxToolBarSeparator2"
        resources.ApplyResources(Me.uxToolBarSeparator2, "uxToolBarSeparator2")
        '
        'uxToolBarImportButton
        '
        resources.ApplyResources(Me.uxToolBarImportButton, "uxToolBarImportButton")
        Me.uxToolBarImportButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarImportButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarImportButton.Name = "uxToolBarImportButton"
        '
        'uxToolBarConvertButton
        '
        resources.ApplyResources(Me.uxToolBarConvertButton, "uxToolBarConvertButton")
        Me.uxToolBarConvertButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarConvertButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarConvertButton.Name = "uxToolBarConvertButton"
        '
        'uxToolBarExportButton
        '
        resources.ApplyResources(Me.uxToolBarExportButton, "uxToolBarExportButton")
        Me.uxToolBarExportButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarExportButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarExportButton.Name = "uxToolBarExportButton"
        '
        'uxToolBarOrderStatusButton
        '
        resources.ApplyResources(Me.uxToolBarOrderStatusButton, "uxToolBarOrderStatusButton")
        Me.uxToolBarOrderStatusButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarOrderStatusButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarOrderStatusButton.Name = "uxToolBarOrderStatusButton"
        '
        'uxToolBarSeparator3
        '
        Me.uxToolBarSeparator3.Name = "uxToolBarSeparator3"
        resources.ApplyResources(Me.uxToolBarSeparator3, "uxToolBarSeparator3")
        '
        'uxToolBarEditCustomersButton
        '
        resources.ApplyResources(Me.uxToolBarEditCustomersButton, "uxToolBarEditCustomersButton")
        Me.uxToolBarEditCustomersButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarEditCustomersButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarEditCustomersButton.Name = "uxToolBarEditCustomersButton"
        '
        'uxToolBarOptionsButton
        '
        resources.ApplyResources(Me.uxToolBarOptionsButton, "uxToolBarOptionsButton")
        Me.uxToolBarOptionsButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarOptionsButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarOptionsButton.Name = "uxToolBarOptionsButton"
        '
        'uxToolBarFilterButton
        '
        Me.uxToolBarFilterButton.CheckOnClick = True
        resources.ApplyResources(Me.uxToolBarFilterButton, "uxToolBarFilterButton")
        Me.uxToolBarFilterButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarFilterButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarFilterButton.Name = "uxToolBarFilterButton"
        '
        'uxToolBarTaskPaneButton
        '
        Me.uxToolBarTaskPaneButton.CheckOnClick = True
        resources.ApplyResources(Me.uxToolBarTaskPaneButton, "uxToolBarTaskPaneButton")
        Me.uxToolBarTaskPaneButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarTaskPaneButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarTaskPaneButton.Name = "uxToolBarTaskPaneButton"
        '
        'uxToolBarSeparator4
        '
        Me.uxToolBarSeparator4.Name = "uxToolBarSeparator4"
        resources.ApplyResources(Me.uxToolBarSeparator4, "uxToolBarSeparator4")
        '
        'uxToolBarSeparator5
        '
        Me.uxToolBarSeparator5.Name = "uxToolBarSeparator5"
        resources.ApplyResources(Me.uxToolBarSeparator5, "uxToolBarSeparator5")
        '
        'uxToolBarWarrantyDropDownButton
        '
        resources.ApplyResources(Me.uxToolBarWarrantyDropDownButton, "uxToolBarWarrantyDropDownButton")
        Me.uxToolBarWarrantyDropDownButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarWarrantyDropDownButton.MinimumSize = New System.Drawing.Size(74, 45)
        Me.uxToolBarWarrantyDropDownButton.Name = "uxToolBarWarrantyDropDownButton"
        '
        'uxToolBarHelpButton
        '
        resources.ApplyResources(Me.uxToolBarHelpButton, "uxToolBarHelpButton")
        Me.uxToolBarHelpButton.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uxToolBarHelpButton.MinimumSize = New System.Drawing.Size(62, 45)
        Me.uxToolBarHelpButton.Name = "uxToolBarHelpButton"
        '
        'uxMenu
        '
        Me.uxMenu.BackColor = System.Drawing.SystemColors.Menu
        Me.uxMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxFileMenu, Me.uxEditMenu, Me.uxViewMenu, Me.uxToolsMenu, Me.uxHelpMenu})
        resources.ApplyResources(Me.uxMenu, "uxMenu")
        Me.uxMenu.Name = "uxMenu"
        '
        'uxFileMenu
        '
        Me.uxFileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxFileNewQuoteMenuItem, Me.uxFileNewServiceOrderMenuItem, Me.uxFileNewReplacementOrderMenuItem, Me.uxFileOpenMenuItem, Me.uxFileCloneMenuItem, Me.uxFileSeparator1, Me.uxFileDeleteMenuItem, Me.uxFileSeparator2, Me.uxFileExportMenuItem, Me.uxFileImportMenuItem, Me.uxFileSeparator3, Me.uxFilePrintMenuItem, Me.uxFileSeparator4, Me.uxFileMRU1MenuItem, Me.uxFileMRU2MenuItem, Me.uxFileMRU3MenuItem, Me.uxFileMRU4MenuItem, Me.uxFileSeparator5, Me.uxFileExitMenuItem})
        Me.uxFileMenu.Name = "uxFileMenu"
        resources.ApplyResources(Me.uxFileMenu, "uxFileMenu")
        '
        'uxFileNewQuoteMenuItem
        '
        Me.uxFileNewQuoteMenuItem.Name = "uxFileNewQuoteMenuItem"
        resources.ApplyResources(Me.uxFileNewQuoteMenuItem, "uxFileNewQuoteMenuItem")
        '
        'uxFileNewServiceOrderMenuItem
        '
        Me.uxFileNewServiceOrderMenuItem.Name = "uxFileNewServiceOrderMenuItem"
        resources.ApplyResources(Me.uxFileNewServiceOrderMenuItem, "uxFileNewServiceOrderMenuItem")
        '
        'uxFileNewReplacementOrderMenuItem
        '
        Me.uxFileNewReplacementOrderMenuItem.Name = "uxFileNewReplacementOrderMenuItem"
        resources.ApplyResources(Me.uxFileNewReplacementOrderMenuItem, "uxFileNewReplacementOrderMenuItem")
        '
        'uxFileOpenMenuItem
        '
        resources.ApplyResources(Me.uxFileOpenMenuItem, "uxFileOpenMenuItem")
        Me.uxFileOpenMenuItem.Name = "uxFileOpenMenuItem"
        '
        'uxFileCloneMenuItem
        '
        Me.uxFileCloneMenuItem.Name = "uxFileCloneMenuItem"
        resources.ApplyResources(Me.uxFileCloneMenuItem, "uxFileCloneMenuItem")
        '
        'uxFileSeparator1
        '
        Me.uxFileSeparator1.Name = "uxFileSeparator1"
        resources.ApplyResources(Me.uxFileSeparator1, "uxFileSeparator1")
        '
        'uxFileDeleteMenuItem
        '
        Me.uxFileDeleteMenuItem.Name = "uxFileDeleteMenuItem"
        resources.ApplyResources(Me.uxFileDeleteMenuItem, "uxFileDeleteMenuItem")
        '
        'uxFileSeparator2
        '
        Me.uxFileSeparator2.Name = "uxFileSeparator2"
        resources.ApplyResources(Me.uxFileSeparator2, "uxFileSeparator2")
        '
        'uxFileExportMenuItem
        '
        Me.uxFileExportMenuItem.Name = "uxFileExportMenuItem"
        resources.ApplyResources(Me.uxFileExportMenuItem, "uxFileExportMenuItem")
        '
        'uxFileImportMenuItem
        '
        Me.uxFileImportMenuItem.Name = "uxFileImportMenuItem"
        resources.ApplyResources(Me.uxFileImportMenuItem, "uxFileImportMenuItem")
        '
        'uxFileSeparator3
        '
        Me.uxFileSeparator3.Name = "uxFileSeparator3"
        resources.ApplyResources(Me.uxFileSeparator3, "uxFileSeparator3")
        '
        'uxFilePrintMenuItem
        '
        Me.uxFilePrintMenuItem.Name = "uxFilePrintMenuItem"
        resources.ApplyResources(Me.uxFilePrintMenuItem, "uxFilePrintMenuItem")
        '
        'uxFileSeparator4
        '
        Me.uxFileSeparator4.Name = "uxFileSeparator4"
        resources.ApplyResources(Me.uxFileSeparator4, "uxFileSeparator4")
        '
        'uxFileMRU1MenuItem
        '
        Me.uxFileMRU1MenuItem.Name = "uxFileMRU1MenuItem"
        resources.ApplyResources(Me.uxFileMRU1MenuItem, "uxFileMRU1MenuItem")
        '
        'uxFileMRU2MenuItem
        '
        Me.uxFileMRU2MenuItem.Name = "uxFileMRU2MenuItem"
        resources.ApplyResources(Me.uxFileMRU2MenuItem, "uxFileMRU2MenuItem")
        '
        'uxFileMRU3MenuItem
        '
        Me.uxFileMRU3MenuItem.Name = "uxFileMRU3MenuItem"
        resources.ApplyResources(Me.uxFileMRU3MenuItem, "uxFileMRU3MenuItem")
        '
        'uxFileMRU4MenuItem
        '
        Me.uxFileMRU4MenuItem.Name = "uxFileMRU4MenuItem"
        resources.ApplyResources(Me.uxFileMRU4MenuItem, "uxFileMRU4MenuItem")
        '
        'uxFileSeparator5
        '
        Me.uxFileSeparator5.Name = "uxFileSeparator5"
        resources.ApplyResources(Me.uxFileSeparator5, "uxFileSeparator5")
        '
        'uxFileExitMenuItem
        '
        Me.uxFileExitMenuItem.Name = "uxFileExitMenuItem"
        resources.ApplyResources(Me.uxFileExitMenuItem, "uxFileExitMenuItem")
        '
        'uxEditMenu
        '
        Me.uxEditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxEditSelectAllMenuItem})
        Me.uxEditMenu.Name = "uxEditMenu"
        resources.ApplyResources(Me.uxEditMenu, "uxEditMenu")
        '
        'uxEditSelectAllMenuItem
        '
        Me.uxEditSelectAllMenuItem.Name = "uxEditSelectAllMenuItem"
        resources.ApplyResources(Me.uxEditSelectAllMenuItem, "uxEditSelectAllMenuItem")
        '
        'uxViewMenu
        '
        Me.uxViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxViewOrderStatusMenuItem, Me.uxViewOperationLogMenuItem, Me.uxSeparator1, Me.uxViewCustomersMenuItem, Me.uxViewSalesRepsMenuItem, Me.uxViewZipCodesMenuItem, Me.uxSeparator2, Me.uxViewToolbarMenuItem, Me.uxViewFilterMenuItem, Me.uxViewTaskPaneMenuItem, Me.uxViewColumnsMenuItem, Me.uxSeparator3, Me.uxViewLanguageMenuItem, Me.uxSeparator4, Me.uxViewRefreshMenuItem})
        Me.uxViewMenu.Name = "uxViewMenu"
        resources.ApplyResources(Me.uxViewMenu, "uxViewMenu")
        '
        'uxViewOrderStatusMenuItem
        '
        Me.uxViewOrderStatusMenuItem.Name = "uxViewOrderStatusMenuItem"
        resources.ApplyResources(Me.uxViewOrderStatusMenuItem, "uxViewOrderStatusMenuItem")
        '
        'uxViewOperationLogMenuItem
        '
        Me.uxViewOperationLogMenuItem.Name = "uxViewOperationLogMenuItem"
        resources.ApplyResources(Me.uxViewOperationLogMenuItem, "uxViewOperationLogMenuItem")
        '
        'uxSeparator1
        '
        Me.uxSeparator1.Name = "uxSeparator1"
        resources.ApplyResources(Me.uxSeparator1, "uxSeparator1")
        '
        'uxViewCustomersMenuItem
        '
        Me.uxViewCustomersMenuItem.Name = "uxViewCustomersMenuItem"
        resources.ApplyResources(Me.uxViewCustomersMenuItem, "uxViewCustomersMenuItem")
        '
        'uxViewSalesRepsMenuItem
        '
        Me.uxViewSalesRepsMenuItem.Name = "uxViewSalesRepsMenuItem"
        resources.ApplyResources(Me.uxViewSalesRepsMenuItem, "uxViewSalesRepsMenuItem")
        '
        'uxViewZipCodesMenuItem
        '
        Me.uxViewZipCodesMenuItem.Name = "uxViewZipCodesMenuItem"
        resources.ApplyResources(Me.uxViewZipCodesMenuItem, "uxViewZipCodesMenuItem")
        '
        'uxSeparator2
        '
        Me.uxSeparator2.Name = "uxSeparator2"
        resources.ApplyResources(Me.uxSeparator2, "uxSeparator2")
        '
        'uxViewToolbarMenuItem
        '
        Me.uxViewToolbarMenuItem.Checked = True
        Me.uxViewToolbarMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.uxViewToolbarMenuItem.Name = "uxViewToolbarMenuItem"
        resources.ApplyResources(Me.uxViewToolbarMenuItem, "uxViewToolbarMenuItem")
        '
        'uxViewFilterMenuItem
        '
        Me.uxViewFilterMenuItem.Name = "uxViewFilterMenuItem"
        resources.ApplyResources(Me.uxViewFilterMenuItem, "uxViewFilterMenuItem")
        '
        'uxViewTaskPaneMenuItem
        '
        Me.uxViewTaskPaneMenuItem.Name = "uxViewTaskPaneMenuItem"
        resources.ApplyResources(Me.uxViewTaskPaneMenuItem, "uxViewTaskPaneMenuItem")
        '
        'uxViewColumnsMenuItem
        '
        Me.uxViewColumnsMenuItem.Name = "uxViewColumnsMenuItem"
        resources.ApplyResources(Me.uxViewColumnsMenuItem, "uxViewColumnsMenuItem")
        '
        'uxSeparator3
        '
        Me.uxSeparator3.Name = "uxSeparator3"
        resources.ApplyResources(Me.uxSeparator3, "uxSeparator3")
        '
        'uxViewLanguageMenuItem
        '
        Me.uxViewLanguageMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxViewLanguageEnglishMenuItem, Me.uxViewLanguageEnglishGBMenuItem, Me.uxViewLanguageFrenchMenuItem, Me.uxViewLanguageFrenchFranceMenuItem})
        Me.uxViewLanguageMenuItem.Name = "uxViewLanguageMenuItem"
        resources.ApplyResources(Me.uxViewLanguageMenuItem, "uxViewLanguageMenuItem")
        '
        'uxViewLanguageEnglishMenuItem
        '
        Me.uxViewLanguageEnglishMenuItem.Name = "uxViewLanguageEnglishMenuItem"
        resources.ApplyResources(Me.uxViewLanguageEnglishMenuItem, "uxViewLanguageEnglishMenuItem")
        Me.uxViewLanguageEnglishMenuItem.Tag = "en-US"
        '
        'uxViewLanguageEnglishGBMenuItem
        '
        Me.uxViewLanguageEnglishGBMenuItem.Name = "uxViewLanguageEnglishGBMenuItem"
        resources.ApplyResources(Me.uxViewLanguageEnglishGBMenuItem, "uxViewLanguageEnglishGBMenuItem")
        Me.uxViewLanguageEnglishGBMenuItem.Tag = "en-GB"
        '
        'uxViewLanguageFrenchMenuItem
        '
        Me.uxViewLanguageFrenchMenuItem.Name = "uxViewLanguageFrenchMenuItem"
        resources.ApplyResources(Me.uxViewLanguageFrenchMenuItem, "uxViewLanguageFrenchMenuItem")
        Me.uxViewLanguageFrenchMenuItem.Tag = "fr-CA"
        '
        'uxViewLanguageFrenchFranceMenuItem
        '
        Me.uxViewLanguageFrenchFranceMenuItem.Name = "uxViewLanguageFrenchFranceMenuItem"
        resources.ApplyResources(Me.uxViewLanguageFrenchFranceMenuItem, "uxViewLanguageFrenchFranceMenuItem")
        Me.uxViewLanguageFrenchFranceMenuItem.Tag = "fr-FR"
        '
        'uxSeparator4
        '
        Me.uxSeparator4.Name = "uxSeparator4"
        resources.ApplyResources(Me.uxSeparator4, "uxSeparator4")
        '
        'uxViewRefreshMenuItem
        '
        Me.uxViewRefreshMenuItem.Name = "uxViewRefreshMenuItem"
        resources.ApplyResources(Me.uxViewRefreshMenuItem, "uxViewRefreshMenuItem")
        '
        'uxToolsMenu
        '
        Me.uxToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxToolsOptionsMenuItem, Me.uxToolsItemTemplatesMenuItem, Me.uxToolsRetailDiscountCalculatorMenuItem, Me.uxToolsCheckForErrorsMenuItems, Me.uxExportQuoteListToolStripMenuItem, Me.uxToolsSeparator1, Me.uxToolsRepriceMenuItem, Me.uxToolsConvertToOrderMenuItem, Me.uxToolsConvertToReplacementOrderMenuItem, Me.uxToolsUnlockMenuItem, Me.uxToolsSeparator2, Me.uxToolsArchiveMenuItem, Me.uxToolsDatabaseMenuItem, Me.uxToolsSeparator3, Me.uxToolsRegisterMenuItem})
        Me.uxToolsMenu.Name = "uxToolsMenu"
        resources.ApplyResources(Me.uxToolsMenu, "uxToolsMenu")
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
        Me.uxToolsRetailDiscountCalculatorMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsRetailDiscountCalculatorMenuItem.Name = "uxToolsRetailDiscountCalculatorMenuItem"
        resources.ApplyResources(Me.uxToolsRetailDiscountCalculatorMenuItem, "uxToolsRetailDiscountCalculatorMenuItem")
        '
        'uxToolsCheckForErrorsMenuItems
        '
        Me.uxToolsCheckForErrorsMenuItems.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.uxToolsCheckForErrorsMenuItems, "uxToolsCheckForErrorsMenuItems")
        Me.uxToolsCheckForErrorsMenuItems.Name = "uxToolsCheckForErrorsMenuItems"
        '
        'uxExportQuoteListToolStripMenuItem
        '
        Me.uxExportQuoteListToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxExportQuoteListToolStripMenuItem.Name = "uxExportQuoteListToolStripMenuItem"
        resources.ApplyResources(Me.uxExportQuoteListToolStripMenuItem, "uxExportQuoteListToolStripMenuItem")
        '
        'uxToolsSeparator1
        '
        Me.uxToolsSeparator1.Name = "uxToolsSeparator1"
        resources.ApplyResources(Me.uxToolsSeparator1, "uxToolsSeparator1")
        '
        'uxToolsRepriceMenuItem
        '
        Me.uxToolsRepriceMenuItem.Name = "uxToolsRepriceMenuItem"
        resources.ApplyResources(Me.uxToolsRepriceMenuItem, "uxToolsRepriceMenuItem")
        '
        'uxToolsConvertToOrderMenuItem
        '
        Me.uxToolsConvertToOrderMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsConvertToOrderMenuItem.Name = "uxToolsConvertToOrderMenuItem"
        resources.ApplyResources(Me.uxToolsConvertToOrderMenuItem, "uxToolsConvertToOrderMenuItem")
        '
        'uxToolsConvertToReplacementOrderMenuItem
        '
        Me.uxToolsConvertToReplacementOrderMenuItem.Name = "uxToolsConvertToReplacementOrderMenuItem"
        resources.ApplyResources(Me.uxToolsConvertToReplacementOrderMenuItem, "uxToolsConvertToReplacementOrderMenuItem")
        '
        'uxToolsUnlockMenuItem
        '
        Me.uxToolsUnlockMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsUnlockMenuItem.Name = "uxToolsUnlockMenuItem"
        resources.ApplyResources(Me.uxToolsUnlockMenuItem, "uxToolsUnlockMenuItem")
        '
        'uxToolsSeparator2
        '
        Me.uxToolsSeparator2.Name = "uxToolsSeparator2"
        resources.ApplyResources(Me.uxToolsSeparator2, "uxToolsSeparator2")
        '
        'uxToolsArchiveMenuItem
        '
        Me.uxToolsArchiveMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsArchiveMenuItem.Name = "uxToolsArchiveMenuItem"
        resources.ApplyResources(Me.uxToolsArchiveMenuItem, "uxToolsArchiveMenuItem")
        '
        'uxToolsDatabaseMenuItem
        '
        Me.uxToolsDatabaseMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsDatabaseMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxToolsDatabaseBackupMenuItem, Me.uxToolsDatabaseRestoreMenuItem, Me.uxToolsDatabaseRepairMenuItem, Me.uxToolsDatabaseSeparator1, Me.uxToolsDatabaseBackupAddressBookMenuItem, Me.uxToolsDatabaseRestoreAddressBookMenuItem, Me.uxToolsDatabaseSeparator2, Me.uxToolsDatabaseCatalogImportWizardMenuItem, Me.uxHelpExportToQQL})
        Me.uxToolsDatabaseMenuItem.Name = "uxToolsDatabaseMenuItem"
        resources.ApplyResources(Me.uxToolsDatabaseMenuItem, "uxToolsDatabaseMenuItem")
        '
        'uxToolsDatabaseBackupMenuItem
        '
        Me.uxToolsDatabaseBackupMenuItem.Name = "uxToolsDatabaseBackupMenuItem"
        resources.ApplyResources(Me.uxToolsDatabaseBackupMenuItem, "uxToolsDatabaseBackupMenuItem")
        '
        'uxToolsDatabaseRestoreMenuItem
        '
        Me.uxToolsDatabaseRestoreMenuItem.Name = "uxToolsDatabaseRestoreMenuItem"
        resources.ApplyResources(Me.uxToolsDatabaseRestoreMenuItem, "uxToolsDatabaseRestoreMenuItem")
        '
        'uxToolsDatabaseRepairMenuItem
        '
        Me.uxToolsDatabaseRepairMenuItem.Name = "uxToolsDatabaseRepairMenuItem"
        resources.ApplyResources(Me.uxToolsDatabaseRepairMenuItem, "uxToolsDatabaseRepairMenuItem")
        '
        'uxToolsDatabaseSeparator1
        '
        Me.uxToolsDatabaseSeparator1.Name = "uxToolsDatabaseSeparator1"
        resources.ApplyResources(Me.uxToolsDatabaseSeparator1, "uxToolsDatabaseSeparator1")
        '
        'uxToolsDatabaseBackupAddressBookMenuItem
        '
        Me.uxToolsDatabaseBackupAddressBookMenuItem.Name = "uxToolsDatabaseBackupAddressBookMenuItem"
        resources.ApplyResources(Me.uxToolsDatabaseBackupAddressBookMenuItem, "uxToolsDatabaseBackupAddressBookMenuItem")
        '
        'uxToolsDatabaseRestoreAddressBookMenuItem
        '
        Me.uxToolsDatabaseRestoreAddressBookMenuItem.Name = "uxToolsDatabaseRestoreAddressBookMenuItem"
        resources.ApplyResources(Me.uxToolsDatabaseRestoreAddressBookMenuItem, "uxToolsDatabaseRestoreAddressBookMenuItem")
        '
        'uxToolsDatabaseSeparator2
        '
        Me.uxToolsDatabaseSeparator2.Name = "uxToolsDatabaseSeparator2"
        resources.ApplyResources(Me.uxToolsDatabaseSeparator2, "uxToolsDatabaseSeparator2")
        '
        'uxToolsDatabaseCatalogImportWizardMenuItem
        '
        Me.uxToolsDatabaseCatalogImportWizardMenuItem.Name = "uxToolsDatabaseCatalogImportWizardMenuItem"
        resources.ApplyResources(Me.uxToolsDatabaseCatalogImportWizardMenuItem, "uxToolsDatabaseCatalogImportWizardMenuItem")
        '
        'uxToolsSeparator3
        '
        Me.uxToolsSeparator3.Name = "uxToolsSeparator3"
        resources.ApplyResources(Me.uxToolsSeparator3, "uxToolsSeparator3")
        '
        'uxToolsRegisterMenuItem
        '
        Me.uxToolsRegisterMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxToolsRegisterMenuItem.Name = "uxToolsRegisterMenuItem"
        resources.ApplyResources(Me.uxToolsRegisterMenuItem, "uxToolsRegisterMenuItem")
        '
        'uxHelpMenu
        '
        Me.uxHelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxHelpContentsMenuItem, Me.uxHelpSearchMenuItem, Me.uxHelpSeparator1, Me.uxHelpReleaseNotesMenuItem, Me.uxHelpTechSupportMenuItem, Me.uxHelpSeparator2, Me.uxHelpWarrantyMenuItem, Me.uxHelpCatalogSupportMenuItem, Me.uxHelpViewProductSpecsMenuItem, Me.uxHelpSeparator3, Me.uxHelpCheckForUpdatesMenuItem, Me.uxHelpEltaVexHomePageMenuItem, Me.uxHelpEltaVexPartnersPortalMenuItem, Me.uxHelpEltaVexSmartHomePageMenuItem, Me.uxHelpAboutMenuItem})
        Me.uxHelpMenu.Name = "uxHelpMenu"
        resources.ApplyResources(Me.uxHelpMenu, "uxHelpMenu")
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
        Me.uxHelpReleaseNotesMenuItem.Name = "uxHelpReleaseNotesMenuItem"
        resources.ApplyResources(Me.uxHelpReleaseNotesMenuItem, "uxHelpReleaseNotesMenuItem")
        '
        'uxHelpTechSupportMenuItem
        '
        Me.uxHelpTechSupportMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxHelpTechSupportSendEmailMenuItem})
        Me.uxHelpTechSupportMenuItem.Name = "uxHelpTechSupportMenuItem"
        resources.ApplyResources(Me.uxHelpTechSupportMenuItem, "uxHelpTechSupportMenuItem")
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
        Me.uxHelpWarrantyMenuItem.Name = "uxHelpWarrantyMenuItem"
        resources.ApplyResources(Me.uxHelpWarrantyMenuItem, "uxHelpWarrantyMenuItem")
        '
        'uxHelpCatalogSupportMenuItem
        '
        Me.uxHelpCatalogSupportMenuItem.Name = "uxHelpCatalogSupportMenuItem"
        resources.ApplyResources(Me.uxHelpCatalogSupportMenuItem, "uxHelpCatalogSupportMenuItem")
        '
        'uxHelpViewProductSpecsMenuItem
        '
        Me.uxHelpViewProductSpecsMenuItem.Name = "uxHelpViewProductSpecsMenuItem"
        resources.ApplyResources(Me.uxHelpViewProductSpecsMenuItem, "uxHelpViewProductSpecsMenuItem")
        '
        'uxHelpSeparator3
        '
        Me.uxHelpSeparator3.Name = "uxHelpSeparator3"
        resources.ApplyResources(Me.uxHelpSeparator3, "uxHelpSeparator3")
        '
        'uxHelpCheckForUpdatesMenuItem
        '
        Me.uxHelpCheckForUpdatesMenuItem.Name = "uxHelpCheckForUpdatesMenuItem"
        resources.ApplyResources(Me.uxHelpCheckForUpdatesMenuItem, "uxHelpCheckForUpdatesMenuItem")
        '
        'uxHelpEltaVexHomePageMenuItem
        '
        Me.uxHelpEltaVexHomePageMenuItem.Name = "uxHelpEltaVexHomePageMenuItem"
        resources.ApplyResources(Me.uxHelpEltaVexHomePageMenuItem, "uxHelpEltaVexHomePageMenuItem")
        '
        'uxHelpEltaVexPartnersPortalMenuItem
        '
        Me.uxHelpEltaVexPartnersPortalMenuItem.Name = "uxHelpEltaVexPartnersPortalMenuItem"
        resources.ApplyResources(Me.uxHelpEltaVexPartnersPortalMenuItem, "uxHelpEltaVexPartnersPortalMenuItem")
        '
        'uxHelpEltaVexSmartHomePageMenuItem
        '
        Me.uxHelpEltaVexSmartHomePageMenuItem.Name = "uxHelpEltaVexSmartHomePageMenuItem"
        resources.ApplyResources(Me.uxHelpEltaVexSmartHomePageMenuItem, "uxHelpEltaVexSmartHomePageMenuItem")
        '
        'uxHelpAboutMenuItem
        '
        Me.uxHelpAboutMenuItem.Name = "uxHelpAboutMenuItem"
        resources.ApplyResources(Me.uxHelpAboutMenuItem, "uxHelpAboutMenuItem")
        '
        'uxToolStripPanel
        '
        Me.uxToolStripPanel.Controls.Add(Me.uxToolBar)
        resources.ApplyResources(Me.uxToolStripPanel, "uxToolStripPanel")
        Me.uxToolStripPanel.Name = "uxToolStripPanel"
        Me.uxToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.uxToolStripPanel.RowMargin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        '
        'uxPanel
        '
        Me.uxPanel.BackColor = System.Drawing.SystemColors.Window
        Me.uxPanel.Controls.Add(Me.uxSplitContainer)
        resources.ApplyResources(Me.uxPanel, "uxPanel")
        Me.uxPanel.Name = "uxPanel"
        '
        'uxQuotesListViewImageList
        '
        Me.uxQuotesListViewImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.uxQuotesListViewImageList, "uxQuotesListViewImageList")
        Me.uxQuotesListViewImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'uxCultureManager
        '
        Me.uxCultureManager.ExcludeProperties.Add("ImageStream")
        Me.uxCultureManager.ManagedControl = Me
        '
        'uxHelpExportToQQL
        '
        Me.uxHelpExportToQQL.Name = "uxHelpExportToQQL"
        resources.ApplyResources(Me.uxHelpExportToQQL, "uxHelpExportToQQL")
        '
        'FOpenQuotes
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = False
        Me.Controls.Add(Me.uxPanel)
        Me.Controls.Add(Me.uxToolStripPanel)
        Me.Controls.Add(Me.uxMenu)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.uxMenu
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FOpenQuotes"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Tag = "openquote"
        Me.uxSplitContainer.Panel1.ResumeLayout(False)
        Me.uxSplitContainer.Panel2.ResumeLayout(False)
        CType(Me.uxSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uxSplitContainer.ResumeLayout(False)
        Me.uxContextMenu.ResumeLayout(False)
        Me.uxToolBar.ResumeLayout(False)
        Me.uxToolBar.PerformLayout()
        Me.uxMenu.ResumeLayout(False)
        Me.uxMenu.PerformLayout()
        Me.uxToolStripPanel.ResumeLayout(False)
        Me.uxToolStripPanel.PerformLayout()
        Me.uxPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
