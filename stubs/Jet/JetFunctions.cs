// Part of the Jet stand-in (System.Data.OleDb over SQLite): the Jet SQL functions that the code
// sends and SQLite lacks, as SQLite functions.
using System.Globalization;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    // DATEDIFF('d', date1, date2): the number of day boundaries from date1 to date2.
    [SqliteFunction(Name = "DATEDIFF", Arguments = 3, FuncType = FunctionType.Scalar)]
    sealed class JetDateDiff : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[1] == null || args[1] is DBNull || args[2] == null || args[2] is DBNull) return DBNull.Value;
            string interval = Convert.ToString(args[0]).ToLowerInvariant();
            if (interval != "d" && interval != "day") throw new ArgumentException("Invalid procedure call: DATEDIFF interval " + interval);
            return (int)(ToDate(args[2]).Date - ToDate(args[1]).Date).TotalDays;
        }

        static DateTime ToDate(object value)
        {
            return value is DateTime ? (DateTime)value : DateTime.Parse(Convert.ToString(value, CultureInfo.InvariantCulture), CultureInfo.CurrentCulture);
        }
    }
}
