/*
 * Holds one order's sold-to data and its line items and writes them as records: a type 1 sold-to
 * record, a type 2 record carrying the customer PO, then each item's records from SW84LineItem.
 * AddLineItem groups lines by line number, so mull sub items attach to the top-level item that
 * shares their number.
 */
using System;
using System.Collections.Generic;
using EltaVex.QuickQuote.Interfaces.CustomExport;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace EltaVex.QuickQuote.CustomExport.MELNEZA
{
    public class SW84Quote
    {
        private IQuote m_quote;
        private Dictionary<string, SW84LineItem> m_lineItems;
        public SW84Quote(IQuote quote)
        {
            m_quote = quote;
            m_lineItems = new Dictionary<string, SW84LineItem>();
        }
        public void AddLineItem(ILineItem lineitem)
        {
            // Line number 42 becomes the key "00000042".
            string lineitemkey =
lineitem.LineNumber.ToString("00000000");
            SW84LineItem item = null;
            if (m_lineItems.ContainsKey(lineitemkey))
            {
                item = m_lineItems[lineitemkey];
            }
            // A new key makes a top-level item only when MullLineNumber is 0; an existing key
            // takes the line as a sub item only when MullLineNumber is above 0. A sub item with no
            // parent, or a repeated plain line, is dropped.
            if (item == null)
            {
                if (lineitem.MullLineNumber == 0)
                {
                    item = new SW84LineItem(lineitem);
                    m_lineItems.Add(lineitemkey, item);
                }
            }
            else if (lineitem.MullLineNumber > 0)
            {
                item.AddSubLineItem(lineitem);
            }
        }
        /// <summary>
        /// Keeps only numeric characters and stops at ten, e.g. "(555) 123-4567 x89" gives
        /// "5551234567"; null or empty gives an empty string.
        /// </summary>
        private string CleanTelephoneNumber(string telephoneNumber)
        {
            if (string.IsNullOrEmpty(telephoneNumber))
            {
                return string.Empty;
            }
            char x;
            string s = string.Empty;
            for (int i = 0; i <= telephoneNumber.Length - 1; i += 1)
            {
                x = telephoneNumber[i];
                if (char.IsNumber(x))
                    s += Conversions.ToString(x);
                // we only want 10 digits
                if (s.Length >= 10)
                    break;
            }
            return s;
        }
        public string GetExportData()
        {
            var data = new System.Text.StringBuilder();
            data.Append("1");
            // Double quotes become apostrophes, then fields are cut to name 30, address 30, city
            // 20, state 2 and postal code 5 characters.
            data.AppendFormat(",\"{0}\"", Strings.Left(Strings.Replace(m_quote.SoldTo.Name, "\"", "'", 1, -1, CompareMethod.Binary), 30));
            data.AppendFormat(",\"{0}\"", Strings.Left(Strings.Replace(m_quote.SoldTo.Address, "\"", "'", 1, -1, CompareMethod.Binary), 30));
            data.AppendFormat(",\"{0}\"", Strings.Left(Strings.Replace(m_quote.SoldTo.City, "\"", "'", 1, -1, CompareMethod.Binary), 20));
            data.AppendFormat(",\"{0}\"", Strings.Left(Strings.Replace(m_quote.SoldTo.State, "\"", "'", 1, -1, CompareMethod.Binary), 2));
            data.AppendFormat(",\"{0}\"", Strings.Left(Strings.Replace(m_quote.SoldTo.PostalCode, "\"", "'", 1, -1, CompareMethod.Binary), 5));
            data.AppendFormat(",\"{0}\"", CleanTelephoneNumber(m_quote.SoldTo.Phone));
            data.AppendFormat(",\"{0}\"", CleanTelephoneNumber(m_quote.SoldTo.Fax));
            data.Append(",\"\"");
            data.Append(",\"\"");
            data.AppendFormat(",\"{0}\"", m_quote.CatalogMidevioID);
            data.Append(",\"\"");
            data.Append("\r\n");
            data.Append("2");
            // Two bare commas give two empty unquoted fields, so the record starts "2,,,".
            data.Append(",");
            data.AppendFormat(",");
            data.Append(",\"\"");
            data.AppendFormat(",\"{0}\"", m_quote.CustomerPO);
            data.Append(",\"\"");
            data.Append(",\"\"");
            data.Append(",\"\"");
            data.Append(",\"\"");
            data.Append(",\"\"");
            data.Append(",\"\"");
            data.Append(",\"\"");
            data.Append("\r\n");
            // Each item writes its own records, including the type 5 lines of a mull, right after
            // the type 2 record.
            foreach (var lineitem in m_lineItems.Values)
            {
                data.Append(lineitem.GetExportData());
            }
            return data.ToString();
        }
        public string QuoteNumber
        {
            get
            {
                return m_quote.QuoteNumber;
            }
        }
    }
}
