// Stand-in for SQL Server (see README): TDS 7.4 packets, tokens and data types.
using System.Buffers.Binary;
using System.Globalization;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn;

public static class TdsConst
{
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS
    public const string CollationName = "SQL_Latin1_General_CP1_CI_AS";
    public static readonly DateTime Epoch = new(1900, 1, 1);
    public const string DateFormat = "yyyy-MM-dd HH:mm:ss.fff";
    public const ushort DoneMore = 0x1, DoneError = 0x2, DoneCount = 0x10, DoneAttn = 0x20;
    public const ushort CmdSelect = 0xC1, CmdInsert = 0xC3, CmdDelete = 0xC4, CmdUpdate = 0xC5, CmdExec = 0xE0;
}

/// <summary>Reads and writes whole TDS messages on a socket.</summary>
public sealed class TdsStream
{
    readonly Stream s;
    public int PacketSize = 4096;
    byte packetId;
    public TdsStream(Stream s) { this.s = s; }

    public (byte type, byte status, byte[] data) ReadMessage()
    {
        var ms = new MemoryStream();
        byte type = 0, first = 0;
        bool firstPacket = true;
        var hdr = new byte[8];
        while (true)
        {
            if (!ReadExact(hdr, 8)) return (0, 0, null);
            int len = BinaryPrimitives.ReadUInt16BigEndian(hdr.AsSpan(2));
            var body = new byte[len - 8];
            if (!ReadExact(body, body.Length)) return (0, 0, null);
            if (firstPacket) { type = hdr[0]; first = hdr[1]; firstPacket = false; }
            ms.Write(body);
            if ((hdr[1] & 1) != 0) break;
        }
        return (type, first, ms.ToArray());
    }

    bool ReadExact(byte[] b, int n)
    {
        int o = 0;
        while (o < n)
        {
            int r = s.Read(b, o, n - o);
            if (r <= 0) return false;
            o += r;
        }
        return true;
    }

    public void Send(byte type, byte[] data)
    {
        int max = PacketSize - 8, o = 0;
        do
        {
            int n = Math.Min(max, data.Length - o);
            var p = new byte[n + 8];
            p[0] = type;
            p[1] = (byte)(o + n >= data.Length ? 1 : 0);
            BinaryPrimitives.WriteUInt16BigEndian(p.AsSpan(2), (ushort)(n + 8));
            p[6] = ++packetId;
            Buffer.BlockCopy(data, o, p, 8, n);
            s.Write(p, 0, p.Length);
            o += n;
        } while (o < data.Length);
        s.Flush();
    }
}

/// <summary>Little-endian token writer for a reply message.</summary>
public sealed class TdsWriter
{
    public readonly MemoryStream Ms = new();
    int lastDoneStatusPos = -1;

    /// <summary>True when the last token written is a DONE.</summary>
    public bool EndsWithDone => lastDoneStatusPos >= 0 && Ms.Length == lastDoneStatusPos + 12;
    public void B(byte v) => Ms.WriteByte(v);
    public void U16(int v) { Span<byte> b = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(b, (ushort)v); Ms.Write(b); }
    public void I32(int v) { Span<byte> b = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(b, v); Ms.Write(b); }
    public void U32(uint v) { Span<byte> b = stackalloc byte[4]; BinaryPrimitives.WriteUInt32LittleEndian(b, v); Ms.Write(b); }
    public void I64(long v) { Span<byte> b = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(b, v); Ms.Write(b); }
    public void F64(double v) => I64(BitConverter.DoubleToInt64Bits(v));
    public void Bytes(byte[] b) => Ms.Write(b);
    public void Ucs2(string s) => Ms.Write(Encoding.Unicode.GetBytes(s ?? ""));
    public void BVarChar(string s) { s ??= ""; B((byte)s.Length); Ucs2(s); }
    public void UsVarChar(string s) { s ??= ""; U16(s.Length); Ucs2(s); }

    public void Done(byte token, ushort status, ushort cmd, long count)
    {
        B(token);
        lastDoneStatusPos = (int)Ms.Position;
        U16(status); U16(cmd); I64(count);
    }

