/*
 * Turns one line item, and for a mulled line the items joined to it, into comma-separated records
 * ending in CRLF. A plain line gives one type 3 record; a mull gives a type 7 record followed by
 * one type 5 record per sub item, in the order AddSubLineItem received them. SW84Quote creates
 * these objects and adds the sub items before it calls GetExportData.
 */
using System;
using System.Collections.Generic;
using EltaVex.QuickQuote.Interfaces.CustomExport;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace EltaVex.QuickQuote.CustomExport.MELNEZA
{
    public class SW84LineItem
    {
        /// <summary>
        /// The top-level line; its IsMull flag picks the record layout.
        /// </summary>
        private ILineItem m_lineItem;
        /// <summary>
        /// Lines that SW84Quote matched to this item by line number; written only when m_lineItem
        /// is a mull.
        /// </summary>
        private List<ILineItem> m_subLineItems;
        public SW84LineItem(ILineItem lineitem)
        {
            m_lineItem = lineitem;
            m_subLineItems = new List<ILineItem>();
        }
        public void AddSubLineItem(ILineItem subLineItem)
        {
            m_subLineItems.Add(subLineItem);
        }
        public string GetExportData()
        {
            // InStr returns the 1-based position of "70", or 0. Code 88426 is chosen when the
            // attributes start with 4 to 8 and have "70" at position 3, or start with A or S and
            // have "70" at positions 2 to 10; all else gets 88425. "4170X" gives 3, so 88426;
            // "5X0070" gives 5, so 88425; "S123470" gives 6, so 88426.
            string attr = Strings.UCase(m_lineItem.AttributeString);
            int xInd = Strings.InStr(1, attr, "70", Microsoft.VisualBasic.CompareMethod.Binary);
            string itemcode;
            if (!(LikeOperator.LikeString(attr, "[45678]*", CompareMethod.Binary) && xInd == 3
    || LikeOperator.LikeString(attr, "[AS]*", CompareMethod.Binary) && (xInd <= 10) && xInd > 0))
            {
                itemcode = "88425";
            }
            else
            {
                itemcode = "88426";
            }

            double retailDollars;
            // The retail field is the net-to-list ratio, e.g. net 75 over list 100 writes 0.75; a
            // zero list price writes 0.00 instead of dividing by zero.
            if (m_lineItem.BaseListPrice == 0)
            {
                retailDollars = 0;
            }
            else
            {
                retailDollars = m_lineItem.BaseNetPrice / m_lineItem.BaseListPrice;
            }
            if (!m_lineItem.IsMull)
            {
                var data = new System.Text.StringBuilder();
                data.Append("3");
                data.AppendFormat(",{0}", itemcode);
                // Replace double quote with single quote to avoid problems with JW import code, then remove commas, and restrict to 80 characters.
                data.AppendFormat(",\"{0}\"", Strings.Left(Strings.Replace(Strings.Replace(m_lineItem.ShortDescription, "\"", "'", 1, -1, CompareMethod.Binary), ",", "", 1, -1, CompareMethod.Binary), 80));
                // Fields after the description are base net, ratio, customer net, quantity, the
                // fixed "WNCO", quoted base list, book code and generic description; numbers use
                // two decimals.
                data.AppendFormat(",{0}", Strings.Format(m_lineItem.BaseNetPrice, "0.00"));
                data.AppendFormat(",{0}", Strings.Format(retailDollars, "0.00"));
                data.AppendFormat(",{0}", Strings.Format(m_lineItem.CustomerNetPrice, "0.00"));
                data.AppendFormat(",{0}", m_lineItem.Quantity);
                data.AppendFormat(",\"{0}\"", "WNCO");
                data.AppendFormat(",\"{0}\"", Strings.Format(m_lineItem.BaseListPrice, "0.00"));
                data.AppendFormat(",\"{0}\"", m_lineItem.BookCode);
                // Only commas are stripped from the generic description; double quotes are kept
                // and it is not cut to a length.
                data.AppendFormat(",\"{0}\"", Strings.Replace(m_lineItem.GenericDescription, ",", "", 1, -1, CompareMethod.Binary));
                // Every record ends with an empty quoted field before CRLF.
                data.Append(",\"\"");

                data.Append("\r\n");
                return data.ToString();
            }
            else
            {
                var data = new System.Text.StringBuilder();
                data.Append("7");
                data.AppendFormat(",{0}", itemcode);
                // Replace double quote with single quote to avoid problems with JW import code, then remove commas, and restrict to 80 characters.
                data.AppendFormat(",\"{0}\"", Strings.Left(Strings.Replace(Strings.Replace(m_lineItem.ShortDescription, "\"", "'", 1, -1, CompareMethod.Binary), ",", "", 1, -1, CompareMethod.Binary), 80));
                data.AppendFormat(",{0}", Strings.Format(m_lineItem.BaseNetPrice, "0.00"));
                data.AppendFormat(",{0}", Strings.Format(retailDollars, "0.00"));
                data.AppendFormat(",{0}", Strings.Format(m_lineItem.CustomerNetPrice, "0.00"));
                data.AppendFormat(",{0}", m_lineItem.Quantity);
                data.AppendFormat(",\"{0}\"", "WNCO");
                data.AppendFormat(",\"{0}\"", Strings.Format(m_lineItem.BaseListPrice, "0.00"));
                data.AppendFormat(",\"{0}\"", m_lineItem.BookCode);
                data.AppendFormat(",\"{0}\"", Strings.Replace(m_lineItem.GenericDescription, ",", "", 1, -1, CompareMethod.Binary));
                data.Append(",\"\"");

                data.Append("\r\n");
                // Each sub item gets its own ratio, so a zero list on one sub item does not affect
                // the others; an empty list writes only the type 7 record.
                foreach (var subLineItem in m_subLineItems)
                {
                    // Lines following the 7 line use a fixed itemcode.
                    itemcode = "88400";

                    if (subLineItem.BaseListPrice == 0)
                    {
                        retailDollars = 0;
                    }
                    else
                    {
                        retailDollars = subLineItem.BaseNetPrice / subLineItem.BaseListPrice;
                    }
                    data.Append("5");
                    data.AppendFormat(",{0}", itemcode);
                    // Replace double quote with single quote to avoid problems with JW import code, then remove commas, and restrict to 80 characters.
                    data.AppendFormat(",\"{0}\"", Strings.Left(Strings.Replace(Strings.Replace(subLineItem.ShortDescription, "\"", "'", 1, -1, CompareMethod.Binary), ",", "", 1, -1, CompareMethod.Binary), 80));
                    data.AppendFormat(",{0}", Strings.Format(subLineItem.BaseNetPrice, "0.00"));
                    data.AppendFormat(",{0}", Strings.Format(retailDollars, "0.00"));
                    data.AppendFormat(",{0}", Strings.Format(subLineItem.CustomerNetPrice, "0.00"));
                    data.AppendFormat(",{0}", subLineItem.Quantity);
                    data.AppendFormat(",\"{0}\"", "WNCO");
                    data.AppendFormat(",\"{0}\"", Strings.Format(subLineItem.BaseListPrice, "0.00"));
                    data.AppendFormat(",\"{0}\"", subLineItem.BookCode);
                    data.AppendFormat(",\"{0}\"", Strings.Replace(subLineItem.GenericDescription, ",", "", 1, -1, CompareMethod.Binary));
                    data.Append(",\"\"");
                    data.Append("\r\n");
                }
                return data.ToString();
            }
        }
    }
}
