// Stand-in for Microsoft SQL Server used for running/testing this suite; NOT a real server.
// It speaks just enough TDS 7.4 (PRELOGIN, LOGIN7, SQL batch, RPC sp_executesql, attention)
// for Mono's managed System.Data.SqlClient, and hands the SQL to SQLite (see Engine.cs).
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn;

static class Program
{
    static int Main(string[] args)
    {
        if (args.Length != 3)
        {
            Console.Error.WriteLine("usage: SqlServerStandIn <port> <data file> <schema script>");
            return 2;
        }
        int port = int.Parse(args[0]);
        try { Engine.Init(args[1], args[2]); }
        catch (Exception e) { Console.Error.WriteLine(e.Message); return 1; }
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine($"listening on 127.0.0.1:{port}");
        Console.Out.Flush();
        while (true)
        {
            var client = listener.AcceptTcpClient();
            client.NoDelay = true;
            new Thread(() => new TdsConnection(client).Run()) { IsBackground = true }.Start();
        }
    }
}

enum Kind { Int, NVarChar, NMax, DateTime, Float, Money, Decimal }

/// <summary>One client connection: reads TDS messages and writes token streams.</summary>
sealed class TdsConnection
{
    const byte PktSqlBatch = 1, PktRpc = 3, PktAttention = 6, PktLogin7 = 0x10, PktPrelogin = 0x12, PktReply = 4;
    const ushort DoneMore = 1, DoneError = 2, DoneCount = 0x10, DoneAttn = 0x20;
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS

    readonly TcpClient client;
    readonly NetworkStream net;
    readonly Session session;
    int packetSize = 4096;
    byte packetId;
    MemoryStream buf = new();
    BinaryWriter w;

