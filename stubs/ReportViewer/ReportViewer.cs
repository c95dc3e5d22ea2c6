// Stand-in for Microsoft.Reporting.WinForms.ReportViewer (Microsoft.ReportViewer.WinForms.dll),
// the control that 013's FReportViewerSRS shows. No registry serves it; this plain control
// lays out its LocalReport (RdlLayout.cs), paints the pages one under the other in a scrolling
// view, and prints them through System.Drawing.Printing. A processing failure raises
// ReportError and, unless a handler sets Handled, is shown in the view.
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace Microsoft.Reporting.WinForms
{
    public delegate void ReportErrorEventHandler(object sender, ReportErrorEventArgs e);

    public class ReportErrorEventArgs : EventArgs
    {
        internal ReportErrorEventArgs(Exception exception) { Exception = exception; }
        public Exception Exception { get; private set; }
        public bool Handled { get; set; }
    }

    public class ReportViewer : UserControl
    {
        private const float Gap = 12f;
        private readonly ToolStrip m_toolbar = new ToolStrip();
        private readonly ToolStripLabel m_pages = new ToolStripLabel();
        private readonly PagesView m_view = new PagesView();
        private RenderedReport m_rendered;
        private string m_error;
        private DisplayMode m_mode = DisplayMode.Normal;
        private PrinterSettings m_printerSettings = new PrinterSettings();

        public ReportViewer()
        {
            LocalReport = new LocalReport();
            m_view.Owner = this;
            // The toolbar holds only a Print button and the page count, whereas the library's
            // viewer toolbar also offers page navigation, zoom, search, refresh and export.
            m_toolbar.Items.Add(new ToolStripButton("Print...", null, (s, e) => PrintDialog()));
            m_toolbar.Items.Add(new ToolStripSeparator());
            m_toolbar.Items.Add(m_pages);
            Controls.Add(m_view);
            Controls.Add(m_toolbar);
        }

        public LocalReport LocalReport { get; private set; }

        public PrinterSettings PrinterSettings
        {
            get { return m_printerSettings; }
            set { m_printerSettings = value ?? new PrinterSettings(); }
        }

        public event ReportErrorEventHandler ReportError;

        /// <summary>
        /// In this stub the display mode only decides whether each page gets a gray outline, and
        /// pages are laid out the same way in both modes; the library's Normal mode instead shows
        /// the report as one continuous interactive page without page breaks.
        /// </summary>
        public void SetDisplayMode(DisplayMode mode)
        {
            m_mode = mode;
            UpdateView();
        }

        /// <summary>Processes the local report again and shows its pages.</summary>
        public void RefreshReport()
        {
            // Processing runs synchronously on the calling thread here, so the pages are ready
            // when RefreshReport returns; the library's WinForms viewer processes the report in
            // the background and returns at once.
            try
            {
                m_rendered = LocalReport.Process();
                m_error = null;
            }
            catch (Exception ex)
            {
                m_rendered = null;
                var args = new ReportErrorEventArgs(ex);
                ReportError?.Invoke(this, args);
                m_error = args.Handled ? null : ex.Message;
            }
            UpdateView();
        }

        /// <summary>Asks for a printer and prints the report's pages on it.</summary>
        public DialogResult PrintDialog()
        {
            if (m_rendered == null) RefreshReport();
            if (m_rendered == null) return DialogResult.Abort;
            using (var dialog = new System.Windows.Forms.PrintDialog { PrinterSettings = PrinterSettings, AllowSomePages = true })
            {
                dialog.PrinterSettings.MinimumPage = 1;
                dialog.PrinterSettings.MaximumPage = m_rendered.Pages.Count;
                dialog.PrinterSettings.FromPage = 1;
                dialog.PrinterSettings.ToPage = m_rendered.Pages.Count;
                var result = dialog.ShowDialog(this);
                if (result == DialogResult.OK) Print(dialog.PrinterSettings);
                return result;
            }
        }

        private void Print(PrinterSettings settings)
        {
            var report = m_rendered;
            int first = settings.PrintRange == PrintRange.SomePages ? Math.Max(1, settings.FromPage) - 1 : 0;
            int last = settings.PrintRange == PrintRange.SomePages ? Math.Min(report.Pages.Count, settings.ToPage) - 1 : report.Pages.Count - 1;
            int current = first;
            using (var document = new PrintDocument { PrinterSettings = settings, DocumentName = LocalReport.DisplayName })
            {
                document.DefaultPageSettings.PaperSize = new PaperSize("Report", (int)Math.Round(report.PageWidth * 100 / 72), (int)Math.Round(report.PageHeight * 100 / 72));
                document.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
                document.PrintPage += (s, e) =>
                {
                    e.Graphics.PageUnit = GraphicsUnit.Point;
                    e.Graphics.TranslateTransform(-e.PageSettings.HardMarginX * 0.72f, -e.PageSettings.HardMarginY * 0.72f);
                    PageOutput.Paint(e.Graphics, report.Pages[current]);
                    current++;
                    e.HasMorePages = current <= last;
                };
                document.Print();
            }
        }

        private float Scale { get { return 96f / 72f; } }

        private void UpdateView()
        {
            if (m_rendered == null)
            {
                m_view.AutoScrollMinSize = Size.Empty;
                m_pages.Text = string.Empty;
            }
            else
            {
                int count = m_rendered.Pages.Count;
                m_view.AutoScrollMinSize = new Size((int)((m_rendered.PageWidth + 2 * Gap) * Scale), (int)((count * (m_rendered.PageHeight + Gap) + Gap) * Scale));
                m_pages.Text = count == 1 ? "1 page" : count + " pages";
            }
            m_view.Invalidate();
        }

        /// <summary>Paints the pages one under the other, scrolled.</summary>
        private sealed class PagesView : Panel
        {
            public ReportViewer Owner;

            public PagesView()
            {
                Dock = DockStyle.Fill;
                AutoScroll = true;
                SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            }

            protected override void OnScroll(ScrollEventArgs se)
            {
                base.OnScroll(se);
                Invalidate();
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                var g = e.Graphics;
                var report = Owner.m_rendered;
                if (report == null)
                {
                    g.Clear(SystemColors.Window);
                    if (Owner.m_error != null)
                        using (var brush = new SolidBrush(Color.DarkRed))
                            g.DrawString(Owner.m_error, Font, brush, new RectangleF(8, 8, Math.Max(50, Width - 16), Math.Max(50, Height - 16)));
                    return;
                }
                g.Clear(SystemColors.AppWorkspace);
                g.PageUnit = GraphicsUnit.Pixel;
                g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y);
                g.ScaleTransform(Owner.Scale, Owner.Scale);
                for (int i = 0; i < report.Pages.Count; i++)
                {
                    float top = Gap + i * (report.PageHeight + Gap);
                    float screenTop = top * Owner.Scale + AutoScrollPosition.Y;
                    if (screenTop + report.PageHeight * Owner.Scale < e.ClipRectangle.Top || screenTop > e.ClipRectangle.Bottom) continue;
                    var state = g.Save();
                    g.TranslateTransform(Gap, top);
                    g.FillRectangle(Brushes.White, 0, 0, report.PageWidth, report.PageHeight);
                    if (Owner.m_mode == DisplayMode.PrintLayout) g.DrawRectangle(Pens.Gray, 0, 0, report.PageWidth, report.PageHeight);
                    PageOutput.Paint(g, report.Pages[i]);
                    g.Restore(state);
                }
            }
        }
    }
}
