// SqlServer stand-in: a small stand-in for Microsoft SQL Server. It listens for TDS
// (the SQL Server wire protocol, as far as Mono's System.Data.SqlClient uses it:
// TDS 7.2+, PRELOGIN without encryption, LOGIN7, SQL batches, RPC requests) and hands
// every statement on to PostgreSQL through Npgsql; PostgreSQL does the real work.
// One PostgreSQL connection per TDS connection, opened with the login's user,
// password and database.
//
// Usage: SqlServer <listen-address> <port>   (PostgreSQL at 127.0.0.1:5432)
//
// PROCEDURE CONVENTION
//   Stored procedures are PL/pgSQL functions in schema dbo (lower-case names).
//   An RPC call of procedure X (arriving as "dbo.X", "X" or "[dbo].[X]") runs
//       select * from dbo.x(p1 => @p1, p2 => @p2, ...)
//   passing by name (without the @, lower-cased) every parameter that is an IN or
//   INOUT argument of the function (output-only parameters are left out). Its rows
//   come back as a result set; each output parameter takes the value of the
//   same-named column (case-insensitive, without @) of the first row (a parameter
//   without such a column keeps the value it was sent with). Reply: result set,
//   RETURNSTATUS 0, a RETURNVALUE per output parameter, DONEPROC.
//   sp_executesql (by name or ProcID 10) runs its statement with the @-named
//   parameters bound as Npgsql parameters.
//
// T-SQL rewriting (only what PostgreSQL lacks): [Name] -> "name" (lower case),
// SET FMTONLY / SET NO_BROWSETABLE are handled here
// (FMTONLY ON: metadata only; NO_BROWSETABLE ON: key information via TABNAME/COLINFO
// for SqlCommandBuilder). Nothing else is translated.
using System.Data;
using System.Globalization;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using Npgsql;
using NpgsqlTypes;
using StatementType = Npgsql.StatementType;

static class Program
{
    public const string PgHost = "127.0.0.1";
    public const int PgPort = 5432;

    static void Main(string[] args)
    {
        if (args.Length < 2)
        {
            Console.Error.WriteLine("usage: SqlServer <listen-address> <port>");
            Environment.Exit(2);
        }
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
        var listener = new TcpListener(IPAddress.Parse(args[0]), int.Parse(args[1]));
        listener.Start();
        Console.WriteLine($"SQL Server stand-in listening on {args[0]}:{args[1]}, PostgreSQL at {PgHost}:{PgPort}");
        while (true)
        {
            var client = listener.AcceptTcpClient();
            new Thread(() => new Session(client).Run()) { IsBackground = true }.Start();
        }
    }

    public static void Log(string s) => Console.WriteLine($"{DateTime.Now:HH:mm:ss.fff} {s}");
}

// TDS data types used here.
static class T
{
    public const byte IntN = 0x26, BitN = 0x68, DateTimeN = 0x6F, BigVarBinary = 0xA5, BigVarChar = 0xA7, NVarChar = 0xE7;

    public static bool IsUShortLen(byte t) => t is BigVarBinary or BigVarChar or NVarChar;
    public static bool IsChar(byte t) => t is BigVarChar or NVarChar;
}

// Type of a column, parameter or return value.
sealed class Col
{
    public string Name = "";
    public byte Type;
    public int Len;               // INTN/BITN/DATETIMN: bytes; (N)VARCHAR/VARBINARY: max bytes, 0xFFFF = (max), PLP
    public ushort Flags = 0x0009; // nullable, updatability unknown
    public int Table;             // browse mode: 1-based index into TABNAME, 0 = expression
    public bool Key;
    public string BaseName;
    public bool Plp => Len == 0xFFFF && T.IsUShortLen(Type);

    public static Col For(byte type, int len) => new() { Type = type, Len = len };

    // Mapping of a .NET value type (as Npgsql returns it) to a TDS type.
    public static Col ForClr(Type t)
    {
        if (t == typeof(short)) return For(T.IntN, 2);
        if (t == typeof(int)) return For(T.IntN, 4);
        if (t == typeof(long)) return For(T.IntN, 8);
        if (t == typeof(byte)) return For(T.IntN, 1);
        if (t == typeof(bool)) return For(T.BitN, 1);
        if (t == typeof(DateTime)) return For(T.DateTimeN, 8);
        if (t == typeof(byte[])) return For(T.BigVarBinary, 0xFFFF);
        // Any type not matched above, such as decimal, double, Guid or TimeSpan, goes out as
        // nvarchar(max) text holding its invariant-culture string. A real SQL Server sends such
        // columns in their own TDS types.
        return For(T.NVarChar, 0xFFFF);
    }
}

