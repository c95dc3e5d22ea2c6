// Part of the stand-in for Microsoft.Reporting.WinForms (see ReportViewer.cs): evaluates the
// report expressions of an .rdlc (the VB-like "=..." values) against fields, parameters and
// globals. A plain subset: literals, Fields!/Parameters!/Globals!/ReportItems!, the usual
// operators, aggregates over a scope (First, Last, Sum, Count, CountRows, Max, Min, Avg),
// IIf and the common conversion, text and format functions, and .NET members of a value.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;

namespace Microsoft.Reporting.WinForms
{
    /// <summary>The rows of one data set and its field names (Field Name to DataField).</summary>
    internal sealed class DataSetData
    {
        public string Name;
        public List<object> Rows = new List<object>();
        public Dictionary<string, string> Fields = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        public object GetField(object row, string field)
        {
            if (row == null) return null;
            string column;
            if (!Fields.TryGetValue(field, out column)) column = field;
            object value = null;
            var dataRow = row as DataRow;
            var view = row as DataRowView;
            if (view != null) dataRow = view.Row;
            if (dataRow != null)
            {
                if (!dataRow.Table.Columns.Contains(column)) throw new InvalidOperationException("The field '" + field + "' is not in the data set '" + Name + "'.");
                value = dataRow.RowState == DataRowState.Deleted ? null : dataRow[column];
            }
            else
            {
                var prop = TypeDescriptor.GetProperties(row)[column];
                if (prop == null) throw new InvalidOperationException("The field '" + field + "' is not in the data set '" + Name + "'.");
                value = prop.GetValue(row);
            }
            return value is DBNull ? null : value;
        }
    }

    /// <summary>What an expression sees: the current row and its scope, the parameters, the globals.</summary>
    internal sealed class EvalContext
    {
        public Dictionary<string, string[]> Parameters = new Dictionary<string, string[]>(StringComparer.OrdinalIgnoreCase);
        public Dictionary<string, DataSetData> DataSets = new Dictionary<string, DataSetData>(StringComparer.OrdinalIgnoreCase);
        public Dictionary<string, object> ReportItems = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public DataSetData DataSet;
        public IList<object> ScopeRows = new object[0];
        public object Row;
        public int RowIndex;
        public int PageNumber, TotalPages;
        public string ReportName = string.Empty;
        public DateTime ExecutionTime = DateTime.Now;

        public EvalContext Clone() { return (EvalContext)MemberwiseClone(); }

        public EvalContext WithRows(DataSetData dataSet, IList<object> rows)
        {
            var c = Clone();
            c.DataSet = dataSet;
            c.ScopeRows = rows;
            c.Row = rows.Count > 0 ? rows[0] : null;
            c.RowIndex = 0;
            return c;
        }

        public EvalContext WithRow(object row, int index)
        {
            var c = Clone();
            c.Row = row;
            c.RowIndex = index;
            return c;
        }

        /// <summary>The data set's first row when no row is current (a textbox outside any table).</summary>
        public EvalContext ForBody()
        {
            if (DataSet != null || DataSets.Count == 0) return this;
            return WithRows(DataSets.Values.First(), DataSets.Values.First().Rows);
        }
    }

    internal static class RdlExpression
    {
        private static readonly Dictionary<string, Func<EvalContext, object>> s_cache = new Dictionary<string, Func<EvalContext, object>>();

        /// <summary>The value of an RDL value: "=expr" is evaluated, anything else is literal text.</summary>
        public static object Evaluate(string text, EvalContext ctx)
        {
            if (text == null) return null;
            var t = text.Trim();
            if (!t.StartsWith("=")) return text;
            Func<EvalContext, object> f;
            lock (s_cache)
            {
                if (!s_cache.TryGetValue(t, out f))
                {
                    f = new Parser(t.Substring(1)).ParseAll();
                    s_cache[t] = f;
                }
            }
            return f(ctx);
        }

