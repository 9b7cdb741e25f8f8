// Stand-in for SQL Server (part of stubs/SqlServer): TDS data types, read from the parameters that
// SqlClient sends and written for the columns and output values that MariaDB returns.
using System.Numerics;
using System.Text;

namespace Miridor.Stubs.SqlServer;

/// <summary>How one result column (or output value) is sent: its TDS type chosen from the .NET values.</summary>
sealed class Column
{
    enum Kind { NVarChar, NVarCharMax, Bit, Int, Float, Decimal, DateTime2, Time, VarBinary, VarBinaryMax, Guid }
    readonly Kind kind;
    readonly int size;
    readonly byte scale;
    public readonly string Name;

    Column(string name, Kind kind, int size = 0, byte scale = 0) { Name = name; this.kind = kind; this.size = size; this.scale = scale; }

    /// <summary>
    /// Unlike SQL Server, which reports each column's declared type, this picks the type from the
    /// .NET type and the values actually in the result. For example, a string column becomes
    /// nvarchar(max) only if one of its values exceeds 4000 characters and nvarchar(4000)
    /// otherwise, and ushort and uint are sent as the next larger integer size.
    /// </summary>
    public static Column For(string name, Type type, IEnumerable<object> values)
    {
        var present = values.Where(v => v is not null && v is not DBNull).ToList();
        if (type == typeof(bool)) return new Column(name, Kind.Bit, 1);
        if (type == typeof(byte)) return new Column(name, Kind.Int, 1);
        if (type == typeof(sbyte) || type == typeof(short)) return new Column(name, Kind.Int, 2);
        if (type == typeof(ushort) || type == typeof(int)) return new Column(name, Kind.Int, 4);
        if (type == typeof(uint) || type == typeof(long) || type == typeof(ulong)) return new Column(name, Kind.Int, 8);
        if (type == typeof(float)) return new Column(name, Kind.Float, 4);
        if (type == typeof(double)) return new Column(name, Kind.Float, 8);
        // Decimal columns always claim precision 38 and the largest scale found among the values,
        // with scale 0 when every value is null.
        if (type == typeof(decimal))
            return new Column(name, Kind.Decimal, 17, (byte)present.Select(v => (decimal.GetBits((decimal)v)[3] >> 16) & 0xFF).DefaultIfEmpty(0).Max());
        if (type == typeof(DateTime)) return new Column(name, Kind.DateTime2, 8, 7);
        if (type == typeof(TimeSpan)) return new Column(name, Kind.Time, 5, 7);
        if (type == typeof(Guid)) return new Column(name, Kind.Guid, 16);
        if (type == typeof(byte[]))
            return present.Any(v => ((byte[])v).Length > 8000) ? new Column(name, Kind.VarBinaryMax) : new Column(name, Kind.VarBinary, 8000);
        return present.Any(v => Text(v).Length > 4000) ? new Column(name, Kind.NVarCharMax) : new Column(name, Kind.NVarChar, 8000);
    }

