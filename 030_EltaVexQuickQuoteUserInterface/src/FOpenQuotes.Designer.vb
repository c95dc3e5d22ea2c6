Partial Class FOpenQuotes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If m_importTimer IsNot Nothing Then
                m_importTimer.Dispose()
                m_importTimer = Nothing
            End If
            If m_startupTimer IsNot Nothing Then
                m_startupTimer.Dispose()
                m_startupTimer = Nothing
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private WithEvents ilsImageList As ImageList

    Private WithEvents uxToolBarNewQuoteButton As ToolStripButtonEx
    Private WithEvents uxToolBarOpenQuoteButton As ToolStripButtonEx
    Private WithEvents uxToolBarCloneQuoteButton As ToolStripButtonEx
    Private WithEvents uxToolBarDeleteQuoteButton As ToolStripButtonEx
    Private WithEvents uxToolBarSeparator1 As ToolStripSeparator
    Private WithEvents uxToolBarPrintQuoteButton As ToolStripButtonEx
    Private WithEvents uxToolBarSeparator2 As ToolStripSeparator
    Private WithEvents uxToolBarImportButton As ToolStripButtonEx
    Private WithEvents uxToolBarConvertButton As ToolStripButtonEx
    Private WithEvents uxToolBarExportButton As ToolStripButtonEx
    Private WithEvents uxToolBarOrderStatusButton As ToolStripButtonEx
    Private WithEvents uxToolBarSeparator3 As ToolStripSeparator
    Private WithEvents uxToolBarEditCustomersButton As ToolStripButtonEx
    Private WithEvents uxToolBarOptionsButton As ToolStripButtonEx
    Private WithEvents uxToolBarSeparator4 As ToolStripSeparator
    Private WithEvents uxToolBarFilterButton As ToolStripButtonEx
    Private WithEvents uxToolBarSeparator5 As ToolStripSeparator
    Private WithEvents uxToolBarHelpButton As ToolStripButtonEx
    Private WithEvents uxToolBarWarrantyDropDownButton As ToolStripDropDownButtonEx

    Private WithEvents uxQuotesListViewColumnHeaderQuoteNumber As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderDiscount As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderTotalGross As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderType As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderCustomerName As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderProject As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderReference As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderNetPrice As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderDate As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderPONumber As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderSortNet As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderSortDate As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderSalesRep As ColumnHeader

    Private WithEvents uxQuotesListView As ListView
    Private WithEvents ilsTaskPaneIcons As ImageList

    Private WithEvents uxFileNewQuoteMenuItem As ToolStripMenuItem
    Private WithEvents uxFileNewServiceOrderMenuItem As ToolStripMenuItem
    Private WithEvents uxFileOpenMenuItem As ToolStripMenuItem
    Private WithEvents uxFileCloneMenuItem As ToolStripMenuItem
    Private WithEvents uxFileSeparator1 As ToolStripSeparator
    Private WithEvents uxFileDeleteMenuItem As ToolStripMenuItem
    Private WithEvents uxFileSeparator2 As ToolStripSeparator
    Private WithEvents uxFileExportMenuItem As ToolStripMenuItem
    Private WithEvents uxFileImportMenuItem As ToolStripMenuItem
    Private WithEvents uxFileSeparator3 As ToolStripSeparator
    Private WithEvents uxFilePrintMenuItem As ToolStripMenuItem
    Private WithEvents uxFileSeparator4 As ToolStripSeparator
    Private WithEvents uxFileMRU1MenuItem As ToolStripMenuItem
    Private WithEvents uxFileMRU2MenuItem As ToolStripMenuItem
    Private WithEvents uxFileMRU3MenuItem As ToolStripMenuItem
    Private WithEvents uxFileMRU4MenuItem As ToolStripMenuItem
    Private WithEvents uxFileSeparator5 As ToolStripSeparator
    Private WithEvents uxFileExitMenuItem As ToolStripMenuItem
    Private WithEvents uxFileMenu As ToolStripMenuItem

    Private WithEvents uxEditSelectAllMenuItem As ToolStripMenuItem
    Private WithEvents uxEditMenu As ToolStripMenuItem

    Private WithEvents uxViewOrderStatusMenuItem As ToolStripMenuItem
    Private WithEvents uxViewOperationLogMenuItem As ToolStripMenuItem
End Class