    /// <summary>Clears DONE_MORE on the last DONE written (end of the reply).</summary>
    public void FinishLastDone()
    {
        if (lastDoneStatusPos < 0) return;
        var buf = Ms.GetBuffer();
        buf[lastDoneStatusPos] &= 0xFE;
    }

    public void EnvChange(byte type, string newV, string oldV)
    {
        var nb = Encoding.Unicode.GetBytes(newV); var ob = Encoding.Unicode.GetBytes(oldV);
        B(0xE3); U16(1 + 1 + nb.Length + 1 + ob.Length); B(type);
        B((byte)newV.Length); Bytes(nb); B((byte)oldV.Length); Bytes(ob);
    }

    public void EnvChangeBin(byte type, byte[] newV, byte[] oldV)
    {
        B(0xE3); U16(1 + 1 + newV.Length + 1 + oldV.Length); B(type);
        B((byte)newV.Length); Bytes(newV); B((byte)oldV.Length); Bytes(oldV);
    }

    public void Error(int number, byte cls, string msg, string server, int line = 1, bool info = false)
    {
        var mb = Encoding.Unicode.GetBytes(msg); var sb = Encoding.Unicode.GetBytes(server);
        B(info ? (byte)0xAB : (byte)0xAA);
        U16(4 + 1 + 1 + 2 + mb.Length + 1 + sb.Length + 1 + 4);
        I32(number); B(1); B(cls); U16(msg.Length); Bytes(mb); B((byte)server.Length); Bytes(sb); B(0); I32(line);
    }

    // ---- result sets ----

    public void ColMetadata(IList<ResultColumn> cols)
    {
        B(0x81); U16(cols.Count);
        foreach (var c in cols)
        {
            U32(0);
            int flags = (c.Nullable ? 1 : 0) | (c.Updatable ? 0x8 : 0) | (c.Identity ? 0x10 : 0);
            U16(flags);
            TypeInfo(c.Type, c.Nullable);
            BVarChar(c.Name);
        }
    }

    public void TypeInfo(ColType t, bool nullable)
    {
        switch (t.T)
        {
            case SqlType.Int: if (nullable) { B(0x26); B(4); } else B(0x38); break;
            case SqlType.SmallInt: if (nullable) { B(0x26); B(2); } else B(0x34); break;
            case SqlType.TinyInt: if (nullable) { B(0x26); B(1); } else B(0x30); break;
            case SqlType.BigInt: if (nullable) { B(0x26); B(8); } else B(0x7F); break;
            case SqlType.Float: if (nullable) { B(0x6D); B(8); } else B(0x3E); break;
            case SqlType.Real: if (nullable) { B(0x6D); B(4); } else B(0x3B); break;
            case SqlType.Bit: if (nullable) { B(0x68); B(1); } else B(0x32); break;
            case SqlType.DateTime: if (nullable) { B(0x6F); B(8); } else B(0x3D); break;
            case SqlType.Decimal: B(0x6C); B(17); B(t.Prec); B(t.Scale); break;
            case SqlType.NVarChar: B(0xE7); U16(t.Len < 0 || t.Len > 4000 ? 0xFFFF : t.Len * 2); Bytes(TdsConst.Collation); break;
            case SqlType.VarBinary: B(0xA5); U16(t.Len < 0 || t.Len > 8000 ? 0xFFFF : t.Len); break;
        }
    }

    public void Row(IList<ResultColumn> cols, object[] vals)
    {
        long at = Ms.Length;
        try
        {
            B(0xD1);
            for (int i = 0; i < cols.Count; i++) Value(cols[i].Type, cols[i].Nullable, vals[i]);
        }
        catch { Ms.SetLength(at); throw; }   // a value that can't be sent as its column's type ends the reply at a row boundary, with the error
    }