    public TdsConnection(TcpClient c)
    {
        client = c;
        net = c.GetStream();
        session = new Session();
        w = new BinaryWriter(buf, Encoding.Unicode);
    }

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, status, data) = ReadMessage();
                if (data == null) break;
                if ((status & 0x08) != 0 || (status & 0x10) != 0) session.Reset(); // RESETCONNECTION flags
                switch (type)
                {
                    case PktPrelogin: Prelogin(); break;
                    case PktLogin7: Login(data); break;
                    case PktSqlBatch: Batch(data); break;
                    case PktRpc: Rpc(data); break;
                    case PktAttention: Done(0xFD, DoneAttn, 0, 0); break;
                    default: Error($"Unsupported TDS packet type {type}."); Done(0xFD, DoneError, 0, 0); break;
                }
                Flush();
            }
        }
        catch (Exception e) when (e is IOException || e is SocketException || e is ObjectDisposedException) { }
        catch (Exception e) { Console.Error.WriteLine("connection failed: " + e); }
        finally { session.Dispose(); client.Close(); }
    }

    (byte, byte, byte[]) ReadMessage()
    {
        var payload = new MemoryStream();
        var hdr = new byte[8];
        byte type = 0, firstStatus = 0;
        bool first = true;
        while (true)
        {
            if (!ReadExact(hdr, 8)) return (0, 0, null);
            int len = (hdr[2] << 8) | hdr[3];
            var body = new byte[len - 8];
            if (!ReadExact(body, body.Length)) return (0, 0, null);
            if (first) { type = hdr[0]; firstStatus = hdr[1]; first = false; }
            payload.Write(body);
            if ((hdr[1] & 1) != 0) return (type, firstStatus, payload.ToArray());
        }
    }

    bool ReadExact(byte[] b, int n)
    {
        int off = 0;
        while (off < n)
        {
            int r = net.Read(b, off, n - off);
            if (r <= 0) return false;
            off += r;
        }
        return true;
    }

    void Flush()
    {
        var data = buf.ToArray();
        buf.SetLength(0);
        int max = packetSize - 8, off = 0;
        do
        {
            int n = Math.Min(max, data.Length - off);
            bool last = off + n >= data.Length;
            var pkt = new byte[n + 8];
            pkt[0] = PktReply; pkt[1] = (byte)(last ? 1 : 0);
            pkt[2] = (byte)((n + 8) >> 8); pkt[3] = (byte)(n + 8);
            pkt[4] = 0; pkt[5] = 0x33; pkt[6] = ++packetId; pkt[7] = 0;
            Array.Copy(data, off, pkt, 8, n);
            net.Write(pkt);
            off += n;
        } while (off < data.Length);
    }

    // ---------- login ----------

    void Prelogin()
    {
        // options: VERSION(6), ENCRYPTION(1)=ENCRYPT_NOT_SUP, INSTOPT(1), THREADID(0), MARS(1)
        byte[][] opts = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, Array.Empty<byte>(), new byte[] { 0 } };
        int off = opts.Length * 5 + 1;
        for (int i = 0; i < opts.Length; i++)
        {
            w.Write((byte)i); w.Write((byte)(off >> 8)); w.Write((byte)off);
            w.Write((byte)0); w.Write((byte)opts[i].Length);
            off += opts[i].Length;
        }
        w.Write((byte)0xFF);
        foreach (var o in opts) w.Write(o);
    }

    /// <summary>
    /// This stub accepts every LOGIN7 without checking the user name or password, while SQL Server
    /// validates credentials and rejects a bad login with error 18456.
    /// </summary>
    void Login(byte[] d)
    {
        int reqSize = BitConverter.ToInt32(d, 8);
        if (reqSize >= 512 && reqSize <= 32767) packetSize = reqSize;
        int dbOff = BitConverter.ToUInt16(d, 68), dbLen = BitConverter.ToUInt16(d, 70);
        // The requested database is echoed back without checking that it exists, whereas SQL
        // Server fails the login when the database cannot be opened.
        string db = dbLen > 0 ? Encoding.Unicode.GetString(d, dbOff, dbLen * 2) : "master";
        EnvChange(1, db, "master");
        // collation: B_VARBYTE new value, empty old value
        w.Write((byte)0xE3); w.Write((ushort)(1 + 1 + Collation.Length + 1));
        w.Write((byte)7); w.Write((byte)Collation.Length); w.Write(Collation); w.Write((byte)0);
        EnvChange(4, packetSize.ToString(), packetSize.ToString());
        // LOGINACK: interface, TDS 7.4, program name, version
        string prog = "Microsoft SQL Server";
        w.Write((byte)0xAD); w.Write((ushort)(1 + 4 + 1 + prog.Length * 2 + 4));
        w.Write((byte)1); w.Write(new byte[] { 0x74, 0x00, 0x00, 0x04 });
        BVarChar(prog); w.Write(new byte[] { 15, 0, 0x07, 0xD0 });
        Done(0xFD, 0, 0, 0);
    }

    void EnvChange(byte type, string nv, string ov)
    {
        w.Write((byte)0xE3); w.Write((ushort)(1 + 1 + nv.Length * 2 + 1 + ov.Length * 2));
        w.Write(type); BVarChar(nv); BVarChar(ov);
    }

    // ---------- requests ----------

    static int SkipAllHeaders(byte[] d) => d.Length >= 4 ? BitConverter.ToInt32(d, 0) : 0;

    void Batch(byte[] d)
    {
        int start = SkipAllHeaders(d);
        string sql = Encoding.Unicode.GetString(d, start, d.Length - start);
        Execute(sql, new List<(string, object)>(), false);
    }

    void Rpc(byte[] d)
    {
        var r = new ParamReader(d, SkipAllHeaders(d));
        ushort nameLen = r.U16();
        string proc = nameLen == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "?") : r.Str(nameLen);
        r.U16(); // option flags
        var ps = new List<(string, object)>();
        try
        {
            while (r.More) ps.Add(r.Param());
        }
        catch (Exception e) { Error("Could not read RPC parameters: " + e.Message); Done(0xFE, DoneError, 0, 0); return; }
        // Only sp_executesql is answered. Every other procedure name gets error 2812, even though
        // SQL Server would run any stored procedure that exists.
        if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) || ps.Count == 0)
        {
            Error($"Could not find stored procedure '{proc}'.", 2812);
            Done(0xFE, DoneError, 0, 0);
            return;
        }
        string sql = ps[0].Item2 as string ?? "";
        // The second parameter, the @params declaration string, is skipped and never parsed or
        // checked against the values that follow. SQL Server validates that declaration and raises
        // an error when it does not match.
        Execute(sql, ps.Skip(2).ToList(), true);
    }

    void Execute(string sql, List<(string, object)> ps, bool inProc)
    {
        byte doneTok = inProc ? (byte)0xFF : (byte)0xFD;
        var (results, err) = session.Run(sql, ps);
        foreach (var res in results)
        {
            long mark = buf.Length;
            try { if (res.Set != null) WriteResultSet(res.Set, res.Browse); }
            catch (Exception e) when (e is Engine.SqlError || e is FormatException || e is InvalidCastException || e is OverflowException)
            {
                w.Flush(); buf.SetLength(mark); err = e.Message; break;
            }
            ushort st = DoneMore;
            if (res.Count >= 0 && !session.NoCount) st |= DoneCount;
            Done(doneTok, st, res.CurCmd, Math.Max(0, res.Count));
        }
        if (err != null) Error(err);
        if (inProc)
        {
            w.Write((byte)0x79); w.Write(err == null ? 0 : -6); // RETURNSTATUS
            Done(0xFE, (ushort)(err == null ? 0 : DoneError), 0xE0, 0);
        }
        else Done(0xFD, (ushort)(err == null ? 0 : DoneError), 0, 0);
    }

    // ---------- tokens ----------

    void Done(byte token, ushort status, ushort curCmd, long count)
    {
        w.Write(token); w.Write(status); w.Write(curCmd); w.Write(count);
    }

    /// <summary>
    /// Errors carry number 50000 unless the caller passes one, with fixed state 1 and severity 16.
    /// SQL Server reports the specific error number, state and severity for each failure.
    /// </summary>
    void Error(string msg, int number = 50000)
    {
        string server = "SqlServerStandIn";
        w.Write((byte)0xAA);
        w.Write((ushort)(4 + 1 + 1 + 2 + msg.Length * 2 + 1 + server.Length * 2 + 1 + 4));
        w.Write(number); w.Write((byte)1); w.Write((byte)16);
        w.Write((ushort)msg.Length); w.Write(Encoding.Unicode.GetBytes(msg));
        BVarChar(server); BVarChar(""); w.Write(1);
    }

    void BVarChar(string s) { w.Write((byte)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }

    void WriteResultSet(ResultSet rs, bool browse)
    {
        w.Write((byte)0x81); w.Write((ushort)rs.Cols.Count);
        foreach (var c in rs.Cols)
        {
            ushort flags = 0;
            if (c.Nullable) flags |= 0x01;
            if (c.Identity) flags |= 0x10;
            else if (!c.Expression) flags |= 0x08; // updatable (SqlClient masks usUpdateable with 0x0B)
            if (c.Expression) flags |= 0x20;      // computed
            w.Write(0u); w.Write(flags);
            // SqlClient reads NOT NULL columns with the fixed-length encoding (INT4, DATETIME, FLT8, MONEY)
            if (!c.Nullable && FixedType(c.Kind) is byte ft) { w.Write(ft); BVarChar(c.Name); continue; }
            switch (c.Kind)
            {
                case Kind.Int: w.Write((byte)0x26); w.Write((byte)4); break;
                case Kind.NVarChar: w.Write((byte)0xE7); w.Write((ushort)8000); w.Write(Collation); break;
                case Kind.NMax: w.Write((byte)0xE7); w.Write((ushort)0xFFFF); w.Write(Collation); break;
                case Kind.DateTime: w.Write((byte)0x6F); w.Write((byte)8); break;
                case Kind.Float: w.Write((byte)0x6D); w.Write((byte)8); break;
                case Kind.Money: w.Write((byte)0x6E); w.Write((byte)8); break;
                case Kind.Decimal: w.Write((byte)0x6A); w.Write((byte)17); w.Write((byte)38); w.Write((byte)0); break;
            }
            BVarChar(c.Name);
        }
        if (browse)
        {
            var tables = rs.Cols.Where(c => c.BaseTable != null).Select(c => c.BaseTable).Distinct(StringComparer.OrdinalIgnoreCase).ToList();
            var tb = new MemoryStream();
            var tw = new BinaryWriter(tb);
            foreach (var t in tables) { tw.Write((byte)1); tw.Write((ushort)t.Length); tw.Write(Encoding.Unicode.GetBytes(t)); }
            w.Write((byte)0xA4); w.Write((ushort)tb.Length); w.Write(tb.ToArray());
            var cb = new MemoryStream();
            var cw = new BinaryWriter(cb);
            for (int i = 0; i < rs.Cols.Count; i++)
            {
                var c = rs.Cols[i];
                int tn = c.BaseTable == null ? 0 : tables.FindIndex(t => t.Equals(c.BaseTable, StringComparison.OrdinalIgnoreCase)) + 1;
                bool diff = c.BaseColumn != null && c.BaseColumn != c.Name;
                byte st = (byte)((tn == 0 ? 0x04 : 0) | (c.Key ? 0x08 : 0) | (diff ? 0x20 : 0));
                cw.Write((byte)(i + 1)); cw.Write((byte)tn); cw.Write(st);
                if (diff) { cw.Write((byte)c.BaseColumn.Length); cw.Write(Encoding.Unicode.GetBytes(c.BaseColumn)); }
            }
            w.Write((byte)0xA5); w.Write((ushort)cb.Length); w.Write(cb.ToArray());
        }
        foreach (var row in rs.Rows)
        {
            w.Write((byte)0xD1);
            for (int i = 0; i < rs.Cols.Count; i++) WriteValue(rs.Cols[i], row[i]);
        }
    }

    static byte? FixedType(Kind k) => k switch { Kind.Int => 0x38, Kind.DateTime => 0x3D, Kind.Float => 0x3E, Kind.Money => 0x3C, _ => null };

    void WriteValue(Column c, object v)
    {
        var k = c.Kind;
        bool isNull = v == null || v is DBNull;
        if (!c.Nullable && FixedType(k) != null)
        {
            var tmp = new MemoryStream();
            var saved = w;
            w = new BinaryWriter(tmp, Encoding.Unicode);
            WriteValue(new Column { Kind = k }, isNull ? (k == Kind.DateTime ? "1900-01-01 00:00:00.000" : 0L) : v);
            w = saved;
            w.Write(tmp.ToArray(), 1, (int)tmp.Length - 1); // drop the length byte
            return;
        }
        switch (k)
        {
            case Kind.Int:
                if (isNull) w.Write((byte)0); else { w.Write((byte)4); w.Write((int)Convert.ToInt64(v)); }
                break;
            case Kind.NVarChar:
                if (isNull) w.Write((ushort)0xFFFF);
                else
                {
                    string s = Engine.ToText(v);
                    // Text longer than 4000 characters is silently cut to fit the 8000-byte column
                    // length declared in the metadata. SQL Server returns the full stored value.
                    if (s.Length > 4000) s = s.Substring(0, 4000);
                    w.Write((ushort)(s.Length * 2)); w.Write(Encoding.Unicode.GetBytes(s));
                }
                break;
            case Kind.NMax:
                if (isNull) w.Write(ulong.MaxValue);
                else
                {
                    var b = Encoding.Unicode.GetBytes(Engine.ToText(v));
                    w.Write((ulong)b.Length);
                    if (b.Length > 0) { w.Write((uint)b.Length); w.Write(b); }
                    w.Write(0u);
                }
                break;
            case Kind.DateTime:
                if (isNull) w.Write((byte)0);
                else
                {
                    var dt = Engine.ParseDate(v);
                    w.Write((byte)8);
                    w.Write((dt.Date - new DateTime(1900, 1, 1)).Days);
                    w.Write((uint)Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3, MidpointRounding.AwayFromZero));
                }
                break;
            case Kind.Float:
                if (isNull) w.Write((byte)0); else { w.Write((byte)8); w.Write(Convert.ToDouble(v, System.Globalization.CultureInfo.InvariantCulture)); }
                break;
            case Kind.Money:
                if (isNull) w.Write((byte)0);
                else
                {
                    long m = (long)Math.Round(Convert.ToDecimal(v, System.Globalization.CultureInfo.InvariantCulture) * 10000m);
                    w.Write((byte)8); w.Write((int)(m >> 32)); w.Write((uint)m);
                }
                break;
            case Kind.Decimal:
                if (isNull) w.Write((byte)0);
                else
                {
                    // The value is sent as an integer with precision 38 and scale 0, so any
                    // fractional part is dropped. SQL Server keeps each decimal column's own
                    // precision and scale.
                    long n = Convert.ToInt64(v);
                    w.Write((byte)17); w.Write((byte)(n < 0 ? 0 : 1)); w.Write(Math.Abs(n)); w.Write(0L);
                }
                break;
        }
    }
}

