/*
 * Collects one order from the host's export callbacks and sends it two ways when the export ends.
 * StartQuote wraps the order in an SW84Quote, StartLineItem feeds each line into it, and EndQuote
 * stores it under its quote number. EndExport first uploads the stored quote's records by FTP,
 * then offers to send the ETX file through the order-entry web service or by email. Settings come
 * from an ini file beside the assembly and from the Properties dictionary passed to
 * ReadProperties, so ReadProperties has to run before EndExport for either send to have its
 * settings.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Windows.Forms;
using System.Reflection;
using EltaVex.QuickQuote.Interfaces.CustomExport;
using EltaVex.QuickQuote.CustomExport.MELNEZA.My;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Linq;

namespace EltaVex.QuickQuote.CustomExport.MELNEZA
{

    // New line endings replicate the earlier behavior
    public class SW84ExportProvider : IExportProvider
    {

        private NLog.Logger m_logger;
        /// <summary>
        /// Quotes finished by EndQuote, keyed by quote number; StartQuote refuses a new quote once
        /// this holds one, so it never holds more than one.
        /// </summary>
        private Dictionary<string, SW84Quote> m_quotes;
        /// <summary>
        /// The quote being built between StartQuote and EndQuote; StartLineItem and EndQuote both
        /// use it, so StartQuote must come first.
        /// </summary>
        private SW84Quote m_currentQuote;
        private List<string> m_etxFileNames;
        /// <summary>
        /// Only the first entry of EtxFileNames ends up here, and SendToJW reads and sends just
        /// that file.
        /// </summary>
        private string m_etxFileName;
        /// <summary>
        /// Read from the ini file with a default of true; when false, SendToJW skips the web
        /// service and goes straight to email.
        /// </summary>
        private bool m_sendViaFTP;
        private string m_sw84ExportIniPath;
        private string m_ftpPassword;
        private int m_ftpPortNumber;
        private string m_ftpRemotePath;
        private string m_ftpServerName;
        private string m_ftpUserName;
        private string m_proxyServer;
        /// <summary>
        /// Filled from the Properties dictionary in ReadProperties rather than from the ini file.
        /// </summary>
        private string m_jwFtpPassword;
        private int m_jwFtpPortNumber;
        private string m_jwFtpRemotePath;
        private string m_jwFtpServerName;
        private string m_jwFtpUserName;
        private string m_jwEmailAddress;

        public SW84ExportProvider()
        {
            m_logger = NLog.LogManager.GetCurrentClassLogger();
            m_quotes = new Dictionary<string, SW84Quote>();
            // The ini file is looked for in the folder holding this assembly, not in the working
            // directory.
            m_sw84ExportIniPath = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            m_sw84ExportIniPath = System.IO.Path.Combine(m_sw84ExportIniPath, "SW84ExportLib.ini");
        }

        #region IExportProvider Implementation

        void IExportProvider.Configure()
        {
        }

        ExportResultTypes IExportProvider.EndExport()
        {
            // The FTP upload runs before the user is asked anything; VALID is returned whatever
            // either send does, unless one of them throws.
            SendToMELNEZA();
            SendToJW();
            return ExportResultTypes.VALID;
        }

        void IExportProvider.EndLineItem()
        {
        }

        ExportResultTypes IExportProvider.EndQuote()
        {
            // Dictionary.Add throws ArgumentException if a quote with the same number is already
            // stored.
            m_quotes.Add(m_currentQuote.QuoteNumber, m_currentQuote);
            return ExportResultTypes.VALID;
        }

        List<string> IExportProvider.EtxFileNames
        {
            get
            {
                return m_etxFileNames;
            }
            set
            {
                m_etxFileNames = value;
                // A null or empty list leaves m_etxFileName as it was.
                if ((m_etxFileNames != null) && (m_etxFileNames.Count > 0))
                {
                    // We're only generating one export file.
                    m_etxFileName = m_etxFileNames[0];
                }
            }
        }

        void IExportProvider.InitializeObject()
        {
            // Blanks both FTP setting groups until ReadProperties fills them; m_sendViaFTP,
            // m_proxyServer and m_jwEmailAddress are not touched here.
            m_ftpPassword = string.Empty;
            m_ftpPortNumber = 0;
            m_ftpRemotePath = string.Empty;
            m_ftpServerName = string.Empty;
            m_ftpUserName = string.Empty;

            m_jwFtpPassword = string.Empty;
            m_jwFtpPortNumber = 0;
            m_jwFtpRemotePath = string.Empty;
            m_jwFtpServerName = string.Empty;
            m_jwFtpUserName = string.Empty;
        }

        bool IExportProvider.IsEtxFileNeeded
        {
            get
            {
                return true;
            }
        }

        string IExportProvider.Name
        {
            get
            {
                return "Contoso Building Supply POS";
            }
        }

        void IExportProvider.ReadProperties(StringDictionary Properties)
        {
            // The primary FTP settings come from the ini file, with port 21 and empty strings as
            // defaults, so a missing ini section leaves the upload in SendToMELNEZA skipped.
            m_sendViaFTP = IniFunctions.ReadIniFlag("SW84Export", "SendViaFTP", true, m_sw84ExportIniPath);
            m_ftpPassword = IniFunctions.ReadIniString("SW84ExportFTP", "Password", string.Empty, m_sw84ExportIniPath);
            m_ftpPortNumber = IniFunctions.ReadIniNumber("SW84ExportFTP", "Port", 21, m_sw84ExportIniPath);
            m_ftpRemotePath = IniFunctions.ReadIniString("SW84ExportFTP", "Path", string.Empty, m_sw84ExportIniPath);
            m_ftpServerName = IniFunctions.ReadIniString("SW84ExportFTP", "Server", string.Empty, m_sw84ExportIniPath);
            m_ftpUserName = IniFunctions.ReadIniString("SW84ExportFTP", "User", string.Empty, m_sw84ExportIniPath);
            m_proxyServer = IniFunctions.ReadIniString("SW84ExportProxy", "Server", string.Empty, m_sw84ExportIniPath);
            // Each JW setting is taken from the host's Properties when the key exists, else a
            // blank or zero default; the email address instead falls back to a fixed address.
            if (Properties.ContainsKey("JWFTPPassword"))
            {
                m_jwFtpPassword = Properties["JWFTPPassword"];
            }
            else
            {
                m_jwFtpPassword = string.Empty;
            }
            if (Properties.ContainsKey("JWFTPPortNumber"))
            {
                // Conversions.ToInteger throws if the stored port text is not numeric.
                m_jwFtpPortNumber = Conversions.ToInteger(Properties["JWFTPPortNumber"]);
            }
            else
            {
                m_jwFtpPortNumber = 0;
            }
            if (Properties.ContainsKey("JWFTPRemotePath"))
            {
                m_jwFtpRemotePath = Properties["JWFTPRemotePath"];
            }
            else
            {
                m_jwFtpRemotePath = string.Empty;
            }
            if (Properties.ContainsKey("JWFTPServerName"))
            {
                m_jwFtpServerName = Properties["JWFTPServerName"];
            }
            else
            {
                m_jwFtpServerName = string.Empty;
            }
            if (Properties.ContainsKey("JWFTPUserName"))
            {
                m_jwFtpUserName = Properties["JWFTPUserName"];
            }
            else
            {
                m_jwFtpUserName = string.Empty;
            }
            if (Properties.ContainsKey("JWEmailAddress"))
            {
                m_jwEmailAddress = Properties["JWEmailAddress"];
            }
            else
            {
                m_jwEmailAddress = "orders@manufacturer.example";
            }
        }

        public ExportProviderTypes ExportProviderType
        {
            get
            {
                return ExportProviderTypes.XML_ONLY;
            }
        }

        void IExportProvider.StartExport(string CustomerNumber)
        {
            // Discards quotes from any earlier export, which also lifts the one-order limit
            // checked in StartQuote.
            m_quotes = new Dictionary<string, SW84Quote>();
        }

        void IExportProvider.StartLineItem(ILineItem LineItem)
        {
            // SW84Quote.AddLineItem decides whether this line starts a new item, joins an existing
            // mull, or is dropped.
            m_currentQuote.AddLineItem(LineItem);
        }

        void IExportProvider.StartQuote(IQuote Quote)
        {
            // A plain quote is rejected; only orders and replacement orders pass.
            if (!Quote.IsOrder && !Quote.IsReplacementOrder)
            {
                throw new ArgumentException("Only orders may be exported.");
            }
            // m_quotes only grows in EndQuote, so a second StartQuote after a finished quote
            // throws until StartExport resets the dictionary.
            if (m_quotes.Count > 0)
            {
                throw new InvalidOperationException("Only one order may be exported at a time.");
            }
            m_currentQuote = new SW84Quote(Quote);
        }

        bool IExportProvider.Supports(ExportOptions Features)
        {
            // Only LinearFeet and QuantitySquareFeet are reported as supported; every other option
            // gets false.
            switch (Features)
            {
                case ExportOptions.LinearFeet:
                    {
                        return true;
                    }
                case ExportOptions.QuantitySquareFeet:
                    {
                        return true;
                    }
                default:
                    {
                        return false;
                    }
            }
        }

        void IExportProvider.WriteProperties(StringDictionary Properties)
        {
        }

        #endregion

        #region Helpers

        /// <summary>
        /// Does nothing unless the user answers Yes. With FTP enabled the ETX text goes to the web
        /// service, and on failure the user is offered email when an address exists, or told the
        /// send failed. With FTP disabled it goes straight to email.
        /// </summary>
        private void SendToJW()
        {
            if (CustomControls.TaskDialog.TaskDialog.Show("Would you like to send the file to EltaVex?", MsgBoxStyle.YesNo | MsgBoxStyle.Question) == MsgBoxResult.Yes)
            {
                bool sendViaEmail = !m_sendViaFTP;

                if (m_sendViaFTP)
                {
                    // The whole ETX file is read into memory as text and handed to the web
                    // service.
                    string etxData = MyProject.Computer.FileSystem.ReadAllText(m_etxFileName);
                    string msg = string.Empty;
                    UIManager.BlockCustomer idsToBlock = null;

                    if (!UIManager.QuoteFunctions.TrySendEtxToEltaVexOrderEntryWebService(etxData, ref msg, ref idsToBlock))
                    {
                        m_logger.Error("Sending the file to EltaVex via the web service failed.  " + msg);
                        if (!string.IsNullOrEmpty(m_jwEmailAddress))
                        {
                            if (CustomControls.TaskDialog.TaskDialog.Show("Sending the file to EltaVex failed.  Would you like to try sending it via email?", MsgBoxStyle.YesNo | MsgBoxStyle.Question) == MsgBoxResult.Yes)
                            {
                                sendViaEmail = true;
                            }
                        }
                        else
                        {
                            CustomControls.TaskDialog.TaskDialog.Show("The file could not be sent to EltaVex.", MsgBoxStyle.Exclamation);
                        }
                    }
                }

                // Reached either because FTP is off or because the user chose email after the web
                // service failed.
                if (sendViaEmail)
                {
                    if (!string.IsNullOrEmpty(m_jwEmailAddress))
                    {
                        SendToJWViaEmail(m_etxFileName);
                    }
                    else
                    {
                        CustomControls.TaskDialog.TaskDialog.Show("An email address for EltaVex was not supplied so the file could not be sent.", MsgBoxStyle.Exclamation);
                    }
                }
            }
        }

        private void SendToJWViaEmail(string filePath)
        {
            // Repeats the caller's check, so calling it without an address sends nothing.
            if (!string.IsNullOrEmpty(m_jwEmailAddress))
            {
                EmailFunctions.SendEmail(m_jwEmailAddress, string.Empty, filePath, false);
            }
        }

        /// <summary>
        /// Uploads only when server, user and password are all non-empty; otherwise it returns
        /// without a message. The records of every stored quote are joined into one file with a
        /// fixed name in the temp folder, sent, then deleted.
        /// </summary>
        private void SendToMELNEZA()
        {
            if (!string.IsNullOrEmpty(m_ftpServerName) && !string.IsNullOrEmpty(m_ftpPassword) && !string.IsNullOrEmpty(m_ftpUserName))
            {
                string pxtFilePath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "summit.pxt");
                var data = new System.Text.StringBuilder();

                foreach (var quote in m_quotes.Values)
                {
                    data.Append(quote.GetExportData());
                }
                // The false argument overwrites any file left at this path by an earlier export.
                MyProject.Computer.FileSystem.WriteAllText(pxtFilePath, data.ToString(), false);
                data = null;

                FtpFunctions.SendFile(pxtFilePath, m_ftpServerName, m_ftpPortNumber, m_ftpRemotePath,
                                      m_ftpUserName, m_ftpPassword, null);
                // Deletion comes after SendFile, so if the upload throws the temp file stays until
                // the next export overwrites it.
                if (System.IO.File.Exists(pxtFilePath))
                {
                    System.IO.File.Delete(pxtFilePath);
                }
            }
        }

        #endregion

        #region Design Center ONLY

        public void AddEtxFileForJwExport(string etxFilePath, string jwFtpServerName,
            int jwFtpServerPort, string jwFtpRemotePath, string jwFtpUserName,
            string jwFtpPassword, string proxyServer)
        {
            // Always throws; this provider accepts no extra ETX files.
            throw new NotSupportedException("IExportProvider.AddEtxFileForJwExport only supported by Design Center export providers");
        }

        #endregion
        
        /// <summary>
        /// Implement IsVisibleToCustomer
        /// </summary>
        /// <param name="customerNumber">The current customer of focus</param>
        /// <returns>True, as the provider is available to every customer</returns>
        public bool IsVisibleToCustomer(string customerNumber)
        {
            return true;
        }
    }
}
