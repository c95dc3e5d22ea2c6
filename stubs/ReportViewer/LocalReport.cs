// Stand-in for Microsoft.Reporting.WinForms (Microsoft.ReportViewer.WinForms.dll), the report
// viewer that 013's report builders and FReportViewerSRS call. No registry serves it, and it is
// a renderer: this plain stand-in reads the .rdlc (RDL XML), binds the data sources and
// parameters, lays the report out in pages (RdlLayout.cs), shows them in the ReportViewer
// control, prints them through System.Drawing.Printing and renders PDF through PDFsharp.
// Only the members that the project calls are here.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.IO;

namespace Microsoft.Reporting.WinForms
{
    public enum DisplayMode { Normal, PrintLayout }

    public class ReportParameter
    {
        public ReportParameter() { Values = new StringCollection(); }

        public ReportParameter(string name) : this() { Name = name; }

        public ReportParameter(string name, string value) : this(name) { Values.Add(value); }

        public string Name { get; set; }
        public StringCollection Values { get; private set; }
    }

    /// <summary>A named data source: a DataTable, DataView or list of objects.</summary>
    public class ReportDataSource
    {
        public ReportDataSource() { }

        public ReportDataSource(string name) { Name = name; }

        public ReportDataSource(string name, object dataSourceValue) { Name = name; Value = dataSourceValue; }

        public string Name { get; set; }
        public object Value { get; set; }
    }

    public sealed class ReportDataSourceCollection : Collection<ReportDataSource>
    {
        internal ReportDataSource Find(string name)
        {
            foreach (var d in this) if (d != null && string.Equals(d.Name, name, StringComparison.OrdinalIgnoreCase)) return d;
            return null;
        }
    }

    public class ReportViewerException : Exception
    {
        public ReportViewerException(string message, Exception innerException = null) : base(message, innerException) { }
    }

    /// <summary>A failure while the report is processed: a missing definition, data source or field.</summary>
    public class LocalProcessingException : ReportViewerException
    {
        public LocalProcessingException(string message, Exception innerException = null) : base(message, innerException) { }
    }

    public sealed class Warning
    {
        internal Warning(string message) { Message = message; }
        public string Message { get; private set; }
    }

    public delegate void SubreportProcessingEventHandler(object sender, SubreportProcessingEventArgs e);

    /// <summary>Asks the caller for the data sources of a sub-report, named by DataSourceNames.</summary>
    public class SubreportProcessingEventArgs : EventArgs
    {
        internal SubreportProcessingEventArgs(string reportPath, IList<string> dataSourceNames)
        {
            ReportPath = reportPath;
            DataSourceNames = new ReadOnlyCollection<string>(dataSourceNames);
            DataSources = new ReportDataSourceCollection();
        }

        public string ReportPath { get; private set; }
        public IList<string> DataSourceNames { get; private set; }
        public ReportDataSourceCollection DataSources { get; private set; }
    }

    /// <summary>A report processed on this machine from an .rdlc file.</summary>
    public class LocalReport
    {
        private readonly Dictionary<string, string[]> m_parameters = new Dictionary<string, string[]>(StringComparer.OrdinalIgnoreCase);
        private string m_displayName;

        public LocalReport()
        {
            DataSources = new ReportDataSourceCollection();
            ReportEmbeddedResource = string.Empty;
        }

        public string ReportPath { get; set; }
        public string ReportEmbeddedResource { get; set; }
        public bool EnableExternalImages { get; set; }
        public bool ShowDetailedSubreportMessages { get; set; }
        public ReportDataSourceCollection DataSources { get; private set; }

        public string DisplayName
        {
            get { return string.IsNullOrEmpty(m_displayName) && !string.IsNullOrEmpty(ReportPath) ? Path.GetFileNameWithoutExtension(ReportPath) : m_displayName ?? string.Empty; }
            set { m_displayName = value; }
        }

        public event SubreportProcessingEventHandler SubreportProcessing;

        public void SetParameters(IEnumerable<ReportParameter> parameters)
        {
            foreach (var p in parameters)
            {
                if (p == null) continue;
                var values = new string[p.Values.Count];
                p.Values.CopyTo(values, 0);
                m_parameters[p.Name] = values;
            }
        }

        /// <summary>Renders the report: "PDF" gives the PDF file's bytes.</summary>
        public byte[] Render(string format) { return Render(format, null); }

        public byte[] Render(string format, string deviceInfo)
        {
            string mimeType, encoding, extension; string[] streams; Warning[] warnings;
            return Render(format, deviceInfo, out mimeType, out encoding, out extension, out streams, out warnings);
        }

        public byte[] Render(string format, string deviceInfo, out string mimeType, out string encoding, out string fileNameExtension, out string[] streams, out Warning[] warnings)
        {
            if (!string.Equals(format, "PDF", StringComparison.OrdinalIgnoreCase))
                throw new ArgumentException("The rendering extension '" + format + "' is not supported; this stand-in renders PDF.", "format");
            var report = Process();
            mimeType = "application/pdf";
            encoding = null;
            fileNameExtension = "pdf";
            streams = new string[0];
            warnings = new Warning[0];
            return PageOutput.ToPdf(report, DisplayName);
        }

        /// <summary>Lays the report out in pages; failures come out as LocalProcessingException.</summary>
        internal RenderedReport Process()
        {
            if (string.IsNullOrEmpty(ReportPath))
                throw new LocalProcessingException("The report definition for report '" + DisplayName + "' has not been specified.");
            try
            {
                return new RdlLayout(this).Run(ReportPath, m_parameters, DataSources);
            }
            catch (LocalProcessingException) { throw; }
            catch (Exception ex)
            {
                throw new LocalProcessingException("An error occurred during local report processing. " + ex.Message, ex);
            }
        }

        internal void OnSubreportProcessing(SubreportProcessingEventArgs e)
        {
            SubreportProcessing?.Invoke(this, e);
        }
    }
}
