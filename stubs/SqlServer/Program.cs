// Stands in for Microsoft SQL Server for BrateRo's tests and local runs: a TDS 7.4 server on
// 127.0.0.1 that keeps its data in a SQLite file and answers what System.Data.SqlClient sends
// (prelogin, login, SQL batches, sp_executesql, transactions).
// Usage: SqlServer --port 14333 --schema BrateRo/src/Schema.sql --data /tmp/brateRo.sqlite
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

static class Program
{
    public static string DataSource;

    static void Main(string[] args)
    {
        var a = new Dictionary<string, string>();
        for (int i = 0; i + 1 < args.Length; i += 2) a[args[i].TrimStart('-')] = args[i + 1];
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
        DataSource = new SqliteConnectionStringBuilder { DataSource = a["data"] }.ToString();
        // The schema is T-SQL; SQLite keeps the declared type names, which give the result
        // column types. Text columns compare ignoring case like the collation announced at login.
        string sql = File.ReadAllText(a["schema"]);
        sql = Regex.Replace(sql, @"CREATE\s+TABLE\s+", "CREATE TABLE IF NOT EXISTS ", RegexOptions.IgnoreCase);
        sql = Regex.Replace(sql, @"\b(n?(?:var)?char\s*(\(\s*\d+\s*\))?)(\s*\(\s*max\s*\))?", "$1 COLLATE NOCASE", RegexOptions.IgnoreCase);
        sql = Regex.Replace(sql, @"\(\s*max\s*\)", "", RegexOptions.IgnoreCase); // varbinary(max) is varbinary
        using (var c = new SqliteConnection(DataSource))
        {
            c.Open();
            using var cmd = c.CreateCommand();
            cmd.CommandText = "PRAGMA journal_mode=WAL;" + sql;
            cmd.ExecuteNonQuery();
        }
        var l = new TcpListener(IPAddress.Loopback, int.Parse(a["port"]));
        l.Start();
        Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{a["port"]}, data in {a["data"]}");
        while (true)
        {
            var client = l.AcceptTcpClient();
            new Thread(() => new Session(client).Run()) { IsBackground = true }.Start();
        }
    }
}

class Session(TcpClient client)
{
    const byte GUID = 0x24, INTN = 0x26, BITN = 0x68, FLTN = 0x6D, DT2 = 0x2A, VARCHAR = 0xA7, NVARCHAR = 0xE7, VARBIN = 0xA5;
    // SQL_Latin1_General_CP1_CI_AS
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
    static Encoding Ansi => Encoding.GetEncoding(1252);
    readonly NetworkStream ns = client.GetStream();
    readonly SqliteConnection db = new(Program.DataSource);
    readonly MemoryStream o = new();
    SqliteTransaction tx;
    long txId;
    int packetSize = 4096;

    public void Run()
    {
        try
        {
            using (client) using (db)
            {
                db.Open();
                while (true)
                {
                    var (type, status, m) = ReadMessage();
                    if (m == null) return;
                    if ((status & 0x08) != 0) // reset connection: a pooled connection is reused
                    {
                        tx?.Dispose(); tx = null;
                        Env(18, Array.Empty<byte>(), Array.Empty<byte>());
                    }
                    var r = new Reader(m);
                    try
                    {
                        switch (type)
                        {
                            case 0x12: PreLogin(); break;
                            case 0x10: Login(r); break;
                            case 0x01: r.SkipHeaders(); Execute(Encoding.Unicode.GetString(m, r.P, m.Length - r.P), new()); break;
                            case 0x03: Rpc(r); break;
                            case 0x0E: Transaction(r); break;
                            case 0x06: Done(0x20, 0, 0); break; // attention: acknowledge
                            default: Error(4002, $"Unsupported TDS packet type {type}."); Done(2, 0, 0); break;
                        }
                    }
                    catch (Exception e) when (e is not IOException and not SocketException)
                    {
                        o.SetLength(0); Error(50000, e.Message); Done(2, 0, 0);
                    }
                    Flush();
                }
            }
        }
        catch (Exception e) when (e is IOException or SocketException or ObjectDisposedException) { }
        finally { tx?.Dispose(); }
    }

    (byte, byte, byte[]) ReadMessage()
    {
        var body = new MemoryStream();
        byte type = 0, status = 0;
        var h = new byte[8];
        while (true)
        {
            if (!Fill(h)) return (0, 0, null);
            var d = new byte[(h[2] << 8 | h[3]) - 8];
            if (!Fill(d)) return (0, 0, null);
            if (body.Length == 0) { type = h[0]; status = h[1]; }
            body.Write(d);
            if ((h[1] & 1) != 0) return (type, status, body.ToArray());
        }
    }