        public static string ToText(object value, string format)
        {
            if (value == null) return string.Empty;
            if (value is bool) return (bool)value ? "True" : "False";
            var f = value as IFormattable;
            if (f != null && !string.IsNullOrEmpty(format)) return f.ToString(format, CultureInfo.CurrentCulture);
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        public static bool ToBool(object v)
        {
            if (v == null) return false;
            if (v is bool) return (bool)v;
            var s = v as string;
            if (s != null)
            {
                bool b; double d;
                if (bool.TryParse(s.Trim(), out b)) return b;
                if (double.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, out d)) return d != 0;
                // A string that is neither a Boolean nor a number counts as True when it is not
                // empty, unlike VB's CBool, which throws for such text.
                return s.Length > 0;
            }
            return Convert.ToDouble(v, CultureInfo.CurrentCulture) != 0;
        }

        public static bool IsNumber(object v)
        {
            if (v == null) return false;
            if (v is string)
            {
                double d;
                return double.TryParse((string)v, NumberStyles.Any, CultureInfo.CurrentCulture, out d);
            }
            return v is byte || v is short || v is int || v is long || v is float || v is double || v is decimal || v is sbyte || v is ushort || v is uint || v is ulong;
        }

        public static double ToDouble(object v)
        {
            if (v == null) return 0;
            if (v is string) return double.Parse((string)v, NumberStyles.Any, CultureInfo.CurrentCulture);
            if (v is bool) return (bool)v ? -1 : 0;
            return Convert.ToDouble(v, CultureInfo.CurrentCulture);
        }

        private static object Number(double d)
        {
            return d;
        }

        private static int Compare(object a, object b)
        {
            if (a == null && b == null) return 0;
            if (a is DateTime && b is DateTime) return ((DateTime)a).CompareTo((DateTime)b);
            if (a is bool || b is bool) return ToBool(a).CompareTo(ToBool(b));
            if (IsNumber(a) && IsNumber(b) && !(a is string && b is string)) return ToDouble(a).CompareTo(ToDouble(b));
            return string.CompareOrdinal(ToText(a, null), ToText(b, null));
        }

        private sealed class Parser
        {
            private readonly List<string> m_tokens = new List<string>();
            private int m_pos;

            public Parser(string text) { Tokenize(text); }

