// Stands in for SQL Server. It speaks enough TDS (7.x, without encryption) for SqlClient and runs
// every SQL batch, stored procedure and sp_executesql call on a SQLite file through Microsoft.Data.Sqlite.
// The schema script is split into batches on lines reading GO. A batch "CREATE PROCEDURE name [(...)] AS body"
// defines a procedure (kept in memory; names ignore case): its body is SQLite statements separated by ';'
// that use the parameters as @Name, and "SET @Name = expr" stores the value of "SELECT expr" in @Name.
// Every other batch creates the database when its file does not exist yet.
// Usage: dotnet run --project stubs/SqlServer -- <database file> <schema script> [port, 1433 by default]
using System.Globalization;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

class TdsType
{
    public byte Code; public int Len; public byte Scale;
    public TdsType(byte code, int len, byte scale = 0) { Code = code; Len = len; Scale = scale; }
}

class Param
{
    public string Name; public bool Output; public TdsType Type; public object Value;
}

static class Program
{
    const byte IntN = 0x26, BitN = 0x68, FltN = 0x6D, GuidN = 0x24, DateTimeN = 0x6F, NVarChar = 0xE7, VarChar = 0xA7, VarBinary = 0xA5;
    const byte Done = 0xFD, DoneProc = 0xFE, DoneInProc = 0xFF;
    const int More = 1, Error = 2, Count = 0x10, Attention = 0x20;
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // en-US, case-insensitive, code page 1252
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
    static readonly DateTime Epoch = new DateTime(1900, 1, 1);
    static readonly Dictionary<string, string> Procs = new(StringComparer.OrdinalIgnoreCase);
    static readonly object Lock = new();
    static Encoding Ansi;
    static SqliteConnection Db;

