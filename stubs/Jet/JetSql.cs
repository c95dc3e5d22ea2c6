// Part of the Jet stand-in (System.Data.OleDb over SQLite): turns the Jet SQL that the code sends
// into SQLite's. Literals ("text", #date#, {guid {...}}, True/False as 1/0), ? and @name parameters, @@IDENTITY,
// TOP n, Len(), UPDATE ... INNER JOIN ... SET, the Jet column types, CREATE TABLE constraints,
// CREATE INDEX ... WITH PRIMARY, DROP INDEX ... ON, and ALTER TABLE ADD/DROP/ALTER COLUMN and
// ADD/DROP CONSTRAINT. Jet keys become SQLite indexes marked /*PRIMARY*/ or /*FOREIGN ...*/.
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace System.Data.OleDb
{
    sealed class JetStatement
    {
        public string Sql;                       // SQLite text, its parameters all written as ?
        public List<int> Parameters = new List<int>();   // for each ?, the index of the OleDbParameter
        public string AlterTable, AlterColumn;   // ALTER COLUMN: rebuild AlterTable with Sql as the column
    }

    static class JetSql
    {
        enum Kind { Space, Word, Text, Other, Param }

        struct Tok
        {
            public Kind Kind; public string Text;
            public Tok(Kind kind, string text) { Kind = kind; Text = text; }
            public bool Is(string word) { return Kind == Kind.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase); }
        }

        static readonly Regex GuidLiteral = new Regex(@"^\{\s*guid\s*\{([0-9A-Fa-f\-]+)\}\s*\}", RegexOptions.IgnoreCase);

        static List<Tok> Tokenize(string sql)
        {
            var toks = new List<Tok>();
            int i = 0;
            while (i < sql.Length)
            {
                char c = sql[i];
                int start = i;
                if (char.IsWhiteSpace(c))
                {
                    while (i < sql.Length && char.IsWhiteSpace(sql[i])) i++;
                    toks.Add(new Tok(Kind.Space, " "));
                }
                else if (c == '\'' || c == '"')
                {
                    var sb = new StringBuilder();
                    i++;
                    while (i < sql.Length)
                    {
                        if (sql[i] == c) { if (i + 1 < sql.Length && sql[i + 1] == c) { sb.Append(c); i += 2; continue; } i++; break; }
                        sb.Append(sql[i++]);
                    }
                    toks.Add(new Tok(Kind.Text, "'" + sb.ToString().Replace("'", "''") + "'"));
                }
                else if (c == '[')
                {
                    while (i < sql.Length && sql[i] != ']') i++;
                    i++;
                    toks.Add(new Tok(Kind.Word, sql.Substring(start, Math.Min(i, sql.Length) - start)));
                }
                else if (c == '#' && sql.IndexOf('#', i + 1) > i)
                {
                    int end = sql.IndexOf('#', i + 1);
                    var date = DateTime.Parse(sql.Substring(i + 1, end - i - 1), CultureInfo.InvariantCulture);
                    toks.Add(new Tok(Kind.Text, "'" + Format(date) + "'"));
                    i = end + 1;
                }
                else if (c == '{' && GuidLiteral.IsMatch(sql.Substring(i)))
                {
                    var m = GuidLiteral.Match(sql.Substring(i));
                    toks.Add(new Tok(Kind.Text, "'" + new Guid(m.Groups[1].Value).ToString("D") + "'"));
                    i += m.Length;
                }
                else if (c == '?')
                {
                    toks.Add(new Tok(Kind.Param, "?"));
                    i++;
                }
                else if (string.Compare(sql, i, "@@IDENTITY", 0, 10, StringComparison.OrdinalIgnoreCase) == 0)
                {
                    // Jet's last counter value on this connection: SQLite's last rowid, which a COUNTER key is.
                    toks.Add(new Tok(Kind.Word, "last_insert_rowid()"));
                    i += 10;
                }
                else if (c == '@' && i + 1 < sql.Length && (char.IsLetter(sql[i + 1]) || sql[i + 1] == '_'))
                {
                    i++;
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_')) i++;
                    toks.Add(new Tok(Kind.Param, sql.Substring(start, i - start)));
                }
                else if (char.IsLetterOrDigit(c) || c == '_')
                {
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || (sql[i] == '.' && char.IsDigit(c)))) i++;
                    toks.Add(new Tok(Kind.Word, sql.Substring(start, i - start)));
                }
                else
                {
                    toks.Add(new Tok(Kind.Other, c.ToString()));
                    i++;
                }
            }
            return toks;
        }

        internal static string Format(DateTime date) { return date.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture); }

        static string Join(IEnumerable<Tok> toks) { return string.Join(" ", toks.Where(t => t.Kind != Kind.Space).Select(t => t.Text)); }

        static List<Tok> Words(List<Tok> toks) { return toks.Where(t => t.Kind != Kind.Space).ToList(); }

        // Splits at the commas outside parentheses.
        static List<List<Tok>> SplitTop(List<Tok> toks)
        {
            var parts = new List<List<Tok>> { new List<Tok>() };
            int depth = 0;
            foreach (var t in toks)
            {
                if (t.Text == "(") depth++;
                if (t.Text == ")") depth--;
                if (t.Text == "," && depth == 0) parts.Add(new List<Tok>());
                else parts[parts.Count - 1].Add(t);
            }
            return parts;
        }

        static string Unquote(string name) { return name.Trim('[', ']', '"', '`'); }

        public static List<JetStatement> Translate(string jetSql)
        {
            var toks = Tokenize(jetSql ?? string.Empty);
            var words = Words(toks);
            var result = new List<JetStatement>();
            if (words.Count >= 3 && words[0].Is("CREATE") && words[1].Is("TABLE")) CreateTable(words, result);
            else if (words.Count >= 4 && words[0].Is("ALTER") && words[1].Is("TABLE")) AlterTable(words, result);
            else if (words.Count >= 3 && words[0].Is("CREATE") && (words[1].Is("INDEX") || words[2].Is("INDEX"))) CreateIndex(words, result);
            else if (words.Count >= 3 && words[0].Is("DROP") && words[1].Is("INDEX"))
                result.Add(new JetStatement { Sql = "DROP INDEX " + words[2].Text });
            else result.Add(Dml(toks));
            return result;
        }

        // SELECT, INSERT, UPDATE, DELETE: literals, functions, TOP n, parameters, UPDATE ... INNER JOIN.
        static JetStatement Dml(List<Tok> toks)
        {
            var st = new JetStatement();
            var names = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            var limits = new Dictionary<int, string>();   // paren depth -> TOP n waiting for the end of its SELECT
            var sb = new StringBuilder();
            int depth = 0;
            for (int i = 0; i < toks.Count; i++)
            {
                var t = toks[i];
                string next = NextWord(toks, i);
                if (t.Kind == Kind.Param)
                {
                    int index;
                    if (t.Text == "?" || !names.TryGetValue(t.Text, out index)) index = NextParam(st, names, t.Text);
                    st.Parameters.Add(index);
                    sb.Append('?');
                    continue;
                }
                if (t.Text == "(") depth++;
                if (t.Text == ")" && limits.ContainsKey(depth)) { sb.Append(" LIMIT " + limits[depth]); limits.Remove(depth); }
                if (t.Text == ")") depth--;
                if (t.Is("TOP") && (PrevWord(toks, i).Is("SELECT") || PrevWord(toks, i).Is("DISTINCT")))
                {
                    int j = i + 1;
                    while (toks[j].Kind == Kind.Space) j++;
                    // TOP n becomes a LIMIT n that closes its SELECT, so exactly n rows come back,
                    // while Jet's TOP under an ORDER BY also returns every row tied with the last
                    // one.
                    limits[depth] = toks[j].Text;
                    i = j;
                    continue;
                }
                // True and False are written as 1 and 0, whereas Jet holds True as -1;
                // OleDbParameter.SqliteValue and the BIT default rewrite in ColumnDef keep to the
                // same 1.
                if ((t.Is("True") || t.Is("False")) && next != "(") { sb.Append(t.Is("True") ? "1" : "0"); continue; }
                // Len is the only Jet function renamed here; any other, such as IIf or Nz, reaches
                // SQLite as written.
                if (t.Is("Len") && next == "(") { sb.Append("length"); continue; }
                sb.Append(t.Text);
            }
            if (limits.ContainsKey(0)) sb.Append(" LIMIT " + limits[0]);
            st.Sql = UpdateJoin(sb.ToString().Trim().TrimEnd(';').Trim());
            return st;
        }

        static int NextParam(JetStatement st, Dictionary<string, int> names, string name)
        {
            int index = st.Parameters.Count == 0 ? 0 : st.Parameters.Max() + 1;
            if (name != "?") names[name] = index;
            return index;
        }

        static string NextWord(List<Tok> toks, int i)
        {
            for (int j = i + 1; j < toks.Count; j++) if (toks[j].Kind != Kind.Space) return toks[j].Text;
            return string.Empty;
        }

        static Tok PrevWord(List<Tok> toks, int i)
        {
            for (int j = i - 1; j >= 0; j--) if (toks[j].Kind != Kind.Space) return toks[j];
            return new Tok(Kind.Space, string.Empty);
        }

        static readonly Regex UpdateJoinForm = new Regex(@"^UPDATE\s+(\S+)\s+INNER\s+JOIN\s+(\S+)\s+ON\s+(.+?)\s+SET\s+(.+?)(?:\s+WHERE\s+(.+))?$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        static readonly Regex UpdateForm = new Regex(@"^UPDATE\s+(\S+)\s+SET\s+(.+?)(\s+WHERE\s+.+)?$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        // SQLite takes no table name before a column that SET assigns.
        static string Unqualify(string set) { return Regex.Replace(set, @"(^|,)\s*[\w\[\]]+\.([\w\[\]]+)\s*=", "$1 $2 =").Trim(); }

        static string UpdateJoin(string sql)
        {
            var m = UpdateJoinForm.Match(sql);
            if (!m.Success)
            {
                m = UpdateForm.Match(sql);
                return m.Success ? "UPDATE " + m.Groups[1].Value + " SET " + Unqualify(m.Groups[2].Value) + m.Groups[3].Value : sql;
            }
            // The table that SET names is the one updated; SQLite takes the other one in FROM.
            string first = m.Groups[1].Value, second = m.Groups[2].Value;
            var target = Regex.Match(m.Groups[4].Value, @"^\s*([\w\[\]]+)\.");
            if (target.Success && string.Equals(Unquote(target.Groups[1].Value), Unquote(second), StringComparison.OrdinalIgnoreCase)) { first = second; second = m.Groups[1].Value; }
            string where = m.Groups[3].Value + (m.Groups[5].Success ? " AND (" + m.Groups[5].Value + ")" : string.Empty);
            return "UPDATE " + first + " SET " + Unqualify(m.Groups[4].Value) + " FROM " + second + " WHERE " + where;
        }

        // A column definition: Jet type to SQLite type, literals, and the keys that it declares.
        static string ColumnDef(List<Tok> def, string table, List<JetStatement> post, bool added, ref bool counterDone)
        {
            string name = def[0].Text;
            string type = def.Count > 1 ? def[1].Text.ToUpperInvariant() : "TEXT";
            string size = null;
            int i = 2;
            if (i < def.Count && def[i].Text == "(")
            {
                int close = def.FindIndex(i, t => t.Text == ")");
                size = string.Concat(def.Skip(i + 1).Take(close - i - 1).Select(t => t.Text));
                i = close + 1;
            }
            bool counter = false;
            string sqliteType;
            switch (type)
            {
                // A COUNTER column becomes SQLite's autoincrementing rowid key only through
                // counterDone, and only the first one in a CREATE TABLE.
                case "COUNTER": case "AUTOINCREMENT": case "IDENTITY": counter = true; sqliteType = "INTEGER"; break;
                case "TEXT": if (size == null) goto case "MEMO"; goto case "VARCHAR";   // Jet's TEXT with no size is a Memo
                case "VARCHAR": case "CHAR": case "NVARCHAR": case "NCHAR": case "STRING": case "ALPHANUMERIC": case "CHARACTER":
                    sqliteType = "VARCHAR(" + (size ?? "255") + ") COLLATE NOCASE"; break;
                case "MEMO": case "LONGTEXT": case "LONGCHAR": case "NOTE": case "NTEXT": sqliteType = "LONGTEXT COLLATE NOCASE"; break;
                case "LONG": case "INTEGER": case "INT": case "INTEGER4": sqliteType = "INT"; break;
                case "SHORT": case "SMALLINT": case "INTEGER2": sqliteType = "SMALLINT"; break;
                case "BYTE": case "TINYINT": case "INTEGER1": sqliteType = "TINYINT"; break;
                case "SINGLE": case "REAL": case "FLOAT4": case "IEEESINGLE": sqliteType = "REAL"; break;
                case "DOUBLE": case "FLOAT": case "FLOAT8": case "NUMBER": case "IEEEDOUBLE": sqliteType = "DOUBLE"; break;
                case "CURRENCY": case "MONEY": sqliteType = "CURRENCY"; break;
                case "DECIMAL": case "NUMERIC": case "DEC": sqliteType = "NUMERIC"; break;
                case "DATETIME": case "DATE": case "TIME": case "TIMESTAMP": sqliteType = "DATETIME"; break;
                case "BIT": case "YESNO": case "LOGICAL": case "LOGICAL1": case "BOOLEAN": sqliteType = "BIT"; break;
                case "GUID": case "UNIQUEIDENTIFIER": sqliteType = "GUID"; break;
                case "LONGBINARY": case "OLEOBJECT": case "GENERAL": case "IMAGE": case "BINARY": case "VARBINARY": sqliteType = "BLOB"; break;
                default: throw new OleDbException("Syntax error in field definition (type " + type + ").", -2147217900);
            }
            var rest = new StringBuilder();
            bool notNull = false, hasDefault = false;
            for (; i < def.Count; i++)
            {
                var t = def[i];
                if (t.Is("CONSTRAINT") || t.Is("PRIMARY") || t.Is("UNIQUE") || t.Is("REFERENCES"))
                {
                    string keyName = t.Is("CONSTRAINT") ? def[++i].Text : t.Is("PRIMARY") ? "PrimaryKey" : Unquote(table) + "_" + Unquote(name);
                    if (t.Is("CONSTRAINT")) i++;
                    if (def[i].Is("REFERENCES"))
                    {
                        int end = def.FindIndex(i, x => x.Text == ")");
                        // A foreign key turns into a plain index that carries the reference only
                        // inside a comment, so SQLite checks no reference, while Jet refuses a row
                        // whose key has no match in the referenced table.
                        post.Add(new JetStatement { Sql = "CREATE INDEX " + keyName + " /*FOREIGN KEY " + Join(def.Skip(i).Take(end - i + 1)) + "*/ ON [" + Unquote(table) + "] (" + name + ")" });
                        i = end;
                        continue;
                    }
                    bool primary = def[i].Is("PRIMARY");
                    if (primary) i++;   // KEY
                    while (i + 1 < def.Count && (def[i + 1].Is("NONCLUSTERED") || def[i + 1].Is("CLUSTERED"))) i++;
                    if (counter && primary && !counterDone) { sqliteType = "INTEGER PRIMARY KEY AUTOINCREMENT"; counterDone = true; }
                    // A primary key turns into a unique index, so a key column not declared NOT
                    // NULL can hold Null here, which Jet never allows in a primary key field.
                    post.Add(new JetStatement { Sql = "CREATE UNIQUE INDEX " + keyName + (primary ? " /*PRIMARY*/" : string.Empty) + " ON [" + Unquote(table) + "] (" + name + ")" });
                    continue;
                }
                if (t.Is("NOT")) notNull = true;
                if (t.Is("DEFAULT")) hasDefault = true;
                if (t.Is("True") || t.Is("Yes")) { rest.Append(" 1"); continue; }
                if (t.Is("False") || t.Is("No")) { rest.Append(" 0"); continue; }
                rest.Append(t.Kind == Kind.Other && t.Text == "-" ? " -" : " " + t.Text);
            }
            if (counter && !counterDone && !added) { sqliteType = "INTEGER PRIMARY KEY AUTOINCREMENT"; counterDone = true; }
            string restText = Regex.Replace(rest.ToString(), @" - (\d)", " -$1");
            if (sqliteType == "BIT") restText = restText.Replace("DEFAULT -1", "DEFAULT 1");   // a Yes/No field holds True as 1 here
            if (added && notNull && !hasDefault) restText = Regex.Replace(restText, @"\bNOT\s+NULL\b", string.Empty, RegexOptions.IgnoreCase);
            return name + " " + sqliteType + restText;
        }

        static void CreateTable(List<Tok> words, List<JetStatement> result)
        {
            string table = words[2].Text;
            int open = words.FindIndex(t => t.Text == "(");
            int close = words.FindLastIndex(t => t.Text == ")");
            var post = new List<JetStatement>();
            var defs = new List<string>();
            bool counterDone = false;
            foreach (var part in SplitTop(words.Skip(open + 1).Take(close - open - 1).ToList()))
            {
                if (part.Count == 0) continue;
                if (part[0].Is("CONSTRAINT")) post.Add(Constraint(table, part));
                else defs.Add(ColumnDef(part, table, post, false, ref counterDone));
            }
            result.Add(new JetStatement { Sql = "CREATE TABLE " + table + " (" + string.Join(", ", defs) + ")" });
            result.AddRange(post);
        }

        // CONSTRAINT name PRIMARY KEY (cols) | UNIQUE (cols) | FOREIGN KEY (cols) REFERENCES t (cols)
        static JetStatement Constraint(string table, List<Tok> part)
        {
            string name = part[1].Text;
            int open = part.FindIndex(t => t.Text == "(");
            int close = part.FindIndex(open, t => t.Text == ")");
            string columns = Join(part.Skip(open + 1).Take(close - open - 1));
            // As in ColumnDef, FOREIGN KEY leaves only a marker comment and a non-unique index; no
            // reference is enforced.
            string marker = part[2].Is("PRIMARY") ? " /*PRIMARY*/" : part[2].Is("FOREIGN") ? " /*FOREIGN KEY " + Join(part.Skip(close + 1)).Replace("*/", "") + "*/" : string.Empty;
            string unique = part[2].Is("FOREIGN") ? string.Empty : "UNIQUE ";
            return new JetStatement { Sql = "CREATE " + unique + "INDEX " + name + marker + " ON [" + Unquote(table) + "] (" + columns + ")" };
        }

        static void AlterTable(List<Tok> words, List<JetStatement> result)
        {
            string table = words[2].Text;
            var verb = words[3];
            int i = 4;
            if (verb.Is("ADD") && words[i].Is("CONSTRAINT")) { result.Add(Constraint(table, words.Skip(i).ToList())); return; }
            if (verb.Is("DROP") && words[i].Is("CONSTRAINT")) { result.Add(new JetStatement { Sql = "DROP INDEX " + words[i + 1].Text }); return; }
            if (words[i].Is("COLUMN")) i++;
            // counterDone starts true, so a COUNTER column added or altered by ALTER TABLE becomes
            // a plain INTEGER that is not filled or incremented, while Jet numbers an added
            // AutoNumber column by itself.
            bool counterDone = true;
            var post = new List<JetStatement>();
            if (verb.Is("ADD"))
            {
                foreach (var def in SplitTop(words.Skip(i).ToList()))
                    result.Add(new JetStatement { Sql = "ALTER TABLE " + table + " ADD COLUMN " + ColumnDef(def, table, post, true, ref counterDone) });
            }
            else if (verb.Is("DROP"))
                foreach (var column in SplitTop(words.Skip(i).ToList()))
                    result.Add(new JetStatement { Sql = "ALTER TABLE " + table + " DROP COLUMN " + column[0].Text });
            else if (verb.Is("ALTER"))
                result.Add(new JetStatement { AlterTable = Unquote(table), AlterColumn = Unquote(words[i].Text), Sql = ColumnDef(words.Skip(i).ToList(), table, post, true, ref counterDone) });
            else throw new OleDbException("Syntax error in ALTER TABLE statement.", -2147217900);
            result.AddRange(post);
        }

        // CREATE [UNIQUE] INDEX name ON table (cols) [WITH PRIMARY | DISALLOW NULL | IGNORE NULL]
        static void CreateIndex(List<Tok> words, List<JetStatement> result)
        {
            bool unique = words[1].Is("UNIQUE");
            int on = words.FindIndex(t => t.Is("ON"));
            string name = words[on - 1].Text;
            int with = words.FindIndex(t => t.Is("WITH"));
            bool primary = with > 0 && words.Skip(with).Any(t => t.Is("PRIMARY"));
            // Everything from WITH on is cut off: PRIMARY only marks the index, and DISALLOW NULL
            // and IGNORE NULL have no effect, while Jet refuses Null in a DISALLOW NULL index and
            // leaves Null rows out of an IGNORE NULL one.
            var body = with > 0 ? words.Take(with) : words;
            string target = Join(body.Skip(on + 1));
            result.Add(new JetStatement { Sql = "CREATE " + (unique || primary ? "UNIQUE " : string.Empty) + "INDEX " + name + (primary ? " /*PRIMARY*/" : string.Empty) + " ON " + target });
        }

        // ALTER TABLE t ALTER COLUMN c type: SQLite has no such statement, so the table is rebuilt
        // with the new column definition, its rows and its indexes.
        internal static IEnumerable<string> Rebuild(Mono.Data.Sqlite.SqliteConnection conn, string table, string column, string newDef)
        {
            return Rebuild(conn, table, column, old => old.IndexOf("PRIMARY KEY", StringComparison.OrdinalIgnoreCase) >= 0 ? old : newDef);
        }

        // Sets a Jet column validation rule (ADOX "Jet OLEDB:Column Validation Rule") as the
        // column's CHECK constraint. A rule of literals joined by Or, such as "A" Or "Q", is a list.
        internal static void SetValidationRule(OleDbConnection conn, string table, string column, string rule)
        {
            var toks = Words(Tokenize(rule));
            string check;
            if (toks.Count > 0 && toks.Where((t, i) => i % 2 == 0).All(t => t.Kind == Kind.Text) && toks.Where((t, i) => i % 2 == 1).All(t => t.Is("Or")))
                check = "[" + column + "] IN (" + string.Join(", ", toks.Where((t, i) => i % 2 == 0).Select(t => t.Text)) + ")";
            else
                check = "[" + column + "] " + Dml(Tokenize(rule)).Sql;
            foreach (var sql in Rebuild(conn.Inner, table, column, old => Regex.Replace(old, @"\s+CHECK\s*\(.*\)\s*$", string.Empty, RegexOptions.IgnoreCase) + " CHECK (" + check + ")").ToList())
                using (var cmd = conn.Inner.CreateCommand())
                {
                    cmd.CommandText = sql;
                    try { cmd.ExecuteNonQuery(); }
                    catch (Mono.Data.Sqlite.SqliteException ex) { throw OleDbException.From(ex); }
                }
        }

        static IEnumerable<string> Rebuild(Mono.Data.Sqlite.SqliteConnection conn, string table, string column, Func<string, string> change)
        {
            var rows = JetSchema.Query(conn, "SELECT sql FROM sqlite_master WHERE type = 'table' AND name = '" + table.Replace("'", "''") + "' COLLATE NOCASE");
            if (rows.Count == 0) throw new OleDbException("Cannot find table '" + table + "'.", -2147217865);
            var words = Tokenize(rows[0][0]);
            int open = words.FindIndex(t => t.Text == "(");
            int close = words.FindLastIndex(t => t.Text == ")");
            var defs = SplitTop(words.Skip(open + 1).Take(close - open - 1).ToList()).Select(p => Join(p)).ToList();
            int at = defs.FindIndex(d => string.Equals(Unquote(Words(Tokenize(d))[0].Text), column, StringComparison.OrdinalIgnoreCase));
            if (at < 0) throw new OleDbException("Cannot find column '" + column + "'.", -2147217865);
            defs[at] = change(defs[at]);
            var indexes = JetSchema.Query(conn, "SELECT sql FROM sqlite_master WHERE type = 'index' AND sql IS NOT NULL AND tbl_name = '" + table.Replace("'", "''") + "' COLLATE NOCASE");
            string temp = "[" + table + "_jet_alter]";
            yield return "CREATE TABLE " + temp + " (" + string.Join(", ", defs) + ")";
            yield return "INSERT INTO " + temp + " SELECT * FROM [" + table + "]";
            yield return "DROP TABLE [" + table + "]";
            yield return "ALTER TABLE " + temp + " RENAME TO [" + table + "]";
            foreach (var index in indexes) yield return index[0];
        }
    }
}
