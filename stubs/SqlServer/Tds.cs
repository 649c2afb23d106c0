// Stand-in for Microsoft SQL Server: the TDS 7.4 protocol (PRELOGIN, LOGIN7, SQL batch, RPC, attention,
// pooled-connection reset) as System.Data.SqlClient (Mono 6.8 and 4.9.1 on .NET, Encrypt=false) speaks it.
using System.Buffers.Binary;
using System.Net;
using System.Net.Sockets;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn;

sealed class TdsConnection : ISink
{
    readonly Socket sock;
    readonly NetworkStream net;
    readonly Engine en;
    Session s;
    int packetSize = 4096;
    MemoryStream buf = new();
    byte packetId;
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
    static readonly Encoding Cp1252;

    static TdsConnection()
    {
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
        Cp1252 = Encoding.GetEncoding(1252);
    }

    public TdsConnection(Socket sock, Engine en) { this.sock = sock; this.en = en; net = new NetworkStream(sock, true); }

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, status, data) = ReadMessage();
                if (data == null) break;
                switch (type)
                {
                    case 0x12: PreLogin(); break;
                    case 0x10: if (!Login7(data)) return; break;
                    case 0x01:
                        if ((status & 0x08) != 0 || (status & 0x10) != 0) en.Reset(s);
                        Batch(data); break;
                    case 0x03:
                        if ((status & 0x08) != 0 || (status & 0x10) != 0) en.Reset(s);
                        Rpc(data); break;
                    case 0x06: Done(0xFD, 0x20, 0, 0); Flush(); break;
                    case 0x0E: Done(0xFD, 0, 0, 0); Flush(); break;
                    default: Error(new TsqlError(40000, $"TDS packet type {type} not supported")); Done(0xFD, 2, 0, 0); Flush(); break;
                }
            }
        }
        catch (IOException) { }
        catch (SocketException) { }
        finally
        {
            if (s != null) en.Logout(s);
            net.Dispose();
        }
    }

    (byte, byte, byte[]) ReadMessage()
    {
        var ms = new MemoryStream();
        var h = new byte[8];
        while (true)
        {
            if (!ReadFull(h)) return (0, 0, null);
            int len = BinaryPrimitives.ReadUInt16BigEndian(h.AsSpan(2));
            var body = new byte[len - 8];
            if (!ReadFull(body)) return (0, 0, null);
            ms.Write(body);
            if ((h[1] & 1) != 0) return (h[0], h[1], ms.ToArray());
        }
    }

    bool ReadFull(byte[] b)
    {
        int o = 0;
        while (o < b.Length) { int n = net.Read(b, o, b.Length - o); if (n <= 0) return false; o += n; }
        return true;
    }

    void Flush(byte type = 0x04)
    {
        var data = buf.ToArray();
        buf = new MemoryStream();
        int max = packetSize - 8, off = 0;
        do
        {
            int n = Math.Min(max, data.Length - off);
            var p = new byte[n + 8];
            p[0] = type; p[1] = (byte)(off + n >= data.Length ? 1 : 0);
            BinaryPrimitives.WriteUInt16BigEndian(p.AsSpan(2), (ushort)(n + 8));
            BinaryPrimitives.WriteUInt16BigEndian(p.AsSpan(4), (ushort)(s?.Spid ?? 0));
            p[6] = ++packetId;
            Array.Copy(data, off, p, 8, n);
            net.Write(p);
            off += n;
        } while (off < data.Length);
    }

    // ---- token writing -------------------------------------------------------------------------------------------
    void B(byte b) => buf.WriteByte(b);
    void U16(int v) { Span<byte> x = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(x, (ushort)v); buf.Write(x); }
    void I32(int v) { Span<byte> x = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(x, v); buf.Write(x); }
    void U32(uint v) { Span<byte> x = stackalloc byte[4]; BinaryPrimitives.WriteUInt32LittleEndian(x, v); buf.Write(x); }
    void I64(long v) { Span<byte> x = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(x, v); buf.Write(x); }
    void Bytes(byte[] b) => buf.Write(b);
    void BVar(string t) { t ??= ""; if (t.Length > 255) t = t.Substring(0, 255); B((byte)t.Length); Bytes(Encoding.Unicode.GetBytes(t)); }
    void USVar(string t) { t ??= ""; U16(t.Length); Bytes(Encoding.Unicode.GetBytes(t)); }

    void Token(byte tok, Action body)
    {
        B(tok);
        var lenPos = buf.Position; U16(0);
        body();
        var end = buf.Position;
        buf.Position = lenPos; U16((int)(end - lenPos - 2)); buf.Position = end;
    }

    void EnvChange(byte type, string nv, string ov) => Token(0xE3, () => { B(type); BVar(nv); BVar(ov); });

    void Done(byte tok, int status, int cmd, long count) { B(tok); U16(status); U16(cmd); I64(count); }

    void Error(TsqlError e, bool info = false) => Token(info ? (byte)0xAB : (byte)0xAA, () =>
    {
        I32(e.Number); B(1); B(info ? (byte)0 : e.Class); USVar(e.Message); BVar("localhost"); BVar(e.Proc); I32(e.Line);
    });

    // ---- login -------------------------------------------------------------------------------------------------------
    void PreLogin()
    {
        var opts = new (byte, byte[])[] { (0, new byte[] { 15, 0, 7, 0xD0, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (3, new byte[0]), (4, new byte[] { 0 }) };
        int off = opts.Length * 5 + 1;
        var hdr = new MemoryStream(); var body = new MemoryStream();
        foreach (var (o, v) in opts)
        {
            hdr.WriteByte(o);
            hdr.WriteByte((byte)((off + body.Length) >> 8)); hdr.WriteByte((byte)(off + body.Length));
            hdr.WriteByte((byte)(v.Length >> 8)); hdr.WriteByte((byte)v.Length);
            body.Write(v);
        }
        hdr.WriteByte(0xFF);
        Bytes(hdr.ToArray()); Bytes(body.ToArray());
        Flush();
    }

    bool Login7(byte[] d)
    {
        string Str(int at)
        {
            int ib = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(at)), cch = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(at + 2));
            return cch == 0 ? "" : Encoding.Unicode.GetString(d, ib, cch * 2);
        }
        int size = BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(8));
        var host = Str(36); var user = Str(40); var app = Str(48); var db = Str(68);
        var remote = (IPEndPoint)sock.RemoteEndPoint; var local = (IPEndPoint)sock.LocalEndPoint;
        int pid = PeerPid.Find(remote.Port, local.Port);
        s = en.Login(host, app, user, db, pid);
        if (s == null)
        {
            Error(new TsqlError(4060, $"Cannot open database \"{db}\" requested by the login. The login failed.", 11));
            Error(new TsqlError(18456, $"Login failed for user '{user}'.", 14));
            Done(0xFD, 2, 0, 0);
            Flush();
            return false;
        }
        if (size >= 512 && size <= 32767) packetSize = size;
        EnvChange(1, s.Db, "master");
        Token(0xE3, () => { B(7); B(5); Bytes(Collation); B(0); });
        EnvChange(4, packetSize.ToString(), "4096");
        Token(0xAD, () =>
        {
            B(1); Bytes(new byte[] { 0x74, 0, 0, 4 });
            BVar("Microsoft SQL Server"); Bytes(new byte[] { 15, 0, 0x07, 0xD0 });
        });
        Done(0xFD, 0, 0, 0);
        Flush();
        return true;
    }

    // ---- requests ------------------------------------------------------------------------------------------------
    bool inRpc;

    void Batch(byte[] d)
    {
        int hl = BinaryPrimitives.ReadInt32LittleEndian(d);
        var text = Encoding.Unicode.GetString(d, hl, d.Length - hl);
        inRpc = false;
        lock (en.Lock)
        {
            try
            {
                en.ExecuteBatch(s, text, this);
                Done(0xFD, 0, 0, 0);
            }
            catch (TsqlError e) { Error(e); Done(0xFD, 2, 0, 0); }
            catch (Exception e) when (e is ReturnSignal or BreakSignal or ContinueSignal) { Done(0xFD, 0, 0, 0); }
            catch (Exception e) { Error(new TsqlError(50000, "stand-in: " + e.Message)); Done(0xFD, 2, 0, 0); Console.Error.WriteLine(e); }
        }
        Flush();
    }

    void Rpc(byte[] d)
    {
        int p = BinaryPrimitives.ReadInt32LittleEndian(d);
        inRpc = true;
        while (p < d.Length)
        {
            string name;
            int nl = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(p)); p += 2;
            if (nl == 0xFFFF)
            {
                int id = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(p)); p += 2;
                name = id == 10 ? "sp_executesql" : "sp_id" + id;
            }
            else { name = Encoding.Unicode.GetString(d, p, nl * 2); p += nl * 2; }
            p += 2; // option flags
            var args = new List<(string, object)>();
            while (p < d.Length && d[p] != 0x80 && d[p] != 0xFF)
            {
                int l = d[p++];
                var pn = Encoding.Unicode.GetString(d, p, l * 2); p += l * 2;
                p++; // status
                var v = ParamValue(d, ref p);
                args.Add((pn == "" ? null : pn, v));
            }
            bool last = p >= d.Length;
            if (!last) p++;
            lock (en.Lock)
            {
                try
                {
                    en.SetSink(this);
                    var parts = name.Split('.').Select(Translator.Unquote).ToArray();
                    var scope = new Scope { Session = s, Db = s.Db };
                    var ret = en.CallProc(parts.Length >= 3 && parts[^3] != "" ? parts[^3] : null, parts[^1], args, scope);
                    B(0x79); I32(Convert.ToInt32(ret ?? 0));
                    Done(0xFE, last ? 0 : 0x80, 0, 0);
                }
                catch (TsqlError e) { Error(e); Done(0xFE, 2 | (last ? 0 : 0x80), 0, 0); }
                catch (Exception e) { Error(new TsqlError(50000, "stand-in: " + e.Message)); Done(0xFE, 2, 0, 0); Console.Error.WriteLine(e); }
            }
        }
        Flush();
    }

    static object ParamValue(byte[] d, ref int p)
    {
        byte t = d[p++];
        int i;
        switch (t)
        {
            case 0x1F: return null;
            case 0x30: return (long)d[p++];
            case 0x32: return (long)d[p++];
            case 0x34: i = p; p += 2; return (long)BinaryPrimitives.ReadInt16LittleEndian(d.AsSpan(i));
            case 0x38: i = p; p += 4; return (long)BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(i));
            case 0x7F: i = p; p += 8; return BinaryPrimitives.ReadInt64LittleEndian(d.AsSpan(i));
            case 0x3E: i = p; p += 8; return BitConverter.ToDouble(d, i);
            case 0x3B: i = p; p += 4; return (double)BitConverter.ToSingle(d, i);
            case 0x3D: i = p; p += 8; return DateTimeValue(d, i, 8);
            case 0x3A: i = p; p += 4; return DateTimeValue(d, i, 4);
            case 0x3C: i = p; p += 8; return MoneyValue(d, i, 8);
            case 0x7A: i = p; p += 4; return MoneyValue(d, i, 4);
            case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x6E: case 0x24:
                {
                    p++; // max len
                    int len = d[p++];
                    if (len == 0) return null;
                    i = p; p += len;
                    return t switch
                    {
                        0x26 => len switch { 1 => (long)d[i], 2 => BinaryPrimitives.ReadInt16LittleEndian(d.AsSpan(i)), 4 => BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(i)), _ => BinaryPrimitives.ReadInt64LittleEndian(d.AsSpan(i)) },
                        0x68 => d[i] != 0 ? 1L : 0L,
                        0x6D => len == 4 ? BitConverter.ToSingle(d, i) : BitConverter.ToDouble(d, i),
                        0x6F => DateTimeValue(d, i, len),
                        0x6E => MoneyValue(d, i, len),
                        _ => new Guid(d.AsSpan(i, 16)).ToString().ToUpperInvariant()
                    };
                }
            case 0x6A: case 0x6C:
                {
                    p++; p++; int scale = d[p++];
                    int len = d[p++];
                    if (len == 0) return null;
                    bool pos = d[p] == 1;
                    var mag = new BigInteger(d.AsSpan(p + 1, len - 1), isUnsigned: true);
                    p += len;
                    var v = (double)mag / Math.Pow(10, scale);
                    return pos ? v : -v;
                }
            case 0x28:
                {
                    int len = d[p++];
                    if (len == 0) return null;
                    int days = d[p] | d[p + 1] << 8 | d[p + 2] << 16; p += 3;
                    return new DateTime(1, 1, 1).AddDays(days).ToString("yyyy-MM-dd");
                }
            case 0x2A: case 0x29: case 0x2B:
                {
                    int scale = d[p++];
                    int len = d[p++];
                    if (len == 0) return null;
                    int tl = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                    long ticks = 0;
                    for (int k = 0; k < tl; k++) ticks |= (long)d[p + k] << (8 * k);
                    var time = TimeSpan.FromTicks(ticks * (long)Math.Pow(10, 7 - scale));
                    if (t == 0x29) { p += len; return time.ToString(); }
                    int days = d[p + tl] | d[p + tl + 1] << 8 | d[p + tl + 2] << 16;
                    p += len;
                    return Engine.Fmt(new DateTime(1, 1, 1).AddDays(days).Add(time));
                }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                {
                    int max = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(p)); p += 2;
                    bool text = t != 0xA5 && t != 0xAD;
                    if (text) p += 5;
                    byte[] raw;
                    if (max == 0xFFFF) raw = Plp(d, ref p);
                    else
                    {
                        int len = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(p)); p += 2;
                        if (len == 0xFFFF) return null;
                        raw = d.AsSpan(p, len).ToArray(); p += len;
                    }
                    if (raw == null) return null;
                    if (!text) return raw;
                    return t == 0xE7 || t == 0xEF ? Encoding.Unicode.GetString(raw) : Cp1252.GetString(raw);
                }
            case 0x22: case 0x23: case 0x63:
                {
                    p += 4;
                    if (t != 0x22) p += 5;
                    int len = BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(p)); p += 4;
                    if (len == -1) return null;
                    var raw = d.AsSpan(p, len).ToArray(); p += len;
                    return t == 0x22 ? raw : t == 0x63 ? Encoding.Unicode.GetString(raw) : Cp1252.GetString(raw);
                }
        }
        throw new TsqlError(8016, $"Parameter type 0x{t:X2} is not supported by the stand-in.");
    }

    static byte[] Plp(byte[] d, ref int p)
    {
        ulong total = BinaryPrimitives.ReadUInt64LittleEndian(d.AsSpan(p)); p += 8;
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        while (true)
        {
            int n = BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(p)); p += 4;
            if (n == 0) break;
            ms.Write(d, p, n); p += n;
        }
        return ms.ToArray();
    }

    static string DateTimeValue(byte[] d, int i, int len)
    {
        DateTime r;
        if (len == 4) r = new DateTime(1900, 1, 1).AddDays(BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(i))).AddMinutes(BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(i + 2)));
        else r = new DateTime(1900, 1, 1).AddDays(BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(i))).AddMilliseconds(Math.Round(BinaryPrimitives.ReadUInt32LittleEndian(d.AsSpan(i + 4)) * 10 / 3.0));
        return Engine.Fmt(r);
    }

    static double MoneyValue(byte[] d, int i, int len)
    {
        long v = len == 4 ? BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(i))
            : ((long)BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(i)) << 32) | BinaryPrimitives.ReadUInt32LittleEndian(d.AsSpan(i + 4));
        return v / 10000.0;
    }

    // ---- ISink -------------------------------------------------------------------------------------------------------
    public void Done(ushort cmd, long count, bool inProc) => Done(inProc || inRpc ? (byte)0xFF : (byte)0xFD, 0x11, cmd, count);
    public void ProcDone(int status, bool final) { B(0x79); I32(status); Done(0xFE, final ? 0 : 1, 0xE0, 0); }
    public void Info(string msg) => Error(new TsqlError(0, msg ?? "", 0), true);
    public void Database(string db, string old) => EnvChange(1, db, old);

    public void Result(List<Col> cols, List<object[]> rows)
    {
        B(0x81); U16(cols.Count);
        foreach (var c in cols)
        {
            U32(0); U16(0x0001 | 0x0008);
            switch (c.Kind)
            {
                case Kind.Int1: B(0x26); B(1); break;
                case Kind.Int2: B(0x26); B(2); break;
                case Kind.Int4: B(0x26); B(4); break;
                case Kind.Int8: B(0x26); B(8); break;
                case Kind.Bit: B(0x68); B(1); break;
                case Kind.Dec: B(0x6A); B(17); B(Math.Max(c.Prec, (byte)1)); B(c.Scale); break;
                case Kind.Flt: B(0x6D); B(8); break;
                case Kind.DateTime: B(0x6F); B(8); break;
                case Kind.NVar: B(0xE7); U16(8000); Bytes(Collation); break;
                case Kind.NVarMax: B(0xE7); U16(0xFFFF); Bytes(Collation); break;
                case Kind.VarBin: B(0xA5); U16(0xFFFF); break;
            }
            BVar(c.Name);
        }
        foreach (var r in rows)
        {
            B(0xD1);
            for (int i = 0; i < cols.Count; i++) Value(cols[i], r[i]);
        }
    }

    void Value(Col c, object v)
    {
        switch (c.Kind)
        {
            case Kind.Int1: case Kind.Int2: case Kind.Int4: case Kind.Int8:
                {
                    long? n = v switch { long l => l, double x => (long)x, string s when double.TryParse(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out var x) => (long)x, _ => null };
                    int w = c.Kind switch { Kind.Int1 => 1, Kind.Int2 => 2, Kind.Int4 => 4, _ => 8 };
                    if (n == null) { B(0); return; }
                    B((byte)w);
                    if (w == 1) B((byte)n.Value); else if (w == 2) U16((int)n.Value); else if (w == 4) I32((int)n.Value); else I64(n.Value);
                    return;
                }
            case Kind.Bit:
                {
                    long? n = v switch { long l => l, double x => (long)x, string s => s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase) ? 1 : 0, _ => null };
                    if (n == null) { B(0); return; }
                    B(1); B(n.Value != 0 ? (byte)1 : (byte)0); return;
                }
            case Kind.Dec:
                {
                    double? x = v switch { long l => l, double dd => dd, string s when double.TryParse(s.Replace(',', '.'), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out var q) => q, _ => null };
                    if (x == null) { B(0); return; }
                    var m = (decimal)x.Value;
                    var scaled = new BigInteger(Math.Round(Math.Abs(m) * (decimal)Math.Pow(10, c.Scale)));
                    B(17); B(m >= 0 ? (byte)1 : (byte)0);
                    var bytes = new byte[16];
                    scaled.TryWriteBytes(bytes, out _, isUnsigned: true);
                    Bytes(bytes);
                    return;
                }
            case Kind.Flt:
                {
                    double? x = v switch { long l => l, double dd => dd, string s when double.TryParse(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out var q) => q, _ => null };
                    if (x == null) { B(0); return; }
                    B(8); Bytes(BitConverter.GetBytes(x.Value)); return;
                }
            case Kind.DateTime:
                {
                    var dt = Engine.ToDate(v);
                    if (dt == null || dt.Value.Year < 1753) { B(0); return; }
                    var span = dt.Value - new DateTime(1900, 1, 1);
                    int days = (int)Math.Floor(span.TotalDays);
                    var rest = dt.Value - new DateTime(1900, 1, 1).AddDays(days);
                    B(8); I32(days); U32((uint)Math.Round(rest.TotalMilliseconds * 0.3));
                    return;
                }
            case Kind.NVar: case Kind.NVarMax:
                {
                    if (v == null) { if (c.Kind == Kind.NVar) U16(0xFFFF); else I64(-1); return; }
                    var s = v switch { double x => x.ToString("0.###############", System.Globalization.CultureInfo.InvariantCulture), byte[] b => Cp1252.GetString(b), _ => Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture) };
                    var bytes = Encoding.Unicode.GetBytes(s);
                    if (c.Kind == Kind.NVar) { U16(bytes.Length); Bytes(bytes); }
                    else PlpOut(bytes);
                    return;
                }
            case Kind.VarBin:
                {
                    if (v == null) { I64(-1); return; }
                    var b = v as byte[] ?? Cp1252.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture));
                    PlpOut(b);
                    return;
                }
        }
    }

    void PlpOut(byte[] b)
    {
        I64(b.Length);
        if (b.Length > 0) { I32(b.Length); Bytes(b); }
        I32(0);
    }
}

