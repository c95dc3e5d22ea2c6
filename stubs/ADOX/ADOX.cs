// Stand-in for the ADOX COM library (Microsoft ADO Extensions for DDL): the catalog, its tables,
// columns and column properties that the code calls, working on the database of the catalog's
// ActiveConnection through the Jet stand-in (stubs/Jet). A column's
// "Jet OLEDB:Column Validation Rule" becomes its CHECK constraint.
using System;
using System.Data.OleDb;

namespace ADOX
{
    public class Catalog
    {
        // An ADODB.Connection or a connection string.
        public object ActiveConnection { get; set; }

        public Tables Tables { get { return new Tables(this); } }

        internal OleDbConnection Open()
        {
            var ado = ActiveConnection as ADODB.Connection;
            string connectionString = ado != null ? ado.ConnectionString : Convert.ToString(ActiveConnection);
            if (string.IsNullOrEmpty(connectionString)) throw new InvalidOperationException("Operation is not allowed on an object referencing a closed or invalid connection.");
            var conn = new OleDbConnection(connectionString);
            conn.Open();
            return conn;
        }
    }

    public class CatalogClass : Catalog { }

    public class Tables
    {
        readonly Catalog catalog;
        internal Tables(Catalog catalog) { this.catalog = catalog; }

        /// <summary>
        /// An ordinal is turned into text and looked up as a table name in this stub, whereas an
        /// ADOX collection also accepts a numeric index.
        /// </summary>
        public Table this[object item]
        {
            get
            {
                string name = Convert.ToString(item);
                using (var conn = catalog.Open())
                using (var dt = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, name }))
                    if (dt.Rows.Count == 0) throw new IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.");
                return new Table(catalog, name);
            }
        }
    }

    public class Table
    {
        readonly Catalog catalog;
        internal Table(Catalog catalog, string name) { this.catalog = catalog; Name = name; }
        public string Name { get; private set; }
        public Columns Columns { get { return new Columns(catalog, Name); } }
    }

    public class Columns
    {
        readonly Catalog catalog;
        readonly string table;
        internal Columns(Catalog catalog, string table) { this.catalog = catalog; this.table = table; }

        public Column this[object item]
        {
            get
            {
                string name = Convert.ToString(item);
                using (var conn = catalog.Open())
                using (var dt = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, new object[] { null, null, table, name }))
                    if (dt.Rows.Count == 0) throw new IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.");
                return new Column(catalog, table, name);
            }
        }
    }

    public class Column
    {
        internal Column(Catalog catalog, string table, string name) { Name = name; Properties = new Properties(catalog, table, name); }
        public string Name { get; private set; }
        public Properties Properties { get; private set; }
    }

    public class Properties
    {
        readonly Catalog catalog;
        readonly string table, column;
        internal Properties(Catalog catalog, string table, string column) { this.catalog = catalog; this.table = table; this.column = column; }

        /// <summary>
        /// This stub knows only the validation rule property, and any other name throws, whereas an
        /// ADOX column's Properties hold every property the provider exposes.
        /// </summary>
        public Property this[object item]
        {
            get
            {
                string name = Convert.ToString(item);
                if (!string.Equals(name, "Jet OLEDB:Column Validation Rule", StringComparison.OrdinalIgnoreCase))
                    throw new IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.");
                return new Property(this, name);
            }
        }

        internal void Set(string name, object value)
        {
            using (var conn = catalog.Open())
                JetSql.SetValidationRule(conn, table, column, Convert.ToString(value));
        }
    }

    public class Property
    {
        readonly Properties owner;
        object value;
        internal Property(Properties owner, string name) { this.owner = owner; Name = name; }
        public string Name { get; private set; }
        public object Value
        {
            // The getter returns only a value set through this same object, and null before that,
            // whereas ADOX reads the column's current rule from the database.
            get { return value; }
            set { owner.Set(Name, value); this.value = value; }
        }
    }
}
