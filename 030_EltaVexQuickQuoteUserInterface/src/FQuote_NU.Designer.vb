Partial Class FQuote_NU
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip
    
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private WithEvents tmrSoldToNameValidation As Timer
    Private WithEvents ilsEmpty As ImageList
    Private WithEvents ilsProductGroupGraphics As ImageList
    Private WithEvents ilsIcons24x24 As ImageList
    Private WithEvents uxLineItemsListViewLineColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListViewTypeColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListViewBookCodeColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListViewProductColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListViewLocationColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListViewDrawingColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListViewUnitPriceColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListViewQuantityColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListViewExtendedPriceColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListViewProductFullDescriptionColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListViewUnitGrossColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListViewDiscountColumnHeader As ColumnHeader
    Private WithEvents uxLineItemsListView As ListView
    Private WithEvents uxOkButton As Button
    Private WithEvents uxPoNumberTextBox As TextBox
    Private WithEvents uxSoldToCustomerLookupButton As Button
    Private WithEvents uxSalesmanComboBox As ComboBox
    Private WithEvents uxItemTemplateComboBox As ComboBox
    Private WithEvents uxSoldToPhoneTextBox As TextBox
    Private WithEvents uxProjectTextBox As TextBox
    Private WithEvents uxSoldToContactTextBox As TextBox
    Private WithEvents uxSoldToCustomerNameComboBox As ComboBox
    Private WithEvents uxPoNumberLabel As Label
    Private WithEvents uxSalesmanLabel As Label
    Private WithEvents uxItemTemplateLabel As Label
    Private WithEvents uxSoldToPhoneLabel As Label
    Private WithEvents uxProjectLabel As Label
    Private WithEvents uxSoldToCustomerNameLabel As Label
    Private WithEvents uxSoldToContactLabel As Label
    Private WithEvents uxQuoteInfoGroupBox As GroupBox

    Private WithEvents ilsIcons24x24Disabled As ImageList
    Private WithEvents ilsIcons24x24Hot As ImageList

    Private WithEvents ilsCatalogIcons As ImageList
    Private WithEvents uxCatalogNameLabel As Label

    Private WithEvents uxQuoteExportMenuItem As ToolStripMenuItem
    Private WithEvents uxQuoteSendPdfMenuItem As ToolStripMenuItem
    Private WithEvents uxQuoteSendEtxMenuItem As ToolStripMenuItem
    Private WithEvents uxQuoteSendMenuItem As ToolStripMenuItem
    Private WithEvents uxQuoteRepriceMenuItem As ToolStripMenuItem
    Private WithEvents uxQuoteSeparator1 As ToolStripSeparator
    Private WithEvents uxQuotePreviewMenuItem As ToolStripMenuItem
    Private WithEvents uxQuotePrintMenuItem As ToolStripMenuItem
    Private WithEvents uxQuoteSeparator2 As ToolStripSeparator
    Private WithEvents uxQuoteCloseMenuItem As ToolStripMenuItem
    Private WithEvents uxQuoteMenuItem As ToolStripMenuItem
    Private WithEvents uxItemNewMenuItem As ToolStripMenuItem
    Private WithEvents uxItemOpenMenuItem As ToolStripMenuItem
    Private WithEvents uxItemCloneMenuItem As ToolStripMenuItem
    Private WithEvents uxItemSeparator1 As ToolStripSeparator
    Private WithEvents uxItemCopyLineItemsMenuItem As ToolStripMenuItem
    Private WithEvents uxItemPasteLineItemsMenuItem As ToolStripMenuItem
    Private WithEvents uxItemSeparator2 As ToolStripSeparator
    Private WithEvents uxItemDeleteMenuItem As ToolStripMenuItem
    Private WithEvents uxItemSeparator3 As ToolStripSeparator
    Private WithEvents uxItemMoveDownMenuItem As ToolStripMenuItem

End Class
