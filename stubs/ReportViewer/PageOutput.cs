// Part of the stand-in for Microsoft.Reporting.WinForms (see LocalReport.cs): measures and
// wraps text, and draws the laid-out pages either into a PDF (PDFsharp) or onto a
// System.Drawing Graphics (the viewer's screen and the printer).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using PdfSharp.Drawing;
using PdfSharp.Fonts;
using PdfSharp.Pdf;

namespace Microsoft.Reporting.WinForms
{
    internal static class PageOutput
    {
        /// <summary>
        /// Every text item is set in this one family, whatever font the report definition names,
        /// unlike ReportViewer, which uses each textbox's own font family.
        /// </summary>
        private const string Family = "Arial";
        private static readonly object s_lock = new object();
        private static XGraphics s_measure;
        // Text is written in WinAnsi into uncompressed page streams, so that the words of a
        // report can be found in the PDF file itself as well as by a text extractor.
        private static readonly XPdfFontOptions s_winAnsi = new XPdfFontOptions(PdfFontEncoding.WinAnsi);

        /// <summary>
        /// PDFsharp finds no fonts by itself off Windows: there, every family is served from the
        /// machine's DejaVu Sans (or Liberation Sans) files.
        /// </summary>
        private sealed class MachineFontResolver : IFontResolver
        {
            private static readonly string[][] s_candidates =
            {
                new[] { "/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf", "/usr/share/fonts/truetype/dejavu/DejaVuSans-Bold.ttf", "/usr/share/fonts/truetype/dejavu/DejaVuSans-Oblique.ttf", "/usr/share/fonts/truetype/dejavu/DejaVuSans-BoldOblique.ttf" },
                new[] { "/usr/share/fonts/truetype/liberation/LiberationSans-Regular.ttf", "/usr/share/fonts/truetype/liberation/LiberationSans-Bold.ttf", "/usr/share/fonts/truetype/liberation/LiberationSans-Italic.ttf", "/usr/share/fonts/truetype/liberation/LiberationSans-BoldItalic.ttf" },
            };

            internal static readonly string[] Files = s_candidates.FirstOrDefault(c => File.Exists(c[0]));

            public FontResolverInfo ResolveTypeface(string familyName, bool bold, bool italic)
            {
                int i = (bold ? 1 : 0) + (italic ? 2 : 0);
                return new FontResolverInfo(File.Exists(Files[i]) ? Files[i] : Files[0]);
            }

            public byte[] GetFont(string faceName) { return File.ReadAllBytes(faceName); }
        }

        private static void EnsureFonts()
        {
            if (s_measure != null) return;
            if (GlobalFontSettings.FontResolver == null && Environment.OSVersion.Platform == PlatformID.Win32NT)
                GlobalFontSettings.UseWindowsFontsUnderWindows = true;
            else if (GlobalFontSettings.FontResolver == null)
            {
                if (MachineFontResolver.Files == null) throw new InvalidOperationException("No DejaVu or Liberation Sans font is installed for PDF output.");
                GlobalFontSettings.FontResolver = new MachineFontResolver();
            }
            s_measure = XGraphics.CreateMeasureContext(new XSize(2000, 2000), XGraphicsUnit.Point, XPageDirection.Downwards);
        }

        private static XFont PdfFont(float size, bool bold, bool italic)
        {
            var style = (bold ? XFontStyleEx.Bold : XFontStyleEx.Regular) | (italic ? XFontStyleEx.Italic : XFontStyleEx.Regular);
            return new XFont(Family, size, style, s_winAnsi);
        }

        private static double Width(string text, XFont font)
        {
            return s_measure.MeasureString(text, font).Width;
        }