// Little-endian token writer.
sealed class Tok : BinaryWriter
{
    public Tok() : base(new MemoryStream(), Encoding.Unicode) { }
    public MemoryStream Mem => (MemoryStream)BaseStream;
    public void U8(int v) => Write((byte)v);
    public void U16(int v) => Write((ushort)v);
    public void I32(int v) => Write(v);
    public void U32(uint v) => Write(v);
    public void U64(ulong v) => Write(v);
    public void Bytes(byte[] b) => Write(b);
    public void BVar(string s) { s ??= ""; if (s.Length > 255) s = s[..255]; U8(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void USVar(string s) { s ??= ""; if (s.Length > 65535) s = s[..65535]; U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

    // Token with a USHORT length after the token byte.
    public void Len16(byte token, Action body)
    {
        U8(token);
        long at = Mem.Position;
        U16(0);
        body();
        long end = Mem.Position;
        Mem.Position = at;
        U16((int)(end - at - 2));
        Mem.Position = end;
    }

    public void Truncate(long len) { Flush(); Mem.SetLength(len); Mem.Position = len; }
}

// Little-endian reader over a received message.
sealed class Rd
{
    readonly byte[] b;
    public int P;
    public Rd(byte[] data, int pos = 0) { b = data; P = pos; }
    public bool More => P < b.Length;
    public byte U8() => b[P++];
    public int U16() { int v = b[P] | b[P + 1] << 8; P += 2; return v; }
    public uint U32() { uint v = BitConverter.ToUInt32(b, P); P += 4; return v; }
    public ulong U64() { ulong v = BitConverter.ToUInt64(b, P); P += 8; return v; }
    public byte[] Bytes(int n) { var r = new byte[n]; Array.Copy(b, P, r, 0, n); P += n; return r; }
    public string Uni(int chars) { var s = Encoding.Unicode.GetString(b, P, chars * 2); P += chars * 2; return s; }
}

sealed class RpcParam
{
    public string Name = "";
    public byte Status;           // 0x01 = by reference (output)
    public Col Type;
    public object Value;          // null = NULL
    public bool Output => (Status & 1) != 0;
}

sealed class Session
{
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS
    static readonly Encoding Ansi = Encoding.GetEncoding(1252);
    static readonly DateTime Epoch1900 = new(1900, 1, 1);
    static readonly Regex SetOptHead = new(@"^[\s;]*SET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)\b\s*;?", RegexOptions.IgnoreCase);
    static readonly Regex SetOptTail = new(@"(?<=^|[\s;])SET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)\s*;?[\s;]*$", RegexOptions.IgnoreCase);

    readonly TcpClient tcp;
    readonly NetworkStream net;
    int packetSize = 4096;
    uint tdsVersion = 0x74000004;
    byte packetId;
    NpgsqlConnection pg;
    string pgConnString;
    bool fmtOnly, browse;
    List<(string Schema, string Table)> browseTables; // TABNAME of the current result set (browse mode)

    public Session(TcpClient c) { tcp = c; net = c.GetStream(); }

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, status, data) = ReadMessage();
                if (data == null) break;
                if ((status & 0x08) != 0) fmtOnly = browse = false; // RESETCONNECTION (pooled connection reused)
                var w = new Tok();
                int newPacketSize = 0;
                switch (type)
                {
                    case 0x12: Prelogin(w); break;
                    case 0x10:
                        if (!Login(data, w, out newPacketSize)) { Send(w); return; }
                        break;
                    case 0x01: Batch(data, w); break;
                    case 0x03: Rpc(data, w); break;
                    case 0x06: Done(w, 0xFD, 0x20, 0, 0); break; // attention: acknowledge
                    default:
                        Error(w, $"TDS packet type {type} is not supported by the SQL Server stand-in");
                        Done(w, 0xFD, 0x02, 0, 0);
                        break;
                }
                Send(w);
                if (newPacketSize > 0) packetSize = newPacketSize;
            }
        }
        catch (Exception ex) when (ex is IOException or SocketException or ObjectDisposedException) { }
        catch (Exception ex) { Program.Log("session failed: " + ex); }
        finally
        {
            pg?.Dispose();
            tcp.Close();
        }
    }

    // ---- packets -------------------------------------------------------------------

    void ReadExact(byte[] buf, int n)
    {
        for (int got = 0; got < n;)
        {
            int r = net.Read(buf, got, n - got);
            if (r <= 0) throw new EndOfStreamException();
            got += r;
        }
    }

    (byte type, byte status, byte[] data) ReadMessage()
    {
        var msg = new MemoryStream();
        var hdr = new byte[8];
        byte type = 0, first = 0;
        bool start = true;
        while (true)
        {
            try { ReadExact(hdr, 8); }
            catch (EndOfStreamException) { return (0, 0, null); }
            int len = hdr[2] << 8 | hdr[3];
            var payload = new byte[Math.Max(0, len - 8)];
            ReadExact(payload, payload.Length);
            if (start) { type = hdr[0]; first = hdr[1]; start = false; }
            msg.Write(payload);
            if ((hdr[1] & 0x01) != 0) return (type, first, msg.ToArray());
        }
    }

    void Send(Tok w, byte type = 0x04)
    {
        w.Flush();
        var data = w.Mem.ToArray();
        int max = packetSize - 8, off = 0;
        do
        {
            int n = Math.Min(max, data.Length - off);
            var pkt = new byte[n + 8];
            pkt[0] = type;
            pkt[1] = (byte)(off + n >= data.Length ? 0x01 : 0x00);
            pkt[2] = (byte)((n + 8) >> 8);
            pkt[3] = (byte)(n + 8);
            // The two SPID bytes (4 and 5) are left at 0 and the window byte is 0. A real SQL
            // Server fills the SPID with the session's server process id.
            pkt[6] = ++packetId;
            Array.Copy(data, off, pkt, 8, n);
            net.Write(pkt, 0, pkt.Length);
            off += n;
        } while (off < data.Length);
    }

    // ---- login ---------------------------------------------------------------------

    static void Prelogin(Tok w)
    {
        // options: VERSION (6 bytes), ENCRYPTION = ENCRYPT_NOT_SUP, INSTOPT = 0, MARS = off
        var opts = new (byte Token, byte[] Data)[]
        {
            (0, new byte[] { 11, 0, 0x08, 0x34, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (4, new byte[] { 0 }),
        };
        // The options above always answer ENCRYPT_NOT_SUP and MARS off. A real SQL Server can
        // offer TLS there. With this answer the LOGIN7 message, including its password bytes,
        // arrives in plain form.
        int off = opts.Length * 5 + 1;
        foreach (var (tok, data) in opts)
        {
            w.U8(tok);
            w.U8(off >> 8); w.U8(off);
            w.U8(data.Length >> 8); w.U8(data.Length);
            off += data.Length;
        }
        w.U8(0xFF);
        foreach (var o in opts) w.Bytes(o.Data);
    }

    bool Login(byte[] d, Tok w, out int newPacketSize)
    {
        var r = new Rd(d);
        r.P = 4;
        tdsVersion = r.U32();
        newPacketSize = (int)Math.Clamp(r.U32(), 512u, 32767u);
        string Str(int at) => Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, at), BitConverter.ToUInt16(d, at + 2) * 2);
        string user = Str(40), database = Str(68);
        var pw = new byte[BitConverter.ToUInt16(d, 46) * 2];
        Array.Copy(d, BitConverter.ToUInt16(d, 44), pw, 0, pw.Length);
        for (int i = 0; i < pw.Length; i++)
        {
            int b = pw[i] ^ 0xA5;
            pw[i] = (byte)((b << 4 | b >> 4) & 0xFF);
        }
        pgConnString = new NpgsqlConnectionStringBuilder
        {
            Host = Program.PgHost, Port = Program.PgPort, Username = user, Password = Encoding.Unicode.GetString(pw),
            Database = database, CommandTimeout = 0, ApplicationName = "SqlServer stand-in",
        }.ConnectionString;
        try
        {
            EnsurePg();
        }
        catch (Exception ex)
        {
            Program.Log($"login of {user} to {database} failed: {ex.Message}");
            Error(w, $"Login failed for user '{user}'. {PgMessage(ex)}", 18456, 14);
            Done(w, 0xFD, 0x02, 0, 0);
            return false;
        }
        Program.Log($"login: {user} to {database}, TDS 0x{tdsVersion:X8}, packet size {newPacketSize}");
        EnvChange(w, 1, database, "master");
        w.Len16(0xE3, () => { w.U8(7); w.U8(5); w.Bytes(Collation); w.U8(0); });
        w.Len16(0xAD, () =>
        {
            w.U8(1); // SQL_TSQL
            w.U8((int)(tdsVersion >> 24)); w.U8((int)(tdsVersion >> 16)); w.U8((int)(tdsVersion >> 8)); w.U8((int)tdsVersion);
            w.BVar("Microsoft SQL Server");
            // The LOGINACK always claims version 11.0.2100. The TDS version is echoed back from
            // the client's LOGIN7 rather than negotiated. A real server reports its own build and
            // the TDS version it actually speaks.
            w.U8(11); w.U8(0); w.U8(0x08); w.U8(0x34); // 11.0.2100
        });
        EnvChange(w, 4, newPacketSize.ToString(CultureInfo.InvariantCulture), "4096");
        Done(w, 0xFD, 0, 0, 0);
        return true;
    }

    static void EnvChange(Tok w, int type, string nv, string ov) =>
        w.Len16(0xE3, () => { w.U8(type); w.BVar(nv); w.BVar(ov); });

    void EnsurePg()
    {
        if (pg?.State == ConnectionState.Open) return;
        pg?.Dispose();
        pg = new NpgsqlConnection(pgConnString);
        pg.Open();
    }

    // ---- requests ------------------------------------------------------------------

    static int SkipAllHeaders(byte[] d)
    {
        if (d.Length < 4) return 0;
        uint total = BitConverter.ToUInt32(d, 0);
        return total >= 4 && total <= d.Length && total < 0x10000 ? (int)total : 0;
    }

    void Batch(byte[] d, Tok w)
    {
        int p = SkipAllHeaders(d);
        string sql = Encoding.Unicode.GetString(d, p, d.Length - p);
        sql = StripOptions(sql, out var after);
        if (sql.Trim().Trim(';').Trim().Length > 0) RunSql(Translate(sql), null, w, false, null);
        foreach (var a in after) SetOption(a);
        Done(w, 0xFD, 0, 0, 0);
    }

    // Applies leading SET FMTONLY/NO_BROWSETABLE statements now and returns trailing ones
    // (to apply after the statement ran); returns the text without them.
    string StripOptions(string sql, out List<Match> after)
    {
        Match m;
        while ((m = SetOptHead.Match(sql)).Success)
        {
            SetOption(m);
            sql = sql[m.Length..];
        }
        after = new List<Match>();
        while (sql.Trim().Length > 0 && (m = SetOptTail.Match(sql)).Success)
        {
            after.Insert(0, m);
            sql = sql[..m.Index];
        }
        return sql;
    }

    void SetOption(Match m)
    {
        bool on = m.Groups[2].Value.Equals("ON", StringComparison.OrdinalIgnoreCase);
        if (m.Groups[1].Value.Equals("FMTONLY", StringComparison.OrdinalIgnoreCase)) fmtOnly = on; else browse = on;
    }

    void Rpc(byte[] d, Tok w)
    {
        var r = new Rd(d, SkipAllHeaders(d));
        int nameLen = r.U16();
        // Among RPCs sent by ProcID, only 10 (sp_executesql) is recognised. Any other ProcID
        // becomes "#unsupported" and is then called as an ordinary dbo function. A real SQL Server
        // also runs the other built-in ids, such as sp_prepare or sp_cursoropen.
        string proc = nameLen == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "#unsupported") : r.Uni(nameLen);
        r.U16(); // option flags
        var ps = new List<RpcParam>();
        try
        {
            while (r.More)
            {
                var p = new RpcParam { Name = r.Uni(r.U8()), Status = r.U8() };
                p.Type = ReadTypeInfo(r);
                p.Value = ReadValue(r, p.Type);
                ps.Add(p);
            }
        }
        catch (NotSupportedException ex)
        {
            Error(w, ex.Message);
            Done(w, 0xFE, 0x02, 0, 0);
            return;
        }
        string bare = Regex.Replace(proc, @"[\[\]""]", "");
        bare = bare[(bare.LastIndexOf('.') + 1)..].ToLowerInvariant();
        bool ok;
        if (bare == "sp_executesql")
        {
            if (ps.Count == 0 || ps[0].Value is not string stmt)
            {
                Error(w, "sp_executesql needs a statement");
                Done(w, 0xFE, 0x02, 0, 0);
                return;
            }
            var np = ps.Skip(2).Select(p => ToNpgsql(p.Name.TrimStart('@'), p)).ToList();
            // SET options inside sp_executesql (SqlCommandBuilder puts them there for a
            // parameterized select) last only for this call, as in SQL Server
            var (savedFmtOnly, savedBrowse) = (fmtOnly, browse);
            ok = RunSql(Translate(StripOptions(stmt, out _)), np, w, true, null);
            (fmtOnly, browse) = (savedFmtOnly, savedBrowse);
            if (ok) { w.U8(0x79); w.I32(0); } // RETURNSTATUS
        }
        else ok = CallProc(bare, ps, w);
        Done(w, 0xFE, ok ? 0 : 0x02, 0, 0);
    }

    bool CallProc(string name, List<RpcParam> ps, Tok w)
    {
        HashSet<string> inArgs = null;
        try
        {
            EnsurePg();
            using var q = new NpgsqlCommand(
                "select p.proargnames, p.proargmodes::text[] from pg_proc p join pg_namespace n on n.oid = p.pronamespace " +
                "where n.nspname = 'dbo' and p.proname = @n limit 1", pg);
            q.Parameters.AddWithValue("n", name);
            using var rd = q.ExecuteReader();
            if (rd.Read())
            {
                var names = rd.IsDBNull(0) ? Array.Empty<string>() : (string[])rd.GetValue(0);
                var modes = rd.IsDBNull(1) ? null : (string[])rd.GetValue(1);
                inArgs = new HashSet<string>();
                for (int i = 0; i < names.Length; i++)
                    if (modes == null || modes[i] is "i" or "b" or "v") inArgs.Add(names[i]);
            }
        }
        catch (Exception ex)
        {
            Error(w, PgMessage(ex));
            Done(w, 0xFF, 0x03, 0, 0);
            return false;
        }
        var args = new List<string>();
        var np = new List<NpgsqlParameter>();
        foreach (var p in ps)
        {
            string n = p.Name.TrimStart('@').ToLowerInvariant();
            if (inArgs != null ? !inArgs.Contains(n) : p.Output && p.Value == null) continue;
            args.Add($"\"{n}\" => @{n}");
            np.Add(ToNpgsql(n, p));
        }
        var first = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        if (!RunSql($"select * from dbo.\"{name}\"({string.Join(", ", args)})", np, w, true, first)) return false;
        // The return status is always 0, whatever the function did. In SQL Server a procedure's
        // RETURN value arrives here, and a client reading the return value parameter gets that
        // value.
        w.U8(0x79); w.I32(0); // RETURNSTATUS (before the return values, as SQL Server does)
        for (int i = 0; i < ps.Count; i++)
        {
            var p = ps[i];
            if (!p.Output) continue;
            // no such column: the parameter keeps the value it came with (NULL for pure output)
            if (!first.TryGetValue(p.Name.TrimStart('@'), out var v)) v = p.Value;
            var t = p.Type;
            var col = t.Type switch
            {
                T.DateTimeN => Col.For(T.DateTimeN, 8),
                _ => Col.For(t.Type, t.Len),
            };
            w.U8(0xAC);
            w.U16(i);
            w.BVar(p.Name);
            w.U8(0x01);
            w.U32(0);
            w.U16(0x0001);
            WriteTypeInfo(w, col);
            WriteValue(w, col, v);
        }
        return true;
    }

    // Runs SQL on PostgreSQL and writes its result sets and counts. DONE tokens carry
    // DONE_MORE; the caller writes the closing DONE/DONEPROC. firstRow (if given)
    // receives the first row of the first result set.
    bool RunSql(string sql, List<NpgsqlParameter> ps, Tok w, bool inProc, Dictionary<string, object> firstRow)
    {
        byte doneTok = inProc ? (byte)0xFF : (byte)0xFD;
        long rowStart = -1;
        try
        {
            EnsurePg();
            using var cmd = new NpgsqlCommand(sql, pg);
            if (ps != null) foreach (var p in ps) cmd.Parameters.Add(p);
            var behavior = CommandBehavior.Default;
            if (fmtOnly) behavior |= CommandBehavior.SchemaOnly;
            if (browse) behavior |= CommandBehavior.KeyInfo;
            using var rd = cmd.ExecuteReader(behavior);
            bool firstSet = true;
            do
            {
                if (rd.FieldCount == 0) continue;
                var cols = Describe(rd);
                WriteColMetadata(w, cols);
                long n = 0;
                if (!fmtOnly)
                    while (rd.Read())
                    {
                        w.Flush();
                        rowStart = w.Mem.Length;
                        w.U8(0xD1);
                        for (int i = 0; i < cols.Count; i++)
                        {
                            object v = rd.IsDBNull(i) ? null : rd.GetValue(i);
                            if (firstSet && n == 0) firstRow?.TryAdd(cols[i].Name, v);
                            WriteValue(w, cols[i], v);
                        }
                        rowStart = -1;
                        n++;
                    }
                Done(w, doneTok, 0x11, 0xC1, n); // MORE | COUNT, SELECT
                firstSet = false;
            } while (rd.NextResult());
#pragma warning disable CS0618 // NpgsqlDataReader.Statements: per-statement counts of a multi-statement command
            foreach (var st in rd.Statements)
            {
                int curCmd = st.StatementType switch
                {
                    StatementType.Insert => 0xC3, StatementType.Delete => 0xC4,
                    StatementType.Update or StatementType.Merge => 0xC5, _ => 0,
                };
                if (curCmd != 0) Done(w, doneTok, 0x11, curCmd, (long)st.Rows);
            }
#pragma warning restore CS0618
            return true;
        }
        catch (Exception ex)
        {
            if (rowStart >= 0) w.Truncate(rowStart);
            if (ex is not PostgresException) Program.Log("error: " + ex.Message);
            Error(w, PgMessage(ex));
            Done(w, doneTok, 0x03, 0, 0); // MORE | ERROR
            return false;
        }
    }

    static string PgMessage(Exception ex) => ex is PostgresException pe ? pe.MessageText : ex.Message;

    // ---- result sets ---------------------------------------------------------------

    List<Col> Describe(NpgsqlDataReader rd)
    {
        var cols = new List<Col>();
        for (int i = 0; i < rd.FieldCount; i++)
        {
            var type = rd.GetFieldType(i);
            string dn = rd.GetDataTypeName(i);
            Col c;
            Match m;
            if (type == typeof(string))
            {
                m = Regex.Match(dn, @"^(character varying|character)\((\d+)\)$");
                c = m.Success && int.Parse(m.Groups[2].Value) <= 4000
                    ? Col.For(T.NVarChar, int.Parse(m.Groups[2].Value) * 2) : Col.For(T.NVarChar, 0xFFFF);
            }
            else c = Col.ForClr(type);
            c.Name = rd.GetName(i);
            if (c.Name == "?column?") c.Name = "";
            cols.Add(c);
        }
        if (browse)
        {
            var schema = rd.GetColumnSchema();
            var tables = new List<(string Schema, string Table)>();
            for (int i = 0; i < cols.Count; i++)
            {
                var s = schema[i];
                var c = cols[i];
                if (string.IsNullOrEmpty(s.BaseTableName))
                {
                    c.Flags = 0x0001; // nullable, read-only expression
                    continue;
                }
                var tn = (s.BaseSchemaName ?? "", s.BaseTableName);
                if (!tables.Contains(tn)) tables.Add(tn);
                c.Table = tables.IndexOf(tn) + 1;
                c.Key = s.IsKey == true;
                c.BaseName = s.BaseColumnName ?? c.Name;
                bool identity = s.IsAutoIncrement == true || s.IsIdentity == true;
                // updatability 2 (0x08) rather than 1: SqlClient reads the field with mask 0x0B,
                // so only bit 0x08 makes a column "not read-only" in GetSchemaTable
                c.Flags = (ushort)((s.AllowDBNull == false ? 0 : 0x0001) | (identity ? 0x0010 : 0x0008) | (c.Key ? 0x4000 : 0));
            }
            cols.ForEach(c => c.BaseName ??= c.Name);
            browseTables = tables;
        }
        return cols;
    }

    void WriteColMetadata(Tok w, List<Col> cols)
    {
        w.U8(0x81);
        w.U16(cols.Count);
        foreach (var c in cols)
        {
            w.U32(0); // user type
            w.U16(c.Flags);
            WriteTypeInfo(w, c);
            w.BVar(c.Name);
        }
        if (!browse) return;
        w.Len16(0xA4, () => // TABNAME
        {
            foreach (var (schema, table) in browseTables)
            {
                if (schema == "") { w.U8(1); w.USVar(table); }
                else { w.U8(2); w.USVar(schema); w.USVar(table); }
            }
        });
        w.Len16(0xA5, () => // COLINFO
        {
            for (int i = 0; i < cols.Count; i++)
            {
                var c = cols[i];
                bool differentName = c.Table != 0 && c.BaseName != c.Name;
                w.U8(i + 1);
                w.U8(c.Table);
                w.U8((c.Table == 0 ? 0x04 : 0) | (c.Key ? 0x08 : 0) | (differentName ? 0x20 : 0));
                if (differentName) w.BVar(c.BaseName);
            }
        });
    }

    static void WriteTypeInfo(Tok w, Col c)
    {
        w.U8(c.Type);
        switch (c.Type)
        {
            case T.NVarChar or T.BigVarChar: w.U16(c.Len); w.Bytes(Collation); break;
            case T.BigVarBinary: w.U16(c.Len); break;
            default: w.U8(c.Len); break; // INTN, BITN, DATETIMN
        }
    }

    static void WriteValue(Tok w, Col c, object v)
    {
        if (v == null || v is DBNull)
        {
            if (c.Plp) w.U64(ulong.MaxValue);
            else if (T.IsUShortLen(c.Type)) w.U16(0xFFFF);
            else w.U8(0);
            return;
        }
        switch (c.Type)
        {
            case T.IntN:
                long x = Convert.ToInt64(v, CultureInfo.InvariantCulture);
                w.U8(c.Len);
                for (int k = 0; k < c.Len; k++) w.U8((int)(x >> (8 * k)));
                break;
            case T.BitN:
                w.U8(1);
                w.U8(Convert.ToBoolean(v, CultureInfo.InvariantCulture) ? 1 : 0);
                break;
            case T.DateTimeN:
                var dt = v switch
                {
                    DateTime d when d.Kind == DateTimeKind.Utc => d.ToLocalTime(),
                    _ => Convert.ToDateTime(v, CultureInfo.InvariantCulture),
                };
                int days = (dt.Date - Epoch1900).Days;
                long t300 = (long)Math.Round((dt - dt.Date).Ticks * 300.0 / TimeSpan.TicksPerSecond);
                if (t300 >= 300L * 86400) { days++; t300 = 0; }
                w.U8(8); w.I32(days); w.U32((uint)t300);
                break;
            default:
                byte[] b = c.Type switch
                {
                    T.NVarChar => Encoding.Unicode.GetBytes(Str(v)),
                    T.BigVarChar => Ansi.GetBytes(Str(v)),
                    _ => v as byte[] ?? Encoding.UTF8.GetBytes(Str(v)),
                };
                if (c.Plp)
                {
                    w.U64((ulong)b.Length);
                    if (b.Length > 0) { w.U32((uint)b.Length); w.Bytes(b); }
                    w.U32(0);
                }
                else
                {
                    int n = Math.Min(b.Length, c.Len);
                    w.U16(n); w.Write(b, 0, n);
                }
                break;
        }
    }

    static string Str(object v) => v switch
    {
        string s => s,
        DateTime d => d.ToString("yyyy-MM-dd HH:mm:ss.FFFFFFF", CultureInfo.InvariantCulture),
        bool b => b ? "1" : "0",
        _ => Convert.ToString(v, CultureInfo.InvariantCulture) ?? "",
    };

    static void Done(Tok w, byte token, int status, int curCmd, long count)
    {
        w.U8(token); w.U16(status); w.U16(curCmd); w.U64((ulong)count);
    }

    static void Error(Tok w, string msg, int number = 50000, int cls = 16) =>
        w.Len16(0xAA, () =>
        {
            // Every error carries state 1 and line number 1, and its number is 50000 unless the
            // caller passes one; the login failure passes 18456. The server name written is fixed
            // and the procedure name is empty. A real SQL Server reports the error's own number,
            // state, procedure and line.
            w.I32(number); w.U8(1); w.U8(cls);
            w.USVar(msg);
            w.BVar("SqlServerStandIn"); w.BVar("");
            w.I32(1);
        });

    // ---- RPC parameters ------------------------------------------------------------

    static Col ReadTypeInfo(Rd r)
    {
        byte t = r.U8();
        switch (t)
        {
            case T.IntN or T.BitN or T.DateTimeN: return Col.For(t, r.U8());
            case T.BigVarBinary: return Col.For(t, r.U16());
            case T.BigVarChar or T.NVarChar:
                var c = Col.For(t, r.U16());
                r.Bytes(5);
                return c;
            // Only intn, bitn, datetimn, varbinary, varchar and nvarchar parameters are read. Any
            // other type, such as decimal, float, uniqueidentifier or the date/time types of TDS
            // 7.3, aborts the whole RPC with an error. A real SQL Server accepts all of them.
            default: throw new NotSupportedException($"parameter data type 0x{t:X2} is not supported by the SQL Server stand-in");
        }
    }

    static object ReadValue(Rd r, Col c)
    {
        byte[] raw;
        if (T.IsUShortLen(c.Type) && c.Len == 0xFFFF)
        {
            ulong total = r.U64();
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            for (uint n; (n = r.U32()) != 0;) ms.Write(r.Bytes((int)n));
            raw = ms.ToArray();
        }
        else if (T.IsUShortLen(c.Type))
        {
            int n = r.U16();
            if (n == 0xFFFF) return null;
            raw = r.Bytes(n);
        }
        else
        {
            int n = r.U8();
            if (n == 0) return null;
            var v = new Rd(r.Bytes(n));
            switch (c.Type)
            {
                case T.IntN: return n switch { 1 => (short)v.U8(), 2 => (short)v.U16(), 4 => (int)v.U32(), _ => (long)v.U64() };
                case T.BitN: return v.U8() != 0;
                case T.DateTimeN:
                    if (n == 4) return Epoch1900.AddDays(v.U16()).AddMinutes(v.U16());
                    int days = (int)v.U32();
                    return Epoch1900.AddDays(days).AddTicks((long)Math.Round(v.U32() * (TimeSpan.TicksPerSecond / 300.0)));
            }
            throw new NotSupportedException($"parameter data type 0x{c.Type:X2} is not supported by the SQL Server stand-in");
        }
        if (!T.IsChar(c.Type)) return raw;
        return c.Type == T.NVarChar ? Encoding.Unicode.GetString(raw) : Ansi.GetString(raw);
    }

    static NpgsqlParameter ToNpgsql(string name, RpcParam p)
    {
        var t = p.Type;
        var np = new NpgsqlParameter { ParameterName = name, Value = p.Value ?? DBNull.Value };
        np.NpgsqlDbType = t.Type switch
        {
            _ when T.IsChar(t.Type) => NpgsqlDbType.Unknown, // let PostgreSQL infer, as SQL Server converts implicitly
            T.IntN => t.Len is 8 ? NpgsqlDbType.Bigint : t.Len is 4 ? NpgsqlDbType.Integer : NpgsqlDbType.Smallint,
            T.BitN => NpgsqlDbType.Boolean,
            T.DateTimeN => NpgsqlDbType.Timestamp,
            _ => NpgsqlDbType.Bytea,
        };
        return np;
    }

    // ---- T-SQL rewriting -----------------------------------------------------------

    // [Name] -> "name"; string literals, quoted identifiers and comments are left alone.
    static string Translate(string s)
    {
        var sb = new StringBuilder(s.Length);
        int i = 0;
        while (i < s.Length)
        {
            char c = s[i];
            int j;
            if (c is '\'' or '"')
            {
                j = i + 1;
                while (j < s.Length && !(s[j] == c && (j + 1 >= s.Length || s[j + 1] != c))) j += s[j] == c ? 2 : 1;
                j = Math.Min(j + 1, s.Length);
            }
            else if (c == '-' && i + 1 < s.Length && s[i + 1] == '-')
            {
                j = s.IndexOf('\n', i);
                if (j < 0) j = s.Length;
            }
            else if (c == '/' && i + 1 < s.Length && s[i + 1] == '*')
            {
                j = s.IndexOf("*/", i + 2, StringComparison.Ordinal);
                j = j < 0 ? s.Length : j + 2;
            }
            else if (c == '[' && (j = s.IndexOf(']', i)) > i + 1)
            {
                sb.Append('"').Append(s[(i + 1)..j].ToLowerInvariant().Replace("\"", "\"\"")).Append('"');
                i = j + 1;
                continue;
            }
            else j = i + 1;
            sb.Append(s, i, j - i);
            i = j;
        }
        return sb.ToString();
    }
}