    public void Value(ColType t, bool nullable, object v)
    {
        bool plp = (t.T == SqlType.NVarChar && (t.Len < 0 || t.Len > 4000)) || (t.T == SqlType.VarBinary && (t.Len < 0 || t.Len > 8000));
        if (v == null)
        {
            if (plp) { I64(-1); return; }
            if (t.T is SqlType.NVarChar or SqlType.VarBinary) { U16(0xFFFF); return; }
            B(0); return;
        }
        switch (t.T)
        {
            case SqlType.Int: if (nullable) B(4); I32((int)Conv.ToLong(v)); break;
            case SqlType.SmallInt: if (nullable) B(2); U16((short)Conv.ToLong(v)); break;
            case SqlType.TinyInt: if (nullable) B(1); B((byte)Conv.ToLong(v)); break;
            case SqlType.BigInt: if (nullable) B(8); I64(Conv.ToLong(v)); break;
            case SqlType.Float: if (nullable) B(8); F64(Conv.ToDouble(v)); break;
            case SqlType.Real: if (nullable) B(4); I32(BitConverter.SingleToInt32Bits((float)Conv.ToDouble(v))); break;
            case SqlType.Bit: if (nullable) B(1); B((byte)(Conv.ToLong(v) != 0 ? 1 : 0)); break;
            case SqlType.DateTime:
            {
                if (nullable) B(8);
                var d = Conv.ToDate(v);
                var (days, ticks) = Conv.DateParts(d);
                I32(days); U32(ticks);
                break;
            }
            case SqlType.Decimal:
            {
                var d = Math.Round((decimal)Conv.ToDouble(v), t.Scale);
                var scaled = new System.Numerics.BigInteger(d * (decimal)Math.Pow(10, t.Scale));
                B(17); B((byte)(scaled.Sign < 0 ? 0 : 1));
                var mag = System.Numerics.BigInteger.Abs(scaled).ToByteArray(isUnsigned: true, isBigEndian: false);
                var buf = new byte[16]; Array.Copy(mag, buf, Math.Min(16, mag.Length)); Bytes(buf);
                break;
            }
            case SqlType.NVarChar:
            {
                var b = Encoding.Unicode.GetBytes(Conv.ToStr(v));
                if (plp) { I64(b.Length); if (b.Length > 0) { I32(b.Length); Bytes(b); } I32(0); }
                else { U16(b.Length); Bytes(b); }
                break;
            }
            case SqlType.VarBinary:
            {
                var b = v as byte[] ?? Encoding.UTF8.GetBytes(Conv.ToStr(v));
                if (plp) { I64(b.Length); if (b.Length > 0) { I32(b.Length); Bytes(b); } I32(0); }
                else { U16(b.Length); Bytes(b); }
                break;
            }
        }
    }

    public byte[] ToArray() => Ms.ToArray();
}

/// <summary>A column of a reply's result set.</summary>
public sealed class ResultColumn
{
    public string Name;
    public ColType Type;
    public bool Nullable = true, Identity, Updatable, Key, Expression = true;
    public bool NotNullDeclared;
    public string BaseTable, BaseColumn;
}

/// <summary>TYPE_INFO as sent by the client (RPC parameters, bulk-load metadata).</summary>
public sealed class ClientType
{
    public byte Tds;
    public int MaxLen;
    public byte Prec, Scale;
    public bool Plp;
    public string Name;
}

/// <summary>Little-endian reader over a request.</summary>
public sealed class TdsReader
{
    public readonly byte[] Buf;
    public int Pos;
    public TdsReader(byte[] b, int pos = 0) { Buf = b; Pos = pos; }
    public bool Eof => Pos >= Buf.Length;
    public byte B() => Buf[Pos++];
    public ushort U16() { var v = BinaryPrimitives.ReadUInt16LittleEndian(Buf.AsSpan(Pos)); Pos += 2; return v; }
    public int I32() { var v = BinaryPrimitives.ReadInt32LittleEndian(Buf.AsSpan(Pos)); Pos += 4; return v; }
    public uint U32() { var v = BinaryPrimitives.ReadUInt32LittleEndian(Buf.AsSpan(Pos)); Pos += 4; return v; }
    public long I64() { var v = BinaryPrimitives.ReadInt64LittleEndian(Buf.AsSpan(Pos)); Pos += 8; return v; }
    public byte[] Bytes(int n) { var b = Buf.AsSpan(Pos, n).ToArray(); Pos += n; return b; }
    public string Ucs2(int chars) { var s = Encoding.Unicode.GetString(Buf, Pos, chars * 2); Pos += chars * 2; return s; }
    public string BVarChar() => Ucs2(B());
    public string UsVarChar() => Ucs2(U16());