static class PeerPid
{
    /// <summary>The pid of the local process that owns the TCP connection from peerPort to localPort (through /proc).</summary>
    public static int Find(int peerPort, int localPort)
    {
        try
        {
            string inode = null;
            foreach (var f in new[] { "/proc/net/tcp", "/proc/net/tcp6" })
            {
                if (!File.Exists(f)) continue;
                foreach (var line in File.ReadLines(f).Skip(1))
                {
                    var c = line.Split(' ', StringSplitOptions.RemoveEmptyEntries);
                    if (c.Length < 10) continue;
                    if (Convert.ToInt32(c[1].Split(':')[1], 16) == peerPort && Convert.ToInt32(c[2].Split(':')[1], 16) == localPort) { inode = c[9]; break; }
                }
                if (inode != null) break;
            }
            if (inode == null) return 0;
            var target = "socket:[" + inode + "]";
            int self = Environment.ProcessId;
            foreach (var dir in Directory.EnumerateDirectories("/proc"))
            {
                if (!int.TryParse(Path.GetFileName(dir), out var pid) || pid == self) continue;
                try
                {
                    foreach (var fd in Directory.EnumerateFiles(Path.Combine(dir, "fd")))
                        if (new FileInfo(fd).LinkTarget == target) return pid;
                }
                catch (Exception) { }
            }
        }
        catch (Exception) { }
        return 0;
    }
}