    static string Text(object v) => Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture);

    public void WriteTypeInfo(TokenWriter w)
    {
        switch (kind)
        {
            case Kind.NVarChar: w.Byte(0xE7); w.UShort(size); w.Bytes(TokenWriter.Collation); break;
            case Kind.NVarCharMax: w.Byte(0xE7); w.UShort(0xFFFF); w.Bytes(TokenWriter.Collation); break;
            case Kind.VarBinary: w.Byte(0xA5); w.UShort(size); break;
            case Kind.VarBinaryMax: w.Byte(0xA5); w.UShort(0xFFFF); break;
            case Kind.Bit: w.Byte(0x68); w.Byte(1); break;
            case Kind.Int: w.Byte(0x26); w.Byte((byte)size); break;
            case Kind.Float: w.Byte(0x6D); w.Byte((byte)size); break;
            case Kind.Decimal: w.Byte(0x6A); w.Byte(17); w.Byte(38); w.Byte(scale); break;
            case Kind.DateTime2: w.Byte(0x2A); w.Byte(scale); break;
            case Kind.Time: w.Byte(0x29); w.Byte(scale); break;
            case Kind.Guid: w.Byte(0x24); w.Byte(16); break;
        }
    }

    public void WriteValue(TokenWriter w, object v)
    {
        bool isNull = v is null || v is DBNull;
        switch (kind)
        {
            case Kind.NVarChar:
                if (isNull) { w.UShort(0xFFFF); break; }
                var s = Encoding.Unicode.GetBytes(Text(v));
                w.UShort(s.Length); w.Bytes(s); break;
            case Kind.VarBinary:
                if (isNull) { w.UShort(0xFFFF); break; }
                w.UShort(((byte[])v).Length); w.Bytes((byte[])v); break;
            case Kind.NVarCharMax:
            case Kind.VarBinaryMax:
                if (isNull) { w.Long(-1); break; }
                var bytes = kind == Kind.VarBinaryMax ? (byte[])v : Encoding.Unicode.GetBytes(Text(v));
                w.Long(bytes.Length);
                if (bytes.Length > 0) { w.Int(bytes.Length); w.Bytes(bytes); }
                w.Int(0); break;
            default:
                if (isNull) { w.Byte(0); break; }
                WriteFixed(w, v); break;
        }
    }

    void WriteFixed(TokenWriter w, object v)
    {
        var b = new List<byte>();
        switch (kind)
        {
            case Kind.Bit: b.Add(Convert.ToBoolean(v) ? (byte)1 : (byte)0); break;
            case Kind.Int: b.AddRange(BitConverter.GetBytes(Convert.ToInt64(v)).Take(size)); break;
            case Kind.Float: b.AddRange(size == 4 ? BitConverter.GetBytes(Convert.ToSingle(v)) : BitConverter.GetBytes(Convert.ToDouble(v))); break;
            case Kind.Decimal:
                var bits = decimal.GetBits(Convert.ToDecimal(v));
                var mantissa = new BigInteger((uint)bits[0]) | new BigInteger((uint)bits[1]) << 32 | new BigInteger((uint)bits[2]) << 64;
                var n = mantissa * BigInteger.Pow(10, scale - ((bits[3] >> 16) & 0xFF));
                b.Add(bits[3] < 0 ? (byte)0 : (byte)1);
                var mag = n.ToByteArray(isUnsigned: true, isBigEndian: false);
                b.AddRange(mag); b.AddRange(new byte[16 - mag.Length]); break;
            case Kind.DateTime2:
                var dt = (DateTime)v;
                b.AddRange(BitConverter.GetBytes(dt.TimeOfDay.Ticks).Take(5));
                b.AddRange(BitConverter.GetBytes(dt.Date.Ticks / TimeSpan.TicksPerDay).Take(3)); break;
            case Kind.Time: b.AddRange(BitConverter.GetBytes(((TimeSpan)v).Ticks).Take(5)); break;
            case Kind.Guid: b.AddRange(((Guid)v).ToByteArray()); break;
        }
        w.Byte((byte)b.Count);
        w.Bytes(b.ToArray());
    }
}

/// <summary>A parameter of an RPC request: its name, whether it is an output, and its value.</summary>
sealed record Parameter(string Name, bool IsOutput, object Value);

static class ParameterReader
{
    static readonly DateTime Base1900 = new(1900, 1, 1);

    public static Parameter Read(TdsReader r)
    {
        string name = r.BVarChar();
        byte status = r.Byte();
        byte type = r.Byte();
        object value = ReadValue(r, type);
        return new Parameter(name, (status & 0x01) != 0, value ?? DBNull.Value);
    }