    /// <summary>Skips ALL_HEADERS and returns the transaction descriptor found there (0 if none).</summary>
    public long AllHeaders()
    {
        long desc = 0;
        int total = I32(), end = Pos - 4 + total;
        while (Pos < end)
        {
            int hlen = I32(), htype = U16();
            if (htype == 2) desc = BinaryPrimitives.ReadInt64LittleEndian(Buf.AsSpan(Pos));
            Pos += hlen - 6;
        }
        Pos = end;
        return desc;
    }

    public ClientType TypeInfo()
    {
        var t = new ClientType { Tds = B() };
        switch (t.Tds)
        {
            case 0x30: t.MaxLen = 1; break;
            case 0x32: t.MaxLen = 1; break;
            case 0x34: t.MaxLen = 2; break;
            case 0x38: t.MaxLen = 4; break;
            case 0x7F: t.MaxLen = 8; break;
            case 0x3B: t.MaxLen = 4; break;
            case 0x3E: t.MaxLen = 8; break;
            case 0x3A: t.MaxLen = 4; break;
            case 0x3D: t.MaxLen = 8; break;
            case 0x3C: t.MaxLen = 8; break;
            case 0x7A: t.MaxLen = 4; break;
            case 0x1F: t.MaxLen = 0; break;
            case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24: t.MaxLen = B(); break;
            case 0x6A: case 0x6C: case 0x37: case 0x3F: t.MaxLen = B(); t.Prec = B(); t.Scale = B(); break;
            case 0x28: break;
            case 0x29: case 0x2A: case 0x2B: t.Scale = B(); break;
            case 0xA5: case 0xAD: t.MaxLen = U16(); t.Plp = t.MaxLen == 0xFFFF; break;
            case 0xA7: case 0xAF: case 0xE7: case 0xEF: t.MaxLen = U16(); t.Plp = t.MaxLen == 0xFFFF; Pos += 5; break;
            case 0x23: case 0x63: t.MaxLen = I32(); Pos += 5; break;
            case 0x22: t.MaxLen = I32(); break;
            case 0xF1: { var schema = B(); if (schema != 0) { BVarChar(); BVarChar(); UsVarChar(); } t.Plp = true; break; }
            case 0x62: t.MaxLen = I32(); break;
            default: throw new SqlError(8009, $"The incoming tabular data stream (TDS) protocol stream is incorrect. Type 0x{t.Tds:X2} is not supported by the stand-in.");
        }
        return t;
    }

    byte[] Plp()
    {
        ulong total = (ulong)I64();
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        while (true) { int n = I32(); if (n == 0) break; ms.Write(Buf, Pos, n); Pos += n; }
        return ms.ToArray();
    }