    bool Fill(byte[] b)
    {
        for (int n = 0, k; n < b.Length; n += k)
            if ((k = ns.Read(b, n, b.Length - n)) == 0) return false;
        return true;
    }

    void Flush()
    {
        var d = o.ToArray();
        o.SetLength(0);
        byte id = 1;
        for (int p = 0; p < d.Length; id++)
        {
            int n = Math.Min(packetSize - 8, d.Length - p);
            bool last = p + n >= d.Length;
            ns.Write(new byte[] { 4, (byte)(last ? 1 : 0), (byte)((n + 8) >> 8), (byte)(n + 8), 0, 51, id, 0 });
            ns.Write(d, p, n);
            p += n;
            if (last) break;
        }
    }

    // ---- writing tokens ----
    void B(int v) => o.WriteByte((byte)v);
    void U16(int v) { B(v); B(v >> 8); }
    void U32(long v) { U16((int)v); U16((int)(v >> 16)); }
    void U64(long v) { U32(v); U32(v >> 32); }
    void W(byte[] b) => o.Write(b);
    void BVarchar(string s) { B(s.Length); W(Encoding.Unicode.GetBytes(s)); }

    void Env(int type, byte[] nv, byte[] ov, int div = 1)
    {
        B(0xE3); U16(3 + nv.Length + ov.Length); B(type);
        B(nv.Length / div); W(nv); B(ov.Length / div); W(ov);
    }

    void Env(int type, string nv, string ov) => Env(type, Encoding.Unicode.GetBytes(nv), Encoding.Unicode.GetBytes(ov), 2);

    void Done(int status, int cmd, long count) { B(0xFD); U16(status); U16(cmd); U64(count); }

    void Error(int number, string msg)
    {
        var t = Encoding.Unicode.GetBytes(msg);
        B(0xAA); U16(4 + 1 + 1 + 2 + t.Length + 1 + 2 * "BRATERO".Length + 1 + 4);
        U32(number); B(1); B(16); U16(msg.Length); W(t); BVarchar("BRATERO"); B(0); U32(1);
    }

    // ---- requests ----
    void PreLogin()
    {
        // VERSION, ENCRYPTION (not supported), INSTOPT, MARS, then the terminator and the data.
        int[][] opts = { new[] { 0, 6 }, new[] { 1, 1 }, new[] { 2, 1 }, new[] { 4, 1 } };
        int off = opts.Length * 5 + 1;
        foreach (var op in opts) { B(op[0]); B(off >> 8); B(off); B(0); B(op[1]); off += op[1]; }
        B(0xFF);
        W(new byte[] { 16, 0, 0x0F, 0xA0, 0, 0, 2, 0, 0 });
    }

    void Login(Reader r)
    {
        int requested = BitConverter.ToInt32(r.D, 8);
        requested = requested == 0 ? 4096 : Math.Clamp(requested, 512, 32767);
        int dbOff = BitConverter.ToUInt16(r.D, 68), dbLen = BitConverter.ToUInt16(r.D, 70);
        string dbName = dbLen > 0 ? Encoding.Unicode.GetString(r.D, dbOff, dbLen * 2) : "master";
        Env(1, dbName, "master");
        Env(7, Collation, Array.Empty<byte>());
        Env(2, "us_english", "");
        const string prog = "Microsoft SQL Server";
        B(0xAD); U16(1 + 4 + 1 + prog.Length * 2 + 4); B(1);
        W(new byte[] { 0x74, 0, 0, 4 }); BVarchar(prog); W(new byte[] { 16, 0, 0x0F, 0xA0 });
        Env(4, requested.ToString(), packetSize.ToString());
        Done(0, 0, 0);
        Flush();
        packetSize = requested;
    }

    void Transaction(Reader r)
    {
        r.SkipHeaders();
        int req = r.U16();
        var desc = BitConverter.GetBytes(txId);
        if (req == 5) // begin
        {
            tx?.Dispose();
            tx = db.BeginTransaction();
            Env(8, BitConverter.GetBytes(++txId), Array.Empty<byte>());
        }
        else if ((req == 7 || req == 8) && tx != null) // commit, rollback
        {
            if (req == 7) tx.Commit(); else tx.Rollback();
            tx.Dispose(); tx = null;
            Env(req == 7 ? 9 : 10, Array.Empty<byte>(), desc);
        }
        else { Error(3902, "The transaction request has no corresponding BEGIN TRANSACTION."); Done(2, 0, 0); return; }
        Done(0, 0, 0);
    }

