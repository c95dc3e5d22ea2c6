namespace EltaVex.QuickQuote.CustomExport.Zendevio
{
    using System;
    using System.Windows.Forms;
    using EltaVex.QuickQuote.Interfaces.CustomExport;
    using Microsoft.VisualBasic;
    using NLog;
    using ComparisonClasses;
    using EltaVex.QuickQuote.CustomExport.Zendevio;

    /// <summary>
    /// Provides methods to export orders to the Export Provider - CustomerName format.
    /// </summary>
    public partial class ExportProvider 
    {
        #region PRIVATE METHODS

        /// <summary>
        /// Makes one text field safe for a comma-separated row: commas become "*", quotes are
        /// doubled, line breaks are dropped, and the result is quoted. For example, "Oak, white"
        /// becomes "Oak*white" with quotes. Blank or whitespace-only input gives an empty string
        /// with no quotes.
        /// </summary>
        private string PrepareStringForExportToCSV(string str)
        {
			// Remove any commas
			str = Strings.Replace(str, ", ", "*");
			// The ", " pair is replaced first so that a comma followed by a space becomes one "*"
			// and not "* ".
			str = Strings.Replace(str, ",", "*");

			// Replace any quotes
            str = Strings.Replace(str, "\"", "\"\"");

			// Replace the carriage returns and line feeds.
			str = Strings.Replace(str, "\r", "");
			// Removing the line breaks before trimming keeps every line item on exactly one CSV
			// row.
			str = Strings.Replace(str, "\n", "");

			str = Strings.Trim(str);

			// If the string is blank, then exit now.
			if (string.IsNullOrEmpty(str))
			{
				return string.Empty;
			}

			// Enclose the string in double quotes.
			str = "\"" + str + "\"";

			// Return the formatted string.
			return str;
		}

		#endregion
	}
}
