// Stand-in for SQL Server (part of stubs/SqlServer): the TDS packet layer and the token writer, after
// the public MS-TDS specification.
using System.Buffers.Binary;
using System.Net.Sockets;
using System.Text;

namespace Miridor.Stubs.SqlServer;

/// <summary>Reads whole TDS messages from a client and writes tabular results back in packets.</summary>
sealed class TdsStream
{
    public const byte SqlBatch = 0x01, Rpc = 0x03, Reply = 0x04, Attention = 0x06, Login7 = 0x10, PreLogin = 0x12;
    readonly NetworkStream stream;
    public int PacketSize = 4096;

    public TdsStream(NetworkStream stream) => this.stream = stream;

    /// <summary>The type and payload of the next message, or null when the client has gone.</summary>
    public (byte Type, byte[] Data)? Read()
    {
        var data = new MemoryStream();
        var header = new byte[8];
        byte type;
        while (true)
        {
            if (!Fill(header)) return null;
            type = header[0];
            var body = new byte[BinaryPrimitives.ReadUInt16BigEndian(header.AsSpan(2)) - 8];
            if (!Fill(body)) return null;
            data.Write(body);
            if ((header[1] & 0x01) != 0) break;
        }
        return (type, data.ToArray());
    }

    bool Fill(byte[] buffer)
    {
        for (int read = 0, n; read < buffer.Length; read += n)
            if ((n = stream.Read(buffer, read, buffer.Length - read)) == 0) return false;
        return true;
    }

    public void Write(byte type, byte[] data)
    {
        int room = PacketSize - 8, offset = 0;
        byte id = 1;
        do
        {
            int n = Math.Min(room, data.Length - offset);
            var packet = new byte[n + 8];
            packet[0] = type;
            packet[1] = (byte)(offset + n >= data.Length ? 1 : 0);
            BinaryPrimitives.WriteUInt16BigEndian(packet.AsSpan(2), (ushort)packet.Length);
            // SQL Server puts the session's own SPID into header bytes 4 and 5, but here every
            // packet of every connection carries the same fixed SPID.
            packet[5] = 0x33;
            packet[6] = id++;
            Array.Copy(data, offset, packet, 8, n);
            stream.Write(packet);
            offset += n;
        } while (offset < data.Length);
    }
}

/// <summary>Reads the little-endian fields of a request.</summary>
sealed class TdsReader
{
    readonly byte[] data;
    public int Position;

    public TdsReader(byte[] data, int position = 0) { this.data = data; Position = position; }

    public bool AtEnd => Position >= data.Length;
    public byte Peek() => data[Position];
    public byte Byte() => data[Position++];
    public ReadOnlySpan<byte> Bytes(int n) { var s = data.AsSpan(Position, n); Position += n; return s; }
    public ushort UShort() => BinaryPrimitives.ReadUInt16LittleEndian(Bytes(2));
    public int Int() => BinaryPrimitives.ReadInt32LittleEndian(Bytes(4));
    public uint UInt() => BinaryPrimitives.ReadUInt32LittleEndian(Bytes(4));
    public ulong ULong() => BinaryPrimitives.ReadUInt64LittleEndian(Bytes(8));
    public string Unicode(int chars) => Encoding.Unicode.GetString(Bytes(chars * 2));
    public string BVarChar() => Unicode(Byte());
    public void SkipAllHeaders() => Position += BinaryPrimitives.ReadInt32LittleEndian(data.AsSpan(Position));
}

/// <summary>Builds the tokens of a tabular result.</summary>
sealed class TokenWriter
{
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
    public const ushort DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10;
    readonly MemoryStream buffer = new();

    public byte[] ToArray() => buffer.ToArray();
    public void Byte(byte b) => buffer.WriteByte(b);
    public void Bytes(ReadOnlySpan<byte> b) => buffer.Write(b);
    public void UShort(int v) { Span<byte> s = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(s, (ushort)v); Bytes(s); }
    public void Int(int v) { Span<byte> s = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(s, v); Bytes(s); }
    public void Long(long v) { Span<byte> s = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(s, v); Bytes(s); }
    public void Unicode(string s) => Bytes(Encoding.Unicode.GetBytes(s));
    public void BVarChar(string s) { Byte((byte)s.Length); Unicode(s); }
    public void UsVarChar(string s) { UShort(s.Length); Unicode(s); }

    /// <summary>A token whose body starts with its own USHORT length.</summary>
    public void Sized(byte token, Action<TokenWriter> body)
    {
        var inner = new TokenWriter();
        body(inner);
        var bytes = inner.ToArray();
        Byte(token);
        UShort(bytes.Length);
        Bytes(bytes);
    }

    public void EnvChange(byte type, string newValue, string oldValue) =>
        Sized(0xE3, t => { t.Byte(type); t.BVarChar(newValue); t.BVarChar(oldValue); });

    /// <summary>The server's collation, which SqlClient needs before it sends character parameters.</summary>
    public void CollationChange() =>
        Sized(0xE3, t => { t.Byte(7); t.Byte((byte)Collation.Length); t.Bytes(Collation); t.Byte(0); });

    /// <summary>
    /// This acknowledgement sends the same TDS version and server version on every login, whatever
    /// the client offered. SQL Server instead answers with the version it agreed to.
    /// </summary>
    public void LoginAck() => Sized(0xAD, t =>
    {
        t.Byte(1);
        t.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
        t.BVarChar("Microsoft SQL Server");
        t.Bytes(new byte[] { 15, 0, 0x07, 0xD0 });
    });

    public void Message(byte token, int number, byte severity, string text, string procedure = "") => Sized(token, t =>
    {
        // Unlike SQL Server, which reports the real state, server name and line of the batch, the
        // state and line number here are always 1 and the server name never changes.
        t.Int(number);
        t.Byte(1);
        t.Byte(severity);
        t.UsVarChar(text.Length > 4000 ? text[..4000] : text);
        t.BVarChar("MIRIDOR");
        t.BVarChar(procedure);
        t.Int(1);
    });

    public void Error(int number, string text, byte severity = 16) => Message(0xAA, number, severity, text);

    /// <summary>DONE, DONEPROC or DONEINPROC; SqlClient counts only the rows of a command that is not a SELECT (0xC1).</summary>
    public void Done(byte token, ushort status, long rowCount, int command = 0)
    {
        Byte(token);
        UShort(status);
        UShort(command);
        Long(rowCount);
    }

    public void ReturnStatus(int value) { Byte(0x79); Int(value); }

    public void ColMetadata(IReadOnlyList<Column> columns)
    {
        Byte(0x81);
        UShort(columns.Count);
        foreach (var c in columns)
        {
            // Every column is sent with user type 0 and only the nullable flag set, while SQL
            // Server reports each column's real flags, such as nullability and identity.
            Int(0);
            UShort(0x0001);
            c.WriteTypeInfo(this);
            BVarChar(c.Name);
        }
    }

    public void Row(IReadOnlyList<Column> columns, object[] values)
    {
        Byte(0xD1);
        for (int i = 0; i < columns.Count; i++) columns[i].WriteValue(this, values[i]);
    }

    public void ReturnValue(int ordinal, string name, Column column, object value)
    {
        Byte(0xAC);
        UShort(ordinal);
        BVarChar(name);
        Byte(0x01);
        Int(0);
        UShort(0x0001);
        column.WriteTypeInfo(this);
        column.WriteValue(this, value);
    }
}
