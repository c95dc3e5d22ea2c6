// Part of the Jet stand-in (System.Data.OleDb over SQLite): the OLE DB schema rowsets (tables,
// columns, indexes, table constraints) read back from the SQLite catalog. A Jet primary key or
// foreign key is an SQLite index whose text carries the marker /*PRIMARY*/ or /*FOREIGN ...*/.
using System.Collections.Generic;
using System.Linq;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    static class JetSchema
    {
        internal class IndexInfo
        {
            public string Table, Name, Sql;
            public bool Unique, Primary, Foreign;
            public List<string> Columns = new List<string>();
        }

        static bool Matches(object[] restrictions, int index, object value)
        {
            if (restrictions == null || restrictions.Length <= index || restrictions[index] == null || restrictions[index] is DBNull) return true;
            return string.Equals(Convert.ToString(restrictions[index]), Convert.ToString(value), StringComparison.OrdinalIgnoreCase);
        }

        static DataTable NewTable(params string[] columns)
        {
            var table = new DataTable();
            foreach (var c in columns)
            {
                var parts = c.Split(':');
                table.Columns.Add(parts[0], parts.Length > 1 ? Type.GetType(parts[1]) : typeof(string));
            }
            return table;
        }

        internal static List<string[]> Query(SqliteConnection conn, string sql)
        {
            var rows = new List<string[]>();
            using (var cmd = conn.CreateCommand())
            {
                cmd.CommandText = sql;
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                    {
                        var row = new string[r.FieldCount];
                        for (int i = 0; i < row.Length; i++) row[i] = r.IsDBNull(i) ? null : Convert.ToString(r.GetValue(i));
                        rows.Add(row);
                    }
            }
            return rows;
        }

        internal static string Quote(string name) { return "[" + name + "]"; }

        static List<string[]> TableRows(OleDbConnection conn)
        {
            return Query(conn.Inner, "SELECT name, type FROM sqlite_master WHERE type IN ('table','view') ORDER BY name");
        }

        static string TableType(string name, string type)
        {
            if (type == "view") return "VIEW";
            return name.StartsWith("sqlite_", StringComparison.OrdinalIgnoreCase) || name.StartsWith("MSys", StringComparison.OrdinalIgnoreCase) ? "SYSTEM TABLE" : "TABLE";
        }

        internal static DataTable Tables(OleDbConnection conn, object[] restrictions)
        {
            var dt = NewTable("TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE", "TABLE_GUID", "DESCRIPTION", "TABLE_PROPID", "DATE_CREATED:System.DateTime", "DATE_MODIFIED:System.DateTime");
            foreach (var t in TableRows(conn))
            {
                string type = TableType(t[0], t[1]);
                // Only the name and type are filled, and catalog, schema, GUID, description and
                // the created and modified dates stay null, whereas Jet reports each table's
                // creation and modification dates.
                if (Matches(restrictions, 2, t[0]) && Matches(restrictions, 3, type))
                    dt.Rows.Add(null, null, t[0], type);
            }
            return dt;
        }

        static int OleDbTypeOf(string declared)
        {
            string d = (declared ?? string.Empty).ToUpperInvariant();
            if (d.Contains("CHAR") || d.Contains("TEXT")) return (int)OleDbType.WChar;
            if (d.StartsWith("INT")) return (int)OleDbType.Integer;
            if (d.StartsWith("SMALLINT")) return (int)OleDbType.SmallInt;
            if (d.StartsWith("TINYINT")) return (int)OleDbType.UnsignedTinyInt;
            if (d.StartsWith("DATETIME")) return (int)OleDbType.Date;
            if (d.StartsWith("BIT")) return (int)OleDbType.Boolean;
            if (d.StartsWith("CURRENCY")) return (int)OleDbType.Currency;
            if (d.StartsWith("NUMERIC")) return (int)OleDbType.Numeric;
            if (d.StartsWith("DOUBLE")) return (int)OleDbType.Double;
            if (d.StartsWith("REAL")) return (int)OleDbType.Single;
            if (d.StartsWith("GUID")) return (int)OleDbType.Guid;
            if (d.StartsWith("BLOB")) return (int)OleDbType.Binary;
            return (int)OleDbType.Integer;
        }

        internal static DataTable Columns(OleDbConnection conn, object[] restrictions)
        {
            // This table has only ten of the OLE DB COLUMNS rowset's columns. COLUMN_FLAGS,
            // NUMERIC_PRECISION, NUMERIC_SCALE, DESCRIPTION and the others that Jet returns are
            // absent, so reading them by name fails.
            var dt = NewTable("TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME", "ORDINAL_POSITION:System.Int64",
                "COLUMN_HASDEFAULT:System.Boolean", "COLUMN_DEFAULT", "IS_NULLABLE:System.Boolean", "DATA_TYPE:System.Int32",
                "CHARACTER_MAXIMUM_LENGTH:System.Int64");
            foreach (var t in TableRows(conn))
            {
                if (!Matches(restrictions, 2, t[0])) continue;
                foreach (var c in Query(conn.Inner, "PRAGMA table_info(" + Quote(t[0]) + ")"))
                {
                    if (!Matches(restrictions, 3, c[1])) continue;
                    int type = OleDbTypeOf(c[2]);
                    object length = DBNull.Value;
                    if (type == (int)OleDbType.WChar)
                    {
                        var m = Text.RegularExpressions.Regex.Match(c[2], @"\((\d+)\)");
                        length = m.Success ? long.Parse(m.Groups[1].Value) : (c[2].ToUpperInvariant().Contains("LONG") ? 0L : 255L);
                    }
                    dt.Rows.Add(null, null, t[0], c[1], long.Parse(c[0]) + 1, c[4] != null, c[4], c[3] == "0" && c[5] == "0", type, length);
                }
            }
            return dt;
        }

        internal static List<IndexInfo> IndexList(SqliteConnection conn, string table)
        {
            var result = new List<IndexInfo>();
            foreach (var i in Query(conn, "SELECT name, tbl_name, sql FROM sqlite_master WHERE type = 'index' AND sql IS NOT NULL" +
                (table == null ? string.Empty : " AND tbl_name = '" + table.Replace("'", "''") + "' COLLATE NOCASE")))
            {
                var info = new IndexInfo { Name = i[0], Table = i[1], Sql = i[2] };
                string head = i[2].Substring(0, Math.Max(0, i[2].IndexOf(" ON ", StringComparison.OrdinalIgnoreCase)));
                info.Unique = head.StartsWith("CREATE UNIQUE", StringComparison.OrdinalIgnoreCase);
                info.Primary = head.Contains("/*PRIMARY*/");
                info.Foreign = head.Contains("/*FOREIGN");
                foreach (var c in Query(conn, "PRAGMA index_info(" + Quote(info.Name) + ")")) info.Columns.Add(c[2]);
                result.Add(info);
            }
            return result;
        }

        internal static DataTable Indexes(OleDbConnection conn, object[] restrictions)
        {
            // Of the OLE DB INDEXES rowset only these thirteen columns exist in this stub, and
            // COLLATION, CARDINALITY, PAGES, FILTER_CONDITION and the others that Jet returns are
            // absent.
            var dt = NewTable("TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "INDEX_CATALOG", "INDEX_SCHEMA", "INDEX_NAME",
                "PRIMARY_KEY:System.Boolean", "UNIQUE:System.Boolean", "CLUSTERED:System.Boolean", "TYPE:System.Int32",
                "ORDINAL_POSITION:System.Int64", "COLUMN_NAME", "NULLS:System.Int32");
            string table = restrictions != null && restrictions.Length > 4 && restrictions[4] != null && !(restrictions[4] is DBNull) ? Convert.ToString(restrictions[4]) : null;
            foreach (var index in IndexList(conn.Inner, table))
            {
                if (!Matches(restrictions, 2, index.Name)) continue;
                for (int i = 0; i < index.Columns.Count; i++)
                    dt.Rows.Add(null, null, index.Table, null, null, index.Name, index.Primary, index.Unique || index.Primary, false, 1, (long)(i + 1), index.Columns[i], index.Primary ? 1 : 0);
            }
            return dt;
        }

        internal static DataTable TableConstraints(OleDbConnection conn, object[] restrictions)
        {
            var dt = NewTable("CONSTRAINT_CATALOG", "CONSTRAINT_SCHEMA", "CONSTRAINT_NAME", "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME",
                "CONSTRAINT_TYPE", "IS_DEFERRABLE:System.Boolean", "INITIALLY_DEFERRED:System.Boolean", "DESCRIPTION");
            string table = restrictions != null && restrictions.Length > 5 && restrictions[5] != null && !(restrictions[5] is DBNull) ? Convert.ToString(restrictions[5]) : null;
            foreach (var index in IndexList(conn.Inner, table))
            {
                string type = index.Primary ? "PRIMARY KEY" : index.Foreign ? "FOREIGN KEY" : index.Unique ? "UNIQUE" : null;
                if (type == null || !Matches(restrictions, 2, index.Name) || !Matches(restrictions, 6, type)) continue;
                dt.Rows.Add(null, null, index.Name, null, null, index.Table, type, false, false);
            }
            return dt;
        }
    }
}
