// Stand-in for Microsoft SQL Server: one client connection speaking TDS 7.4
// (PRELOGIN → 暗号化なし、LOGIN7、SQL バッチ、sp_executesql の RPC、結果の COLMETADATA/ROW/DONE、エラー)。
using System.Buffers.Binary;
using System.Globalization;
using System.Numerics;
using System.Net.Sockets;
using System.Text;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn;

/// <summary>TDS のトークンを書きためるバッファ (リトルエンディアン)</summary>
sealed class TdsBuffer
{
    public readonly MemoryStream Ms = new();
    public void U8(int v) => Ms.WriteByte((byte)v);
    public void U16(int v) { Span<byte> b = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(b, (ushort)v); Ms.Write(b); }
    public void I32(int v) { Span<byte> b = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(b, v); Ms.Write(b); }
    public void U32(uint v) { Span<byte> b = stackalloc byte[4]; BinaryPrimitives.WriteUInt32LittleEndian(b, v); Ms.Write(b); }
    public void I64(long v) { Span<byte> b = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(b, v); Ms.Write(b); }
    public void Bytes(byte[] b) => Ms.Write(b);
    public void BVarChar(string s) { U8(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void USVarChar(string s) { U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public byte[] ToArray() => Ms.ToArray();
}

/// <summary>結果の 1 列: TDS の型と値</summary>
sealed class OutColumn
{
    public string Name;
    public string Kind;   // INT BIGINT BIT FLOAT DATETIME NVARCHAR
    public bool Max;      // NVARCHAR(MAX)
    public int MaxChars = 1;
}

sealed class Session
{
    // Japanese_CI_AS (LCID 0x0411, IgnoreCase|IgnoreWidth|IgnoreKana, sort id 0)
    static readonly byte[] Collation = { 0x11, 0x04, 0xD0, 0x00, 0x00 };
    const int DONE_MORE = 0x01, DONE_ERROR = 0x02, DONE_COUNT = 0x10, DONE_ATTN = 0x20;
    const byte TOK_DONE = 0xFD, TOK_DONEPROC = 0xFE, TOK_DONEINPROC = 0xFF;

    readonly TcpClient _client;
    readonly NetworkStream _s;
    readonly int _spid;
    int _packetSize = 4096;
    byte _packetId;
    Catalog _cat;

    public Session(TcpClient client, int spid)
    {
        _client = client;
        _s = client.GetStream();
        _spid = spid;
    }

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, payload) = ReadMessage();
                if (payload == null) break;
                switch (type)
                {
                    case 0x12: Prelogin(); break;
                    case 0x10: Login(payload); break;
                    case 0x01: Batch(payload); break;
                    case 0x03: Rpc(payload); break;
                    case 0x06: { var b = new TdsBuffer(); Done(b, TOK_DONE, DONE_ATTN, 0, 0); Send(b); break; }
                    default:
                        {
                            var b = new TdsBuffer();
                            Error(b, 40000, "Unsupported TDS request type 0x" + type.ToString("X2") + ".");
                            Done(b, TOK_DONE, DONE_ERROR, 0, 0);
                            Send(b);
                            break;
                        }
                }
            }
        }
        catch (IOException) { }
        catch (ObjectDisposedException) { }
        catch (Exception ex) { Console.Error.WriteLine("session " + _spid + ": " + ex); }
        finally { _client.Close(); }
    }

    (int, byte[]) ReadMessage()
    {
        var msg = new MemoryStream();
        var head = new byte[8];
        int type = -1;
        while (true)
        {
            if (!ReadFull(head, 8)) return (0, null);
            if (type < 0) type = head[0];
            int len = BinaryPrimitives.ReadUInt16BigEndian(head.AsSpan(2));
            var body = new byte[len - 8];
            if (!ReadFull(body, body.Length)) return (0, null);
            msg.Write(body);
            if ((head[1] & 0x01) != 0) return (type, msg.ToArray());
        }
    }

    bool ReadFull(byte[] buf, int n)
    {
        int got = 0;
        while (got < n)
        {
            int r = _s.Read(buf, got, n - got);
            if (r <= 0) return false;
            got += r;
        }
        return true;
    }

    void Send(TdsBuffer b)
    {
        var data = b.ToArray();
        int max = _packetSize - 8, off = 0;
        do
        {
            int chunk = Math.Min(max, data.Length - off);
            bool last = off + chunk >= data.Length;
            var pkt = new byte[chunk + 8];
            pkt[0] = 0x04;
            pkt[1] = (byte)(last ? 0x01 : 0x00);
            BinaryPrimitives.WriteUInt16BigEndian(pkt.AsSpan(2), (ushort)(chunk + 8));
            BinaryPrimitives.WriteUInt16BigEndian(pkt.AsSpan(4), (ushort)_spid);
            pkt[6] = ++_packetId;
            Array.Copy(data, off, pkt, 8, chunk);
            _s.Write(pkt);
            off += chunk;
        } while (off < data.Length);
        _s.Flush();
    }

    // ---- login ----

    void Prelogin()
    {
        // VERSION 11.0.3100, ENCRYPTION = 02 (使わない), INSTOPT 00, THREADID 空, MARS 00
        var opts = new (int token, byte[] data)[]
        {
            (0, new byte[] { 0x0B, 0x00, 0x0C, 0x1C, 0x00, 0x00 }),
            (1, new byte[] { 0x02 }),
            (2, new byte[] { 0x00 }),
            (3, Array.Empty<byte>()),
            (4, new byte[] { 0x00 }),
        };
        // The client's PRELOGIN options are never read, and the reply always offers no encryption
        // and a fixed version. A real server answers from what the client asks and its own
        // settings, and can require encryption.
        var b = new TdsBuffer();
        int off = opts.Length * 5 + 1;
        foreach (var o in opts)
        {
            b.U8(o.token);
            b.U8(off >> 8); b.U8(off & 0xFF);
            b.U8(o.data.Length >> 8); b.U8(o.data.Length & 0xFF);
            off += o.data.Length;
        }
        b.U8(0xFF);
        foreach (var o in opts) b.Bytes(o.data);
        Send(b);
    }

    static string LoginString(byte[] p, int at)
    {
        int off = BinaryPrimitives.ReadUInt16LittleEndian(p.AsSpan(at));
        int len = BinaryPrimitives.ReadUInt16LittleEndian(p.AsSpan(at + 2));
        return len == 0 ? "" : Encoding.Unicode.GetString(p, off, len * 2);
    }

    void Login(byte[] p)
    {
        // Only the packet size and the database name are taken from LOGIN7. The user name and
        // password are not checked at all, unlike SQL Server, which rejects bad credentials with
        // error 18456.
        int size = BinaryPrimitives.ReadInt32LittleEndian(p.AsSpan(8));
        string database = LoginString(p, 68);
        var b = new TdsBuffer();
        string why = "";
        try { _cat = Catalog.Open(database); }
        catch (Exception e) { _cat = null; why = " " + e.Message; }
        if (_cat == null)
        {
            Error(b, 4060, "Cannot open database \"" + database + "\" requested by the login. The login failed." + why);
            Done(b, TOK_DONE, DONE_ERROR, 0, 0);
            Send(b);
            return;
        }
        EnvString(b, 1, _cat.Name, "master");
        // 照合順序 (これが無いとクライアントは引数付きコマンドを送れない)
        b.U8(0xE3); b.U16(1 + 1 + Collation.Length + 1); b.U8(7); b.U8(Collation.Length); b.Bytes(Collation); b.U8(0);
        if (size >= 512 && size <= 32767)
        {
            EnvString(b, 4, size.ToString(CultureInfo.InvariantCulture), "4096");
        }
        string prog = "Microsoft SQL Server";
        b.U8(0xAD);
        b.U16(1 + 4 + 1 + prog.Length * 2 + 4);
        b.U8(1);
        // The LOGINACK always names TDS 7.4, whatever version the client requested. A real server
        // acknowledges the version it settles on with the client.
        b.U8(0x74); b.U8(0x00); b.U8(0x00); b.U8(0x04);
        b.BVarChar(prog);
        b.U8(11); b.U8(0); b.U8(0x0C); b.U8(0x1C);
        Done(b, TOK_DONE, 0, 0, 0);
        Send(b);
        if (size >= 512 && size <= 32767) _packetSize = size;
    }

    static void EnvString(TdsBuffer b, int type, string now, string old)
    {
        b.U8(0xE3);
        b.U16(1 + 1 + now.Length * 2 + 1 + old.Length * 2);
        b.U8(type);
        b.BVarChar(now);
        b.BVarChar(old);
    }

    // ---- requests ----

    static int SkipHeaders(byte[] p) => p.Length >= 4 ? BinaryPrimitives.ReadInt32LittleEndian(p) : 0;

    void Batch(byte[] p)
    {
        int h = SkipHeaders(p);
        string sql = Encoding.Unicode.GetString(p, h, p.Length - h);
        var b = new TdsBuffer();
        Execute(b, sql, null, false);
        Send(b);
    }

    void Rpc(byte[] p)
    {
        var b = new TdsBuffer();
        int pos = SkipHeaders(p);
        int nameLen = BinaryPrimitives.ReadUInt16LittleEndian(p.AsSpan(pos)); pos += 2;
        string proc;
        if (nameLen == 0xFFFF)
        {
            int id = BinaryPrimitives.ReadUInt16LittleEndian(p.AsSpan(pos)); pos += 2;
            proc = id == 10 ? "sp_executesql" : "#" + id;
        }
        else { proc = Encoding.Unicode.GetString(p, pos, nameLen * 2); pos += nameLen * 2; }
        pos += 2; // option flags
        // Only sp_executesql can be called here; any other procedure name or id gets error 2812,
        // whereas SQL Server runs any stored procedure that exists.
        if (!string.Equals(proc, "sp_executesql", StringComparison.OrdinalIgnoreCase))
        {
            Error(b, 2812, "Could not find stored procedure '" + proc + "'.");
            Done(b, TOK_DONEPROC, DONE_ERROR, 0, 0);
            Send(b);
            return;
        }
        var values = new List<(string name, object value)>();
        try
        {
            while (pos < p.Length)
            {
                int nl = p[pos++];
                string name = Encoding.Unicode.GetString(p, pos, nl * 2); pos += nl * 2;
                pos++; // status
                values.Add((name, ReadValue(p, ref pos)));
            }
        }
        catch (SqlError e)
        {
            Error(b, e.Number, e.Message);
            Done(b, TOK_DONEPROC, DONE_ERROR, 0, 0);
            Send(b);
            return;
        }
        string stmt = values.Count > 0 ? values[0].value as string : null;
        var args = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        // The parameter declaration string, the second argument, is skipped. Values reach SQLite
        // with the types the client sent, while SQL Server converts each value to its declared
        // type.
        foreach (var v in values.Skip(2)) if (v.name != "") args[v.name] = v.value;
        Execute(b, stmt ?? "", args, true);
        Send(b);
    }

    /// <summary>RPC の引数 1 つ (TYPE_INFO と値) を読む</summary>
    static object ReadValue(byte[] p, ref int pos)
    {
        int type = p[pos++];
        switch (type)
        {
            case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x6E:
                {
                    pos++; // max length
                    int len = p[pos++];
                    var v = len == 0 ? null : Fixed(type, p, pos, len);
                    pos += len;
                    return v;
                }
            case 0x30: return Fixed(0x26, p, (pos += 1) - 1, 1);
            case 0x34: return Fixed(0x26, p, (pos += 2) - 2, 2);
            case 0x38: return Fixed(0x26, p, (pos += 4) - 4, 4);
            case 0x7F: return Fixed(0x26, p, (pos += 8) - 8, 8);
            case 0x32: return Fixed(0x68, p, (pos += 1) - 1, 1);
            case 0x3B: return Fixed(0x6D, p, (pos += 4) - 4, 4);
            case 0x3E: return Fixed(0x6D, p, (pos += 8) - 8, 8);
            case 0x3A: return Fixed(0x6F, p, (pos += 4) - 4, 4);
            case 0x3D: return Fixed(0x6F, p, (pos += 8) - 8, 8);
            case 0x7A: return Fixed(0x6E, p, (pos += 4) - 4, 4);
            case 0x3C: return Fixed(0x6E, p, (pos += 8) - 8, 8);
            case 0x6A: case 0x6C:
                {
                    pos += 2; // max length, precision
                    int scale = p[pos++];
                    int len = p[pos++];
                    if (len == 0) return null;
                    bool positive = p[pos] == 1;
                    var mag = new BigInteger(p.AsSpan(pos + 1, len - 1), isUnsigned: true, isBigEndian: false);
                    pos += len;
                    // Decimal and numeric arguments become double here, so digits beyond double
                    // precision are lost. SQL Server keeps them as exact decimals.
                    double d = (double)mag / Math.Pow(10, scale);
                    return positive ? d : -d;
                }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF:
                {
                    int max = BinaryPrimitives.ReadUInt16LittleEndian(p.AsSpan(pos)); pos += 2;
                    pos += 5; // collation
                    byte[] raw = max == 0xFFFF ? Plp(p, ref pos) : Short(p, ref pos);
                    if (raw == null) return null;
                    return type == 0xE7 || type == 0xEF ? Encoding.Unicode.GetString(raw) : Encoding.Latin1.GetString(raw);
                }
            case 0x63: case 0x23: case 0x22:
                {
                    // ntext / text / image (長い文はこれで来る): 4 バイトの長さ
                    pos += 4;
                    if (type != 0x22) pos += 5; // collation
                    int len = BinaryPrimitives.ReadInt32LittleEndian(p.AsSpan(pos)); pos += 4;
                    if (len < 0) return null;
                    var raw = p.AsSpan(pos, len).ToArray();
                    pos += len;
                    return type == 0x63 ? Encoding.Unicode.GetString(raw) : type == 0x23 ? Encoding.Latin1.GetString(raw) : raw;
                }
            case 0xA5: case 0xAD:
                {
                    int max = BinaryPrimitives.ReadUInt16LittleEndian(p.AsSpan(pos)); pos += 2;
                    return max == 0xFFFF ? Plp(p, ref pos) : Short(p, ref pos);
                }
            default:
                // Types not listed above, such as uniqueidentifier, date and datetime2, are
                // refused here with error 8016, although SQL Server accepts them as RPC
                // parameters.
                throw new SqlError(8016, "The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Unsupported type 0x" + type.ToString("X2") + ".");
        }
    }

    static byte[] Short(byte[] p, ref int pos)
    {
        int len = BinaryPrimitives.ReadUInt16LittleEndian(p.AsSpan(pos)); pos += 2;
        if (len == 0xFFFF) return null;
        var r = p.AsSpan(pos, len).ToArray();
        pos += len;
        return r;
    }

    static byte[] Plp(byte[] p, ref int pos)
    {
        ulong total = BinaryPrimitives.ReadUInt64LittleEndian(p.AsSpan(pos)); pos += 8;
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        while (true)
        {
            int chunk = BinaryPrimitives.ReadInt32LittleEndian(p.AsSpan(pos)); pos += 4;
            if (chunk == 0) break;
            ms.Write(p, pos, chunk);
            pos += chunk;
        }
        return ms.ToArray();
    }

    static object Fixed(int type, byte[] p, int pos, int len)
    {
        var s = p.AsSpan(pos, len);
        switch (type)
        {
            case 0x26:
                return len switch
                {
                    1 => (long)s[0],
                    2 => (long)BinaryPrimitives.ReadInt16LittleEndian(s),
                    4 => (long)BinaryPrimitives.ReadInt32LittleEndian(s),
                    _ => BinaryPrimitives.ReadInt64LittleEndian(s),
                };
            case 0x68: return s[0] != 0;
            case 0x6D:
                return len == 4 ? (double)BinaryPrimitives.ReadSingleLittleEndian(s) : BinaryPrimitives.ReadDoubleLittleEndian(s);
            case 0x6E:
                if (len == 4) return BinaryPrimitives.ReadInt32LittleEndian(s) / 10000.0;
                long money = ((long)BinaryPrimitives.ReadInt32LittleEndian(s) << 32) | BinaryPrimitives.ReadUInt32LittleEndian(s.Slice(4));
                return money / 10000.0;
            default: // 0x6F datetime
                if (len == 4)
                    return new DateTime(1900, 1, 1).AddDays(BinaryPrimitives.ReadUInt16LittleEndian(s)).AddMinutes(BinaryPrimitives.ReadUInt16LittleEndian(s.Slice(2)));
                int days = BinaryPrimitives.ReadInt32LittleEndian(s);
                uint ticks = BinaryPrimitives.ReadUInt32LittleEndian(s.Slice(4));
                return new DateTime(1900, 1, 1).AddDays(days).AddMilliseconds(Math.Round(ticks * 10 / 3.0));
        }
    }

    // ---- execution ----

    void Execute(TdsBuffer b, string sql, Dictionary<string, object> args, bool rpc)
    {
        byte done = rpc ? TOK_DONEINPROC : TOK_DONE;
        var results = new List<(List<OutColumn> cols, List<object[]> rows, string verb, long count)>();
        SqlError error = null;
        if (_cat == null) error = new SqlError(4060, "No database is open.");
        else
        {
            lock (_cat.Gate)
            {
                try
                {
                    // The first failing statement ends the whole batch here. SQL Server goes on
                    // with the next statement after statement-level errors such as a constraint
                    // violation.
                    foreach (var st in Translator.Translate(sql, args, _cat))
                    {
                        results.Add(Run(st));
                        if (st.Verb is "CREATE" or "DROP" or "ALTER") _cat.LoadMeta();
                    }
                }
                catch (SqlError e) { error = e; }
                catch (SqliteException e) { error = Map(e); }
                catch (Exception e) when (e is FormatException or InvalidCastException or OverflowException)
                {
                    error = new SqlError(8114, "Error converting data type. " + e.Message);
                }
                catch (Exception e) { error = new SqlError(50000, e.Message); }
            }
        }
        for (int i = 0; i < results.Count; i++)
        {
            var r = results[i];
            bool more = i < results.Count - 1 || error != null || rpc;
            if (r.cols != null)
            {
                WriteResult(b, r.cols, r.rows);
                Done(b, done, DONE_COUNT | (more ? DONE_MORE : 0), 0xC1, r.rows.Count);
            }
            else
            {
                int cur = r.verb switch { "INSERT" => 0xC3, "DELETE" => 0xC4, "UPDATE" => 0xC5, _ => 0 };
                Done(b, done, (cur != 0 ? DONE_COUNT : 0) | (more ? DONE_MORE : 0), cur, cur != 0 ? r.count : 0);
            }
        }
        if (results.Count == 0 && error == null && !rpc) Done(b, TOK_DONE, 0, 0, 0); // 空のバッチ
        if (error != null)
        {
            Error(b, error.Number, error.Message);
            if (!rpc) Done(b, TOK_DONE, DONE_ERROR, 0, 0);
        }
        if (rpc)
        {
            b.U8(0x79); b.I32(error == null ? 0 : -6);
            Done(b, TOK_DONEPROC, error == null ? 0 : DONE_ERROR, 0, 0);
        }
    }

    (List<OutColumn>, List<object[]>, string, long) Run(Statement st)
    {
        if (st.Verb == "SET") return (null, null, st.Verb, 0); // SET NOCOUNT などは何もしない
        using var cmd = _cat.Conn.CreateCommand();
        cmd.CommandText = st.Sql;
        foreach (var a in st.Args) cmd.Parameters.AddWithValue(a.Key, a.Value);
        using var r = cmd.ExecuteReader();
        if (r.FieldCount == 0)
        {
            while (r.Read()) { }
            r.Close();
            return (null, null, st.Verb, Math.Max(r.RecordsAffected, 0));
        }
        int n = r.FieldCount;
        var decl = new string[n];
        var rows = new List<object[]>();
        for (int i = 0; i < n; i++)
        {
            try { decl[i] = r.GetDataTypeName(i); } catch (InvalidOperationException) { }
        }
        while (r.Read())
        {
            var row = new object[n];
            for (int i = 0; i < n; i++) row[i] = r.IsDBNull(i) ? null : r.GetValue(i);
            rows.Add(row);
        }
        var items = st.Items != null && st.Items.Count == n ? st.Items : null;
        var cols = new List<OutColumn>();
        for (int i = 0; i < n; i++)
        {
            string d = decl[i];
            if (d is "INTEGER" or "REAL" or "TEXT" or "BLOB") d = null; // 値から付けた名前は宣言型ではない
            string kind = Translator.Kind(d) ?? Translator.Kind(items?[i].TypeHint) ?? FromValues(rows, i);
            var col = new OutColumn { Name = items != null ? items[i].Name : r.GetName(i), Kind = kind };
            if (!Convert(rows, i, col)) { col.Kind = "NVARCHAR"; Convert(rows, i, col); }
            cols.Add(col);
        }
        return (cols, rows, st.Verb, rows.Count);
    }

    static string FromValues(List<object[]> rows, int i)
    {
        string kind = null;
        foreach (var row in rows)
        {
            var v = row[i];
            if (v == null) continue;
            string k = v is long ? "INT" : v is double ? "FLOAT" : "NVARCHAR";
            if (kind == null || kind == "INT" && k == "FLOAT") kind = k;
            else if (kind != k && !(kind == "FLOAT" && k == "INT")) kind = "NVARCHAR";
        }
        return kind ?? "NVARCHAR";
    }

    /// <summary>列の値をその型の .NET 値にそろえる。そろわなければ false。</summary>
    static bool Convert(List<object[]> rows, int i, OutColumn col)
    {
        var conv = new object[rows.Count];
        for (int k = 0; k < rows.Count; k++)
        {
            var v = rows[k][i];
            if (v == null) continue;
            switch (col.Kind)
            {
                case "INT":
                case "BIGINT":
                    if (v is long l) conv[k] = l;
                    else if (v is double dd && dd == Math.Floor(dd) && Math.Abs(dd) < 9e18) conv[k] = (long)dd;
                    else if (v is string s && long.TryParse(s.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out var ls)) conv[k] = ls;
                    else return false;
                    if ((long)conv[k] > int.MaxValue || (long)conv[k] < int.MinValue) col.Kind = "BIGINT";
                    break;
                case "BIT":
                    if (v is long lb) conv[k] = lb != 0;
                    else if (v is double db) conv[k] = db != 0;
                    else if (v is string sb && (sb == "0" || sb == "1")) conv[k] = sb == "1";
                    else return false;
                    break;
                case "FLOAT":
                    if (v is long lf) conv[k] = (double)lf;
                    else if (v is double df) conv[k] = df;
                    else if (v is string sf && double.TryParse(sf.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out var ds)) conv[k] = ds;
                    else return false;
                    break;
                case "DATETIME":
                    if (v is string st && Dates.TryParse(st, out var dt)) conv[k] = dt;
                    else return false;
                    break;
                default:
                    var text = v switch
                    {
                        double d => d.ToString("R", CultureInfo.InvariantCulture),
                        byte[] bytes => System.Convert.ToBase64String(bytes),
                        _ => System.Convert.ToString(v, CultureInfo.InvariantCulture),
                    };
                    conv[k] = text;
                    col.MaxChars = Math.Max(col.MaxChars, text.Length);
                    if (text.Length > 4000) col.Max = true;
                    break;
            }
        }
        for (int k = 0; k < rows.Count; k++) rows[k][i] = conv[k];
        return true;
    }

    static SqlError Map(SqliteException e)
    {
        string m = e.Message;
        int a = m.IndexOf('\''), z = m.LastIndexOf('\'');
        string inner = a >= 0 && z > a ? m.Substring(a + 1, z - a - 1) : m;
        string after(string prefix) => inner.Substring(inner.IndexOf(prefix, StringComparison.Ordinal) + prefix.Length).Trim();
        if (inner.Contains("no such table:")) return new SqlError(208, "Invalid object name '" + after("no such table:").Trim('"') + "'.");
        if (inner.Contains("no such column:")) return new SqlError(207, "Invalid column name '" + after("no such column:") + "'.");
        if (inner.Contains("no such function:")) return new SqlError(195, "'" + after("no such function:") + "' is not a recognized built-in function name.");
        if (inner.Contains("ambiguous column name:")) return new SqlError(209, "Ambiguous column name '" + after("ambiguous column name:") + "'.");
        if (inner.Contains("syntax error")) return new SqlError(102, "Incorrect syntax: " + inner + ".");
        // Every SQLite UNIQUE failure becomes 2627 with PRIMARY KEY text. SQL Server names the
        // actual constraint and reports a duplicate in a unique index as 2601.
        if (inner.Contains("UNIQUE constraint failed")) return new SqlError(2627, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key (" + after("UNIQUE constraint failed:") + ").");
        if (inner.Contains("NOT NULL constraint failed")) return new SqlError(515, "Cannot insert the value NULL into column '" + after("NOT NULL constraint failed:") + "'; column does not allow nulls.");
        return new SqlError(50000, inner);
    }

    // ---- tokens ----

    void WriteResult(TdsBuffer b, List<OutColumn> cols, List<object[]> rows)
    {
        b.U8(0x81);
        b.U16(cols.Count);
        foreach (var c in cols)
        {
            b.U32(0);        // user type
            // Every result column is marked nullable, whatever the table declares, while SQL
            // Server reports each column's real nullability.
            b.U16(0x0001);   // nullable
            switch (c.Kind)
            {
                case "INT": b.U8(0x26); b.U8(4); break;
                case "BIGINT": b.U8(0x26); b.U8(8); break;
                case "BIT": b.U8(0x68); b.U8(1); break;
                case "FLOAT": b.U8(0x6D); b.U8(8); break;
                case "DATETIME": b.U8(0x6F); b.U8(8); break;
                default:
                    b.U8(0xE7);
                    b.U16(c.Max ? 0xFFFF : Math.Min(8000, Math.Max(2, c.MaxChars * 2)));
                    b.Bytes(Collation);
                    break;
            }
            b.BVarChar(c.Name.Length > 128 ? c.Name.Substring(0, 128) : c.Name);
        }
        foreach (var row in rows)
        {
            b.U8(0xD1);
            for (int i = 0; i < cols.Count; i++)
            {
                var v = row[i];
                switch (cols[i].Kind)
                {
                    case "INT": if (v == null) b.U8(0); else { b.U8(4); b.I32((int)(long)v); } break;
                    case "BIGINT": if (v == null) b.U8(0); else { b.U8(8); b.I64((long)v); } break;
                    case "BIT": if (v == null) b.U8(0); else { b.U8(1); b.U8((bool)v ? 1 : 0); } break;
                    case "FLOAT": if (v == null) b.U8(0); else { b.U8(8); b.I64(BitConverter.DoubleToInt64Bits((double)v)); } break;
                    case "DATETIME":
                        if (v == null) b.U8(0);
                        else
                        {
                            var d = (DateTime)v;
                            b.U8(8);
                            b.I32((d.Date - new DateTime(1900, 1, 1)).Days);
                            b.U32((uint)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3));
                        }
                        break;
                    default:
                        if (cols[i].Max)
                        {
                            if (v == null) { b.I64(-1); break; }
                            var bytes = Encoding.Unicode.GetBytes((string)v);
                            b.I64(bytes.Length);
                            if (bytes.Length > 0) { b.I32(bytes.Length); b.Bytes(bytes); }
                            b.I32(0);
                        }
                        else if (v == null) b.U16(0xFFFF);
                        else { var bytes = Encoding.Unicode.GetBytes((string)v); b.U16(bytes.Length); b.Bytes(bytes); }
                        break;
                }
            }
        }
    }

    static void Done(TdsBuffer b, byte token, int status, int curCmd, long count)
    {
        b.U8(token);
        b.U16(status);
        b.U16(curCmd);
        b.I64(count);
    }

    static void Error(TdsBuffer b, int number, string message)
    {
        string server = "127.0.0.1";
        b.U8(0xAA);
        b.U16(4 + 1 + 1 + 2 + message.Length * 2 + 1 + server.Length * 2 + 1 + 4);
        b.I32(number);
        // State, class and line number are fixed here, so every error has severity 16. SQL
        // Server's severity varies with the error.
        b.U8(1);   // state
        b.U8(16);  // class
        b.USVarChar(message);
        b.BVarChar(server);
        b.BVarChar("");
        b.I32(1);
    }
}
