// Build step of the Jet stand-in: MakeDb <script.sql> <database> [password] runs a Jet SQL
// script, one statement ending in ";" at the end of a line, lines starting with "--" left out, on
// a new database file through the Jet stand-in (stubs/Jet), and sets the database password given.
using System;
using System.Data.OleDb;
using System.IO;
using System.Text;

static class Program
{
    static int Main(string[] args)
    {
        string temp = args[1] + ".tmp";
        File.WriteAllBytes(temp, new byte[0]);
        using (var conn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + temp))
        {
            conn.Open();
            var statement = new StringBuilder();
            foreach (var line in File.ReadAllLines(args[0]))
            {
                if (line.TrimStart().StartsWith("--")) continue;
                statement.AppendLine(line);
                if (!line.TrimEnd().EndsWith(";")) continue;
                using (var cmd = new OleDbCommand(statement.ToString().Trim().TrimEnd(';'), conn)) cmd.ExecuteNonQuery();
                statement.Clear();
            }
            if (args.Length > 2)
            {
                using (var cmd = new OleDbCommand("CREATE TABLE MSysPassword (Password TEXT(255))", conn)) cmd.ExecuteNonQuery();
                using (var cmd = new OleDbCommand("INSERT INTO MSysPassword (Password) VALUES (?)", conn))
                {
                    cmd.Parameters.AddWithValue("Password", args[2]);
                    cmd.ExecuteNonQuery();
                }
            }
        }
        File.Copy(temp, args[1], true);
        File.Delete(temp);
        return 0;
    }
}
