// Part of the stand-in for Microsoft.Reporting.WinForms (see LocalReport.cs): reads an .rdlc
// (RDL 2008/2010 XML, matched by element name whatever the namespace) and lays it out in pages.
// A plain layout: report items flow down from their Top as the items above them grow;
// Textbox (Paragraphs/TextRuns or Value), Line, Rectangle, Image, Tablix (static and group
// rows over a data set) and Subreport (data sources asked through SubreportProcessing) are
// drawn, other items are left out; the body is cut into pages between items, and the page
// header and footer are laid out on each page with Globals!PageNumber and TotalPages.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace Microsoft.Reporting.WinForms
{
    /// <summary>
    /// Turns a report definition into positioned page items, with the Run method driving it. Run
    /// loads the XML, records its folder, and has BuildContext gather parameters and data set rows
    /// into an evaluation context. It then lays out the body through LayoutContainer, which hands
    /// each element to LayoutItem and pushes later items down by the growth of those above. Run
    /// spreads the result over pages by shifting items and then lays out header and footer per
    /// page, with a context holding that page's numbers and named values. Subreport reuses the same
    /// instance, so it relies on Run having set the folder first, and it counts nesting depth
    /// across recursive calls.
    /// </summary>
    internal enum ItemKind { Text, Line, Box, Image }

    /// <summary>One thing drawn on a page, in points from the page's top left corner.</summary>
    internal sealed class PageItem
    {
        public ItemKind Kind;
        public float X, Y, W, H;
        public List<string> Lines = new List<string>();
        public float FontSize = 10f, LineHeight = 12f;
        public bool Bold, Italic;
        public string Align = "Left", VerticalAlign = "Top";
        public float PadLeft, PadTop, PadRight, PadBottom;
        public Color Fore = Color.Black, Back = Color.Empty;
        public bool BorderLeft, BorderTop, BorderRight, BorderBottom;
        public byte[] Image;
        public bool Decorative;
        public string Name;
        public object Value;

        public PageItem Moved(float dx, float dy)
        {
            var p = (PageItem)MemberwiseClone();
            p.X += dx; p.Y += dy;
            return p;
        }
    }

    internal sealed class RenderedPage
    {
        public List<PageItem> Items = new List<PageItem>();
    }

    internal sealed class RenderedReport
    {
        public float PageWidth, PageHeight;
        public List<RenderedPage> Pages = new List<RenderedPage>();
    }

    internal sealed class RdlLayout
    {
        private readonly LocalReport m_report;
        private string m_folder;
        private int m_depth;

        public RdlLayout(LocalReport report) { m_report = report; }

        private static XElement El(XElement parent, string name)
        {
            return parent == null ? null : parent.Elements().FirstOrDefault(e => e.Name.LocalName == name);
        }

        private static IEnumerable<XElement> Els(XElement parent, string name)
        {
            return parent == null ? Enumerable.Empty<XElement>() : parent.Elements().Where(e => e.Name.LocalName == name);
        }

        private static string Val(XElement parent, string name)
        {
            var e = El(parent, name);
            return e == null ? null : e.Value;
        }

        /// <summary>An RDL size ("1.5in", "2cm", "10mm", "12pt", "1pc") in points.</summary>
        internal static float Size(string text, float fallback)
        {
            if (string.IsNullOrWhiteSpace(text)) return fallback;
            var t = text.Trim().ToLowerInvariant();
            float factor = 1f;
            string number = t;
            foreach (var unit in new[] { "in", "cm", "mm", "pt", "pc" })
            {
                if (!t.EndsWith(unit)) continue;
                number = t.Substring(0, t.Length - 2);
                factor = unit == "in" ? 72f : unit == "cm" ? 72f / 2.54f : unit == "mm" ? 72f / 25.4f : unit == "pc" ? 12f : 1f;
                break;
            }
            float v;
            return float.TryParse(number, NumberStyles.Float, CultureInfo.InvariantCulture, out v) ? v * factor : fallback;
        }

        private static XDocument Load(string path)
        {
            if (!File.Exists(path)) throw new LocalProcessingException("The report definition '" + path + "' could not be found.", new FileNotFoundException(path));
            return XDocument.Load(path);
        }

        public RenderedReport Run(string reportPath, Dictionary<string, string[]> parameters, ReportDataSourceCollection dataSources)
        {
            var full = Path.GetFullPath(reportPath);
            m_folder = Path.GetDirectoryName(full);
            var root = Load(full).Root;
            var ctx = BuildContext(root, parameters, dataSources.Find, m_report.DisplayName);

            var section = root.Descendants().FirstOrDefault(e => e.Name.LocalName == "ReportSection") ?? root;
            var page = El(section, "Page") ?? El(root, "Page") ?? root;
            var body = El(section, "Body") ?? El(root, "Body");
            var header = El(page, "PageHeader") ?? El(root, "PageHeader");
            var footer = El(page, "PageFooter") ?? El(root, "PageFooter");

            var report = new RenderedReport
            {
                PageWidth = Size(Val(page, "PageWidth"), 612f),
                PageHeight = Size(Val(page, "PageHeight"), 792f)
            };
            float left = Size(Val(page, "LeftMargin"), 0), top = Size(Val(page, "TopMargin"), 0), bottom = Size(Val(page, "BottomMargin"), 0);
            float headerHeight = header == null ? 0 : Size(Val(header, "Height"), 0);
            float footerHeight = footer == null ? 0 : Size(Val(footer, "Height"), 0);
            float available = Math.Max(36f, report.PageHeight - top - bottom - headerHeight - footerHeight);

            float bodyHeight;
            var items = LayoutContainer(El(body, "ReportItems"), ctx.ForBody(), 0, 0, out bodyHeight);

            // Pagination: an item that would cross the page's bottom moves to the next page, and
            // everything below it moves with it.
            float shift = 0;
            // PageBreak elements are not read here, so a page ends only where an item would cross
            // its bottom, whereas ReportViewer also starts a new page where an item or group asks
            // for a break.
            foreach (var item in items.OrderBy(i => i.Y))
            {
                float y = item.Y + shift;
                int index = (int)Math.Floor(y / available);
                float within = y - index * available;
                if (!item.Decorative && item.H <= available && within + item.H > available + 0.01f && within > 0.01f)
                {
                    shift += available - within;
                    index++;
                    within = 0;
                }
                while (report.Pages.Count <= index) report.Pages.Add(new RenderedPage());
                report.Pages[index].Items.Add(item.Moved(left, top + headerHeight + within - item.Y));
            }
            if (report.Pages.Count == 0) report.Pages.Add(new RenderedPage());

            for (int i = 0; i < report.Pages.Count; i++)
            {
                var pageCtx = ctx.ForBody().Clone();
                pageCtx.PageNumber = i + 1;
                pageCtx.TotalPages = report.Pages.Count;
                pageCtx.ReportItems = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                foreach (var it in report.Pages[i].Items)
                    if (it.Name != null && !pageCtx.ReportItems.ContainsKey(it.Name)) pageCtx.ReportItems[it.Name] = it.Value;
                bool first = i == 0, last = i == report.Pages.Count - 1;
                float h;
                if (header != null && Prints(header, first, last))
                    report.Pages[i].Items.AddRange(LayoutContainer(El(header, "ReportItems"), pageCtx, left, top, out h));
                if (footer != null && Prints(footer, first, last))
                    report.Pages[i].Items.AddRange(LayoutContainer(El(footer, "ReportItems"), pageCtx, left, report.PageHeight - bottom - footerHeight, out h));
            }
            return report;
        }

        private static bool Prints(XElement band, bool first, bool last)
        {
            if (first && string.Equals(Val(band, "PrintOnFirstPage"), "false", StringComparison.OrdinalIgnoreCase)) return false;
            if (last && !first && string.Equals(Val(band, "PrintOnLastPage"), "false", StringComparison.OrdinalIgnoreCase)) return false;
            return true;
        }

        /// <summary>Parameters (declared defaults, then the values set) and every data set's rows.</summary>
        private EvalContext BuildContext(XElement root, Dictionary<string, string[]> parameters, Func<string, ReportDataSource> findSource, string reportName)
        {
            var ctx = new EvalContext { ReportName = reportName };
            foreach (var p in Els(El(root, "ReportParameters"), "ReportParameter"))
            {
                var name = (string)p.Attribute("Name");
                var defaults = El(El(p, "DefaultValue"), "Values");
                ctx.Parameters[name] = Els(defaults, "Value").Select(v => v.Value.StartsWith("=") ? null : v.Value).ToArray();
            }
            foreach (var p in parameters) ctx.Parameters[p.Key] = p.Value;

            foreach (var ds in Els(El(root, "DataSets"), "DataSet"))
            {
                var data = new DataSetData { Name = (string)ds.Attribute("Name") };
                foreach (var f in Els(El(ds, "Fields"), "Field"))
                    data.Fields[(string)f.Attribute("Name")] = Val(f, "DataField") ?? (string)f.Attribute("Name");
                var source = findSource(data.Name);
                if (source == null)
                    throw new LocalProcessingException("A data source instance has not been supplied for the data source '" + data.Name + "'.");
                data.Rows = Rows(source.Value);
                ctx.DataSets[data.Name] = data;
            }
            return ctx;
        }

        private static List<object> Rows(object value)
        {
            var table = value as DataTable;
            if (table != null) return table.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted).Cast<object>().ToList();
            var view = value as DataView;
            if (view != null) return view.Cast<object>().ToList();
            if (value == null) return new List<object>();
            var list = value as System.Collections.IEnumerable;
            if (list != null && !(value is string)) return list.Cast<object>().ToList();
            return new List<object> { value };
        }

        private static bool Hidden(XElement item, EvalContext ctx)
        {
            var hidden = Val(El(item, "Visibility"), "Hidden");
            return hidden != null && RdlExpression.ToBool(RdlExpression.Evaluate(hidden, ctx));
        }

        /// <summary>Lays out the items of a container; each moves down by the growth of the items above it.</summary>
        private List<PageItem> LayoutContainer(XElement reportItems, EvalContext ctx, float x, float y, out float height)
        {
            var result = new List<PageItem>();
            var placed = new List<float[]>();
            height = 0;
            foreach (var e in (reportItems == null ? Enumerable.Empty<XElement>() : reportItems.Elements()).OrderBy(e => Size(Val(e, "Top"), 0)))
            {
                float top = Size(Val(e, "Top"), 0), h = Size(Val(e, "Height"), 0);
                // Moves down as far as the items above it moved or grew; a hidden item keeps its space.
                float growth = 0;
                foreach (var p in placed) if (p[1] <= top + 0.01f) growth = Math.Max(growth, p[2] - p[1]);
                float actual;
                result.AddRange(LayoutItem(e, ctx, x + Size(Val(e, "Left"), 0), y + top + growth, Size(Val(e, "Width"), 0), h, out actual));
                placed.Add(new[] { top, top + h, top + growth + actual });
                height = Math.Max(height, top + growth + actual);
            }
            return result;
        }

        private List<PageItem> LayoutItem(XElement e, EvalContext ctx, float x, float y, float w, float h, out float height)
        {
            height = 0;
            if (Hidden(e, ctx)) return new List<PageItem>();
            height = h;
            switch (e.Name.LocalName)
            {
                case "Textbox": return new List<PageItem> { Text(e, ctx, x, y, w, h, out height) };
                case "Line": height = Math.Max(h, 0); return new List<PageItem> { new PageItem { Kind = ItemKind.Line, X = x, Y = y, W = w, H = h, Decorative = true } };
                case "Image": return Image(e, ctx, x, y, w, h);
                case "Rectangle":
                    {
                        float inner;
                        var items = LayoutContainer(El(e, "ReportItems"), ctx, x, y, out inner);
                        height = Math.Max(h, inner);
                        var box = Box(El(e, "Style"), ctx, x, y, w, height);
                        if (box != null) items.Insert(0, box);
                        return items;
                    }
                case "Tablix": return Tablix(e, ctx, x, y, w, out height);
                case "Subreport": return Subreport(e, ctx, x, y, w, h, out height);
                default: return new List<PageItem>();
            }
        }

        private static string StyleValue(XElement style, string name, EvalContext ctx)
        {
            var v = Val(style, name);
            if (v == null) return null;
            try { return RdlExpression.ToText(RdlExpression.Evaluate(v, ctx), null); }
            catch { return null; }
        }

        private static Color ColorOf(string text)
        {
            if (string.IsNullOrEmpty(text) || text.Equals("Transparent", StringComparison.OrdinalIgnoreCase) || text.Equals("No Color", StringComparison.OrdinalIgnoreCase)) return Color.Empty;
            try { return ColorTranslator.FromHtml(text); } catch { return Color.Empty; }
        }

        private static bool Border(XElement style, string side, EvalContext ctx)
        {
            var border = El(style, side + "Border");
            var s = border != null && El(border, "Style") != null ? StyleValue(border, "Style", ctx) : StyleValue(El(style, "Border"), "Style", ctx);
            if (s == null)
            {
                var old = El(style, "BorderStyle");
                s = StyleValue(old, side, ctx) ?? StyleValue(old, "Default", ctx);
            }
            return s != null && !s.Equals("None", StringComparison.OrdinalIgnoreCase);
        }

        private static void ApplyBox(PageItem item, XElement style, EvalContext ctx)
        {
            item.Back = ColorOf(StyleValue(style, "BackgroundColor", ctx));
            item.BorderLeft = Border(style, "Left", ctx);
            item.BorderTop = Border(style, "Top", ctx);
            item.BorderRight = Border(style, "Right", ctx);
            item.BorderBottom = Border(style, "Bottom", ctx);
        }

        private static PageItem Box(XElement style, EvalContext ctx, float x, float y, float w, float h)
        {
            var box = new PageItem { Kind = ItemKind.Box, X = x, Y = y, W = w, H = h, Decorative = true };
            ApplyBox(box, style, ctx);
            return box.Back.IsEmpty && !box.BorderLeft && !box.BorderTop && !box.BorderRight && !box.BorderBottom ? null : box;
        }

        private PageItem Text(XElement e, EvalContext ctx, float x, float y, float w, float h, out float height)
        {
            var style = El(e, "Style");
            var paragraphs = Els(El(e, "Paragraphs"), "Paragraph").ToList();
            XElement fontStyle = style, alignStyle = style;
            string text;
            object first = null;
            bool firstSet = false;
            Func<string, string, string> eval = (value, format) =>
            {
                object v;
                try { v = RdlExpression.Evaluate(value, ctx); }
                catch (LocalProcessingException) { throw; }
                catch (Exception) { v = "#Error"; }
                if (!firstSet) { first = v; firstSet = true; }
                return RdlExpression.ToText(v, format);
            };
            if (paragraphs.Count > 0)
            {
                var runs = paragraphs.Select(p => Els(El(p, "TextRuns"), "TextRun").ToList()).ToList();
                var run = runs.SelectMany(r => r).FirstOrDefault();
                if (run != null && El(run, "Style") != null && El(run, "Style").HasElements) fontStyle = El(run, "Style");
                if (El(El(paragraphs[0], "Style"), "TextAlign") != null) alignStyle = El(paragraphs[0], "Style");
                text = string.Join("\n", runs.Select(r => string.Concat(r.Select(t => eval(Val(t, "Value"), StyleValue(El(t, "Style"), "Format", ctx) ?? StyleValue(style, "Format", ctx))))));
            }
            else text = eval(Val(e, "Value"), StyleValue(style, "Format", ctx));

            var item = new PageItem { Kind = ItemKind.Text, X = x, Y = y, W = w, H = h, Name = (string)e.Attribute("Name"), Value = first };
            ctx.ReportItems[item.Name ?? string.Empty] = first;
            item.FontSize = Size(StyleValue(fontStyle, "FontSize", ctx) ?? StyleValue(style, "FontSize", ctx), 10f);
            var weight = StyleValue(fontStyle, "FontWeight", ctx) ?? StyleValue(style, "FontWeight", ctx) ?? string.Empty;
            item.Bold = new[] { "Bold", "SemiBold", "ExtraBold", "Heavy", "Black" }.Contains(weight, StringComparer.OrdinalIgnoreCase);
            item.Italic = string.Equals(StyleValue(fontStyle, "FontStyle", ctx) ?? StyleValue(style, "FontStyle", ctx), "Italic", StringComparison.OrdinalIgnoreCase);
            var fore = ColorOf(StyleValue(fontStyle, "Color", ctx) ?? StyleValue(style, "Color", ctx));
            if (!fore.IsEmpty) item.Fore = fore;
            item.Align = StyleValue(alignStyle, "TextAlign", ctx) ?? StyleValue(style, "TextAlign", ctx) ?? "Left";
            item.VerticalAlign = StyleValue(style, "VerticalAlign", ctx) ?? "Top";
            item.PadLeft = Size(StyleValue(style, "PaddingLeft", ctx), 0);
            item.PadTop = Size(StyleValue(style, "PaddingTop", ctx), 0);
            item.PadRight = Size(StyleValue(style, "PaddingRight", ctx), 0);
            item.PadBottom = Size(StyleValue(style, "PaddingBottom", ctx), 0);
            ApplyBox(item, style, ctx);
            item.LineHeight = item.FontSize * 1.2f;
            item.Lines = PageOutput.Wrap(text, w - item.PadLeft - item.PadRight, item.FontSize, item.Bold, item.Italic);
            float needed = item.Lines.Count * item.LineHeight + item.PadTop + item.PadBottom;
            // CanShrink is not read, so a text box never ends shorter than its Height, unlike
            // ReportViewer, which shrinks a box marked CanShrink to fit its text.
            if (string.Equals(Val(e, "CanGrow"), "true", StringComparison.OrdinalIgnoreCase)) height = Math.Max(h, needed);
            else
            {
                height = h;
                int fits = Math.Max(1, (int)((h - item.PadTop - item.PadBottom + 0.5f) / item.LineHeight));
                if (item.Lines.Count > fits) item.Lines.RemoveRange(fits, item.Lines.Count - fits);
            }
            item.H = height;
            return item;
        }

        private List<PageItem> Image(XElement e, EvalContext ctx, float x, float y, float w, float h)
        {
            var result = new List<PageItem>();
            object value;
            try { value = RdlExpression.Evaluate(Val(e, "Value"), ctx); } catch { return result; }
            byte[] data = value as byte[];
            var source = Val(e, "Source") ?? "External";
            var name = RdlExpression.ToText(value, null);
            if (data == null && source == "Embedded")
            {
                var embedded = Els(El(e.Document.Root, "EmbeddedImages"), "EmbeddedImage").FirstOrDefault(i => (string)i.Attribute("Name") == name);
                if (embedded != null) data = Convert.FromBase64String(Val(embedded, "ImageData"));
            }
            else if (data == null && source == "External" && m_report.EnableExternalImages && !string.IsNullOrEmpty(name))
            {
                string path = name;
                if (name.StartsWith("file:", StringComparison.OrdinalIgnoreCase))
                {
                    try { path = new Uri(name).LocalPath; } catch { path = name.Substring(name.StartsWith("file:///") ? 8 : 7); }
                    if (!File.Exists(path) && name.StartsWith("file://")) path = name.Substring(7);
                }
                if (File.Exists(path)) data = File.ReadAllBytes(path);
            }
            if (data != null && data.Length > 0) result.Add(new PageItem { Kind = ItemKind.Image, X = x, Y = y, W = w, H = h, Image = data });
            return result;
        }

        private List<PageItem> Tablix(XElement e, EvalContext ctx, float x, float y, float w, out float height)
        {
            var result = new List<PageItem>();
            var setName = Val(e, "DataSetName");
            DataSetData set = null;
            if (setName == null || !ctx.DataSets.TryGetValue(setName, out set)) set = ctx.DataSet;
            var scope = ctx.WithRows(set, set == null ? (IList<object>)new object[0] : set.Rows);

            var body = El(e, "TablixBody");
            var widths = Els(El(body, "TablixColumns"), "TablixColumn").Select(c => Size(Val(c, "Width"), 72f)).ToList();
            var rows = Els(El(body, "TablixRows"), "TablixRow").ToList();

            var leaves = new Dictionary<XElement, int>();
            // Only the row hierarchy is expanded; TablixColumnHierarchy is not read, so a matrix
            // with column groups shows its declared columns once, whereas ReportViewer repeats
            // them for each group.
            var hierarchy = El(El(e, "TablixRowHierarchy"), "TablixMembers");
            NumberLeaves(hierarchy, leaves);
            var instances = new List<KeyValuePair<int, EvalContext>>();
            if (hierarchy == null) for (int i = 0; i < rows.Count; i++) instances.Add(new KeyValuePair<int, EvalContext>(i, scope));
            else Expand(hierarchy, scope, leaves, instances);

            float cy = y;
            foreach (var instance in instances)
            {
                if (instance.Key >= rows.Count) continue;
                var row = rows[instance.Key];
                float rowHeight = Size(Val(row, "Height"), 18f);
                var cells = Els(El(row, "TablixCells"), "TablixCell").ToList();
                var rowItems = new List<PageItem>();
                for (int c = 0; c < cells.Count && c < widths.Count; c++)
                {
                    var contents = El(cells[c], "CellContents");
                    var item = contents == null ? null : contents.Elements().FirstOrDefault(i => i.Name.LocalName != "ColSpan" && i.Name.LocalName != "RowSpan");
                    if (item == null) continue;
                    // RowSpan is not read, so each cell covers a single row here, whereas
                    // ReportViewer lets a cell span several rows.
                    int span; if (!int.TryParse(Val(contents, "ColSpan"), out span)) span = 1;
                    float cx = x + widths.Take(c).Sum(), cw = widths.Skip(c).Take(span).Sum();
                    float ch;
                    var cellItems = LayoutItem(item, instance.Value, cx, cy, cw, rowHeight, out ch);
                    rowHeight = Math.Max(rowHeight, ch);
                    rowItems.AddRange(cellItems);
                }
                foreach (var it in rowItems) if (it.Kind == ItemKind.Text && Math.Abs(it.Y - cy) < 0.01f) it.H = rowHeight;
                result.AddRange(rowItems);
                cy += rowHeight;
            }
            height = cy - y;
            return result;
        }

        private static void NumberLeaves(XElement members, Dictionary<XElement, int> leaves)
        {
            foreach (var m in Els(members, "TablixMember"))
            {
                var children = El(m, "TablixMembers");
                if (children != null) NumberLeaves(children, leaves);
                else leaves[m] = leaves.Count;
            }
        }

        /// <summary>The rows of a table: static members once, group members once per group (details: per row).</summary>
        private static void Expand(XElement members, EvalContext ctx, Dictionary<XElement, int> leaves, List<KeyValuePair<int, EvalContext>> output)
        {
            foreach (var m in Els(members, "TablixMember"))
            {
                var group = El(m, "Group");
                var children = El(m, "TablixMembers");
                var contexts = new List<EvalContext>();
                if (group == null) contexts.Add(ctx);
                else
                {
                    var expressions = Els(El(group, "GroupExpressions"), "GroupExpression").Select(g => g.Value).ToList();
                    var groups = new List<List<object>>();
                    var byKey = new Dictionary<string, List<object>>();
                    for (int i = 0; i < ctx.ScopeRows.Count; i++)
                    {
                        var rowCtx = ctx.WithRow(ctx.ScopeRows[i], i);
                        if (expressions.Count == 0) { groups.Add(new List<object> { ctx.ScopeRows[i] }); continue; }
                        var key = string.Join("\u0001", expressions.Select(x => RdlExpression.ToText(RdlExpression.Evaluate(x, rowCtx), null)));
                        List<object> list;
                        if (!byKey.TryGetValue(key, out list)) { list = new List<object>(); byKey[key] = list; groups.Add(list); }
                        list.Add(ctx.ScopeRows[i]);
                    }
                    for (int g = 0; g < groups.Count; g++)
                    {
                        var gctx = ctx.WithRows(ctx.DataSet, groups[g]);
                        gctx.RowIndex = g;
                        contexts.Add(gctx);
                    }
                }
                foreach (var c in contexts)
                {
                    if (Hidden(m, c)) continue;
                    if (children != null) Expand(children, c, leaves, output);
                    else output.Add(new KeyValuePair<int, EvalContext>(leaves[m], c));
                }
            }
        }

        private List<PageItem> Subreport(XElement e, EvalContext ctx, float x, float y, float w, float h, out float height)
        {
            height = h;
            var name = Val(e, "ReportName") ?? string.Empty;
            try
            {
                if (++m_depth > 10) throw new InvalidOperationException("Sub-reports are nested too deep.");
                var path = Path.Combine(m_folder, name.EndsWith(".rdlc", StringComparison.OrdinalIgnoreCase) ? name : name + ".rdlc");
                var root = Load(path).Root;
                var names = Els(El(root, "DataSets"), "DataSet").Select(d => (string)d.Attribute("Name")).ToList();
                var args = new SubreportProcessingEventArgs(name, names);
                m_report.OnSubreportProcessing(args);

                var parameters = new Dictionary<string, string[]>(ctx.Parameters, StringComparer.OrdinalIgnoreCase);
                foreach (var p in Els(El(e, "Parameters"), "Parameter"))
                    parameters[(string)p.Attribute("Name")] = new[] { RdlExpression.ToText(RdlExpression.Evaluate(Val(p, "Value"), ctx), null) };
                var subCtx = BuildContext(root, parameters, args.DataSources.Find, name);
                var section = root.Descendants().FirstOrDefault(s => s.Name.LocalName == "ReportSection") ?? root;
                var body = El(section, "Body") ?? El(root, "Body");
                float inner;
                var items = LayoutContainer(El(body, "ReportItems"), subCtx.ForBody(), x, y, out inner);
                height = Math.Max(inner, Size(Val(body, "Height"), 0));
                return items;
            }
            catch (Exception ex)
            {
                var message = "Error: Subreport could not be shown." + (m_report.ShowDetailedSubreportMessages ? " " + ex.Message : string.Empty);
                var item = new PageItem { Kind = ItemKind.Text, X = x, Y = y, W = w, Fore = Color.Red };
                item.Lines = PageOutput.Wrap(message, w, item.FontSize, false, false);
                item.H = height = Math.Max(h, item.Lines.Count * item.LineHeight);
                return new List<PageItem> { item };
            }
            finally { m_depth--; }
        }
    }
}
