// Stand-in for SQL Server (part of stubs/TdsServer): the TDS 7.4 wire format as Mono's
// System.Data.SqlClient speaks it — packets, the tokens a server answers with (LOGINACK, ENVCHANGE,
// COLMETADATA, ROW, DONE*, RETURNSTATUS, ERROR), and the typed parameter values of RPC requests.
using System.Buffers.Binary;
using System.Numerics;
using System.Text;

namespace TdsServer;

/// <summary>
/// Encodes and decodes the TDS wire format for the server side of a connection. PacketIO joins
/// incoming packets into whole messages and splits outgoing ones. TokenWriter builds a reply token
/// stream, and its Finish clears the "more" bit on the last DONE. PayloadReader and Param turn RPC
/// parameters into .NET values, and OutColumn writes column metadata and row values. Tds holds the
/// shared constants and registers the Windows-1252 encoding in its static constructor.
/// </summary>
static class Tds
{
    public const byte SqlBatch = 0x01, Rpc = 0x03, Reply = 0x04, Attention = 0x06, TransMgr = 0x0E, Login7 = 0x10, PreLogin = 0x12;
    public const ushort DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttn = 0x20;
    public const ushort CmdSelect = 0xC1, CmdInsert = 0xC3, CmdDelete = 0xC4, CmdUpdate = 0xC5;
    // SQL_Latin1_General_CP1_CI_AS: LCID 0x0409, ignore case/kana/width, sort id 52 (code page 1252).
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
    public static readonly Encoding Ansi;

    static Tds()
    {
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
        Ansi = Encoding.GetEncoding(1252);
    }
}

/// <summary>Reads and writes whole TDS messages (one or more packets ending with EOM).</summary>
sealed class PacketIO
{
    readonly Stream s;
    public int PacketSize = 4096;
    byte packetId;

    public PacketIO(Stream stream) { s = stream; }

    public (byte Type, byte Status, byte[] Data)? Read()
    {
        var body = new MemoryStream();
        var head = new byte[8];
        byte type = 0, status = 0;
        bool firstPacket = true;
        while (true)
        {
            if (!Fill(head)) return null;
            int len = BinaryPrimitives.ReadUInt16BigEndian(head.AsSpan(2));
            var data = new byte[Math.Max(0, len - 8)];
            if (!Fill(data)) return null;
            if (firstPacket) { type = head[0]; status = head[1]; firstPacket = false; }
            body.Write(data);
            if ((head[1] & 0x01) != 0) return (type, status, body.ToArray());
        }
    }

    bool Fill(byte[] buf)
    {
        for (int got = 0; got < buf.Length; )
        {
            int n = s.Read(buf, got, buf.Length - got);
            if (n <= 0) return false;
            got += n;
        }
        return true;
    }

    public void Write(byte type, ReadOnlySpan<byte> data)
    {
        int chunk = PacketSize - 8, off = 0;
        var packet = new byte[PacketSize];
        do
        {
            int n = Math.Min(chunk, data.Length - off);
            bool last = off + n >= data.Length;
            packet[0] = type;
            packet[1] = (byte)(last ? 0x01 : 0x00);
            BinaryPrimitives.WriteUInt16BigEndian(packet.AsSpan(2), (ushort)(n + 8));
            // Every packet carries session id 51 here, whereas SQL Server puts the connection's
            // own SPID in these two bytes.
            packet[4] = 0; packet[5] = 51;            // SPID
            packet[6] = ++packetId;
            packet[7] = 0;
            data.Slice(off, n).CopyTo(packet.AsSpan(8));
            s.Write(packet, 0, n + 8);
            off += n;
        } while (off < data.Length);
        s.Flush();
    }
}

/// <summary>Builds a reply token stream.</summary>
sealed class TokenWriter
{
    public readonly MemoryStream Buf = new();
    int lastDone = -1;
    public bool HasError => Errors.Count > 0;
    public readonly List<string> Errors = new();

