/*
 * Builds a quoted CSV export of a quote in memory and saves it to a file the user picks.
 * StartExport creates the buffer. StartQuote then adds one header row, followed by one row per
 * exported detail after that detail has been repriced as an order. EndExport shows a save dialog
 * and writes the buffer. StartExport must therefore run before StartQuote or EndExport. Line-item
 * callbacks, configuration and property persistence do nothing.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using EltaVex.QuickQuote.CatalogManager;
using EltaVex.QuickQuote.Interfaces;
using EltaVex.QuickQuote.Interfaces.Attributer;
using EltaVex.QuickQuote.Interfaces.CatalogManager;
using EltaVex.QuickQuote.Interfaces.CustomExport;
using EltaVex.QuickQuote.Interfaces.OrderEngine;
using EltaVex.QuickQuote.OrderEngine;
using EltaVex.QuickQuote.UIManager;
using Microsoft.VisualBasic.CompilerServices;
using EltaVex.QuickQuote.UIManager.QuoteExport;

namespace EltaVex.QuickQuote.CustomExport.PELVAVIO
{
    public class ExportProvider : IExportProvider
    {
        private List<string> m_etxFileNames;
        /// <summary>
        /// CSV text buffer, null until StartExport runs. If StartQuote is called more than once
        /// before EndExport, the rows of every quote build up here.
        /// </summary>
        private StringBuilder m_bldr;
        /// <summary>
        /// Set by each StartQuote, so after several quotes the last quote number supplies the
        /// default file name.
        /// </summary>
        private string m_quoteNumber;


        public ExportProvider()
        {
        }

        public void AddEtxFileForJwExport(string etxFilePath, string jwFtpServerName, int jwFtpServerPort, string jwFtpRemotePath, string jwFtpUserName, string jwFtpPassword, string proxyServer)
        {
            throw new NotSupportedException("IExportProvider.AddEtxFileForJwExport only supported by Design Center export providers");
        }

        public void Configure()
        {

        }


        public ExportResultTypes EndExport()
        {
            var filename = string.Empty;

            // The chosen path is copied into filename before the using block disposes the dialog.
            using (var f = new SaveFileDialog())
            {
                f.AddExtension = true;
                f.CheckPathExists = true;
                f.CreatePrompt = false;
                f.DefaultExt = ".csv";
                f.FileName = m_quoteNumber + ".csv";
                f.Filter = "CSV (Comma delimited) (*.csv)|*.csv|All Files (*.*)|*.*";
                f.FilterIndex = 0;
                f.InitialDirectory = My.MyProject.Computer.FileSystem.SpecialDirectories.Desktop;
                // Replacing an existing file needs the user's confirmation, but a new file is
                // created without any prompt.
                f.OverwritePrompt = true;
                var r = f.ShowDialog();
                if (r != DialogResult.OK)
                {
                    // On cancel nothing is written, and the buffer is left as it is.
                    return ExportResultTypes.Cancel;
                }

                filename = f.FileName;
            }

            // Passing false replaces any existing contents of the file rather than appending to
            // them.
            My.MyProject.Computer.FileSystem.WriteAllText(filename, m_bldr.ToString(), false);

            return ExportResultTypes.Normal;
        }

        public void EndLineItem()
        {

        }

        public ExportResultTypes EndQuote()
        {
            return ExportResultTypes.Normal;
        }



        public List<string> EtxFileNames
        {
            get
            {
                return m_etxFileNames;
            }

            set
            {
                m_etxFileNames = value;
            }
        }

        public ExportProviderTypes ExportProviderType
        {
            get
            {
                return ExportProviderTypes.ClientApplication;
            }
        }

        public void InitializeObject()
        {

        }

        public bool IsEtxFileNeeded
        {
            get
            {
                return false;
            }
        }

        public bool IsVisibleToCustomer(string customerNumber)
        {
            return true;
        }

        public string Name
        {
            get
            {
                return "Bluefield Logistics";
            }
        }

        public void ReadProperties(StringDictionary properties)
        {

        }


        public void StartExport(string customerNumber)
        {
            m_bldr = new StringBuilder();
        }

        public void StartLineItem(EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem lineitem)
        {

        }

        public void StartQuote(EltaVex.QuickQuote.Interfaces.CustomExport.IQuote quote)
        {
            // The incoming quote must also implement the OrderEngine IQuote interface, otherwise
            // this cast throws InvalidCastException.
            var q = (QuickQuote.Interfaces.OrderEngine.IQuote)quote;
            m_quoteNumber = q.QuoteNumber;
            var quoteDate = FormatFunctions.FormatDateToString(q.QuoteDate, FormatFunctions.DateTimeFormats.StandardFormat);
            var shipToName = string.Empty;
            var shipToAddress = string.Empty;
            var shipToCity = string.Empty;
            var shipToState = string.Empty;
            var shipToZip = string.Empty;
            var comments = ReplaceInvalidCharacters(q.Comments);
            var isServiceOrderForPurchasingCompany = false;
            // A service case shipped to the purchasing company leaves all five ship-to fields
            // empty, both in the header row and in every item row.
            if (q.IsServiceCase && q.ServiceCase.ShipTo == EServiceOrderShipTo.PURCHASING_COMPANY)
                isServiceOrderForPurchasingCompany = true;
            if (!isServiceOrderForPurchasingCompany)
            {
                var customer = q.ShipTo;
                shipToName = ReplaceInvalidCharacters(customer.Name);
                shipToAddress = ReplaceInvalidCharacters(customer.Address);
                shipToCity = ReplaceInvalidCharacters(customer.City);
                shipToState = ReplaceInvalidCharacters(customer.State);
                shipToZip = ReplaceInvalidCharacters(customer.Zip);
            }

            // The header row has eight columns and item rows have eleven. Both share the first
            // seven, and comments appear only in the header.
            m_bldr.AppendFormat("\"{0}\",\"{1}\",\"{2}\",\"{3}\",\"{4}\",\"{5}\",\"{6}\",\"{7}\"", q.QuoteNumber, quoteDate, shipToName, shipToAddress, shipToCity, shipToState, shipToZip, comments);
            m_bldr.AppendLine();

            foreach (var detail in q.Details)
            {
                // Details whose ItemType is exactly "Z" are skipped (binary, case-sensitive
                // comparison), as are mull sublines.
                if (StringType.StrCmp(detail.ItemType, "Z", false) == 0)
                    continue;

                if (detail.IsMullSubline)
                    continue;
                // Each detail gets a fresh line item. Its discount is read before pricing, because
                // pricing changes the line item's discount state.
                var lineitem = QuoteFunctions.CreateLineItemFromDetail(q, null, detail);

                var catalog = detail.Catalog;
                var discount = GetPriceDiscount(catalog, detail, lineitem);

                // The boolean from pricing is ignored, so a row is written even when PriceIt
                // returns false.
                PriceLineItemAsOrder(q, detail, lineitem, discount);
                WriteLineItem(q.QuoteNumber, quoteDate, shipToName, shipToAddress, shipToCity, shipToState, shipToZip, detail, lineitem);
            }


        }

        /// <summary>
        /// Only these five options report true, and every other option falls through to false.
        /// </summary>
        public bool Supports(ExportOptions features)
        {
            switch (features)
            {
                case ExportOptions.LineItemPrices:
                case ExportOptions.LineItemProperties:
                case ExportOptions.QuoteHeader:
                case ExportOptions.QuoteProperties:
                case ExportOptions.QuotePrices:
                    {
                        return true;
                    }

                default:
                    {
                        break;
                    }

            }

            return false;
        }

        public void WriteProperties(StringDictionary properties)
        {

        }

        /// <summary>
        /// In PriceLevel discount style, a positive priceLevel argument wins. Otherwise the
        /// licensed level for the catalog's company ID is used if it is positive, and if neither is
        /// positive the discount is 0. For example, with the default argument 0 and a licensed
        /// level of 3, the factor for level 3 comes from the special rules. Any other style uses
        /// the manufacturer discount summary instead.
        /// </summary>
        private double GetPriceDiscount(ICatalog catalog, EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail detail, EltaVex.QuickQuote.Interfaces.Attributer.ILineItem lineitem, int priceLevel = 0)
        {
            double orderDiscount = 0;
            if (catalog.CatalogConfig.DiscountStyle == EltaVex.QuickQuote.CatalogManager.DiscountStyle.PriceLevel)
            {
                var lic = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License;
                var level = lic.GetPriceLevel(catalog.CatalogConfig.CompanyEPCID);

                if (priceLevel > 0)
                {
                    orderDiscount = catalog.SpecialRules.GetDiscountFactorFromPriceLevel(priceLevel, detail.Entity, detail.GenericCode);
                }
                else if (level > 0)
                {
                    orderDiscount = catalog.SpecialRules.GetDiscountFactorFromPriceLevel(level, detail.Entity, detail.GenericCode);
                }
                else
                {
                    orderDiscount = 0.0;
                }
            }
            else
            {
                var d = lineitem.GetManufacturerDiscounts(detail.Discounts.GetManufacturerDiscount(detail.CatalogID));
                orderDiscount = d.ManufacturerSummary();
            }

            return orderDiscount;
        }

        private bool PriceLineItemAsOrder(EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote quote, EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail detail, EltaVex.QuickQuote.Interfaces.Attributer.ILineItem lineitem, double orderDiscount)
        {
            // The standard discount properties are set first, and the lines after this one
            // override them for order pricing.
            QuoteFunctions.SetLineItemDiscountProperties(lineitem, detail, quote);

            lineitem.OrderType = "O";
            lineitem.SetAttribute("MIDEVIOIsQuote", "NO", string.Empty, true);
            lineitem.DiscountFactor = orderDiscount;
            // Customer discounts are cleared before PriceIt, so the net price uses only the
            // discount factor set above.
            lineitem.CustomerDiscounts.ZeroOut();
            return lineitem.PriceIt();
        }

        private void WriteLineItem(string quoteNumber, string quoteDate, string shipToName, string shipToAddress, string shipToCity, string shipToState, string shipToZip, EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail detail, EltaVex.QuickQuote.Interfaces.Attributer.ILineItem lineitem)
        {
            var description = ReplaceInvalidCharacters(detail.LongDescription);
            var quantity = string.Empty;
            // A quantity of zero or less leaves the quantity column empty.
            if (detail.Quantity > 0)
            {
                quantity = Conversions.ToString(detail.Quantity);
            }

            // The base price comes from the detail, while the unit net price comes from the line
            // item that was just repriced.
            var basePrice = FormatFunctions.FormatDoubleToString(detail.BaseNetPrice);
            var unitNetPrice = FormatFunctions.FormatDoubleToString(lineitem.NetUnitPrice);

            m_bldr.AppendFormat("\"{0}\",\"{1}\",\"{2}\",\"{3}\",\"{4}\",\"{5}\",\"{6}\",\"{7}\",\"{8}\",\"{9}\",\"{10}\"", quoteNumber, quoteDate, shipToName, shipToAddress, shipToCity, shipToState, shipToZip, description, quantity, basePrice, unitNetPrice);
            m_bldr.AppendLine();
        }

        private string ReplaceInvalidCharacters(string input)
        {
            // The input must be non-null. Quotes are doubled so they stay literal inside the
            // quoted CSV fields. CRLF is replaced before lone CR or LF, so it becomes one space
            // instead of two, and the result is trimmed. For example, 'A "B"' + CRLF + 'C' becomes
            // 'A ""B"" C'.
            return input.Replace("\"", "\"\"").Replace("\r\n", " ").Replace("\n", " ").Replace("\r", " ").Replace("\t", " ").Replace("\0", " ").Trim();
        }
    }
}
