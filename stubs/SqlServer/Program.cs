// Stand-in for SQL Server, used because none runs here: listens for TDS on 127.0.0.1, accepts any
// SQL login and hands each statement on to SQLite, one database file per catalog (<data>/<name>.db).
// Usage: SqlServer [--port 1433] [--data ./data]
using System.Globalization;
using System.Net;
using System.Net.Sockets;
using System.Text;
using Microsoft.Data.Sqlite;
using SQLitePCL;

static class Program
{
    public static string Data = Path.GetFullPath("data");
    public static readonly object Gate = new();

    static void Main(string[] a)
    {
        int port = 1433;
        for (int i = 0; i + 1 < a.Length; i++)
            if (a[i] == "--port") port = int.Parse(a[++i]);
            else if (a[i] == "--data") Data = Path.GetFullPath(a[++i]);
        Directory.CreateDirectory(Data);
        var l = new TcpListener(IPAddress.Loopback, port);
        l.Start();
        Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{port}, data in {Data}");
        while (true)
        {
            var c = l.AcceptTcpClient();
            new Thread(() => new Session(c).Run()) { IsBackground = true }.Start();
        }
    }

    public static string DbPath(string name)
    {
        if (string.IsNullOrEmpty(name)) name = "master";
        if (name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0) throw new SqlErr(911, $"Database '{name}' does not exist.");
        var f = Directory.GetFiles(Data, "*.db").FirstOrDefault(p => Path.GetFileNameWithoutExtension(p).Equals(name, StringComparison.OrdinalIgnoreCase));
        return f ?? Path.Combine(Data, name + ".db");
    }

    public static bool IsMaster(string name) => string.IsNullOrEmpty(name) || name.Equals("master", StringComparison.OrdinalIgnoreCase);
}

sealed class SqlErr : Exception
{
    public int Number;
    public SqlErr(int n, string m) : base(m) { Number = n; }
}