    public void B(byte v) => Buf.WriteByte(v);
    public void U16(int v) { Span<byte> b = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(b, (ushort)v); Buf.Write(b); }
    public void I32(int v) { Span<byte> b = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(b, v); Buf.Write(b); }
    public void I64(long v) { Span<byte> b = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(b, v); Buf.Write(b); }
    public void Bytes(ReadOnlySpan<byte> b) => Buf.Write(b);
    public void BVarChar(string s) { B((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void USVarChar(string s) { U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

    /// <summary>A token with a 2-byte length prefix filled in afterwards.</summary>
    public void Sized(byte token, Action body)
    {
        B(token);
        long at = Buf.Position;
        U16(0);
        body();
        long end = Buf.Position;
        Buf.Position = at;
        U16((int)(end - at - 2));
        Buf.Position = end;
    }

    public void EnvChange(byte type, string newValue, string oldValue) =>
        Sized(0xE3, () => { B(type); BVarChar(newValue); BVarChar(oldValue); });

    public void EnvChangeBytes(byte type, byte[] newValue, byte[] oldValue) =>
        Sized(0xE3, () => { B(type); B((byte)newValue.Length); Bytes(newValue); B((byte)oldValue.Length); Bytes(oldValue); });

    public void Message(bool error, int number, byte state, byte severity, string text, string server = "TdsServer") =>
        Sized(error ? (byte)0xAA : (byte)0xAB, () =>
        {
            // The procedure name is always empty and the line number always 1 here, whereas SQL
            // Server reports the procedure and line the message came from.
            I32(number); B(state); B(severity); USVarChar(text); BVarChar(server); BVarChar(""); I32(1);
        });

    public void Error(int number, string text, byte severity = 16)
    {
        Errors.Add($"{number}: {text}");
        Message(true, number, 1, severity, text.Length > 4000 ? text[..4000] : text);
    }

    /// <summary>DONE (0xFD), DONEPROC (0xFE) or DONEINPROC (0xFF). DONE_MORE is set; Finish clears it on the last one.</summary>
    public void Done(byte token, ushort status, ushort curCmd, long rows)
    {
        lastDone = (int)Buf.Position;
        B(token); U16(status | Tds.DoneMore); U16(curCmd); I64(rows);
    }

    public void ReturnStatus(int value) { B(0x79); I32(value); }

    public byte[] Finish()
    {
        if (lastDone < 0) Done(0xFD, 0, 0, 0);
        var a = Buf.ToArray();
        a[lastDone + 1] &= unchecked((byte)~Tds.DoneMore);
        return a;
    }
}

/// <summary>Reads a request payload.</summary>
sealed class PayloadReader
{
    readonly byte[] b;
    public int Pos;
    public PayloadReader(byte[] data, int pos = 0) { b = data; Pos = pos; }
    public bool More => Pos < b.Length;
    public byte U8() => b[Pos++];
    public byte Peek() => b[Pos];
    public ushort U16() { var v = BinaryPrimitives.ReadUInt16LittleEndian(b.AsSpan(Pos)); Pos += 2; return v; }
    public int I32() { var v = BinaryPrimitives.ReadInt32LittleEndian(b.AsSpan(Pos)); Pos += 4; return v; }
    public uint U32() { var v = BinaryPrimitives.ReadUInt32LittleEndian(b.AsSpan(Pos)); Pos += 4; return v; }
    public long I64() { var v = BinaryPrimitives.ReadInt64LittleEndian(b.AsSpan(Pos)); Pos += 8; return v; }
    public ulong U64() { var v = BinaryPrimitives.ReadUInt64LittleEndian(b.AsSpan(Pos)); Pos += 8; return v; }
    public byte[] Take(int n) { var v = b.AsSpan(Pos, n).ToArray(); Pos += n; return v; }
    public string Unicode(int chars) { var v = Encoding.Unicode.GetString(b, Pos, chars * 2); Pos += chars * 2; return v; }
    public string BVarChar() => Unicode(U8());
    public void SkipAllHeaders() { int total = I32(); Pos += total - 4; }
}

/// <summary>An RPC parameter: its name, TDS type and value (.NET value or DBNull).</summary>
sealed class Param
{
    public string Name = "";
    public byte Type;
    public object Value = DBNull.Value;
    public bool Output;

    /// <summary>The value as PostgreSQL input text (sent untyped, so PostgreSQL converts it as SQL Server would).</summary>
    public string Text => Value switch
    {
        DBNull => null,
        bool v => v ? "1" : "0",
        DateTime v => v.ToString(v.TimeOfDay == TimeSpan.Zero ? "yyyy-MM-dd" : "yyyy-MM-dd HH:mm:ss.FFFFFFF", System.Globalization.CultureInfo.InvariantCulture),
        DateTimeOffset v => v.ToString("yyyy-MM-dd HH:mm:ss.FFFFFFFzzz", System.Globalization.CultureInfo.InvariantCulture),
        byte[] v => "\\x" + Convert.ToHexString(v),
        IFormattable v => v.ToString(null, System.Globalization.CultureInfo.InvariantCulture),
        _ => Value.ToString(),
    };

    /// <summary>Reads ParamMetaData + value of an RPC request.</summary>
    public static Param Read(PayloadReader r)
    {
        var p = new Param { Name = r.BVarChar() };
        p.Output = (r.U8() & 0x01) != 0;
        p.Type = r.U8();
        byte t = p.Type;
        int fixedLen = t switch { 0x30 => 1, 0x32 => 1, 0x34 => 2, 0x38 => 4, 0x7F => 8, 0x3B => 4, 0x3E => 8, 0x3A => 4, 0x3D => 8, 0x3C => 8, 0x7A => 4, _ => -1 };
        if (fixedLen > 0) { p.Value = Fixed(t, r.Take(fixedLen)); return p; }
        switch (t)
        {
            case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x6E: case 0x24:   // INTN BITN FLTN DATETIMN MONEYN GUID
            {
                r.U8();
                int len = r.U8();
                if (len == 0) return p;
                var d = r.Take(len);
                p.Value = t switch
                {
                    0x26 => len switch { 1 => (object)d[0], 2 => BitConverter.ToInt16(d), 4 => BitConverter.ToInt32(d), _ => BitConverter.ToInt64(d) },
                    0x68 => d[0] != 0,
                    0x6D => len == 4 ? BitConverter.ToSingle(d) : BitConverter.ToDouble(d),
                    0x6F => Fixed(len == 4 ? (byte)0x3A : (byte)0x3D, d),
                    0x6E => Fixed(len == 4 ? (byte)0x7A : (byte)0x3C, d),
                    _ => new Guid(d),
                };
                return p;
            }
            case 0x6A: case 0x6C:                                              // DECIMALN NUMERICN
            {
                r.U8(); r.U8(); int scale = r.U8();
                int len = r.U8();
                if (len == 0) return p;
                bool positive = r.U8() == 1;
                var mag = new BigInteger(r.Take(len - 1), isUnsigned: true);
                string digits = mag.ToString().PadLeft(scale + 1, '0');
                string text = (positive ? "" : "-") + (scale == 0 ? digits : digits[..^scale] + "." + digits[^scale..]);
                p.Value = decimal.TryParse(text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, out var dv) ? dv : text;
                return p;
            }
            case 0x28:                                                         // DATEN
            {
                int len = r.U8();
                if (len > 0) p.Value = Date(r.Take(3));
                return p;
            }
            case 0x29: case 0x2A: case 0x2B:                                   // TIMEN DATETIME2N DATETIMEOFFSETN
            {
                int scale = r.U8(), len = r.U8();
                if (len == 0) return p;
                int tl = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                var tb = new byte[8];
                r.Take(tl).CopyTo(tb, 0);
                var time = TimeSpan.FromTicks(BitConverter.ToInt64(tb) * (long)Math.Pow(10, 7 - scale));
                if (t == 0x29) { p.Value = time; return p; }
                var dt = Date(r.Take(3)) + time;
                if (t == 0x2A) { p.Value = dt; return p; }
                var off = TimeSpan.FromMinutes(BitConverter.ToInt16(r.Take(2)));
                p.Value = new DateTimeOffset(dt + off, off);
                return p;
            }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:   // (N)VARCHAR (N)CHAR VARBINARY BINARY
            {
                int max = r.U16();
                bool text = t is 0xE7 or 0xEF or 0xA7 or 0xAF;
                if (text) r.Take(5);
                byte[] d;
                if (max == 0xFFFF) d = Plp(r);
                else { int len = r.U16(); d = len == 0xFFFF ? null : r.Take(len); }
                if (d != null) p.Value = !text ? d : t is 0xE7 or 0xEF ? Encoding.Unicode.GetString(d) : Tds.Ansi.GetString(d);
                return p;
            }
            case 0x63: case 0x23: case 0x22:                                   // NTEXT TEXT IMAGE
            {
                r.I32();
                if (t != 0x22) r.Take(5);
                int len = r.I32();
                if (len < 0) return p;
                var d = r.Take(len);
                p.Value = t == 0x63 ? Encoding.Unicode.GetString(d) : t == 0x23 ? Tds.Ansi.GetString(d) : d;
                return p;
            }
            default:
                throw new SqlError(8009, $"The incoming TDS RPC parameter type 0x{t:X2} is not supported by this server.");
        }
    }

    static byte[] Plp(PayloadReader r)
    {
        ulong total = r.U64();
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        for (int len; (len = r.I32()) != 0; ) ms.Write(r.Take(len));
        return ms.ToArray();
    }

    static DateTime Date(byte[] d3) => new DateTime(1, 1, 1).AddDays(d3[0] | d3[1] << 8 | d3[2] << 16);

    static object Fixed(byte t, byte[] d) => t switch
    {
        0x30 => d[0],
        0x32 => d[0] != 0,
        0x34 => BitConverter.ToInt16(d),
        0x38 => BitConverter.ToInt32(d),
        0x7F => BitConverter.ToInt64(d),
        0x3B => BitConverter.ToSingle(d),
        0x3E => BitConverter.ToDouble(d),
        0x3A => new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(d)).AddMinutes(BitConverter.ToUInt16(d, 2)),
        0x3D => new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d)).AddTicks((long)Math.Round(BitConverter.ToUInt32(d, 4) * (10_000_000m / 300m))),
        0x3C => ((long)BitConverter.ToInt32(d) << 32 | BitConverter.ToUInt32(d, 4)) / 10000m,
        _ => BitConverter.ToInt32(d) / 10000m,     // 0x7A smallmoney
    };
}

/// <summary>How one result column goes out: its TDS type and how its values are written.</summary>
sealed class OutColumn
{
    public enum K { Int, Bit, Float, Decimal, DateTime, Date, Time, Guid, NVarChar, NChar, VarChar, Char, VarBinary }
    public string Name = "";
    public K Kind;
    public int Size;           // Int/Float: bytes; strings: characters (0 = max); binary: bytes
    public byte Precision = 38, Scale;
    public bool Plp;
    public bool Nullable = true, Identity;