            private void Tokenize(string s)
            {
                int i = 0;
                while (i < s.Length)
                {
                    char c = s[i];
                    if (char.IsWhiteSpace(c) || c == '_' && (i + 1 >= s.Length || char.IsWhiteSpace(s[i + 1]))) { i++; continue; }
                    if (c == '"')
                    {
                        var sb = new StringBuilder("\"");
                        i++;
                        while (i < s.Length)
                        {
                            if (s[i] == '"') { if (i + 1 < s.Length && s[i + 1] == '"') { sb.Append('"'); i += 2; continue; } i++; break; }
                            sb.Append(s[i++]);
                        }
                        m_tokens.Add(sb.ToString());
                        continue;
                    }
                    if (char.IsDigit(c) || c == '.' && i + 1 < s.Length && char.IsDigit(s[i + 1]))
                    {
                        int st = i;
                        while (i < s.Length && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                        m_tokens.Add("#" + s.Substring(st, i - st));
                        continue;
                    }
                    if (char.IsLetter(c) || c == '_')
                    {
                        int st = i;
                        while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_')) i++;
                        m_tokens.Add(s.Substring(st, i - st));
                        continue;
                    }
                    if (c == '[')
                    {
                        int end = s.IndexOf(']', i);
                        m_tokens.Add(s.Substring(i + 1, end - i - 1));
                        i = end + 1;
                        continue;
                    }
                    if (i + 1 < s.Length)
                    {
                        var two = s.Substring(i, 2);
                        if (two == "<>" || two == "<=" || two == ">=" || two == "&=") { m_tokens.Add(two); i += 2; continue; }
                    }
                    m_tokens.Add(c.ToString());
                    i++;
                }
            }

            private string Peek { get { return m_pos < m_tokens.Count ? m_tokens[m_pos] : null; } }
            private bool IsWord(string w) { return Peek != null && string.Equals(Peek, w, StringComparison.OrdinalIgnoreCase); }
            private string Next() { return m_tokens[m_pos++]; }
            private void Expect(string t)
            {
                if (Peek != t) throw new FormatException("'" + t + "' expected in the expression.");
                m_pos++;
            }

            public Func<EvalContext, object> ParseAll()
            {
                var f = ParseOr();
                if (m_pos != m_tokens.Count) throw new FormatException("Unexpected '" + Peek + "' in the expression.");
                return f;
            }

            private Func<EvalContext, object> ParseOr()
            {
                var left = ParseAnd();
                while (IsWord("Or") || IsWord("OrElse") || IsWord("Xor"))
                {
                    var op = Next().ToLowerInvariant();
                    var l = left; var r = ParseAnd();
                    if (op == "xor") left = c => ToBool(l(c)) ^ ToBool(r(c));
                    else left = c => ToBool(l(c)) || ToBool(r(c));
                }
                return left;
            }

            private Func<EvalContext, object> ParseAnd()
            {
                var left = ParseNot();
                while (IsWord("And") || IsWord("AndAlso"))
                {
                    Next();
                    var l = left; var r = ParseNot();
                    left = c => ToBool(l(c)) && ToBool(r(c));
                }
                return left;
            }

            private Func<EvalContext, object> ParseNot()
            {
                if (IsWord("Not")) { Next(); var e = ParseNot(); return c => !ToBool(e(c)); }
                return ParseCompare();
            }

            private Func<EvalContext, object> ParseCompare()
            {
                var left = ParseConcat();
                while (Peek == "=" || Peek == "<>" || Peek == "<" || Peek == ">" || Peek == "<=" || Peek == ">=" || IsWord("Is"))
                {
                    var op = Next();
                    var l = left; var r = ParseConcat();
                    switch (op)
                    {
                        case "=": left = c => Compare(l(c), r(c)) == 0; break;
                        case "<>": left = c => Compare(l(c), r(c)) != 0; break;
                        case "<": left = c => Compare(l(c), r(c)) < 0; break;
                        case ">": left = c => Compare(l(c), r(c)) > 0; break;
                        case "<=": left = c => Compare(l(c), r(c)) <= 0; break;
                        case ">=": left = c => Compare(l(c), r(c)) >= 0; break;
                        default: left = c => ReferenceEquals(l(c), r(c)) || l(c) == null && r(c) == null; break;
                    }
                }
                return left;
            }

            private Func<EvalContext, object> ParseConcat()
            {
                var left = ParseAdd();
                while (Peek == "&")
                {
                    Next();
                    var l = left; var r = ParseAdd();
                    left = c => ToText(l(c), null) + ToText(r(c), null);
                }
                return left;
            }

            private Func<EvalContext, object> ParseAdd()
            {
                var left = ParseMul();
                while (Peek == "+" || Peek == "-")
                {
                    var op = Next();
                    var l = left; var r = ParseMul();
                    if (op == "+")
                        left = c =>
                        {
                            object a = l(c), b = r(c);
                            // Two strings that both parse as numbers are added here, so "1" + "2"
                            // gives 3, unlike VB, where + between two strings always joins them,
                            // giving "12".
                            if ((a is string || a == null) && (b is string || b == null) && !(IsNumber(a) && IsNumber(b))) return ToText(a, null) + ToText(b, null);
                            if (a is DateTime && b is TimeSpan) return (DateTime)a + (TimeSpan)b;
                            return Number(ToDouble(a) + ToDouble(b));
                        };
                    else left = c => Number(ToDouble(l(c)) - ToDouble(r(c)));
                }
                return left;
            }

            private Func<EvalContext, object> ParseMul()
            {
                var left = ParseUnary();
                while (Peek == "*" || Peek == "/" || Peek == "\\" || IsWord("Mod"))
                {
                    var op = Next().ToLowerInvariant();
                    var l = left; var r = ParseUnary();
                    switch (op)
                    {
                        case "*": left = c => Number(ToDouble(l(c)) * ToDouble(r(c))); break;
                        case "/": left = c => Number(ToDouble(l(c)) / ToDouble(r(c))); break;
                        // The quotient is floored here, so -7 \ 2 gives -4, unlike VB, where \
                        // truncates toward zero and gives -3.
                        case "\\": left = c => Number(Math.Floor(ToDouble(l(c)) / ToDouble(r(c)))); break;
                        default: left = c => Number(ToDouble(l(c)) % ToDouble(r(c))); break;
                    }
                }
                return left;
            }

            private Func<EvalContext, object> ParseUnary()
            {
                if (Peek == "-") { Next(); var e = ParseUnary(); return c => Number(-ToDouble(e(c))); }
                if (Peek == "+") { Next(); return ParseUnary(); }
                return ParsePostfix(ParsePrimary());
            }

            private Func<EvalContext, object> ParsePostfix(Func<EvalContext, object> target)
            {
                while (Peek == ".")
                {
                    Next();
                    var member = Next();
                    List<Func<EvalContext, object>> args = null;
                    if (Peek == "(") args = ParseArgs();
                    var t = target;
                    // Because .Value and .Label are both dropped, Parameters!P.Label yields the
                    // parameter's value here, not its label as in ReportViewer.
                    if (args == null && (member.Equals("Value", StringComparison.OrdinalIgnoreCase) || member.Equals("Label", StringComparison.OrdinalIgnoreCase)))
                        continue;
                    var a = args ?? new List<Func<EvalContext, object>>();
                    target = c => CallMember(t(c), member, a.Select(x => x(c)).ToArray());
                }
                return target;
            }

            private static object CallMember(object target, string member, object[] args)
            {
                if (target == null) throw new NullReferenceException("'" + member + "' called on Nothing.");
                var type = target.GetType();
                var method = type.GetMethods().FirstOrDefault(m => m.Name.Equals(member, StringComparison.OrdinalIgnoreCase)
                    && m.GetParameters().Length == args.Length
                    && m.GetParameters().Select((p, i) => args[i] == null || p.ParameterType.IsInstanceOfType(args[i])).All(x => x));
                if (method != null) return method.Invoke(target, args);
                var prop = type.GetProperty(member, System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase);
                if (prop != null && args.Length == 0) return prop.GetValue(target, null);
                throw new MissingMemberException(type.Name, member);
            }

            private List<Func<EvalContext, object>> ParseArgs()
            {
                var args = new List<Func<EvalContext, object>>();
                Expect("(");
                if (Peek != ")")
                {
                    args.Add(ParseOr());
                    while (Peek == ",") { Next(); args.Add(ParseOr()); }
                }
                Expect(")");
                return args;
            }

            private Func<EvalContext, object> ParsePrimary()
            {
                var t = Peek;
                if (t == null) throw new FormatException("The expression ends too early.");
                if (t == "(") { Next(); var e = ParseOr(); Expect(")"); return e; }
                Next();
                if (t.StartsWith("\"")) { var s = t.Substring(1); return c => s; }
                if (t.StartsWith("#")) { var d = double.Parse(t.Substring(1), CultureInfo.InvariantCulture); return c => d; }
                if (t.Equals("True", StringComparison.OrdinalIgnoreCase)) return c => true;
                if (t.Equals("False", StringComparison.OrdinalIgnoreCase)) return c => false;
                if (t.Equals("Nothing", StringComparison.OrdinalIgnoreCase)) return c => null;
                if (Peek == "!")
                {
                    Next();
                    var name = Next();
                    switch (t.ToLowerInvariant())
                    {
                        case "fields": return c => c.DataSet == null ? null : c.DataSet.GetField(c.Row, name);
                        case "parameters":
                            return c =>
                            {
                                string[] v;
                                if (!c.Parameters.TryGetValue(name, out v)) throw new KeyNotFoundException("The report parameter '" + name + "' does not exist.");
                                // A multi-value parameter yields only its first value here, unlike
                                // ReportViewer, where its Value is an array of all the values.
                                return v == null || v.Length == 0 ? null : v[0];
                            };
                        case "reportitems": return c => { object v; c.ReportItems.TryGetValue(name, out v); return v; };
                        case "globals":
                            switch (name.ToLowerInvariant())
                            {
                                case "pagenumber": return c => c.PageNumber;
                                case "totalpages": return c => c.TotalPages;
                                case "reportname": return c => c.ReportName;
                                case "executiontime": return c => c.ExecutionTime;
                                // Any other Globals member gives an empty string here, while
                                // ReportViewer rejects an unknown member when it compiles the
                                // expressions.
                                default: return c => string.Empty;
                            }
                        case "user": return c => name.Equals("UserID", StringComparison.OrdinalIgnoreCase) ? Environment.UserName : (object)CultureInfo.CurrentCulture.Name;
                        default: throw new FormatException("Unknown collection '" + t + "'.");
                    }
                }
                var args = Peek == "(" ? ParseArgs() : new List<Func<EvalContext, object>>();
                return Function(t, args);
            }

            private static IList<object> ScopeRows(EvalContext c, List<Func<EvalContext, object>> args, out DataSetData set)
            {
                set = c.DataSet;
                if (args.Count > 1)
                {
                    var scope = ToText(args[1](c), null);
                    if (c.DataSets.TryGetValue(scope, out set)) return set.Rows;
                    // A scope that names no data set, such as a group or data region, falls back
                    // to the current rows here, unlike ReportViewer, which aggregates over that
                    // group or region.
                    set = c.DataSet;
                }
                if (set == null && c.DataSets.Count > 0) { set = c.DataSets.Values.First(); return set.Rows; }
                return c.ScopeRows;
            }

            private static IEnumerable<object> Values(EvalContext c, List<Func<EvalContext, object>> args)
            {
                DataSetData set;
                var rows = ScopeRows(c, args, out set);
                var ctx = c.WithRows(set, rows);
                for (int i = 0; i < rows.Count; i++) yield return args[0](ctx.WithRow(rows[i], i));
            }

            private static Func<EvalContext, object> Function(string name, List<Func<EvalContext, object>> a)
            {
                Func<int, Func<EvalContext, object>> arg = i => i < a.Count ? a[i] : (c => null);
                switch (name.ToLowerInvariant())
                {
                    case "first": return c => Values(c, a).FirstOrDefault();
                    case "last": return c => Values(c, a).LastOrDefault();
                    case "sum": return c => Values(c, a).Where(v => v != null).Select(ToDouble).Sum();
                    case "avg": return c => { var v = Values(c, a).Where(x => x != null).Select(ToDouble).ToList(); return v.Count == 0 ? 0 : v.Average(); };
                    case "max": return c => Values(c, a).Where(v => v != null).OrderByDescending(v => v, Comparer<object>.Create(Compare)).FirstOrDefault();
                    case "min": return c => Values(c, a).Where(v => v != null).OrderBy(v => v, Comparer<object>.Create(Compare)).FirstOrDefault();
                    case "count": return c => Values(c, a).Count(v => v != null);
                    case "countdistinct": return c => Values(c, a).Where(v => v != null).Select(v => ToText(v, null)).Distinct().Count();
                    case "countrows": return c => { DataSetData s; var l = new List<Func<EvalContext, object>> { null }; l.AddRange(a); return ScopeRows(c, l, out s).Count; };
                    // Any scope argument is ignored: the number is the row's position within the
                    // current scope rows, plus one.
                    case "rownumber": return c => c.RowIndex + 1;
                    case "iif": return c => ToBool(arg(0)(c)) ? arg(1)(c) : arg(2)(c);
                    case "isnothing": return c => { var v = arg(0)(c); return v == null || v is DBNull; };
                    case "cstr": return c => ToText(arg(0)(c), null);
                    // CLng gives an Integer here, unlike VB, where it gives a Long.
                    case "cint": case "clng": return c => (int)Math.Round(ToDouble(arg(0)(c)), MidpointRounding.ToEven);
                    case "cdbl": case "csng": case "val": return c => ToDouble(arg(0)(c));
                    // CDec goes through Double here, so a Decimal input loses the digits beyond
                    // Double precision that VB's CDec keeps.
                    case "cdec": return c => (decimal)ToDouble(arg(0)(c));
                    case "cbool": return c => ToBool(arg(0)(c));
                    case "cdate": return c => Convert.ToDateTime(arg(0)(c), CultureInfo.CurrentCulture);
                    case "trim": return c => ToText(arg(0)(c), null).Trim();
                    case "ltrim": return c => ToText(arg(0)(c), null).TrimStart();
                    case "rtrim": return c => ToText(arg(0)(c), null).TrimEnd();
                    case "len": return c => ToText(arg(0)(c), null).Length;
                    case "ucase": return c => ToText(arg(0)(c), null).ToUpper();
                    case "lcase": return c => ToText(arg(0)(c), null).ToLower();
                    case "left": return c => { var s = ToText(arg(0)(c), null); return s.Substring(0, Math.Min(s.Length, (int)ToDouble(arg(1)(c)))); };
                    case "right": return c => { var s = ToText(arg(0)(c), null); var n = Math.Min(s.Length, (int)ToDouble(arg(1)(c))); return s.Substring(s.Length - n); };
                    case "mid":
                        return c =>
                        {
                            var s = ToText(arg(0)(c), null);
                            var st = Math.Min(s.Length, Math.Max(0, (int)ToDouble(arg(1)(c)) - 1));
                            var n = a.Count > 2 ? Math.Min(s.Length - st, (int)ToDouble(arg(2)(c))) : s.Length - st;
                            return s.Substring(st, n);
                        };
                    case "replace": return c => ToText(arg(0)(c), null).Replace(ToText(arg(1)(c), null), ToText(arg(2)(c), null));
                    case "instr": return c => ToText(arg(0)(c), null).IndexOf(ToText(arg(1)(c), null), StringComparison.Ordinal) + 1;
                    case "format": return c => ToText(arg(0)(c), ToText(arg(1)(c), null));
                    case "formatcurrency": return c => ToDouble(arg(0)(c)).ToString("C" + (a.Count > 1 ? ToText(arg(1)(c), null) : ""), CultureInfo.CurrentCulture);
                    case "formatnumber": return c => ToDouble(arg(0)(c)).ToString("N" + (a.Count > 1 ? ToText(arg(1)(c), null) : ""), CultureInfo.CurrentCulture);
                    case "formatpercent": return c => ToDouble(arg(0)(c)).ToString("P" + (a.Count > 1 ? ToText(arg(1)(c), null) : ""), CultureInfo.CurrentCulture);
                    // The named-format argument is ignored and the short date pattern is always
                    // used, unlike VB's FormatDateTime, whose default GeneralDate form also shows
                    // a time part when one is set.
                    case "formatdatetime": return c => Convert.ToDateTime(arg(0)(c), CultureInfo.CurrentCulture).ToString("d", CultureInfo.CurrentCulture);
                    case "now": return c => DateTime.Now;
                    case "today": return c => DateTime.Today;
                    // Chr and ChrW both take the code as a Unicode code point here, while VB's Chr
                    // maps codes 128 to 255 through the ANSI code page.
                    case "chr": case "chrw": return c => ((char)(int)ToDouble(arg(0)(c))).ToString();
                    case "vbcrlf": return c => "\r\n";
                    case "vblf": return c => "\n";
                    // VB functions not listed here, such as Year or DateAdd, fail with this
                    // exception, though ReportViewer expressions accept them.
                    default: throw new FormatException("Unknown function '" + name + "'.");
                }
            }
        }
    }
}
