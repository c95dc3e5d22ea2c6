/*
 * Collects a single order during the host's export call sequence and, at the end, asks the user
 * for a file and writes that order as CSV rows. StartExport clears the stored quote and creates
 * the sorted line map. StartQuote then records one order, and StartLineItem adds each non-mull
 * line keyed by its full line number. EndExport turns the stored quote and lines into text and
 * writes the file. EndLineItem and EndQuote do no work, so nothing reaches disk until EndExport.
 */
namespace EltaVex.QuickQuote.CustomExport.Zendevio
{
    using System;
    using System.Collections.Generic;
    using System.Text;
    using System.Windows.Forms;
    using EltaVex.QuickQuote.Interfaces.CustomExport;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using NLog;
    using ComparisonClasses;
    using EltaVex.QuickQuote.CustomExport.Zendevio;

    /// <summary>
    /// Provides methods to export orders to the Export Provider - CustomerName format.
    /// </summary>
    public partial class ExportProvider : IExportProvider
    {
        #region IEXPORTPROVIDER INTERFACE METHODS

        public void StartExport(string CustomerNumber)
        {
            this.m_quote = null;
            // This is the only place m_lines is created, so StartExport must run before any
            // StartLineItem call. The sorted map makes rows come out in the comparer's key order,
            // not in arrival order.
            this.m_lines = new System.Collections.Generic.SortedDictionary<string, EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem>(new ComparisonClasses.StringComparer(true, System.StringComparison.Ordinal, true));
        }

        public void StartQuote(EltaVex.QuickQuote.Interfaces.CustomExport.IQuote quote)
        {
            // Replacement orders pass this check as well as plain orders.
            if (!quote.IsOrder && !quote.IsReplacementOrder)
                throw new ArgumentException("Only orders can be exported.");
            // m_quote is cleared only by StartExport, so a second StartQuote within one export
            // throws here.
            if (this.m_quote != null)
                throw new InvalidOperationException("Only one order can be exported at a time.");
            this.m_quote = quote;
            return;
        }

        public void StartLineItem(ILineItem LineItem)
        {
            // The zero-price check applies only to lines that are exported, so a mull line with
            // no price is skipped without error.
            if (LineItem.MullLineNumber == 0) // Do not export mulls.
            {
                // Validate that the line item has a price before export
                if (LineItem.BaseListPrice == 0.0D)
                    throw new System.Exception("A line item with a price of zero cannot be exported.");

                // SortedDictionary.Add throws on a key the comparer treats as equal to an existing
                // one, so two lines with matching full line numbers fail the export at this point.
                this.m_lines.Add(LineItem.GetFullLineNumber(), LineItem);
            }
        }

        public void EndLineItem()
        {
        }

        public ExportResultTypes EndQuote()
        {
            return ExportResultTypes.OK;
        }