    static object ReadValue(TdsReader r, byte type)
    {
        switch (type)
        {
            case 0x1F: return null;
            case 0x30: return r.Byte();
            case 0x32: return r.Byte() != 0;
            case 0x34: return (short)r.UShort();
            case 0x38: return r.Int();
            case 0x7F: return (long)r.ULong();
            case 0x3B: return BitConverter.ToSingle(r.Bytes(4));
            case 0x3E: return BitConverter.ToDouble(r.Bytes(8));
            case 0x3C: return Money(r, 8);
            case 0x7A: return Money(r, 4);
            case 0x3D: return DateTime(r, 8);
            case 0x3A: return DateTime(r, 4);
            case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                {
                    r.Byte();
                    int len = r.Byte();
                    if (len == 0) return null;
                    return type switch
                    {
                        0x26 => len switch { 1 => r.Byte(), 2 => (short)r.UShort(), 4 => r.Int(), _ => (long)r.ULong() },
                        0x68 => r.Byte() != 0,
                        0x6D => len == 4 ? BitConverter.ToSingle(r.Bytes(4)) : BitConverter.ToDouble(r.Bytes(8)),
                        0x6E => Money(r, len),
                        0x6F => DateTime(r, len),
                        _ => new Guid(r.Bytes(16)),
                    };
                }
            case 0x6A: case 0x6C: case 0x37: case 0x3F:
                {
                    r.Byte(); r.Byte();
                    byte scale = r.Byte();
                    int len = r.Byte();
                    if (len == 0) return null;
                    bool positive = r.Byte() == 1;
                    var n = new BigInteger(r.Bytes(len - 1), isUnsigned: true);
                    var d = (decimal)n / (decimal)BigInteger.Pow(10, scale);
                    return positive ? d : -d;
                }
            case 0x28:
                {
                    int len = r.Byte();
                    return len == 0 ? null : new DateTime(Days(r) * TimeSpan.TicksPerDay);
                }
            case 0x29: case 0x2A: case 0x2B:
                {
                    byte scale = r.Byte();
                    int len = r.Byte();
                    if (len == 0) return null;
                    int timeLen = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                    var t = r.Bytes(timeLen).ToArray();
                    long ticks = (long)(new BigInteger(t, isUnsigned: true) * BigInteger.Pow(10, 7 - scale));
                    if (type == 0x29) return new TimeSpan(ticks);
                    var value = new DateTime(Days(r) * TimeSpan.TicksPerDay + ticks);
                    if (type == 0x2B) { short offset = (short)r.UShort(); return new DateTimeOffset(value.AddMinutes(offset), TimeSpan.FromMinutes(offset)); }
                    return value;
                }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                {
                    ushort max = r.UShort();
                    bool text = type is 0xE7 or 0xEF or 0xA7 or 0xAF;
                    if (text) r.Bytes(5);
                    byte[] bytes;
                    if (max == 0xFFFF)
                    {
                        if (r.ULong() == ulong.MaxValue) return null;
                        var all = new MemoryStream();
                        for (uint chunk; (chunk = r.UInt()) != 0;) all.Write(r.Bytes((int)chunk));
                        bytes = all.ToArray();
                    }
                    else
                    {
                        ushort len = r.UShort();
                        if (len == 0xFFFF) return null;
                        bytes = r.Bytes(len).ToArray();
                    }
                    if (!text) return bytes;
                    // Non-Unicode text is decoded as Latin-1 whatever collation the parameter
                    // carries, whereas SQL Server uses the code page of that collation.
                    return type is 0xE7 or 0xEF ? Encoding.Unicode.GetString(bytes) : Encoding.Latin1.GetString(bytes);
                }
            default:
                // Types without a case here, such as xml, sql_variant, table-valued parameters or
                // the legacy text, ntext and image types, throw, although SQL Server accepts them.
                throw new NotSupportedException($"TDS type 0x{type:X2} is not supported by the stand-in.");
        }
    }

    static long Days(TdsReader r) { var b = r.Bytes(3); return b[0] | b[1] << 8 | b[2] << 16; }

    static decimal Money(TdsReader r, int len) =>
        (len == 4 ? r.Int() : ((long)r.Int() << 32) | r.UInt()) / 10000m;

    static DateTime DateTime(TdsReader r, int len) => len == 4
        ? Base1900.AddDays(r.UShort()).AddMinutes(r.UShort())
        : Base1900.AddDays(r.Int()).AddMilliseconds(r.UInt() * 10 / 3.0);
}
