namespace EltaVex.QuickQuote.CustomExport.Zendevio
{

    using Microsoft.VisualBasic;
    using ComparisonClasses;
    using EltaVex.QuickQuote.CustomExport.Zendevio;
    public partial class ExportProvider
    {
        private NLog.Logger m_logger;
        /// <summary>
        /// The JW FTP fields are filled by InitializeObject and ReadProperties, but no code shown
        /// here reads them; the CSV export never uses them.
        /// </summary>
        private string m_jwFtpPassword;
        private int m_jwFtpPortNumber;
        private string m_jwFtpRemotePath;
        private string m_jwFtpServerName;
        private string m_jwFtpUserName;

        private EltaVex.QuickQuote.Interfaces.CustomExport.IQuote m_quote;
        /// <summary>
        /// Keyed by full line number and ordered by the custom comparer given in StartExport, so
        /// CSV rows come out in line-number order and not in the order the host sends them.
        /// </summary>
        private System.Collections.Generic.SortedDictionary<string, EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem> m_lines;

        /// <summary>
        /// Initializes a new instance of the class. 
        /// </summary>
        public ExportProvider() : base()
        {
            // The logger is created once per instance; every catch in EndExport reports through it
            // before returning Aborted.
            this.m_logger = NLog.LogManager.GetCurrentClassLogger();
        }

        /// <summary>
        /// Adds the ETX file needed for the Design Center export.
        /// This method is only supported by export providers exporting from the Design Center.
        /// </summary>
        /// <param name="etxFilePath">The full path that contains the ETX file name.</param>
        public void AddEtxFileForJwExport(string etxFilePath, string jwFtpServerName, int jwFtpServerPort, string jwFtpRemotePath, string jwFtpUserName, string jwFtpPassword, string proxyServer)
        {
            // Always throws, so a host must not call this on this provider even though
            // IsEtxFileNeeded returns true.
            throw new System.NotSupportedException("IExportProvider.AddEtxFileForJwExport only supported by Design Center export providers");
        }

        /// <summary>
        /// Displays the required configuration form.
        /// </summary>
        public void Configure()
        {
        }

        /// <summary>
        /// Gets or Sets the ETX file for the exporting quote.
        /// For IExportProvider, the property is not implemented (only supported for Design Center providers)
        /// </summary>
        public System.Collections.Generic.List<string> EtxFileNames
        {
            get
            {
                // Returns null, not an empty list, so callers must check for null before
                // enumerating.
                return null;
            }

            set
            {
            }
        }

        /// <summary>
        /// Gets the type of export provider...internal, external, etc.
        /// </summary>
        public EltaVex.QuickQuote.Interfaces.CustomExport.ExportProviderTypes ExportProviderType
        {
            get
            {
                return EltaVex.QuickQuote.Interfaces.CustomExport.ExportProviderTypes.InternalProvider;
            }
        }

        /// <summary>
        /// Initializes any variables to their default values.
        /// </summary>
        public void InitializeObject()
        {
            // Resets to the same values ReadProperties uses for absent keys, so an object that
            // never reads properties behaves like one whose configuration is empty.
            this.m_jwFtpPassword = System.String.Empty;
            this.m_jwFtpPortNumber = 0;
            this.m_jwFtpRemotePath = System.String.Empty;
            this.m_jwFtpServerName = System.String.Empty;
            this.m_jwFtpUserName = System.String.Empty;
        }

        /// <summary>
        /// Gets a value indicating whether the export provider requires an ETX file created by DC. (true if an ETX file is needed)
        /// </summary>
        public bool IsEtxFileNeeded
        {
            get
            {
                // Returns true although AddEtxFileForJwExport throws; a host that acts on this
                // flag will reach that exception.
                return true;
            }
        }

        /// <summary>
        /// Indicates whether or not the export provider is visible to a customer based on their customer number.
        /// Default implementation returns true to all requests.
        /// </summary>
        public bool IsVisibleToCustomer(string customerNumber)
        {
            return true;
        }

        /// <summary>
        /// Gets the name of the ExportProvider.
        /// </summary>
        public string Name
        {
            get
            {
                return "Harbor Lumber Supply";
            }
        }

        /// <summary>
        /// Reads the custom properties for the ExportProvider from the configuration file.
        /// </summary>
        /// <param name="Properties">The dictionary that contains the custom properties.</param>
        public void ReadProperties(System.Collections.Specialized.StringDictionary Properties)
        {
            // Each key is optional; a missing key resets the field rather than keeping a previous
            // value, so calling this twice never mixes two configurations.
            if (Properties.ContainsKey("JWFTPPassword"))
            {
                this.m_jwFtpPassword = Properties["JWFTPPassword"];
            }
            else
            {
                this.m_jwFtpPassword = System.String.Empty;
            }

            if (Properties.ContainsKey("JWFTPPortNumber"))
            {
                // Conversions.ToInteger throws on text that is not numeric, so a bad port value
                // stops the whole read and leaves the later fields unchanged.
                this.m_jwFtpPortNumber = Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(Properties["JWFTPPortNumber"]);
            }
            else
            {
                this.m_jwFtpPortNumber = 0;
            }

            if (Properties.ContainsKey("JWFTPRemotePath"))
            {
                this.m_jwFtpRemotePath = Properties["JWFTPRemotePath"];
            }
            else
            {
                this.m_jwFtpRemotePath = System.String.Empty;
            }

            if (Properties.ContainsKey("JWFTPServerName"))
            {
                this.m_jwFtpServerName = Properties["JWFTPServerName"];
            }
            else
            {
                this.m_jwFtpServerName = System.String.Empty;
            }

            if (Properties.ContainsKey("JWFTPUserName"))
            {
                this.m_jwFtpUserName = Properties["JWFTPUserName"];
            }
            else
            {
                this.m_jwFtpUserName = System.String.Empty;
            }
        }

        public bool Supports(EltaVex.QuickQuote.Interfaces.CustomExport.ExportOptions Features)
        {
            // Quotes are refused here and again in StartQuote; templates, schedules and
            // replacements report true, but StartQuote still only accepts orders and replacement
            // orders.
            switch (Features)
            {
                case EltaVex.QuickQuote.Interfaces.CustomExport.ExportOptions.SupportsOrders:
                    {
                        return true;
                    }

                case EltaVex.QuickQuote.Interfaces.CustomExport.ExportOptions.SupportsTemplates:
                    {
                        return true;
                    }

                case EltaVex.QuickQuote.Interfaces.CustomExport.ExportOptions.SupportsQuotes:
                    {
                        return false;
                    }

                case EltaVex.QuickQuote.Interfaces.CustomExport.ExportOptions.SupportsSchedules:
                    {
                        return true;
                    }

                case EltaVex.QuickQuote.Interfaces.CustomExport.ExportOptions.SupportsReplacements:
                    {
                        return true;
                    }

                default:
                    {
                        return false;
                    }
            }
        }

        public void WriteProperties(System.Collections.Specialized.StringDictionary Properties)
        {
        }
    }
}