    static int Main(string[] args)
    {
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
        Ansi = Encoding.GetEncoding(1252);
        if (args.Length < 2) { Console.Error.WriteLine("usage: SqlServer <database file> <schema script> [port]"); return 2; }
        string file = args[0];
        int port = args.Length > 2 ? int.Parse(args[2]) : 1433;
        bool create = !File.Exists(file);
        Db = new SqliteConnection("Data Source=" + file);
        Db.Open();
        Exec("PRAGMA journal_mode=WAL");
        if (create) Exec("BEGIN");
        foreach (var batch in Regex.Split(File.ReadAllText(args[1]), @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
        {
            var m = Regex.Match(batch, @"^\s*(?:(?:--[^\n]*|/\*.*?\*/)\s*)*CREATE\s+PROC(?:EDURE)?\s+([^\s(]+).*?\bAS\b(.*)$", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            if (m.Success) Procs[ProcName(m.Groups[1].Value)] = m.Groups[2].Value;
            else if (create && Split(batch).Count > 0)
            {
                try { Exec(batch); }
                catch (Exception e)
                {
                    Console.Error.WriteLine("schema batch failed: " + e.Message + "\n" + batch.Trim());
                    Db.Close(); SqliteConnection.ClearAllPools();
                    foreach (var f in new[] { file, file + "-wal", file + "-shm" }) File.Delete(f);
                    return 1;
                }
            }
        }
        if (create) Exec("COMMIT");
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine($"SQL Server stand-in on 127.0.0.1:{port}, database {file}, {Procs.Count} procedures");
        while (true)
        {
            var client = listener.AcceptTcpClient();
            new Thread(() => Serve(client)) { IsBackground = true }.Start();
        }
    }

    static void Exec(string sql)
    {
        using var cmd = Db.CreateCommand();
        cmd.CommandText = sql;
        cmd.ExecuteNonQuery();
    }

    /// <summary>
    /// Only the last dotted part, without brackets, names a procedure, and lookups ignore case. So
    /// [dbo].[GetAll] and x.getall are one procedure in this stub, unlike SQL Server, which tells
    /// schemas apart.
    /// </summary>
    static string ProcName(string name) => name.Split('.').Last().Trim('[', ']');

    // One client connection: read a request (one TDS message), answer it.
    static void Serve(TcpClient client)
    {
        using var _ = client;
        var s = client.GetStream();
        int packetSize = 4096;
        try
        {
            while (true)
            {
                var head = new byte[8];
                var data = new MemoryStream();
                byte type = 0, status = 0;
                for (bool first = true; ; first = false)
                {
                    if (!ReadFully(s, head, 8)) return;
                    var body = new byte[(head[2] << 8 | head[3]) - 8];
                    if (!ReadFully(s, body, body.Length)) return;
                    data.Write(body);
                    if (first) { type = head[0]; status = head[1]; }
                    if ((head[1] & 1) != 0) break;
                }
                var w = new BinaryWriter(new MemoryStream());
                var req = data.ToArray();
                if (type == 0x12) PreLogin(w);
                else if (type == 0x10) packetSize = Login(req, w);
                else if (type == 0x06) DoneToken(w, Done, Attention, 0, 0);
                else
                {
                    if ((status & 0x18) != 0) EnvChange(w, 18, new byte[] { 0 }, new byte[] { 0 }); // reset of a pooled connection: no session state to clear
                    // Requests from all connections run one at a time on the single SQLite
                    // connection, unlike SQL Server, where sessions run concurrently.
                    lock (Lock)
                    {
                        if (type == 0x01) Batch(req, w);
                        else if (type == 0x03) Rpc(req, w);
                        else DoneToken(w, Done, 0, 0, 0);
                    }
                }
                Send(s, w, packetSize);
            }
        }
        catch (Exception e) when (e is not IOException) { Console.Error.WriteLine("connection dropped: " + e.Message); }
        catch (IOException) { }
    }

    static bool ReadFully(Stream s, byte[] buf, int n)
    {
        for (int got = 0, k; got < n; got += k)
            if ((k = s.Read(buf, got, n - got)) == 0) return false;
        return true;
    }

    static void Send(Stream s, BinaryWriter w, int packetSize)
    {
        var all = ((MemoryStream)w.BaseStream).ToArray();
        int chunk = packetSize - 8, id = 1, off = 0;
        do
        {
            int n = Math.Min(chunk, all.Length - off);
            var p = new byte[n + 8];
            p[0] = 4; p[1] = (byte)(off + n == all.Length ? 1 : 0);
            p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8); p[5] = 51; p[6] = (byte)id++;
            Array.Copy(all, off, p, 8, n);
            s.Write(p);
            off += n;
        } while (off < all.Length);
    }

    static void PreLogin(BinaryWriter w)
    {
        // options VERSION, ENCRYPTION (not supported: no TLS), INSTOPT, MARS (off); offsets from the start
        byte[] head = { 0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, 0xFF };
        w.Write(head);
        w.Write(new byte[] { 11, 0, 0x08, 0x34, 0, 0, 2, 0, 0 });
    }

    static int Login(byte[] req, BinaryWriter w)
    {
        uint version = BitConverter.ToUInt32(req, 4);
        int packetSize = BitConverter.ToInt32(req, 8);
        if (packetSize < 512 || packetSize > 32767) packetSize = 4096;
        string database = Encoding.Unicode.GetString(req, BitConverter.ToUInt16(req, 68), BitConverter.ToUInt16(req, 70) * 2);
        // Any database name in the login is accepted and served from the one SQLite file, whereas
        // SQL Server fails the login for a database it does not have.
        EnvChange(w, 1, BVarChar(database == "" ? "master" : database), BVarChar("master"));
        EnvChange(w, 2, BVarChar("us_english"), BVarChar(""));
        EnvChange(w, 7, new[] { (byte)5 }.Concat(Collation).ToArray(), new byte[] { 0 });
        EnvChange(w, 4, BVarChar(packetSize.ToString(Inv)), BVarChar("4096"));
        // The login acknowledgement repeats the TDS version the client sent, whereas SQL Server
        // answers with the version it has agreed to use.
        Token(w, 0xAD, t =>
        {
            t.Write((byte)1);
            t.Write(new[] { (byte)(version >> 24), (byte)(version >> 16), (byte)(version >> 8), (byte)version });
            t.Write(BVarChar("SQL Server stand-in"));
            t.Write(new byte[] { 11, 0, 0x08, 0x34 });
        });
        DoneToken(w, Done, 0, 0, 0);
        return packetSize;
    }

    static void Batch(byte[] req, BinaryWriter w)
    {
        int headers = BitConverter.ToInt32(req, 0);
        string sql = Encoding.Unicode.GetString(req, headers, req.Length - headers);
        try
        {
            Run(sql, new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase), w, Done);
            DoneToken(w, Done, 0, 0, 0);
        }
        catch (Exception e)
        {
            ErrorToken(w, e, "");
            DoneToken(w, Done, Error, 0, 0);
        }
    }

    static void Rpc(byte[] req, BinaryWriter w)
    {
        var r = new BinaryReader(new MemoryStream(req));
        r.BaseStream.Position = r.ReadInt32();
        string name = "";
        try
        {
            while (r.BaseStream.Position < req.Length)
            {
                int len = r.ReadUInt16();
                name = len == 0xFFFF ? (r.ReadUInt16() == 10 ? "sp_executesql" : "unsupported system procedure") : Encoding.Unicode.GetString(r.ReadBytes(len * 2));
                r.ReadUInt16(); // option flags
                var ps = new List<Param>();
                while (r.BaseStream.Position < req.Length && req[r.BaseStream.Position] is not (0xFF or 0xFE or 0x80))
                {
                    var p = new Param { Name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2)), Output = (r.ReadByte() & 1) != 0 };
                    p.Type = ReadType(r);
                    p.Value = ReadValue(r, p.Type);
                    ps.Add(p);
                }
                if (r.BaseStream.Position < req.Length) r.ReadByte(); // batch separator: another call follows
                string body;
                var vars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                int skip = 0;
                if (name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase)) { body = (string)ps[0].Value; skip = 2; }
                else if (!Procs.TryGetValue(ProcName(name), out body)) throw new SqlError(2812, $"Could not find stored procedure '{name}'.");
                foreach (var p in ps.Skip(skip)) vars[p.Name.TrimStart('@')] = p.Value;
                Run(body, vars, w, DoneInProc);
                // The return status is always 0 here, whereas SQL Server sends the value of the
                // procedure's RETURN.
                w.Write((byte)0x79); w.Write(0); // RETURNSTATUS
                for (int i = 0; i < ps.Count; i++)
                {
                    if (!ps[i].Output) continue;
                    var value = vars.GetValueOrDefault(ps[i].Name.TrimStart('@'));
                    var type = OutputType(ps[i].Type, value);
                    w.Write((byte)0xAC); w.Write((ushort)i); w.Write(BVarChar(ps[i].Name)); w.Write((byte)1);
                    w.Write(0); w.Write((ushort)1); WriteType(w, type); WriteValue(w, type, value);
                }
                DoneToken(w, DoneProc, r.BaseStream.Position < req.Length ? More : 0, 0, 0);
            }
        }
        catch (Exception e)
        {
            ErrorToken(w, e, name);
            DoneToken(w, DoneProc, Error, 0, 0);
        }
    }

    class SqlError : Exception
    {
        public readonly int Number;
        public SqlError(int number, string message) : base(message) { Number = number; }
    }

    // Statements split at ';' as SQLite itself sees them, leading comments taken off, empty ones left out.
    static List<string> Split(string sql)
    {
        var list = new List<string>();
        int start = 0;
        for (int i = 0; i <= sql.Length; i++)
        {
            if (i < sql.Length && (sql[i] != ';' || SQLitePCL.raw.sqlite3_complete(sql.Substring(start, i + 1 - start)) == 0)) continue;
            var stmt = Regex.Replace(sql.Substring(start, i - start), @"^(\s|--[^\n]*|/\*.*?\*/)*", "", RegexOptions.Singleline).TrimEnd();
            if (stmt != "") list.Add(stmt);
            start = i + 1;
        }
        return list;
    }

    static void Run(string sql, Dictionary<string, object> vars, BinaryWriter w, byte done)
    {
        foreach (var stmt in Split(sql))
        {
            var set = Regex.Match(stmt, @"^SET\s+@(\w+)\s*=(.*)$", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            if (set.Success) vars[set.Groups[1].Value] = Query("SELECT " + set.Groups[2].Value, vars, null, 0);
            else if (!Regex.IsMatch(stmt, @"^SET\s", RegexOptions.IgnoreCase)) Query(stmt, vars, w, done); // other SET options just succeed
        }
    }

    // Runs SQL on SQLite. With a writer, sends each result set (and the row counts); without one, returns the first value.
    static object Query(string sql, Dictionary<string, object> vars, BinaryWriter w, byte done)
    {
        using var cmd = Db.CreateCommand();
        cmd.CommandText = sql;
        if (vars != null)
            foreach (Match m in Regex.Matches(sql, @"@(\w+)"))
                if (!cmd.Parameters.Contains(m.Value)) cmd.Parameters.AddWithValue(m.Value, ToSqlite(vars.GetValueOrDefault(m.Groups[1].Value)));
        using var r = cmd.ExecuteReader();
        object first = DBNull.Value;
        bool results = false;
        do
        {
            if (r.FieldCount == 0) continue;
            results = true;
            var decl = new string[r.FieldCount];
            for (int i = 0; i < decl.Length; i++) decl[i] = r.GetDataTypeName(i);
            var seen = new bool[decl.Length];
            var rows = new List<object[]>();
            while (r.Read())
            {
                var row = new object[r.FieldCount];
                r.GetValues(row);
                for (int i = 0; i < row.Length; i++)
                    if (!seen[i] && row[i] is not DBNull) { decl[i] = r.GetDataTypeName(i); seen[i] = true; }
                rows.Add(row);
            }
            if (w == null) { if (rows.Count > 0) first = rows[0][0]; break; }
            var types = new TdsType[decl.Length];
            w.Write((byte)0x81); w.Write((ushort)types.Length);
            for (int i = 0; i < types.Length; i++)
            {
                types[i] = ColumnType(decl[i].ToUpperInvariant(), rows.Select(x => x[i]).Where(v => v is not DBNull).ToList());
                w.Write(0); w.Write((ushort)0x09); WriteType(w, types[i]); w.Write(BVarChar(r.GetName(i)));
            }
            foreach (var row in rows)
            {
                w.Write((byte)0xD1);
                for (int i = 0; i < types.Length; i++) WriteValue(w, types[i], row[i]);
            }
            DoneToken(w, done, More | Count, 0xC1, rows.Count);
        } while (r.NextResult());
        if (w != null && !results)
        {
            bool dml = Regex.IsMatch(sql, @"^\s*(INSERT|UPDATE|DELETE|REPLACE)\b", RegexOptions.IgnoreCase);
            DoneToken(w, done, More | (dml ? Count : 0), 0, dml ? r.RecordsAffected : 0);
        }
        return first;
    }

    static object ToSqlite(object v) => v switch
    {
        null => DBNull.Value,
        Guid g => g.ToByteArray(),
        DateTime d => d.ToString("yyyy-MM-dd HH:mm:ss", Inv),
        bool b => b ? 1L : 0L,
        decimal m => (double)m,
        _ => v
    };

    // A column's TDS type from its declared type, or from its values where it has none.
    static TdsType ColumnType(string decl, List<object> values)
    {
        if (decl.Contains("UNIQUEIDENTIFIER") && values.All(v => v is byte[] { Length: 16 } || v is string s && Guid.TryParse(s, out _))) return new TdsType(GuidN, 16);
        if (decl.Contains("BIT") || decl.Contains("BOOL")) return new TdsType(BitN, 1);
        // Every date or time column goes out as datetime, with its 1/300-second steps. So date,
        // time and datetime2 values lose their own type and precision, unlike with SQL Server.
        if (decl.Contains("DATE") || decl.Contains("TIME")) return new TdsType(DateTimeN, 8);
        if (decl.Contains("INT"))
            return new TdsType(IntN, values.All(v => Convert.ToInt64(v, Inv) is >= int.MinValue and <= int.MaxValue) ? 4 : 8);
        // Text goes out as nvarchar even for varchar columns, unlike SQL Server, which sends
        // varchar data as varchar.
        if (decl.Contains("CHAR") || decl.Contains("TEXT") || decl.Contains("CLOB") || decl == "BLOB" && values.Count == 0)
            return new TdsType(NVarChar, values.All(v => Convert.ToString(v, Inv).Length <= 4000) ? 8000 : 0xFFFF);
        // Decimal, numeric and money columns go out as float, and decimal parameters are stored as
        // double. So clients get double where SQL Server would give them decimal.
        if (decl.Contains("REAL") || decl.Contains("FLOA") || decl.Contains("DOUB") || decl.Contains("NUM") || decl.Contains("DEC") || decl.Contains("MONEY"))
            return new TdsType(FltN, 8);
        if (decl.Contains("BLOB") || decl.Contains("BINARY") || decl.Contains("IMAGE") || values.Count > 0 && values[0] is byte[])
            return new TdsType(VarBinary, values.All(v => v is not byte[] b || b.Length <= 8000) ? 8000 : 0xFFFF);
        return ColumnType(values.Count == 0 ? "TEXT" : values[0] is long ? "INT" : values[0] is double ? "REAL" : "TEXT", values);
    }

    // The type an output parameter is sent back in: the caller's, in the forms WriteValue knows.
    static TdsType OutputType(TdsType t, object value)
    {
        switch (t.Code)
        {
            case 0x30: return new TdsType(IntN, 1);
            case 0x34: return new TdsType(IntN, 2);
            case 0x38: return new TdsType(IntN, 4);
            case 0x7F: return new TdsType(IntN, 8);
            case IntN: case BitN: case GuidN: case FltN: return t;
            case 0x32: return new TdsType(BitN, 1);
            case 0x3B: return new TdsType(FltN, 4);
            case 0x3E: case 0x37: case 0x3F: case 0x6A: case 0x6C: return new TdsType(FltN, 8);
            case 0x3D: case DateTimeN: case 0x28: case 0x2A: return new TdsType(DateTimeN, 8);
        }
        byte code = t.Code is VarChar or 0xAF ? VarChar : t.Code is VarBinary or 0xAD ? VarBinary : NVarChar;
        int len = t.Code is VarChar or 0xAF or VarBinary or 0xAD or NVarChar or 0xEF ? t.Len : 8000;
        var bytes = value is null or DBNull ? 0 : code == VarBinary ? ((byte[])ToSqlite(value)).Length : (code == NVarChar ? 2 : 1) * Convert.ToString(value, Inv).Length;
        return new TdsType(code, bytes > len ? 0xFFFF : len);
    }

    static TdsType ReadType(BinaryReader r)
    {
        byte code = r.ReadByte();
        switch (code)
        {
            case 0x1F: case 0x30: case 0x32: case 0x34: case 0x38: case 0x7F: case 0x3B: case 0x3D: case 0x3E: case 0x28:
                return new TdsType(code, 0);
            case IntN: case BitN: case FltN: case GuidN: case DateTimeN:
                return new TdsType(code, r.ReadByte());
            case 0x37: case 0x3F: case 0x6A: case 0x6C:
                { int len = r.ReadByte(); r.ReadByte(); return new TdsType(code, len, r.ReadByte()); }
            case 0x2A:
                return new TdsType(code, 0, r.ReadByte());
            case VarBinary: case 0xAD: case VarChar: case 0xAF: case NVarChar: case 0xEF:
                {
                    var t = new TdsType(code, r.ReadUInt16());
                    if (code != VarBinary && code != 0xAD) r.ReadBytes(5); // collation
                    return t;
                }
        }
        throw new NotSupportedException($"parameter type 0x{code:X2} is not supported");
    }

    static object ReadValue(BinaryReader r, TdsType t)
    {
        switch (t.Code)
        {
            case 0x1F: return null;
            case 0x30: return r.ReadByte();
            case 0x32: return r.ReadByte() != 0;
            case 0x34: return r.ReadInt16();
            case 0x38: return r.ReadInt32();
            case 0x7F: return r.ReadInt64();
            case 0x3B: return r.ReadSingle();
            case 0x3E: return r.ReadDouble();
            case 0x3D: return Epoch.AddDays(r.ReadInt32()).AddMilliseconds(Math.Round(r.ReadUInt32() / 0.3));
        }
        if (t.Code is VarBinary or 0xAD or VarChar or 0xAF or NVarChar or 0xEF)
        {
            byte[] bytes;
            if (t.Len == 0xFFFF) // PLP: total length, then chunks up to a zero-length one
            {
                if (r.ReadUInt64() == ulong.MaxValue) return null;
                var ms = new MemoryStream();
                for (int n; (n = r.ReadInt32()) != 0;) ms.Write(r.ReadBytes(n));
                bytes = ms.ToArray();
            }
            else
            {
                int n = r.ReadUInt16();
                if (n == 0xFFFF) return null;
                bytes = r.ReadBytes(n);
            }
            return t.Code is NVarChar or 0xEF ? Encoding.Unicode.GetString(bytes) : t.Code is VarChar or 0xAF ? Ansi.GetString(bytes) : bytes;
        }
        int len = r.ReadByte();
        if (len == 0) return null;
        switch (t.Code)
        {
            case IntN: return len == 1 ? r.ReadByte() : len == 2 ? r.ReadInt16() : len == 4 ? r.ReadInt32() : r.ReadInt64();
            case BitN: return r.ReadByte() != 0;
            case FltN: return len == 4 ? r.ReadSingle() : r.ReadDouble();
            case GuidN: return new Guid(r.ReadBytes(16));
            case DateTimeN: return ReadValue(r, new TdsType(0x3D, 0));
            case 0x28: return Date(r);
            case 0x2A:
                {
                    var mag = r.ReadBytes(len - 3).Concat(new byte[8]).ToArray();
                    long ticks = BitConverter.ToInt64(mag, 0) * (long)Math.Pow(10, 7 - t.Scale);
                    return Date(r).AddTicks(ticks);
                }
            default: // decimal, numeric
                {
                    bool positive = r.ReadByte() == 1;
                    var mag = r.ReadBytes(len - 1).Concat(new byte[16]).ToArray();
                    return new decimal(BitConverter.ToInt32(mag, 0), BitConverter.ToInt32(mag, 4), BitConverter.ToInt32(mag, 8), !positive, t.Scale);
                }
        }
    }

    static DateTime Date(BinaryReader r)
    {
        var b = r.ReadBytes(3);
        return DateTime.MinValue.AddDays(b[0] | b[1] << 8 | b[2] << 16);
    }

    static void WriteType(BinaryWriter w, TdsType t)
    {
        w.Write(t.Code);
        if (t.Code is NVarChar or VarChar or VarBinary) w.Write((ushort)t.Len); else w.Write((byte)t.Len);
        if (t.Code is NVarChar or VarChar) w.Write(Collation);
    }

    static void WriteValue(BinaryWriter w, TdsType t, object v)
    {
        bool isNull = v is null or DBNull;
        if (t.Code is NVarChar or VarChar or VarBinary)
        {
            byte[] b = isNull ? null : t.Code == VarBinary ? (byte[])ToSqlite(v)
                : (t.Code == NVarChar ? Encoding.Unicode : Ansi).GetBytes(v is byte[] bytes ? Convert.ToHexString(bytes) : Convert.ToString(v, Inv));
            if (t.Len != 0xFFFF) { w.Write((ushort)(b == null ? 0xFFFF : b.Length)); if (b != null) w.Write(b); return; }
            w.Write(b == null ? ulong.MaxValue : (ulong)b.Length);
            if (b == null) return;
            if (b.Length > 0) { w.Write(b.Length); w.Write(b); }
            w.Write(0);
            return;
        }
        if (isNull) { w.Write((byte)0); return; }
        w.Write((byte)t.Len);
        switch (t.Code)
        {
            case IntN:
                long n = Convert.ToInt64(v, Inv);
                if (t.Len == 8) w.Write(n); else if (t.Len == 4) w.Write((int)n); else if (t.Len == 2) w.Write((short)n); else w.Write((byte)n);
                break;
            case BitN: w.Write((byte)(Convert.ToInt64(v, Inv) != 0 ? 1 : 0)); break;
            case FltN: if (t.Len == 4) w.Write(Convert.ToSingle(v, Inv)); else w.Write(Convert.ToDouble(v, Inv)); break;
            case GuidN: w.Write(v is Guid g ? g.ToByteArray() : v is byte[] b ? b : Guid.Parse((string)v).ToByteArray()); break;
            case DateTimeN:
                var d = v is DateTime dt ? dt : DateTime.Parse(Convert.ToString(v, Inv), Inv);
                long ticks = (long)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3);
                int days = (d.Date - Epoch).Days;
                if (ticks >= 300L * 86400) { ticks = 0; days++; }
                w.Write(days); w.Write((uint)ticks);
                break;
        }
    }

    static byte[] BVarChar(string s)
    {
        if (s.Length > 128) s = s.Substring(0, 128); // a column named after a long expression
        return new[] { (byte)s.Length }.Concat(Encoding.Unicode.GetBytes(s)).ToArray();
    }

    static void Token(BinaryWriter w, byte token, Action<BinaryWriter> body)
    {
        var t = new BinaryWriter(new MemoryStream());
        body(t);
        var bytes = ((MemoryStream)t.BaseStream).ToArray();
        w.Write(token); w.Write((ushort)bytes.Length); w.Write(bytes);
    }

    static void EnvChange(BinaryWriter w, byte type, byte[] newValue, byte[] oldValue) =>
        Token(w, 0xE3, t => { t.Write(type); t.Write(newValue); t.Write(oldValue); });

    static void DoneToken(BinaryWriter w, byte token, int status, int command, long count)
    {
        w.Write(token); w.Write((ushort)status); w.Write((ushort)command); w.Write(count);
    }

    static void ErrorToken(BinaryWriter w, Exception e, string proc)
    {
        Console.Error.WriteLine($"error{(proc == "" ? "" : " in " + proc)}: {e.Message}");
        Token(w, 0xAA, t =>
        {
            t.Write(e is SqlError se ? se.Number : 50000); t.Write((byte)1); t.Write((byte)16);
            t.Write((ushort)e.Message.Length); t.Write(Encoding.Unicode.GetBytes(e.Message));
            t.Write(BVarChar("127.0.0.1")); t.Write(BVarChar(proc)); t.Write(1);
        });
    }
}
