// Stand-in for Microsoft SQL Server (none can be had here), the server of the network quotes
// database: a TDS 7.2 server on 127.0.0.1 that Mono's System.Data.SqlClient talks to unchanged.
// It answers the pre-login (no encryption), the login with SQL authentication (users.txt in its
// folder, a line "user|password"; a wrong one and Windows authentication are refused as a server
// refuses them), multiple active result sets (SMUX sessions), SQL batches, sp_executesql,
// transactions, PERMISSIONS(OBJECT_ID(...)) and the INFORMATION_SCHEMA views that GetSchema reads.
// The statements run through the Jet stand-in (stubs/Jet), which turns them into SQLite's: each
// database is the file <name>.mdb in the folder, a quotes database as the program makes it.
//   SqlServerStandIn.exe <port> <folder>
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace SqlServerStandIn
{
    static class Program
    {
        static void Main(string[] args)
        {
            var listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
            string folder = Path.GetFullPath(args[1]);
            listener.Start();
            Console.WriteLine("SQL Server stand-in on 127.0.0.1," + args[0] + ", databases in " + folder);
            while (true)
            {
                var client = listener.AcceptTcpClient();
                new Thread(() => new Connection(client, folder).Run()) { IsBackground = true }.Start();
            }
        }
    }

    // A refusal or a failed statement, sent as an ERROR token.
    sealed class SqlError : Exception
    {
        public readonly int Number, Class;
        public SqlError(int number, int cls, string message) : base(message) { Number = number; Class = cls; }
    }

    // The tokens of one reply (little-endian, as TDS writes them).
    sealed class Reply
    {
        readonly MemoryStream data = new MemoryStream();
        public readonly BinaryWriter W;
        public Reply() { W = new BinaryWriter(data, Encoding.Unicode); }
        public byte[] ToArray() { return data.ToArray(); }

        public void BVarChar(string s) { W.Write((byte)s.Length); W.Write(Encoding.Unicode.GetBytes(s)); }
        public void UsVarChar(string s) { W.Write((ushort)s.Length); W.Write(Encoding.Unicode.GetBytes(s)); }
        public void Done(byte token, ushort status, ushort command, long count) { W.Write(token); W.Write(status); W.Write(command); W.Write(count); }

        public void EnvChange(byte type, byte[] newValue, byte[] oldValue)
        {
            W.Write((byte)0xE3); W.Write((ushort)(3 + newValue.Length + oldValue.Length)); W.Write(type);
            W.Write((byte)(type == 7 || type >= 8 ? newValue.Length : newValue.Length / 2)); W.Write(newValue);
            W.Write((byte)(type == 7 || type >= 8 ? oldValue.Length : oldValue.Length / 2)); W.Write(oldValue);
        }
        public void EnvChange(byte type, string newValue, string oldValue) { EnvChange(type, Encoding.Unicode.GetBytes(newValue), Encoding.Unicode.GetBytes(oldValue)); }

        public void Error(SqlError e)
        {
            string server = Environment.MachineName;
            W.Write((byte)0xAA); W.Write((ushort)(4 + 1 + 1 + 2 + 2 * e.Message.Length + 1 + 2 * server.Length + 1 + 4));
            W.Write(e.Number); W.Write((byte)1); W.Write((byte)e.Class);
            UsVarChar(e.Message); BVarChar(server); BVarChar(string.Empty); W.Write(1);
        }
    }

    sealed class Connection
    {
        static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };   // SQL_Latin1_General_CP1_CI_AS
        static readonly Encoding Ansi = Encoding.GetEncoding(1252);

        sealed class Session { public int Id = -1; public uint Sent, Received; public byte Type; public MemoryStream Message = new MemoryStream(); }

        readonly TcpClient client;
        readonly Stream stream;
        readonly string folder;
        readonly Dictionary<int, Session> sessions = new Dictionary<int, Session>();
        bool mars, marsAsked;   // MARS begins after the login's reply
        int packetSize = 4096;
        string database;
        OleDbConnection db;
        OleDbTransaction transaction;
        long transactionId;

        public Connection(TcpClient client, string folder) { this.client = client; this.folder = folder; stream = client.GetStream(); }

        byte[] Read(int count)
        {
            var buffer = new byte[count];
            for (int done = 0, n; done < count; done += n)
                if ((n = stream.Read(buffer, done, count - done)) == 0) throw new EndOfStreamException();
            return buffer;
        }

        public void Run()
        {
            try
            {
                var plain = new Session();
                while (true)
                {
                    if (!mars)
                    {
                        byte[] header = Read(8);
                        Packet(plain, header.Concat(Read((header[2] << 8 | header[3]) - 8)).ToArray());
                        continue;
                    }
                    // SMUX: SYN opens a session, FIN ends it, DATA carries one TDS packet, ACK moves the window.
                    byte[] smux = Read(16);
                    int sid = BitConverter.ToUInt16(smux, 2);
                    byte[] payload = Read(BitConverter.ToInt32(smux, 4) - 16);
                    Session session;
                    if (smux[1] == 0x01) sessions[sid] = new Session { Id = sid };
                    else if (smux[1] == 0x04) sessions.Remove(sid);
                    else if (smux[1] == 0x08 && sessions.TryGetValue(sid, out session))
                    {
                        session.Received = BitConverter.ToUInt32(smux, 8);
                        Smux(session, 0x02, new byte[0]);
                        Packet(session, payload);
                    }
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            finally
            {
                if (db != null) db.Dispose();
                client.Close();
            }
        }

        void Smux(Session session, byte flags, byte[] payload)
        {
            var header = new byte[16];
            header[0] = 0x53; header[1] = flags;
            BitConverter.GetBytes((ushort)session.Id).CopyTo(header, 2);
            BitConverter.GetBytes(16 + payload.Length).CopyTo(header, 4);
            BitConverter.GetBytes(flags == 0x08 ? ++session.Sent : session.Sent).CopyTo(header, 8);
            BitConverter.GetBytes(session.Received + 4).CopyTo(header, 12);
            stream.Write(header.Concat(payload).ToArray(), 0, 16 + payload.Length);
        }

        // Collects the packets of one message; the last one (status EOM) has it answered.
        void Packet(Session session, byte[] packet)
        {
            if (session.Message.Length == 0) session.Type = packet[0];
            session.Message.Write(packet, 8, packet.Length - 8);
            if ((packet[1] & 0x01) == 0) return;
            byte[] message = session.Message.ToArray();
            session.Message.SetLength(0);
            var reply = new Reply();
            Action after = null;
            switch (session.Type)
            {
                case 0x12: PreLogin(message, reply); break;
                case 0x10: Login(message, reply); after = () => mars = marsAsked && db != null; break;
                case 0x01: Batch(message, reply); break;
                case 0x03: Rpc(message, reply); break;
                case 0x0E: TransactionRequest(message, reply); break;
                case 0x06: reply.Done(0xFD, 0x20, 0, 0); break;
                default: reply.Error(new SqlError(4002, 16, "The incoming tabular data stream (TDS) protocol stream is incorrect.")); reply.Done(0xFD, 0x02, 0, 0); break;
            }
            Send(session, reply.ToArray());
            if (after != null) after();
        }

        void Send(Session session, byte[] data)
        {
            int max = packetSize - 8;
            byte id = 1;
            for (int offset = 0; offset < data.Length || offset == 0; offset += max)
            {
                int length = Math.Min(max, data.Length - offset);
                var packet = new byte[8 + length];
                packet[0] = 0x04;
                packet[1] = (byte)(offset + length >= data.Length ? 0x01 : 0x00);
                packet[2] = (byte)((8 + length) >> 8); packet[3] = (byte)(8 + length);
                packet[5] = 0x34; packet[6] = id++;
                Array.Copy(data, offset, packet, 8, length);
                if (mars && session.Id >= 0) Smux(session, 0x08, packet); else stream.Write(packet, 0, packet.Length);
                if (data.Length == 0) break;
            }
        }

        // ---- pre-login and login ----

        void PreLogin(byte[] m, Reply reply)
        {
            bool wantsMars = false;
            for (int i = 0; m[i] != 0xFF; i += 5)
                if (m[i] == 4 && (m[i + 3] << 8 | m[i + 4]) > 0) wantsMars = m[m[i + 1] << 8 | m[i + 2]] == 1;
            // VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, terminator; then their values.
            reply.W.Write(new byte[] { 0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 0, 4, 0, 34, 0, 1, 0xFF,
                                       9, 0, 0x13, 0x88, 0, 0, 2, 0, (byte)(wantsMars ? 1 : 0) });
            marsAsked = wantsMars;
        }

        void Login(byte[] m, Reply reply)
        {
            Func<int, string> text = at => Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, at), 2 * BitConverter.ToUInt16(m, at + 2));
            string user = text(40);
            // The password as LOGIN7 carries it: each byte with its nibbles swapped, then XOR 0xA5.
            byte[] password = new byte[2 * BitConverter.ToUInt16(m, 46)];
            for (int i = 0; i < password.Length; i++)
            {
                int b = m[BitConverter.ToUInt16(m, 44) + i] ^ 0xA5;
                password[i] = (byte)((b << 4 | b >> 4) & 0xFF);
            }
            try
            {
                // Windows authentication is refused in every case, where SQL Server would accept a
                // permitted Windows account; only a matching user|password line of users.txt logs
                // in.
                if ((m[25] & 0x80) != 0)
                    throw new SqlError(18452, 14, "Login failed. The login is from an untrusted domain and cannot be used with Windows authentication.");
                string users = Path.Combine(folder, "users.txt");
                string line = user + "|" + Encoding.Unicode.GetString(password);
                if (!File.Exists(users) || !File.ReadAllLines(users).Any(l => l == line && user.Length > 0))
                    throw new SqlError(18456, 14, "Login failed for user '" + user + "'.");
                database = text(68);
                string path = Path.Combine(folder, database + ".mdb");
                if (database.Length == 0 || database.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 || !File.Exists(path))
                    throw new SqlError(4060, 11, "Cannot open database \"" + database + "\" requested by the login. The login failed.");
                db = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + path);
                db.Open();
            }
            catch (SqlError e)
            {
                reply.Error(e);
                reply.Done(0xFD, 0x02, 0, 0);
                return;
            }
            packetSize = BitConverter.ToInt32(m, 8);
            reply.EnvChange(1, database, "master");
            reply.EnvChange(7, Collation, new byte[0]);
            reply.EnvChange(2, "us_english", string.Empty);
            reply.EnvChange(4, packetSize.ToString(), "4096");
            const string name = "Microsoft SQL Server";
            reply.W.Write((byte)0xAD); reply.W.Write((ushort)(1 + 4 + 1 + 2 * name.Length + 4));
            // The LOGINACK always reports TDS 7.2 and one fixed server version, whatever TDS
            // version the client asked for, while SQL Server answers with the version it
            // negotiates with the client.
            reply.W.Write((byte)1); reply.W.Write(new byte[] { 0x72, 0x09, 0x00, 0x02 });
            reply.BVarChar(name); reply.W.Write(new byte[] { 9, 0, 0x13, 0x88 });
            reply.Done(0xFD, 0, 0, 0);
        }

        // ---- requests ----

        static int Headers(byte[] m) { return BitConverter.ToInt32(m, 0); }

        void Batch(byte[] m, Reply reply)
        {
            int start = Headers(m);
            Execute(Encoding.Unicode.GetString(m, start, m.Length - start), new Dictionary<string, object>(), reply, false);
        }

        void Rpc(byte[] m, Reply reply)
        {
            int pos = Headers(m);
            int nameLength = BitConverter.ToUInt16(m, pos);
            string proc = nameLength == 0xFFFF ? (BitConverter.ToUInt16(m, pos + 2) == 10 ? "sp_executesql" : "#" + BitConverter.ToUInt16(m, pos + 2))
                                               : Encoding.Unicode.GetString(m, pos + 2, 2 * nameLength);
            pos += nameLength == 0xFFFF ? 4 : 2 + 2 * nameLength;
            pos += 2;
            var values = new List<KeyValuePair<string, object>>();
            while (pos < m.Length)
            {
                string name = Encoding.Unicode.GetString(m, pos + 1, 2 * m[pos]);
                pos += 1 + 2 * m[pos] + 1;
                values.Add(new KeyValuePair<string, object>(name, Value(m, ref pos)));
            }
            // Only sp_executesql can be called, either by name or by its procedure id; any other
            // procedure, which SQL Server would run, is refused as not found.
            if (proc != "sp_executesql" || values.Count == 0)
            {
                reply.Error(new SqlError(2812, 16, "Could not find stored procedure '" + proc + "'."));
                reply.Done(0xFE, 0x02, 0, 0);
                return;
            }
            var parameters = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            foreach (var p in values.Skip(2)) parameters[p.Key] = p.Value;
            Execute(Convert.ToString(values[0].Value), parameters, reply, true);
        }

        // One RPC parameter: its TYPE_INFO, then its value (DBNull for NULL).
        static object Value(byte[] m, ref int pos)
        {
            byte type = m[pos++];
            switch (type)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:   // INTN BITN FLTN MONEYN DATETIMN GUID
                {
                    pos++;
                    int length = m[pos++];
                    byte[] v = m.Skip(pos).Take(length).ToArray();
                    pos += length;
                    if (length == 0) return DBNull.Value;
                    switch (type)
                    {
                        case 0x26: return length == 1 ? v[0] : length == 2 ? BitConverter.ToInt16(v, 0) : length == 4 ? BitConverter.ToInt32(v, 0) : (object)BitConverter.ToInt64(v, 0);
                        case 0x68: return v[0] != 0;
                        case 0x6D: return length == 4 ? BitConverter.ToSingle(v, 0) : (object)BitConverter.ToDouble(v, 0);
                        case 0x6E: return length == 4 ? BitConverter.ToInt32(v, 0) / 10000m : ((long)BitConverter.ToInt32(v, 0) << 32 | BitConverter.ToUInt32(v, 4)) / 10000m;
                        case 0x6F:
                            return length == 4 ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(v, 0)).AddMinutes(BitConverter.ToUInt16(v, 2))
                                               : new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(v, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(v, 4) / 0.3));
                        default: return new Guid(v);
                    }
                }
                case 0x6A: case 0x6C:   // DECIMALN NUMERICN
                {
                    pos++;
                    int scale = m[pos + 1];
                    pos += 2;
                    int length = m[pos++];
                    if (length == 0) return DBNull.Value;
                    decimal value = 0;
                    for (int i = length - 1; i >= 1; i--) value = value * 256 + m[pos + i];
                    bool positive = m[pos] == 1;
                    pos += length;
                    for (int i = 0; i < scale; i++) value /= 10;
                    return positive ? value : -value;
                }
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:   // (N)VARCHAR (N)CHAR VARBINARY BINARY
                {
                    int max = BitConverter.ToUInt16(m, pos);
                    pos += 2 + (type == 0xA5 || type == 0xAD ? 0 : 5);
                    byte[] data;
                    if (max == 0xFFFF)
                    {
                        long total = BitConverter.ToInt64(m, pos);
                        pos += 8;
                        if (total == -1) return DBNull.Value;
                        var chunks = new MemoryStream();
                        for (int chunk; (chunk = BitConverter.ToInt32(m, pos)) != 0; pos += chunk) { pos += 4; chunks.Write(m, pos, chunk); }
                        pos += 4;
                        data = chunks.ToArray();
                    }
                    else
                    {
                        int length = BitConverter.ToUInt16(m, pos);
                        pos += 2;
                        if (length == 0xFFFF) return DBNull.Value;
                        data = m.Skip(pos).Take(length).ToArray();
                        pos += length;
                    }
                    return Decode(type, data);
                }
                case 0x22: case 0x23: case 0x63:   // IMAGE TEXT NTEXT
                {
                    pos += 4 + (type == 0x22 ? 0 : 5);
                    int length = BitConverter.ToInt32(m, pos);
                    pos += 4;
                    if (length == -1) return DBNull.Value;
                    byte[] data = m.Skip(pos).Take(length).ToArray();
                    pos += length;
                    return Decode(type, data);
                }
                default:
                    throw new SqlError(8016, 16, "The parameter type 0x" + type.ToString("X2") + " is not supported by this server.");
            }
        }

        static object Decode(byte type, byte[] data)
        {
            if (type == 0xA5 || type == 0xAD || type == 0x22) return data;
            return type == 0xA7 || type == 0xAF || type == 0x23 ? Ansi.GetString(data) : Encoding.Unicode.GetString(data);
        }

        void TransactionRequest(byte[] m, Reply reply)
        {
            // Only begin, commit and rollback are acted on, and other transaction-manager requests
            // such as savepoints get a bare DONE. The isolation level and the
            // begin-new-transaction option of commit and rollback are ignored, unlike SQL Server,
            // which honours both.
            int request = BitConverter.ToUInt16(m, Headers(m));
            byte[] id = BitConverter.GetBytes(transactionId);
            if (request == 5)   // begin
            {
                transaction = db.BeginTransaction();
                reply.EnvChange(8, BitConverter.GetBytes(++transactionId), new byte[0]);
            }
            else if (request == 7 || request == 8)   // commit, rollback
            {
                if (transaction != null) { if (request == 7) transaction.Commit(); else transaction.Rollback(); }
                transaction = null;
                reply.EnvChange((byte)(request == 7 ? 9 : 10), new byte[0], id);
            }
            reply.Done(0xFD, 0, 0, 0);
        }

        // ---- statements ----

        static readonly Regex Permissions = new Regex(@"PERMISSIONS\s*\(\s*OBJECT_ID\s*\(([^()]*)\)\s*\)", RegexOptions.IgnoreCase);
        static readonly Regex Names = new Regex(@"'[^']*'|""[^""]*""|\[[^\]]*\]|@[A-Za-z_][A-Za-z0-9_]*");

        // What SQL Server has and SQLite lacks: the owner's rights on the tables that exist (SELECT,
        // UPDATE, REFERENCES, INSERT, DELETE) and the INFORMATION_SCHEMA views, from SQLite's catalog.
        string Dialect(string sql)
        {
            string catalog = "'" + database.Replace("'", "''") + "'";
            // PERMISSIONS gives 31 for any existing table, whoever is logged in, and NULL for a
            // missing one, whereas SQL Server builds the bitmap from the caller's actual rights on
            // the object.
            sql = Permissions.Replace(sql, "(SELECT 31 FROM sqlite_master WHERE type = 'table' AND name = $1)");
            sql = Regex.Replace(sql, @"INFORMATION_SCHEMA\.TABLES", "(SELECT " + catalog + " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%')", RegexOptions.IgnoreCase);
            // The COLUMNS view leaves lengths, precision, scale and character set NULL and takes
            // DATA_TYPE from SQLite's declared type, unlike SQL Server, which fills these in for
            // each typed column.
            return Regex.Replace(sql, @"INFORMATION_SCHEMA\.COLUMNS", "(SELECT " + catalog + " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, t.name AS TABLE_NAME, c.name AS COLUMN_NAME, c.cid + 1 AS ORDINAL_POSITION, c.dflt_value AS COLUMN_DEFAULT, "
                + "CASE c.[notnull] WHEN 0 THEN 'YES' ELSE 'NO' END AS IS_NULLABLE, lower(c.type) AS DATA_TYPE, NULL AS CHARACTER_MAXIMUM_LENGTH, NULL AS CHARACTER_OCTET_LENGTH, NULL AS NUMERIC_PRECISION, "
                + "NULL AS NUMERIC_PRECISION_RADIX, NULL AS NUMERIC_SCALE, NULL AS DATETIME_PRECISION, NULL AS CHARACTER_SET_CATALOG, NULL AS CHARACTER_SET_SCHEMA, NULL AS CHARACTER_SET_NAME, NULL AS COLLATION_CATALOG "
                + "FROM sqlite_master t, pragma_table_info(t.name) c WHERE t.type = 'table')", RegexOptions.IgnoreCase);
        }

        void Execute(string sql, Dictionary<string, object> parameters, Reply reply, bool rpc)
        {
            try
            {
                string text = Dialect(sql);
                using (var command = new OleDbCommand(text, db))
                {
                    // The Jet stand-in binds by position: each name once, in the order it first stands.
                    foreach (string name in Names.Matches(text).Cast<Match>().Select(x => x.Value).Where(x => x[0] == '@').Distinct(StringComparer.OrdinalIgnoreCase))
                    {
                        object value;
                        command.Parameters.Add(new OleDbParameter(name, parameters.TryGetValue(name, out value) ? value : DBNull.Value));
                    }
                    using (var reader = command.ExecuteReader())
                    {
                        if (reader.FieldCount > 0)
                        {
                            int count = Rows(reader, reply);
                            reply.Done(rpc ? (byte)0xFF : (byte)0xFD, (ushort)(rpc ? 0x11 : 0x10), 0xC1, count);
                        }
                        else reply.Done(rpc ? (byte)0xFF : (byte)0xFD, (ushort)(rpc ? 0x11 : 0x10), 0, Math.Max(0, reader.RecordsAffected));
                    }
                }
            }
            catch (Exception e)
            {
                reply.Error(e as SqlError ?? new SqlError(50000, 16, e.Message));
                reply.Done(rpc ? (byte)0xFE : (byte)0xFD, 0x02, 0, 0);
                return;
            }
            if (rpc)
            {
                reply.W.Write((byte)0x79); reply.W.Write(0);
                reply.Done(0xFE, 0, 0, 0);
            }
        }

        // COLMETADATA and the ROWs of a result; each column's type as its table declares it, or as its values are.
        static int Rows(IDataReader reader, Reply reply)
        {
            int n = reader.FieldCount;
            var rows = new List<object[]>();
            while (reader.Read())
            {
                var row = new object[n];
                reader.GetValues(row);
                rows.Add(row);
            }
            var types = new Type[n];
            for (int i = 0; i < n; i++)
            {
                Type declared = reader.GetFieldType(i);
                var seen = rows.Select(r => r[i]).Where(v => v != null && !(v is DBNull)).Select(v => v.GetType()).Distinct().ToList();
                types[i] = declared == null || declared == typeof(object) ? (seen.Count == 1 ? seen[0] : typeof(string))
                         : declared == typeof(int) && seen.Contains(typeof(long)) ? typeof(long) : declared;
            }
            var w = reply.W;
            w.Write((byte)0x81); w.Write((ushort)n);
            for (int i = 0; i < n; i++)
            {
                w.Write(0); w.Write((ushort)0x0009);
                TypeInfo(w, types[i]);
                reply.BVarChar(reader.GetName(i) ?? string.Empty);
            }
            foreach (var row in rows)
            {
                w.Write((byte)0xD1);
                for (int i = 0; i < n; i++) Write(w, types[i], row[i]);
            }
            return rows.Count;
        }

        static int Size(Type t)
        {
            return t == typeof(bool) || t == typeof(byte) ? 1 : t == typeof(short) ? 2 : t == typeof(int) || t == typeof(float) ? 4
                 : t == typeof(Guid) ? 16 : t == typeof(long) || t == typeof(double) || t == typeof(decimal) || t == typeof(DateTime) ? 8 : 0;
        }

        static byte Token(Type t)
        {
            return t == typeof(bool) ? (byte)0x68 : t == typeof(float) || t == typeof(double) ? (byte)0x6D : t == typeof(decimal) ? (byte)0x6E
                 : t == typeof(DateTime) ? (byte)0x6F : t == typeof(Guid) ? (byte)0x24 : t == typeof(byte[]) ? (byte)0xA5 : Size(t) > 0 ? (byte)0x26 : (byte)0xE7;
        }

        static void TypeInfo(BinaryWriter w, Type t)
        {
            w.Write(Token(t));
            if (Size(t) > 0) { w.Write((byte)Size(t)); return; }
            // Every column without a fixed size goes out as NVARCHAR(MAX) or VARBINARY(MAX),
            // whatever its declared length, unlike SQL Server, which reports each column's own
            // type and length.
            w.Write((ushort)0xFFFF);   // (N)VARCHAR(MAX) and VARBINARY(MAX), sent in chunks
            if (t != typeof(byte[])) w.Write(Collation);
        }

        static void Write(BinaryWriter w, Type t, object v)
        {
            if (v is DBNull) v = null;
            int size = Size(t);
            if (size == 0)
            {
                byte[] data = v == null ? null : t == typeof(byte[]) ? v as byte[] ?? Encoding.Unicode.GetBytes(Convert.ToString(v)) : Encoding.Unicode.GetBytes(Convert.ToString(v));
                if (data == null) { w.Write(-1L); return; }
                w.Write((long)data.Length);
                if (data.Length > 0) { w.Write(data.Length); w.Write(data); }
                w.Write(0);
                return;
            }
            try { if (v != null && t != typeof(Guid)) v = Convert.ChangeType(v, t); else if (v != null && !(v is Guid)) v = new Guid(Convert.ToString(v)); }
            catch (Exception) { v = null; }
            if (v == null) { w.Write((byte)0); return; }
            w.Write((byte)size);
            if (v is bool) w.Write((byte)((bool)v ? 1 : 0));
            else if (v is byte) w.Write((byte)v);
            else if (v is short) w.Write((short)v);
            else if (v is int) w.Write((int)v);
            else if (v is long) w.Write((long)v);
            else if (v is float) w.Write((float)v);
            else if (v is double) w.Write((double)v);
            else if (v is Guid) w.Write(((Guid)v).ToByteArray());
            else if (v is decimal) { long money = (long)Math.Round((decimal)v * 10000m); w.Write((int)(money >> 32)); w.Write((uint)money); }
            else
            {
                var date = (DateTime)v;
                var day = new DateTime(1900, 1, 1);
                long ticks = (long)Math.Round((date - date.Date).TotalMilliseconds * 0.3);
                if (ticks >= 25920000) { date = date.AddDays(1); ticks = 0; }
                w.Write((date.Date - day).Days); w.Write((uint)ticks);
            }
        }
    }
}