        public ExportResultTypes EndExport()
        {
            try
            {
                // With no order recorded, no dialog is shown and nothing is written.
                if (this.m_quote == null)
                    return ExportResultTypes.Aborted;
                string desktopPath = "";
                try
                {
                    desktopPath = global::EltaVex.QuickQuote.CustomExport.Zendevio.My.MyProject.Computer.FileSystem.SpecialDirectories.Desktop;
                }
                catch (System.Exception exception)
                {
                    ProjectData.SetProjectError(exception);
                    this.m_logger.ErrorException("Error while getting My.Computer.FileSystem.SpecialDirectories.Desktop.", exception);
                    desktopPath = string.Empty;
                    ProjectData.ClearProjectError();
                }
                // Each desktop lookup runs only if the ones before it failed or gave an empty
                // path. If all three fail, InitialDirectory is left empty and the dialog picks its
                // own start folder.
                if (string.IsNullOrEmpty(desktopPath))
                {
                    try
                    {
                        desktopPath = global::System.Environment.GetFolderPath(global::System.Environment.SpecialFolder.Desktop);
                    }
                    catch (System.Exception exception)
                    {
                        ProjectData.SetProjectError(exception);
                        this.m_logger.ErrorException("Error while getting Environment.GetFolderPath(Environment.SpecialFolder.Desktop).", exception);
                        desktopPath = string.Empty;
                        ProjectData.ClearProjectError();
                    }
                }

                if (string.IsNullOrEmpty(desktopPath))
                {
                    try
                    {
                        desktopPath = global::System.Environment.GetFolderPath(global::System.Environment.SpecialFolder.DesktopDirectory);
                    }
                    catch (System.Exception exception)
                    {
                        ProjectData.SetProjectError(exception);
                        this.m_logger.ErrorException("Error while getting Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory).", exception);
                        desktopPath = string.Empty;
                        ProjectData.ClearProjectError();
                    }
                }

                string filePath;
                using (var saveDialog = new SaveFileDialog())
                {
                    saveDialog.AddExtension = true;
                    saveDialog.CheckPathExists = true;
                    saveDialog.DefaultExt = ".csv";
                    saveDialog.FileName = this.m_quote.QuoteNumber + ".csv";
                    saveDialog.Filter = "CSV Files (*.csv)|*.csv|All Files (*.*)|*.*";
                    saveDialog.InitialDirectory = desktopPath;
                    saveDialog.OverwritePrompt = true;
                    // Cancelling the dialog returns Declined before any file is written.
                    if (saveDialog.ShowDialog() != global::System.Windows.Forms.DialogResult.OK)
                        return ExportResultTypes.Declined;
                    filePath = saveDialog.FileName;
                }

                // The quote comments are formatted once. Because they are cleared after the first
                // row, they appear only on that row.
                string quoteComments = this.PrepareStringForExportToCSV(this.m_quote.Comments);
                string itemNum = null;
                StringBuilder sb = new StringBuilder();
                {
                    // Each row has 13 fields: line number, item, quoted description, blank, base
                    // list price, "EA", quantity, base net price, blank, quote comments, line
                    // comments, blank, location. Location is written as-is, without the comma and
                    // quote handling the text fields get.
                    foreach (ILineItem lineItem in this.m_lines.Values)
                    {
                        // If the quote's item number wasn't populated, populate it with XFIG so cost and cut charges can price.
                        // If the quote's item number is populated, use it.
                        if (string.IsNullOrEmpty(lineItem.ItemNumber))
                        {
                            itemNum = "XFIG";
                        }
                        else
                        {
                            itemNum = lineItem.ItemNumber;
                        }

                        // Line Number, Item#, LongDesc, Cost Per Piece, Qty, Ext. Cost, QuoteComments
                        sb.AppendFormat("{0},{1},{2},,{3},EA,{4},{5},,{6},{7},,{8}", lineItem.GetFullLineNumber(), itemNum, this.PrepareStringForExportToCSV(lineItem.LongDescription), lineItem.BaseListPrice, lineItem.Quantity, lineItem.BaseNetPrice, quoteComments, this.PrepareStringForExportToCSV(lineItem.Comments), lineItem.Location);
                        sb.AppendLine();
                        // Emptied so every later row leaves the quote-comments column blank.
                        quoteComments = string.Empty;
                    }

                    //CUSTOM CHARGES
                    {
                        // If the quote does not also implement the order-engine interface, this
                        // cast throws and the outer catch returns Aborted.
                        var quote = (EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote)this.m_quote;
                        if (quote.CustomColourChargeTotal > 0.0D)
                        {
                            // The charge row is numbered from the count of exported lines, not
                            // from their line numbers. For example, with three non-mull lines it
                            // gets number 4. It has no trailing newline, so it is the last text in
                            // the file.
                            sb.AppendFormat("{0},COPT,CUSTOM CHARGES,,{1},EA,1,{2},,,,,", this.m_lines.Count + 1, quote.CustomColourChargeTotal, quote.NetCustomColourChargeTotal);
                        }
                    }

                    // The file is overwritten, not appended. ASCII encoding turns any non-ASCII
                    // character into '?'.
                    global::EltaVex.QuickQuote.CustomExport.Zendevio.My.MyProject.Computer.FileSystem.WriteAllText(filePath, sb.ToString(), false, Encoding.ASCII);
                }
            }
            catch (System.Exception exception)
            {
                ProjectData.SetProjectError(exception);
                this.m_logger.ErrorException("An error occurred in EndExport().", exception);
                ProjectData.ClearProjectError();
                // Failures anywhere above, including the cast and the write, are logged and
                // reported as Aborted instead of being rethrown.
                return ExportResultTypes.Aborted;
            }

            return ExportResultTypes.OK;
        }

        #endregion IEXPORTPROVIDER INTERFACE METHODS
    }
}