    /// <summary>Reads a value and returns it as SQLite stores it: long, double, string, byte[] or null.</summary>
    public object Value(ClientType t, bool inRow = false)
    {
        switch (t.Tds)
        {
            case 0x1F: return null;
            case 0x30: return (long)B();
            case 0x32: return (long)(B() != 0 ? 1 : 0);
            case 0x34: return (long)(short)U16();
            case 0x38: return (long)I32();
            case 0x7F: return I64();
            case 0x3B: return (double)BitConverter.Int32BitsToSingle(I32());
            case 0x3E: return BitConverter.Int64BitsToDouble(I64());
            case 0x3D: { int d = I32(); uint tk = U32(); return Conv.FromParts(d, tk).ToString(TdsConst.DateFormat, CultureInfo.InvariantCulture); }
            case 0x3A: { int d = U16(); int m = U16(); return TdsConst.Epoch.AddDays(d).AddMinutes(m).ToString(TdsConst.DateFormat, CultureInfo.InvariantCulture); }
            case 0x3C: { long hi = I32(); long lo = U32(); return ((hi << 32) | lo) / 10000.0; }
            case 0x7A: return I32() / 10000.0;
        }
        if (t.Plp)
        {
            var b = Plp();
            if (b == null) return null;
            return t.Tds switch { 0xE7 or 0xEF or 0xF1 => Encoding.Unicode.GetString(b), 0xA7 or 0xAF => Encoding.Latin1.GetString(b), _ => b };
        }
        switch (t.Tds)
        {
            case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
            case 0x6A: case 0x6C: case 0x37: case 0x3F: case 0x28: case 0x29: case 0x2A: case 0x2B:
            {
                int n = B();
                if (n == 0) return null;
                var b = Bytes(n);
                return Fixed(t, b);
            }
            case 0xA5: case 0xAD: case 0xA7: case 0xAF: case 0xE7: case 0xEF:
            {
                int n = U16();
                if (n == 0xFFFF) return null;
                var b = Bytes(n);
                return t.Tds switch { 0xE7 or 0xEF => Encoding.Unicode.GetString(b), 0xA7 or 0xAF => Encoding.Latin1.GetString(b), _ => b };
            }
            case 0x23: case 0x63: case 0x22: case 0x62:
            {
                if (inRow)
                {
                    int tp = B(); if (tp == 0) return null;
                    Pos += tp + 8;
                }
                int n = I32();
                if (n == -1) return null;
                var b = Bytes(n);
                return t.Tds switch { 0x63 => Encoding.Unicode.GetString(b), 0x23 => Encoding.Latin1.GetString(b), _ => b };
            }
        }
        throw new SqlError(8009, $"Type 0x{t.Tds:X2} is not supported by the stand-in.");
    }

    static object Fixed(ClientType t, byte[] b)
    {
        switch (t.Tds)
        {
            case 0x26: return b.Length switch { 1 => (long)b[0], 2 => (long)BitConverter.ToInt16(b), 4 => (long)BitConverter.ToInt32(b), _ => BitConverter.ToInt64(b) };
            case 0x68: return (long)(b[0] != 0 ? 1 : 0);
            case 0x6D: return b.Length == 4 ? (double)BitConverter.ToSingle(b) : BitConverter.ToDouble(b);
            case 0x6E: return b.Length == 4 ? BitConverter.ToInt32(b) / 10000.0 : (((long)BitConverter.ToInt32(b, 0) << 32) | BitConverter.ToUInt32(b, 4)) / 10000.0;
            case 0x6F:
                if (b.Length == 4) return TdsConst.Epoch.AddDays(BitConverter.ToUInt16(b)).AddMinutes(BitConverter.ToUInt16(b, 2)).ToString(TdsConst.DateFormat, CultureInfo.InvariantCulture);
                return Conv.FromParts(BitConverter.ToInt32(b), BitConverter.ToUInt32(b, 4)).ToString(TdsConst.DateFormat, CultureInfo.InvariantCulture);
            case 0x24: return new Guid(b).ToString("D").ToUpperInvariant();
            case 0x6A: case 0x6C: case 0x37: case 0x3F:
            {
                var mag = new System.Numerics.BigInteger(b.AsSpan(1), isUnsigned: true, isBigEndian: false);
                var d = (double)mag / Math.Pow(10, t.Scale);
                return b[0] == 0 ? -d : d;
            }
            case 0x28: return DateOnlyToText(b, 0);
            case 0x29: return "1900-01-01 " + TimeText(b, 0, b.Length, t.Scale);
            case 0x2A: case 0x2B:
            {
                int tl = t.Tds == 0x2A ? b.Length - 3 : b.Length - 5;
                var day = DateOnlyDays(b, tl);
                var ticks = TimeTicks(b, 0, tl, t.Scale);
                return new DateTime(1, 1, 1).AddDays(day).AddTicks(ticks).ToString(TdsConst.DateFormat, CultureInfo.InvariantCulture);
            }
        }
        return null;
    }

