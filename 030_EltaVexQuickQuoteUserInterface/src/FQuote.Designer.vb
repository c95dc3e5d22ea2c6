Partial Class FQuote
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Private WithEvents tmrSoldToNameValidation As System.Windows.Forms.Timer
    Private WithEvents ilsEmpty As System.Windows.Forms.ImageList
    Private WithEvents ilsProductGroupGraphics As System.Windows.Forms.ImageList
    Private WithEvents ilsIcons24x24 As System.Windows.Forms.ImageList
    Private WithEvents uxLineItemsListViewLineColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListViewTypeColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListViewBookCodeColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListViewProductColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListViewLocationColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListViewDrawingColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListViewUnitPriceColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListViewQuantityColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListViewExtendedPriceColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListViewProductFullDescriptionColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListViewUnitGrossColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListViewDiscountColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents uxLineItemsListView As System.Windows.Forms.ListView
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxPoNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSoldToCustomerLookupButton As System.Windows.Forms.Button
    Private WithEvents uxSalesmanComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxItemTemplateComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxSoldToPhoneTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxProjectTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSoldToContactTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSoldToCustomerNameComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxPoNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxSalesmanLabel As System.Windows.Forms.Label
    Private WithEvents uxItemTemplateLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToPhoneLabel As System.Windows.Forms.Label
    Private WithEvents uxProjectLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToCustomerNameLabel As System.Windows.Forms.Label
    Private WithEvents uxSoldToContactLabel As System.Windows.Forms.Label
    Private WithEvents uxQuoteInfoGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents ilsIcons24x24Disabled As System.Windows.Forms.ImageList
    Private WithEvents ilsIcons24x24Hot As System.Windows.Forms.ImageList
    Private WithEvents ilsCatalogIcons As System.Windows.Forms.ImageList
    Private WithEvents uxCatalogNameLabel As System.Windows.Forms.Label
    Private WithEvents uxQuoteExportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxQuoteSendPdfMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxQuoteSendEtxMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxQuoteSendMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxQuoteRepriceMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxQuoteSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxQuotePreviewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxQuotePrintMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxQuoteSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxQuoteCloseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxQuoteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxItemNewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxItemOpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxItemCloneMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxItemSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxItemCopyLineItemsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxItemPasteLineItemsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxItemSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxItemDeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxItemSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxItemMoveDownMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
