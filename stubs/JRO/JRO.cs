// Stand-in for the JRO COM library (Jet and Replication Objects): JetEngine.CompactDatabase,
// which writes a compacted copy of the source database to the destination through the Jet
// stand-in (stubs/Jet), as SQLite's VACUUM INTO does.
using System;
using System.Data.OleDb;
using System.IO;

namespace JRO
{
    public class JetEngineClass
    {
        public void CompactDatabase(string SourceConnection, string Destconnection)
        {
            string dest = OleDbConnection.FilePath(new OleDbConnectionStringBuilder(Destconnection).DataSource);
            if (File.Exists(dest)) throw new OleDbException("Database already exists.", -2147217897);
            using (var conn = new OleDbConnection(SourceConnection))
            using (var cmd = new OleDbCommand("VACUUM INTO ?", conn))
            {
                conn.Open();
                cmd.Parameters.AddWithValue("@dest", dest);
                cmd.ExecuteNonQuery();
            }
        }
    }
}