// Writes TDS tokens (little-endian) into a buffer.
sealed class W
{
    public readonly MemoryStream M = new();
    readonly BinaryWriter b;
    public W() { b = new BinaryWriter(M); }
    public void U8(int v) => b.Write((byte)v);
    public void U16(int v) => b.Write((ushort)v);
    public void I32(int v) => b.Write(v);
    public void I64(long v) => b.Write(v);
    public void Bytes(byte[] x) => b.Write(x);
    public void BVar(string s) { U8(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void UsVar(string s) { U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void Done(int token, int status, int cmd, long count) { U8(token); U16(status); U16(cmd); I64(count); }
    public void Env(int type, string nv, string ov)
    {
        U8(0xE3); U16(3 + 2 * (nv.Length + ov.Length)); U8(type); BVar(nv); BVar(ov);
    }
    public void Error(int num, string msg)
    {
        const string srv = "localhost";
        U8(0xAA); U16(4 + 1 + 1 + 2 + 2 * msg.Length + 1 + 2 * srv.Length + 1 + 4);
        I32(num); U8(1); U8(16); UsVar(msg); BVar(srv); BVar(""); I32(1);
    }
    public void Plp(byte[] x)
    {
        I64(x.Length);
        if (x.Length > 0) { I32(x.Length); Bytes(x); }
        I32(0);
    }
}

// Reads the values of an RPC request.
sealed class Rd
{
    readonly byte[] d; public int P;
    public Rd(byte[] data, int pos) { d = data; P = pos; }
    public bool More => P < d.Length;
    public int U8() => d[P++];
    public int U16() { P += 2; return BitConverter.ToUInt16(d, P - 2); }
    public int I32() { P += 4; return BitConverter.ToInt32(d, P - 4); }
    public long I64() { P += 8; return BitConverter.ToInt64(d, P - 8); }
    public byte[] Bytes(int n) { P += n; return d[(P - n)..P]; }
    public string BVar() => Encoding.Unicode.GetString(Bytes(2 * U8()));
    static readonly DateTime Base = new(1900, 1, 1), Zero = new(1, 1, 1);

    static long Le(byte[] b) { long v = 0; for (int i = b.Length - 1; i >= 0; i--) v = (v << 8) | b[i]; return v; }

    public object Value()
    {
        int t = U8();
        switch (t)
        {
            case 0x1F: return null;
            case 0x30: return (long)U8();
            case 0x34: return (long)(short)U16();
            case 0x38: return (long)I32();
            case 0x7F: return I64();
            case 0x32: return U8() != 0;
            case 0x3E: return BitConverter.ToDouble(Bytes(8));
            case 0x3B: return (double)BitConverter.ToSingle(Bytes(4));
            case 0x3D: return Base.AddDays(I32()).AddMilliseconds((uint)I32() * 10.0 / 3);
        }
        if (t is 0x26 or 0x68 or 0x6D or 0x6E or 0x6F or 0x24)
        {
            U8();
            int n = U8();
            if (n == 0) return null;
            var x = Bytes(n);
            return t switch
            {
                0x26 => n == 1 ? x[0] : n == 2 ? BitConverter.ToInt16(x) : n == 4 ? BitConverter.ToInt32(x) : BitConverter.ToInt64(x),
                0x68 => x[0] != 0,
                0x6D => n == 4 ? BitConverter.ToSingle(x) : BitConverter.ToDouble(x),
                0x6E => (n == 4 ? BitConverter.ToInt32(x) : ((long)BitConverter.ToInt32(x) << 32) | BitConverter.ToUInt32(x, 4)) / 10000m,
                0x6F => n == 4 ? Base.AddDays(BitConverter.ToUInt16(x)).AddMinutes(BitConverter.ToUInt16(x, 2))
                              : Base.AddDays(BitConverter.ToInt32(x)).AddMilliseconds(BitConverter.ToUInt32(x, 4) * 10.0 / 3),
                _ => new Guid(x).ToString()
            };
        }
        if (t is 0x6A or 0x6C)
        {
            U8(); U8(); int scale = U8();
            int n = U8();
            if (n == 0) return null;
            int sign = U8();
            var x = Bytes(n - 1);
            var m = new decimal(BitConverter.ToInt32(x, 0), n > 5 ? BitConverter.ToInt32(x, 4) : 0, n > 9 ? BitConverter.ToInt32(x, 8) : 0, sign == 0, (byte)scale);
            return m;
        }
        if (t is 0x28 or 0x2A)
        {
            int scale = t == 0x2A ? U8() : 0;
            int n = U8();
            if (n == 0) return null;
            var x = Bytes(n);
            long time = t == 0x2A ? Le(x[..(n - 3)]) : 0;
            return Zero.AddDays(Le(x[(n - 3)..])).AddTicks(time * (long)Math.Pow(10, 7 - scale));
        }
        if (t is 0xE7 or 0xEF or 0xA7 or 0xAF or 0xA5 or 0xAD)
        {
            int max = U16();
            if (t is 0xE7 or 0xEF or 0xA7 or 0xAF) P += 5;
            byte[] x;
            if (max == 0xFFFF)
            {
                if (I64() == -1) return null;
                var ms = new MemoryStream();
                for (int n; (n = I32()) != 0;) ms.Write(Bytes(n));
                x = ms.ToArray();
            }
            else { int n = U16(); if (n == 0xFFFF) return null; x = Bytes(n); }
            return t is 0xE7 or 0xEF ? Encoding.Unicode.GetString(x) : t is 0xA7 or 0xAF ? Encoding.Latin1.GetString(x) : x;
        }
        throw new SqlErr(8016, $"The parameter type 0x{t:X2} is not supported by the SQL Server stand-in.");
    }
}

sealed class Session
{
    readonly TcpClient client;
    readonly NetworkStream ns;
    string loginDb = "master", db = "master";
    bool fmtOnly, browse, noCount;
    SqliteConnection sq;
    int packetId;
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

    public Session(TcpClient c) { client = c; ns = c.GetStream(); }

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, status, data) = Read();
                if (data == null) break;
                if ((status & 0x18) != 0) { db = loginDb; fmtOnly = browse = noCount = false; }
                var w = new W();
                switch (type)
                {
                    case 0x12: Prelogin(w); break;
                    case 0x10: Login(data, w); break;
                    case 0x01:
                        if ((status & 0x18) != 0) w.Env(18, "", "");
                        int h = BitConverter.ToInt32(data, 0);
                        Execute(Encoding.Unicode.GetString(data, h, data.Length - h), null, false, w);
                        break;
                    case 0x03:
                        if ((status & 0x18) != 0) w.Env(18, "", "");
                        Rpc(data, w);
                        break;
                    case 0x06: w.Done(0xFD, 0x20, 0, 0); break;
                    default: w.Done(0xFD, 0, 0, 0); break;
                }
                Send(w);
            }
        }
        catch (IOException) { }
        catch (Exception e) { Console.Error.WriteLine(e); }
        finally { Release(); client.Close(); }
    }

    (int, int, byte[]) Read()
    {
        var ms = new MemoryStream();
        var h = new byte[8];
        int type = 0, status = -1;
        while (true)
        {
            if (!Fill(h)) return (0, 0, null);
            var body = new byte[((h[2] << 8) | h[3]) - 8];
            if (!Fill(body)) return (0, 0, null);
            ms.Write(body);
            if (status < 0) { type = h[0]; status = h[1]; }
            if ((h[1] & 1) != 0) return (type, status, ms.ToArray());
        }
    }

    bool Fill(byte[] b)
    {
        for (int n = 0, r; n < b.Length; n += r) if ((r = ns.Read(b, n, b.Length - n)) <= 0) return false;
        return true;
    }

    void Send(W w)
    {
        var d = w.M.ToArray();
        int off = 0;
        do
        {
            int n = Math.Min(4088, d.Length - off);
            bool last = off + n >= d.Length;
            var p = new byte[n + 8];
            p[0] = 4; p[1] = (byte)(last ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8); p[6] = (byte)++packetId;
            Array.Copy(d, off, p, 8, n);
            ns.Write(p);
            off += n;
        } while (off < d.Length);
    }

    static void Prelogin(W w)
    {
        // VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, terminator.
        var opts = new (int, byte[])[] { (0, new byte[] { 15, 0, 7, 0xD0, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (3, Array.Empty<byte>()), (4, new byte[] { 0 }) };
        int off = opts.Length * 5 + 1;
        foreach (var (k, v) in opts) { w.U8(k); w.U8(off >> 8); w.U8(off); w.U8(v.Length >> 8); w.U8(v.Length); off += v.Length; }
        w.U8(0xFF);
        foreach (var (_, v) in opts) w.Bytes(v);
    }

    void Login(byte[] d, W w)
    {
        string Field(int at) => Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, at), 2 * BitConverter.ToUInt16(d, at + 2));
        int packetSize = BitConverter.ToInt32(d, 8);
        string name = Field(68);
        if (string.IsNullOrEmpty(name)) name = "master";
        if (!Program.IsMaster(name) && !File.Exists(Program.DbPath(name)))
        {
            w.Error(4060, $"Cannot open database \"{name}\" requested by the login. The login failed.");
            w.Done(0xFD, 2, 0, 0);
            return;
        }
        loginDb = db = name;
        w.Env(1, name, "master");
        w.U8(0xE3); w.U16(1 + 1 + 5 + 1); w.U8(7); w.U8(5); w.Bytes(Collation); w.U8(0);
        w.Env(2, "us_english", "");
        w.Env(4, packetSize.ToString(), packetSize.ToString());
        const string prog = "Microsoft SQL Server";
        w.U8(0xAD); w.U16(1 + 4 + 1 + 2 * prog.Length + 4);
        w.U8(1); w.Bytes(new byte[] { 0x74, 0, 0, 4 }); w.BVar(prog); w.Bytes(new byte[] { 15, 0, 7, 0xD0 });
        w.Done(0xFD, 0, 0, 0);
    }

    void Rpc(byte[] d, W w)
    {
        var r = new Rd(d, BitConverter.ToInt32(d, 0));
        int nl = r.U16();
        string proc = nl == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "?") : Encoding.Unicode.GetString(r.Bytes(2 * nl));
        r.U16();
        var vals = new List<object>();
        var pars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        try
        {
            while (r.More)
            {
                string name = r.BVar();
                r.U8();
                var v = r.Value();
                if (name.Length > 0) pars[name] = v; else vals.Add(v);
            }
            if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) || vals.Count == 0 || vals[0] is not string)
                throw new SqlErr(2812, $"Could not find stored procedure '{proc}'.");
        }
        catch (SqlErr e)
        {
            w.Error(e.Number, e.Message);
            w.Done(0xFE, 2, 0, 0);
            return;
        }
        Execute((string)vals[0], pars, true, w);
    }

    // Runs a batch (or the statement of sp_executesql) one statement at a time.
    void Execute(string text, Dictionary<string, object> pars, bool rpc, W w)
    {
        pars ??= new(StringComparer.OrdinalIgnoreCase);
        bool failed = false;
        lock (Program.Gate)
        {
            try
            {
                var stmts = Tsql.Split(text);
                for (int i = 0; i < stmts.Count; i++)
                {
                    var (cmd, count) = Run(stmts[i], pars, w);
                    int status = (i < stmts.Count - 1 || rpc ? 1 : 0) | (count >= 0 && !noCount ? 0x10 : 0);
                    w.Done(rpc ? 0xFF : 0xFD, status, cmd, Math.Max(count, 0));
                }
                if (stmts.Count == 0 && !rpc) w.Done(0xFD, 0, 0, 0);
            }
            catch (Exception e)
            {
                failed = true;
                var (n, m) = e is SqlErr s ? (s.Number, s.Message) : (50000, e.Message);
                w.Error(n, m);
                if (!rpc) w.Done(0xFD, 2, 0, 0);
            }
            finally { Release(); }
        }
        if (rpc) { w.U8(0x79); w.I32(failed ? 1 : 0); w.Done(0xFE, failed ? 2 : 0, 0, 0); }
    }

    SqliteConnection Sql()
    {
        if (sq != null) return sq;
        var path = Program.DbPath(db);
        if (!Program.IsMaster(db) && !File.Exists(path)) throw new SqlErr(911, $"Database '{db}' does not exist. Make sure that the name is entered correctly.");
        sq = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, ForeignKeys = true }.ToString());
        sq.Open();
        sq.CreateFunction<object, object>("tsql_date", Tsql.ToIso, true);
        sq.CreateFunction<object, object>("tsql_bit", Tsql.ToBit, true);
        sq.CreateFunction<object, object>("tsql_int", Tsql.ToInt, true);
        raw.sqlite3_exec(sq.Handle, "BEGIN");
        return sq;
    }

    void Release()
    {
        if (sq == null) return;
        raw.sqlite3_exec(sq.Handle, "COMMIT");
        sq.Dispose();
        sq = null;
    }

    // Runs one statement; returns the DONE token's command and row count (-1: no count).
    (int, long) Run(List<Tok> l, Dictionary<string, object> pars, W w)
    {
        string first = l[0].Text.ToUpperInvariant(), second = l.Count > 1 ? l[1].Text.ToUpperInvariant() : "";
        switch (first)
        {
            case "USE":
                {
                    var name = l[1].Text;
                    if (!Program.IsMaster(name) && !File.Exists(Program.DbPath(name))) throw new SqlErr(911, $"Database '{name}' does not exist. Make sure that the name is entered correctly.");
                    Release();
                    w.Env(1, name, db);
                    db = name;
                    return (0, -1);
                }
            case "SET":
                {
                    bool on = l[^1].Is("ON");
                    if (second == "FMTONLY") fmtOnly = on;
                    else if (second == "NO_BROWSETABLE") browse = on;
                    else if (second == "NOCOUNT") noCount = on;
                    return (0, -1);
                }
            case "CREATE" when second == "DATABASE":
                {
                    var path = Program.DbPath(l[2].Text);
                    if (File.Exists(path)) throw new SqlErr(1801, $"Database '{l[2].Text}' already exists. Choose a different database name.");
                    File.WriteAllBytes(path, Array.Empty<byte>());
                    return (0, -1);
                }
            case "DROP" when second == "DATABASE":
                {
                    bool ifExists = l.Count > 3 && l[2].Is("IF");
                    foreach (var t in l.Skip(ifExists ? 4 : 2).Where(t => !t.Is(","))) Drop(t.Text, ifExists);
                    return (0, -1);
                }
            case "IF":
                {
                    int b = 1;
                    for (int d = 0; b < l.Count && !(d == 0 && Tsql.IsStart(l[b])); b++) d += l[b].Is("(") ? 1 : l[b].Is(")") ? -1 : 0;
                    if (b >= l.Count) throw new SqlErr(156, "Incorrect syntax near the keyword 'IF'.");
                    var body = l.GetRange(b, l.Count - b);
                    if (body[0].Is("DROP") && body.Count > 2 && body[1].Is("DATABASE"))
                    {
                        foreach (var t in body.Skip(2).Where(t => !t.Is(","))) Drop(t.Text, true);
                        return (0, -1);
                    }
                    var cond = Tsql.Tokenize("SELECT CASE WHEN");
                    cond.AddRange(l.GetRange(1, b - 1));
                    cond.AddRange(Tsql.Tokenize("THEN 1 ELSE 0 END"));
                    using var c = new SqliteCommand(Tsql.Translate(cond, Schema.Load(Sql()), pars), Sql());
                    return Convert.ToInt64(c.ExecuteScalar()) == 1 ? Run(body, pars, w) : (0, -1);
                }
            case "DBCC" when second == "CHECKIDENT":
                {
                    var args = l.Skip(3).Where(t => !t.Is(",") && !t.Is(")")).ToList();
                    var c = Sql();
                    var table = Schema.Load(c).Tables.Keys.FirstOrDefault(k => k.Equals(args[0].Text, StringComparison.OrdinalIgnoreCase))
                        ?? throw new SqlErr(2501, $"Cannot find a table or object with the name \"{args[0].Text}\".");
                    long seed = args.Count > 2 ? long.Parse(args[2].Text) : Schema.Scalar(c, $"SELECT IFNULL(MAX(rowid), 0) FROM \"{table}\"");
                    using var cmd = new SqliteCommand("DELETE FROM sqlite_sequence WHERE name = @t; INSERT INTO sqlite_sequence (name, seq) VALUES (@t, @s)", c);
                    cmd.Parameters.AddWithValue("@t", table);
                    cmd.Parameters.AddWithValue("@s", seed);
                    cmd.ExecuteNonQuery();
                    return (0, -1);
                }
            case "BEGIN": case "COMMIT": case "ROLLBACK": case "GO": case "PRINT":
                return (0, -1);
        }
        if (fmtOnly && first != "SELECT") return (0, -1);
        var conn = Sql();
        var schema = Schema.Load(conn);
        return Query(conn, schema, Tsql.Translate(l, schema, pars), first, pars, w);
    }

    void Drop(string name, bool ifExists)
    {
        var path = Program.DbPath(name);
        if (!File.Exists(path))
        {
            if (ifExists) return;
            throw new SqlErr(3701, $"Cannot drop the database '{name}', because it does not exist or you do not have permission.");
        }
        if (name.Equals(db, StringComparison.OrdinalIgnoreCase)) throw new SqlErr(3702, $"Cannot drop database \"{name}\" because it is currently in use.");
        Release();
        SqliteConnection.ClearAllPools();
        foreach (var f in new[] { path, path + "-journal", path + "-wal", path + "-shm" }) File.Delete(f);
    }

    SqlErr Fail(sqlite3 h, string verb)
    {
        string m = raw.sqlite3_errmsg(h).utf8_to_string();
        int code = raw.sqlite3_extended_errcode(h);
        var hit = System.Text.RegularExpressions.Regex.Match(m, @"^UNIQUE constraint failed: (\w+)\.(\w+)");
        if (hit.Success)
        {
            string t = hit.Groups[1].Value, c = hit.Groups[2].Value, ix = "PRIMARY KEY";
            using (var cmd = new SqliteCommand("SELECT il.name FROM pragma_index_list(@t) il WHERE il.[unique] = 1 AND (SELECT group_concat(name) FROM pragma_index_info(il.name)) = @c COLLATE NOCASE", sq))
            {
                cmd.Parameters.AddWithValue("@t", t);
                cmd.Parameters.AddWithValue("@c", c);
                ix = cmd.ExecuteScalar() as string ?? ix;
            }
            return new SqlErr(2601, $"Cannot insert duplicate key row in object 'dbo.{t}' with unique index '{ix}'. ({m})");
        }
        if (code == 787) return new SqlErr(547, $"The {verb} statement conflicted with the REFERENCE constraint. ({m})");
        return new SqlErr(code == 1 ? 102 : 50000, m);
    }

    (int, long) Query(SqliteConnection conn, Schema schema, string sql, string verb, Dictionary<string, object> pars, W w)
    {
        var h = conn.Handle;
        if (raw.sqlite3_prepare_v2(h, sql, out sqlite3_stmt st) != 0) throw Fail(h, verb);
        try
        {
            for (int k = 1; k <= raw.sqlite3_bind_parameter_count(st); k++)
            {
                string n = raw.sqlite3_bind_parameter_name(st, k).utf8_to_string();
                if (n == null || !pars.TryGetValue(n, out var v)) throw new SqlErr(137, $"Must declare the scalar variable \"{n}\".");
                _ = v switch
                {
                    null => raw.sqlite3_bind_null(st, k),
                    bool b => raw.sqlite3_bind_int64(st, k, b ? 1 : 0),
                    byte or short or int or long => raw.sqlite3_bind_int64(st, k, Convert.ToInt64(v)),
                    float or double or decimal => raw.sqlite3_bind_double(st, k, Convert.ToDouble(v)),
                    DateTime d => raw.sqlite3_bind_text(st, k, Tsql.Iso(d)),
                    byte[] x => raw.sqlite3_bind_blob(st, k, x),
                    _ => raw.sqlite3_bind_text(st, k, Convert.ToString(v, CultureInfo.InvariantCulture))
                };
            }
            int nc = raw.sqlite3_column_count(st);
            if (nc == 0)
            {
                if (raw.sqlite3_step(st) != raw.SQLITE_DONE) throw Fail(h, verb);
                int cmd = verb switch { "INSERT" => 0xC3, "DELETE" => 0xC4, "UPDATE" => 0xC5, _ => 0 };
                return (cmd, cmd == 0 ? -1 : raw.sqlite3_changes(h));
            }
            var names = new string[nc]; var kinds = new string[nc]; var tabs = new string[nc]; var origins = new string[nc];
            for (int c = 0; c < nc; c++)
            {
                names[c] = raw.sqlite3_column_name(st, c).utf8_to_string() ?? "";
                kinds[c] = Schema.DeclKind(raw.sqlite3_column_decltype(st, c).utf8_to_string());
                tabs[c] = raw.sqlite3_column_table_name(st, c).utf8_to_string();
                origins[c] = raw.sqlite3_column_origin_name(st, c).utf8_to_string();
                if (tabs[c] == null && !names[c].All(ch => char.IsLetterOrDigit(ch) || ch == '_')) names[c] = "";
            }
            var rows = new List<object[]>();
            if (!fmtOnly)
            {
                int rc;
                while ((rc = raw.sqlite3_step(st)) == raw.SQLITE_ROW)
                {
                    var row = new object[nc];
                    for (int c = 0; c < nc; c++)
                        row[c] = raw.sqlite3_column_type(st, c) switch
                        {
                            raw.SQLITE_INTEGER => raw.sqlite3_column_int64(st, c),
                            raw.SQLITE_FLOAT => raw.sqlite3_column_double(st, c),
                            raw.SQLITE_TEXT => raw.sqlite3_column_text(st, c).utf8_to_string(),
                            raw.SQLITE_BLOB => raw.sqlite3_column_blob(st, c).ToArray(),
                            _ => null
                        };
                    rows.Add(row);
                }
                if (rc != raw.SQLITE_DONE) throw Fail(h, verb);
            }
            WriteResult(w, schema, names, kinds, tabs, origins, rows);
            return (0xC1, rows.Count);
        }
        finally { raw.sqlite3_finalize(st); }
    }

    static string TypeOf(string kind, List<object[]> rows, int c)
    {
        if (kind is "bit" or "datetime") return kind;
        if (kind == "text") return "nvarchar";
        var vals = rows.Select(r => r[c]).Where(v => v != null).ToList();
        if (vals.Count == 0) return kind == "int" || kind == "bigint" || kind == "float" ? kind : "nvarchar";
        if (vals.All(v => v is long))
            return kind == "bigint" || vals.Any(v => (long)v is > int.MaxValue or < int.MinValue) ? "bigint" : kind == "float" ? "float" : "int";
        if (vals.All(v => v is long or double)) return "float";
        if (vals.All(v => v is byte[])) return "varbinary";
        return "nvarchar";
    }

    void WriteResult(W w, Schema schema, string[] names, string[] kinds, string[] tabs, string[] origins, List<object[]> rows)
    {
        int nc = names.Length;
        var types = Enumerable.Range(0, nc).Select(c => TypeOf(kinds[c], rows, c)).ToArray();
        var cols = Enumerable.Range(0, nc).Select(c => origins[c] == null ? null : schema.Find(tabs[c], origins[c])).ToArray();
        w.U8(0x81); w.U16(nc);
        for (int c = 0; c < nc; c++)
        {
            w.I32(0);
            w.U16(0x01 | 0x08 | (cols[c]?.Ident == true ? 0x10 : 0));
            switch (types[c])
            {
                case "int": w.U8(0x26); w.U8(4); break;
                case "bigint": w.U8(0x26); w.U8(8); break;
                case "bit": w.U8(0x68); w.U8(1); break;
                case "float": w.U8(0x6D); w.U8(8); break;
                case "datetime": w.U8(0x6F); w.U8(8); break;
                case "varbinary": w.U8(0xA5); w.U16(0xFFFF); break;
                default: w.U8(0xE7); w.U16(0xFFFF); w.Bytes(Collation); break;
            }
            w.BVar(names[c]);
        }
        if (browse)
        {
            var tl = tabs.Where(t => t != null).Distinct().ToList();
            var tw = new W();
            foreach (var t in tl) { tw.U8(1); tw.UsVar(t); }
            w.U8(0xA4); w.U16((int)tw.M.Length); w.Bytes(tw.M.ToArray());
            var cw = new W();
            for (int c = 0; c < nc; c++)
            {
                bool diff = origins[c] != null && origins[c] != names[c];
                cw.U8(c + 1); cw.U8(tabs[c] == null ? 0 : tl.IndexOf(tabs[c]) + 1);
                cw.U8((tabs[c] == null ? 0x04 : 0) | (cols[c]?.Pk == true ? 0x08 : 0) | (diff ? 0x20 : 0));
                if (diff) cw.BVar(origins[c]);
            }
            w.U8(0xA5); w.U16((int)cw.M.Length); w.Bytes(cw.M.ToArray());
        }
        foreach (var row in rows)
        {
            w.U8(0xD1);
            for (int c = 0; c < nc; c++) WriteValue(w, types[c], row[c]);
        }
    }

    static readonly DateTime Base = new(1900, 1, 1);

    static void WriteValue(W w, string type, object v)
    {
        switch (type)
        {
            case "int":
            case "bigint":
                {
                    long? n = v switch { long x => x, double d => (long)d, string s when long.TryParse(s, out var p) => p, _ => null };
                    if (n == null) w.U8(0);
                    else if (type == "int") { w.U8(4); w.I32((int)n); }
                    else { w.U8(8); w.I64(n.Value); }
                    break;
                }
            case "float":
                {
                    double? d = v switch { long x => x, double x => x, string s when double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out var p) => p, _ => null };
                    if (d == null) w.U8(0); else { w.U8(8); w.Bytes(BitConverter.GetBytes(d.Value)); }
                    break;
                }
            case "bit":
                {
                    bool? b = v switch { long x => x != 0, double x => x != 0, string s => (Tsql.ToBit(s) as long?) is long n ? n != 0 : null, _ => null };
                    if (b == null) w.U8(0); else { w.U8(1); w.U8(b.Value ? 1 : 0); }
                    break;
                }
            case "datetime":
                {
                    if (v is string s && (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out var d)
                        || DateTime.TryParse(s, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.None, out d)) && d >= Base)
                    {
                        uint ticks = (uint)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3);
                        w.U8(8); w.I32((d.Date - Base).Days); w.I32((int)Math.Min(ticks, 25919999));
                    }
                    else w.U8(0);
                    break;
                }
            case "varbinary":
                if (v is byte[] bin) w.Plp(bin); else w.I64(-1);
                break;
            default:
                if (v == null) w.I64(-1);
                else w.Plp(Encoding.Unicode.GetBytes(v switch
                {
                    double d => d.ToString("R", CultureInfo.InvariantCulture),
                    byte[] b => Convert.ToBase64String(b),
                    _ => Convert.ToString(v, CultureInfo.InvariantCulture)
                }));
                break;
        }
    }
}
