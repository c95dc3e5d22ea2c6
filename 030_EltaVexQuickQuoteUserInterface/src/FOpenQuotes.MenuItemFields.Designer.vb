Imports System.Windows.Forms

Partial Class FOpenQuotes
    Inherits System.Windows.Forms.Form

    Private WithEvents uxSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxViewCustomersMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewSalesRepsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewZipCodesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxViewToolbarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewFilterMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewTaskPaneMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewColumnsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxViewRefreshMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewMenu As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsOptionsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsItemTemplatesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsCheckForErrorsMenuItems As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxToolsConvertToOrderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsUnlockMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxToolsArchiveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsDatabaseBackupMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsDatabaseRestoreMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsDatabaseRepairMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsDatabaseSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxToolsDatabaseBackupAddressBookMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsDatabaseRestoreAddressBookMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsDatabaseSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxToolsDatabaseCatalogImportWizardMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsDatabaseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpContentsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpSearchMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxHelpReleaseNotesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxHelpWarrantyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpCatalogSupportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpViewProductSpecsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxHelpEltaVexHomePageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpEltaVexPartnersPortalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpEltaVexSmartHomePageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpAboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpMenu As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxContextNewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxContextOpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxContextCloneMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxContextSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxContextDeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxContextSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxContextExportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxContextPrintMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxContextSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxContextConvertToOrderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxContextUnlockMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