    void Rpc(Reader r)
    {
        r.SkipHeaders();
        int nameLen = r.U16();
        string proc = nameLen == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "?") : r.Str(nameLen * 2, Encoding.Unicode);
        r.U16(); // option flags
        var ps = new List<(string Name, object Value, bool Default)>();
        while (r.P < r.D.Length && r.D[r.P] != 0x80 && r.D[r.P] != 0xFF)
        {
            string name = r.Str(r.B() * 2, Encoding.Unicode);
            bool dflt = (r.B() & 2) != 0;
            ps.Add((name, r.Value(), dflt));
        }
        if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) || ps.Count < 1)
        {
            Error(2812, $"Could not find stored procedure '{proc}'."); Done(2, 0, 0); return;
        }
        var missing = ps.Skip(2).FirstOrDefault(p => p.Default);
        if (missing.Name != null)
        {
            Error(8178, $"The parameterized query '({ps[1].Value}' expects the parameter '{missing.Name}', which was not supplied.");
            Done(2, 0, 0); return;
        }
        Execute((string)ps[0].Value, ps.Skip(2).Select(p => (p.Name, p.Value)).ToList());
    }

    void Execute(string sql, List<(string Name, object Value)> ps)
    {
        try
        {
            using var cmd = db.CreateCommand();
            cmd.CommandText = sql;
            cmd.Transaction = tx;
            foreach (var (n, v) in ps) cmd.Parameters.AddWithValue(n, v);
            using var rd = cmd.ExecuteReader();
            do
            {
                if (rd.FieldCount == 0) continue;
                var rows = new List<object[]>();
                var cols = new (byte T, int Len)[rd.FieldCount];
                var decl = new string[cols.Length];
                for (bool first = true; rd.Read(); first = false)
                {
                    var v = new object[cols.Length]; rd.GetValues(v); rows.Add(v);
                    // Expression columns (SELECT 1, COUNT(*)) take their type from the first row.
                    for (int i = 0; first && i < cols.Length; i++) decl[i] = rd.GetDataTypeName(i);
                }
                for (int i = 0; rows.Count == 0 && i < cols.Length; i++)
                    try { decl[i] = rd.GetDataTypeName(i); } catch (InvalidOperationException) { }
                B(0x81); U16(cols.Length);
                for (int i = 0; i < cols.Length; i++)
                {
                    var c = cols[i] = Map(decl[i]);
                    U32(0); U16(9); B(c.T);
                    if (c.T is VARCHAR or NVARCHAR or VARBIN) U16(c.Len); else B(c.Len);
                    if (c.T is VARCHAR or NVARCHAR) W(Collation);
                    BVarchar(rd.GetName(i));
                }
                foreach (var row in rows)
                {
                    B(0xD1);
                    for (int i = 0; i < cols.Length; i++) WriteValue(cols[i], row[i]);
                }
                Done(0x11, 0xC1, rows.Count);
            } while (rd.NextResult());
            if (rd.RecordsAffected >= 0) Done(0x10, 0xC5, rd.RecordsAffected); else Done(0, 0, 0);
        }
        catch (SqliteException e)
        {
            int code = e.SqliteExtendedErrorCode;
            Error(code is 1555 or 2067 ? 2627 : code == 1299 ? 515 : 102,
                (code is 1555 or 2067 ? "Violation of PRIMARY KEY constraint. Cannot insert duplicate key. " : "") + e.Message);
            Done(2, 0, 0);
        }
    }

    static (byte T, int Len) Map(string decl)
    {
        var d = (decl ?? "").ToLowerInvariant();
        var m = Regex.Match(d, @"\((\d+)\)");
        int n = m.Success ? int.Parse(m.Groups[1].Value) : -1;
        if (d.StartsWith("uniqueidentifier")) return (GUID, 16);
        if (d.StartsWith("datetime2")) return (DT2, 7);
        if (d == "bit") return (BITN, 1);
        if (d == "bigint") return (INTN, 8);
        if (d.Contains("int")) return (INTN, 4);
        if (d is "real" or "float") return (FLTN, 8);
        if (d.StartsWith("varchar") || d.StartsWith("char")) return (VARCHAR, n > 0 && n <= 8000 ? n : 0xFFFF);
        if (d.Contains("binary") || d == "blob") return (VARBIN, n > 0 && n <= 8000 ? n : 0xFFFF);
        return (NVARCHAR, n > 0 && n <= 4000 ? n * 2 : 0xFFFF);
    }

    void WriteValue((byte T, int Len) c, object v)
    {
        bool nul = v is DBNull;
        switch (c.T)
        {
            case GUID:
                if (nul) B(0);
                else { B(16); W(v is byte[] g ? g : Guid.Parse(v.ToString()).ToByteArray()); }
                return;
            case INTN: case BITN:
                if (nul) { B(0); return; }
                long l = Convert.ToInt64(v);
                B(c.Len);
                if (c.Len == 1) B(l != 0 ? 1 : 0); else if (c.Len == 4) U32(l); else U64(l);
                return;
            case FLTN:
                if (nul) B(0); else { B(8); W(BitConverter.GetBytes(Convert.ToDouble(v))); }
                return;
            case DT2:
                if (nul) { B(0); return; }
                long ticks = v is long t ? t : DateTime.Parse(v.ToString()).Ticks;
                long time = ticks % TimeSpan.TicksPerDay, days = ticks / TimeSpan.TicksPerDay;
                B(8); U32(time); B((int)(time >> 32)); B((int)days); U16((int)(days >> 8));
                return;
        }
        byte[] b = nul ? null : v as byte[] ?? (c.T == VARCHAR ? Ansi : Encoding.Unicode).GetBytes(Convert.ToString(v));
        if (c.Len != 0xFFFF) { if (b == null) U16(0xFFFF); else { U16(b.Length); W(b); } }
        else if (b == null) U64(-1);
        else { U64(b.Length); if (b.Length > 0) { U32(b.Length); W(b); } U32(0); }
    }

    class Reader(byte[] d)
    {
        public readonly byte[] D = d;
        public int P;
        public int B() => D[P++];
        public int U16() { P += 2; return BitConverter.ToUInt16(D, P - 2); }
        public byte[] Bytes(int n) { var b = D.AsSpan(P, n).ToArray(); P += n; return b; }
        public string Str(int n, Encoding e) { var s = e.GetString(D, P, n); P += n; return s; }
        public void SkipHeaders() => P += BitConverter.ToInt32(D, P);

        byte[] Plp()
        {
            long total = BitConverter.ToInt64(D, P); P += 8;
            if (total == -1) return null;
            var ms = new MemoryStream();
            for (int n; (n = BitConverter.ToInt32(D, P)) != 0; P += n) { P += 4; ms.Write(D, P, n); }
            P += 4;
            return ms.ToArray();
        }

        // One parameter's TYPE_INFO and value, as the SQLite value it is stored as.
        public object Value()
        {
            int t = B();
            switch (t)
            {
                case GUID: case INTN: case BITN: case FLTN:
                    {
                        B(); int l = B();
                        if (l == 0) return DBNull.Value;
                        var b = Bytes(l);
                        if (t == GUID) return b;
                        if (t == FLTN) return l == 8 ? BitConverter.ToDouble(b) : BitConverter.ToSingle(b);
                        return l switch { 1 => b[0], 2 => BitConverter.ToInt16(b), 4 => BitConverter.ToInt32(b), _ => BitConverter.ToInt64(b) };
                    }
                case DT2:
                    {
                        int scale = B(), l = B();
                        if (l == 0) return DBNull.Value;
                        var b = Bytes(l);
                        long time = 0;
                        for (int i = 0; i < l - 3; i++) time |= (long)b[i] << (8 * i);
                        for (int s = scale; s < 7; s++) time *= 10;
                        long days = b[l - 3] | b[l - 2] << 8 | b[l - 1] << 16;
                        return days * TimeSpan.TicksPerDay + time;
                    }
                case VARCHAR: case NVARCHAR: case VARBIN: case 0xAF: case 0xEF: case 0xAD:
                    {
                        int max = U16();
                        bool text = t != VARBIN && t != 0xAD;
                        if (text) P += 5;
                        byte[] b;
                        if (max == 0xFFFF) b = Plp();
                        else { int l = U16(); b = l == 0xFFFF ? null : Bytes(l); }
                        if (b == null) return DBNull.Value;
                        return !text ? b : (t is NVARCHAR or 0xEF ? Encoding.Unicode : Ansi).GetString(b);
                    }
                default: throw new NotSupportedException($"Parameter type 0x{t:X2} is not supported.");
            }
        }
    }
}