        /// <summary>Breaks text into lines that fit the width, at spaces where it can.</summary>
        public static List<string> Wrap(string text, float width, float size, bool bold, bool italic)
        {
            var lines = new List<string>();
            lock (s_lock)
            {
                EnsureFonts();
                var font = PdfFont(size, bold, italic);
                foreach (var paragraph in (text ?? string.Empty).Replace("\r\n", "\n").Replace('\r', '\n').Split('\n'))
                {
                    var line = string.Empty;
                    foreach (var word in paragraph.Split(' '))
                    {
                        var candidate = line.Length == 0 ? word : line + " " + word;
                        if (Width(candidate, font) <= width || line.Length == 0 && word.Length <= 1)
                        {
                            line = candidate;
                            continue;
                        }
                        if (line.Length > 0) { lines.Add(line); line = string.Empty; }
                        var rest = word;
                        while (rest.Length > 1 && Width(rest, font) > width)
                        {
                            int n = rest.Length - 1;
                            while (n > 1 && Width(rest.Substring(0, n), font) > width) n--;
                            lines.Add(rest.Substring(0, n));
                            rest = rest.Substring(n);
                        }
                        line = rest;
                    }
                    lines.Add(line);
                }
            }
            while (lines.Count > 1 && lines[lines.Count - 1].Length == 0) lines.RemoveAt(lines.Count - 1);
            return lines;
        }

        /// <summary>Where each line of a text item starts, in the item's alignment.</summary>
        private static IEnumerable<Tuple<string, float, float>> LinePositions(PageItem item, Func<string, float> measure)
        {
            float block = item.Lines.Count * item.LineHeight;
            float y = item.Y + item.PadTop;
            float room = item.H - item.PadTop - item.PadBottom - block;
            if (string.Equals(item.VerticalAlign, "Middle", StringComparison.OrdinalIgnoreCase)) y += Math.Max(0, room / 2);
            else if (string.Equals(item.VerticalAlign, "Bottom", StringComparison.OrdinalIgnoreCase)) y += Math.Max(0, room);
            foreach (var line in item.Lines)
            {
                float x = item.X + item.PadLeft;
                float inner = item.W - item.PadLeft - item.PadRight;
                if (string.Equals(item.Align, "Right", StringComparison.OrdinalIgnoreCase)) x += inner - measure(line);
                else if (string.Equals(item.Align, "Center", StringComparison.OrdinalIgnoreCase)) x += (inner - measure(line)) / 2;
                yield return Tuple.Create(line, x, y);
                y += item.LineHeight;
            }
        }

        public static byte[] ToPdf(RenderedReport report, string title)
        {
            lock (s_lock)
            {
                EnsureFonts();
                var document = new PdfDocument();
                document.Info.Title = title ?? string.Empty;
                document.Options.CompressContentStreams = false;
                foreach (var page in report.Pages)
                {
                    var pdfPage = document.AddPage();
                    pdfPage.Width = XUnit.FromPoint(report.PageWidth);
                    pdfPage.Height = XUnit.FromPoint(report.PageHeight);
                    using (var g = XGraphics.FromPdfPage(pdfPage))
                        foreach (var item in page.Items) DrawPdf(g, item);
                }
                using (var stream = new MemoryStream())
                {
                    document.Save(stream, false);
                    return stream.ToArray();
                }
            }
        }

        private static void DrawPdf(XGraphics g, PageItem item)
        {
            // Lines and borders are always drawn black and 0.75 pt wide, unlike ReportViewer,
            // which draws each border in the color, width and style the report gives it.
            var pen = new XPen(XColors.Black, 0.75);
            switch (item.Kind)
            {
                case ItemKind.Line:
                    g.DrawLine(pen, item.X, item.Y, item.X + item.W, item.Y + item.H);
                    return;
                case ItemKind.Image:
                    try
                    {
                        using (var stream = new MemoryStream(Png(item.Image)))
                        using (var image = XImage.FromStream(stream))
                        {
                            var r = Fit(item, (float)image.PointWidth, (float)image.PointHeight);
                            g.DrawImage(image, r.X, r.Y, r.Width, r.Height);
                        }
                    }
                    catch (Exception) { }
                    return;
            }
            if (!item.Back.IsEmpty) g.DrawRectangle(new XSolidBrush(XColor.FromArgb(item.Back.ToArgb())), item.X, item.Y, item.W, item.H);
            if (item.BorderTop) g.DrawLine(pen, item.X, item.Y, item.X + item.W, item.Y);
            if (item.BorderBottom) g.DrawLine(pen, item.X, item.Y + item.H, item.X + item.W, item.Y + item.H);
            if (item.BorderLeft) g.DrawLine(pen, item.X, item.Y, item.X, item.Y + item.H);
            if (item.BorderRight) g.DrawLine(pen, item.X + item.W, item.Y, item.X + item.W, item.Y + item.H);
            if (item.Kind != ItemKind.Text) return;
            var font = PdfFont(item.FontSize, item.Bold, item.Italic);
            var brush = new XSolidBrush(XColor.FromArgb(item.Fore.ToArgb()));
            foreach (var p in LinePositions(item, s => (float)g.MeasureString(s, font).Width))
                if (p.Item1.Length > 0) g.DrawString(p.Item1, font, brush, new XRect(p.Item2, p.Item3, Math.Max(1, item.W * 2), item.LineHeight), XStringFormats.TopLeft);
        }

