Partial Class FQuote_NU
    Inherits System.Windows.Forms.Form

    Private WithEvents uxItemMoveUpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxItemSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxItemExportDxfMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxItemPrintMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxItemSeparator5 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxItemPropertiesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxItemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxCatalogsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewOrderStatusMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewOperationLogMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxViewHeaderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewServiceOrderHeaderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewDiscountsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxViewProductPicturesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewColumnChooserMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsOptionsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsItemTemplatesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsCheckErrorsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxToolsSummaryCostReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsSummaryCheckingReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxToolsChangeAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpContentsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpSearchMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxHelpReleaseNotesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxHelpWarrantyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpCatalogSupportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxHelpAboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