/// <summary>Reads RPC parameters (name, status, TYPE_INFO, value) into CLR values.</summary>
sealed class ParamReader
{
    readonly byte[] d;
    int p;
    public ParamReader(byte[] data, int pos) { d = data; p = pos; }
    public bool More => p < d.Length && d[p] != 0x80 && d[p] != 0xFF;
    public byte U8() => d[p++];
    public ushort U16() { var v = BitConverter.ToUInt16(d, p); p += 2; return v; }
    public int I32() { var v = BitConverter.ToInt32(d, p); p += 4; return v; }
    public string Str(int chars) { var s = Encoding.Unicode.GetString(d, p, chars * 2); p += chars * 2; return s; }
    byte[] Bytes(int n) { var b = new byte[n]; Array.Copy(d, p, b, 0, n); p += n; return b; }

    public (string, object) Param()
    {
        string name = Str(U8());
        U8(); // status flags
        byte type = U8();
        switch (type)
        {
            case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24: // INTN BITN FLTN MONEYN DATETIMN GUID
                {
                    U8(); int len = U8();
                    return (name, len == 0 ? DBNull.Value : Fixed(type, Bytes(len)));
                }
            case 0x30: return (name, (long)U8());
            case 0x32: return (name, (long)U8());
            case 0x34: return (name, (long)BitConverter.ToInt16(Bytes(2)));
            case 0x38: return (name, (long)I32());
            case 0x7F: return (name, BitConverter.ToInt64(Bytes(8)));
            case 0x3E: return (name, BitConverter.ToDouble(Bytes(8)));
            case 0x3B: return (name, (double)BitConverter.ToSingle(Bytes(4)));
            case 0x3C: return (name, Fixed(0x6E, Bytes(8)));
            case 0x3D: return (name, Fixed(0x6F, Bytes(8)));
            case 0x6A: case 0x6C: // DECIMALN / NUMERICN
                {
                    U8(); U8(); int scale = U8(); int len = U8();
                    if (len == 0) return (name, DBNull.Value);
                    int sign = U8();
                    var mag = new System.Numerics.BigInteger(Bytes(len - 1), isUnsigned: true);
                    double v = (double)mag / Math.Pow(10, scale);
                    return (name, sign == 0 ? -v : v);
                }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                {
                    bool unicode = type == 0xE7 || type == 0xEF, binary = type == 0xA5 || type == 0xAD;
                    ushort max = U16();
                    if (!binary) p += 5; // collation
                    byte[] raw;
                    if (max == 0xFFFF) raw = Plp();
                    else { ushort len = U16(); raw = len == 0xFFFF ? null : Bytes(len); }
                    if (raw == null) return (name, DBNull.Value);
                    return (name, binary ? raw : unicode ? Encoding.Unicode.GetString(raw) : Encoding.Latin1.GetString(raw));
                }
            case 0x63: case 0x23: case 0x22: // NTEXT TEXT IMAGE
                {
                    I32(); if (type != 0x22) p += 5;
                    int len = I32();
                    if (len == -1) return (name, DBNull.Value);
                    var raw = Bytes(len);
                    return (name, type == 0x22 ? raw : type == 0x63 ? Encoding.Unicode.GetString(raw) : Encoding.Latin1.GetString(raw));
                }
            default: throw new NotSupportedException($"parameter type 0x{type:X2}");
        }
    }