    public void WriteMeta(TokenWriter w)
    {
        w.I32(0);                                                     // UserType
        // SqlClient reads a NOT NULL int/bit/float/datetime column in its fixed-length form, so those
        // always go out as nullable.
        bool nullable = Nullable || Kind is K.Int or K.Bit or K.Float or K.DateTime;
        w.U16((nullable ? 0x01 : 0) | 0x08 | (Identity ? 0x10 : 0));  // flags
        switch (Kind)
        {
            case K.Int: w.B(0x26); w.B((byte)Size); break;
            case K.Bit: w.B(0x68); w.B(1); break;
            case K.Float: w.B(0x6D); w.B((byte)Size); break;
            // Decimal columns always declare 17 bytes here whatever the precision, whereas SQL
            // Server declares the storage size that matches the column's precision (5, 9, 13 or
            // 17).
            case K.Decimal: w.B(0x6A); w.B(17); w.B(Precision); w.B(Scale); break;
            case K.DateTime: w.B(0x6F); w.B(8); break;
            case K.Date: w.B(0x28); break;
            // Time columns always go out with scale 7 and 5-byte values here, whereas SQL Server
            // sends each column's own scale.
            case K.Time: w.B(0x29); w.B(7); break;
            case K.Guid: w.B(0x24); w.B(16); break;
            case K.VarBinary: w.B(0xA5); w.U16(Plp ? 0xFFFF : Math.Clamp(Size, 1, 8000)); break;
            default:
                bool wide = Kind is K.NVarChar or K.NChar;
                w.B(Kind switch { K.NVarChar => 0xE7, K.NChar => 0xEF, K.VarChar => 0xA7, _ => 0xAF });
                w.U16(Plp ? 0xFFFF : Math.Clamp(Size * (wide ? 2 : 1), 1, 8000));
                // Every character column gets this one fixed collation here, whereas SQL Server
                // sends each column's own collation.
                w.Bytes(Tds.Collation);
                break;
        }
        w.BVarChar(Name);
    }