    static int DateOnlyDays(byte[] b, int o) => b[o] | (b[o + 1] << 8) | (b[o + 2] << 16);
    static string DateOnlyToText(byte[] b, int o) => new DateTime(1, 1, 1).AddDays(DateOnlyDays(b, o)).ToString(TdsConst.DateFormat, CultureInfo.InvariantCulture);
    static long TimeTicks(byte[] b, int o, int len, int scale)
    {
        long v = 0;
        for (int i = len - 1; i >= 0; i--) v = (v << 8) | b[o + i];
        for (int i = scale; i < 7; i++) v *= 10;
        return v;
    }
    static string TimeText(byte[] b, int o, int len, int scale) => new DateTime(TimeTicks(b, o, len, scale)).ToString("HH:mm:ss.fff", CultureInfo.InvariantCulture);
}

/// <summary>Conversions between SQLite's stored values and SQL Server's types.</summary>
public static class Conv
{
    static readonly string[] DateFormats =
    {
        "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm:ss.fff",
        "yyyyMMdd HH:mm", "yyyyMMdd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss.fffffff", "yyyy-MM-ddTHH:mm:ss.fffffff",
        "yyyy-MM-dd HH:mm:ss.ff", "yyyy-MM-dd HH:mm:ss.f", "yyyy-MM-dd H:mm:ss", "yyyyMMdd H:mm:ss",
    };

    public static bool TryDate(string s, out DateTime d) =>
        DateTime.TryParseExact(s.Trim(), DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)
        || DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out d);

    public static DateTime ToDate(object v) => v switch
    {
        string s when s.Trim().Length == 0 => TdsConst.Epoch,
        string s => TryDate(s, out var d) ? d : throw new SqlError(241, "Conversion failed when converting date and/or time from character string."),
        double x => TdsConst.Epoch.AddDays(x),
        long l => TdsConst.Epoch.AddDays(l),
        DateTime dt => dt,
        _ => throw new SqlError(241, "Conversion failed when converting date and/or time from character string."),
    };

    public static string DateText(DateTime d) => d.ToString(TdsConst.DateFormat, CultureInfo.InvariantCulture);

    public static (int days, uint ticks) DateParts(DateTime d)
    {
        int days = (int)(d.Date - TdsConst.Epoch).TotalDays;
        long t = (long)Math.Round((d - d.Date).TotalMilliseconds * 0.3);
        if (t >= 25920000) { days++; t = 0; }
        return (days, (uint)t);
    }

    public static DateTime FromParts(int days, uint ticks) => TdsConst.Epoch.AddDays(days).AddMilliseconds(Math.Round(ticks / 0.3));

    public static long ToLong(object v) => v switch
    {
        long l => l,
        double d => (long)d,
        string s when s.Trim().Length == 0 => 0,
        string s when s.Trim().Equals("true", StringComparison.OrdinalIgnoreCase) => 1,
        string s when s.Trim().Equals("false", StringComparison.OrdinalIgnoreCase) => 0,
        string s => long.TryParse(s.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out var l) ? l
                    : double.TryParse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out var d) ? (long)d
                    : throw new SqlError(245, $"Conversion failed when converting the nvarchar value '{s}' to data type int."),
        bool b => b ? 1 : 0,
        byte[] => throw new SqlError(206, "Operand type clash: varbinary is incompatible with int"),
        _ => Convert.ToInt64(v, CultureInfo.InvariantCulture),
    };

    public static double ToDouble(object v) => v switch
    {
        double d => d,
        long l => l,
        string s when s.Trim().Length == 0 => 0,
        string s => double.TryParse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out var d) ? d
                    : throw new SqlError(8114, $"Error converting data type nvarchar to float."),
        _ => Convert.ToDouble(v, CultureInfo.InvariantCulture),
    };

    public static string ToStr(object v) => v switch
    {
        string s => s,
        double d => d.ToString("R", CultureInfo.InvariantCulture),
        long l => l.ToString(CultureInfo.InvariantCulture),
        byte[] b => Encoding.Unicode.GetString(b),
        _ => Convert.ToString(v, CultureInfo.InvariantCulture),
    };
}