        /// <summary>Any picture System.Drawing reads, as PNG for PDFsharp.</summary>
        private static byte[] Png(byte[] data)
        {
            using (var input = new MemoryStream(data))
            using (var bitmap = new Bitmap(input))
            using (var output = new MemoryStream())
            {
                bitmap.Save(output, System.Drawing.Imaging.ImageFormat.Png);
                return output.ToArray();
            }
        }

        /// <summary>
        /// Pictures are always scaled proportionally and pinned to the item's top-left corner,
        /// whatever Sizing the report sets, unlike ReportViewer, which also honours AutoSize, Fit
        /// and Clip.
        /// </summary>
        private static RectangleF Fit(PageItem item, float width, float height)
        {
            if (width <= 0 || height <= 0) return new RectangleF(item.X, item.Y, item.W, item.H);
            float scale = Math.Min(item.W / width, item.H / height);
            return new RectangleF(item.X, item.Y, width * scale, height * scale);
        }

        /// <summary>Draws a page in points onto a System.Drawing surface (screen or printer).</summary>
        public static void Paint(Graphics g, RenderedPage page)
        {
            using (var pen = new Pen(Color.Black, 0.75f))
                foreach (var item in page.Items)
                {
                    switch (item.Kind)
                    {
                        case ItemKind.Line:
                            g.DrawLine(pen, item.X, item.Y, item.X + item.W, item.Y + item.H);
                            continue;
                        case ItemKind.Image:
                            try
                            {
                                using (var stream = new MemoryStream(item.Image))
                                using (var image = System.Drawing.Image.FromStream(stream))
                                    g.DrawImage(image, Fit(item, image.Width * 72f / image.HorizontalResolution, image.Height * 72f / image.VerticalResolution));
                            }
                            catch (Exception) { }
                            continue;
                    }
                    if (!item.Back.IsEmpty) using (var back = new SolidBrush(item.Back)) g.FillRectangle(back, item.X, item.Y, item.W, item.H);
                    if (item.BorderTop) g.DrawLine(pen, item.X, item.Y, item.X + item.W, item.Y);
                    if (item.BorderBottom) g.DrawLine(pen, item.X, item.Y + item.H, item.X + item.W, item.Y + item.H);
                    if (item.BorderLeft) g.DrawLine(pen, item.X, item.Y, item.X, item.Y + item.H);
                    if (item.BorderRight) g.DrawLine(pen, item.X + item.W, item.Y, item.X + item.W, item.Y + item.H);
                    if (item.Kind != ItemKind.Text) continue;
                    var style = (item.Bold ? FontStyle.Bold : FontStyle.Regular) | (item.Italic ? FontStyle.Italic : FontStyle.Regular);
                    using (var font = new Font(Family, item.FontSize, style, GraphicsUnit.World))
                    using (var brush = new SolidBrush(item.Fore))
                        foreach (var p in LinePositions(item, s => g.MeasureString(s, font, PointF.Empty, StringFormat.GenericTypographic).Width))
                            g.DrawString(p.Item1, font, brush, p.Item2, p.Item3, StringFormat.GenericTypographic);
                }
        }
    }
}