    public void WriteValue(TokenWriter w, object v)
    {
        bool isNull = v is null or DBNull;
        switch (Kind)
        {
            case K.Int:
                if (isNull) { w.B(0); return; }
                w.B((byte)Size);
                long l = Convert.ToInt64(v);
                if (Size == 1) w.B((byte)l); else if (Size == 2) w.U16((int)l); else if (Size == 4) w.I32((int)l); else w.I64(l);
                return;
            case K.Bit:
                if (isNull) { w.B(0); return; }
                w.B(1); w.B((byte)(v is bool b ? (b ? 1 : 0) : Convert.ToInt64(v) != 0 ? 1 : 0));
                return;
            case K.Float:
                if (isNull) { w.B(0); return; }
                w.B((byte)Size);
                if (Size == 4) w.Bytes(BitConverter.GetBytes(Convert.ToSingle(v))); else w.Bytes(BitConverter.GetBytes(Convert.ToDouble(v)));
                return;
            case K.Decimal:
            {
                if (isNull) { w.B(0); return; }
                var (neg, unscaled) = Unscaled(Convert.ToDecimal(v), Scale);
                var mag = unscaled.ToByteArray(isUnsigned: true);
                w.B(17); w.B((byte)(neg ? 0 : 1));
                var b16 = new byte[16];
                mag.AsSpan(0, Math.Min(16, mag.Length)).CopyTo(b16);
                w.Bytes(b16);
                return;
            }
            case K.DateTime:
            {
                if (isNull) { w.B(0); return; }
                var d = v is DateTimeOffset o ? o.DateTime : Convert.ToDateTime(v);
                int days = (d.Date - new DateTime(1900, 1, 1)).Days;
                long ticks = (long)Math.Round(d.TimeOfDay.Ticks * 300m / 10_000_000m);
                if (ticks >= 300L * 86400) { days++; ticks = 0; }
                w.B(8); w.I32(days); w.I32((int)(uint)ticks);
                return;
            }
            case K.Date:
            {
                if (isNull) { w.B(0); return; }
                var d = v is DateOnly od ? od.ToDateTime(TimeOnly.MinValue) : Convert.ToDateTime(v);
                int days = (d.Date - DateTime.MinValue).Days;
                w.B(3); w.B((byte)days); w.B((byte)(days >> 8)); w.B((byte)(days >> 16));
                return;
            }
            case K.Time:
            {
                if (isNull) { w.B(0); return; }
                long t = v is TimeOnly to ? to.Ticks : ((TimeSpan)v).Ticks;
                w.B(5); w.Bytes(BitConverter.GetBytes(t).AsSpan(0, 5));
                return;
            }
            case K.Guid:
                if (isNull) { w.B(0); return; }
                w.B(16); w.Bytes(((Guid)v).ToByteArray());
                return;
        }
        byte[] data = isNull ? null
            : Kind == K.VarBinary ? (byte[])v
            : Kind is K.NVarChar or K.NChar ? Encoding.Unicode.GetBytes(Text(v))
            : Tds.Ansi.GetBytes(Text(v));
        if (Plp)
        {
            if (data == null) { w.I64(-1); return; }
            w.I64(data.Length);
            if (data.Length > 0) { w.I32(data.Length); w.Bytes(data); }
            w.I32(0);
        }
        else if (data == null) w.U16(0xFFFF);
        else { w.U16(data.Length); w.Bytes(data); }
    }

    public static string Text(object v) => v switch
    {
        string s => s,
        char c => c.ToString(),
        IFormattable f => f.ToString(null, System.Globalization.CultureInfo.InvariantCulture),
        _ => v.ToString(),
    };

    public static (bool Negative, BigInteger Unscaled) Unscaled(decimal v, int scale)
    {
        int[] bits = decimal.GetBits(v);
        bool neg = (bits[3] & unchecked((int)0x80000000)) != 0;
        int vScale = (bits[3] >> 16) & 0xFF;
        var mag = new BigInteger((uint)bits[0]) | new BigInteger((uint)bits[1]) << 32 | new BigInteger((uint)bits[2]) << 64;
        if (scale >= vScale) mag *= BigInteger.Pow(10, scale - vScale);
        else mag = BigInteger.Divide(mag + BigInteger.Pow(10, vScale - scale) / 2, BigInteger.Pow(10, vScale - scale));
        return (neg && !mag.IsZero, mag);
    }

    public static int ScaleOf(decimal v) => (decimal.GetBits(v)[3] >> 16) & 0xFF;
}