    byte[] Plp()
    {
        ulong total = BitConverter.ToUInt64(d, p); p += 8;
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        while (true)
        {
            int chunk = I32();
            if (chunk == 0) break;
            ms.Write(d, p, chunk); p += chunk;
        }
        return ms.ToArray();
    }

    static object Fixed(byte type, byte[] b)
    {
        switch (type)
        {
            case 0x26: return b.Length switch { 1 => (long)b[0], 2 => (long)BitConverter.ToInt16(b), 4 => (long)BitConverter.ToInt32(b), _ => BitConverter.ToInt64(b) };
            case 0x68: return (long)(b[0] != 0 ? 1 : 0);
            case 0x6D: return b.Length == 4 ? BitConverter.ToSingle(b) : BitConverter.ToDouble(b);
            case 0x6E:
                long m = b.Length == 4 ? BitConverter.ToInt32(b) : ((long)BitConverter.ToInt32(b, 0) << 32) | BitConverter.ToUInt32(b, 4);
                return (double)(m / 10000m);
            case 0x6F:
                DateTime dt = b.Length == 4
                    ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                    : new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) * 10 / 3.0));
                return Engine.FormatDate(dt);
            case 0x24: return new Guid(b).ToString().ToUpperInvariant();
        }
        throw new NotSupportedException();
    }
}
