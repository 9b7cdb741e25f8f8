// Stand-in for SQL Server (part of stubs/SqlServer): one client connection. The login is checked by
// MariaDB with the same user, password and database; batches, sp_executesql and stored procedure
// calls then run on that MariaDB connection, with unqualified names resolved in the dbo database.
using System.Data;
using System.Net.Sockets;
using System.Text;
using MySqlConnector;

namespace Miridor.Stubs.SqlServer;

/// <summary>
/// Answers each TDS message in turn with one reply, running everything on the single MariaDB
/// connection opened at login. Batch and sp_executesql text passes through Translate.Sql, so T-SQL
/// that MariaDB rejects after translation fails where SQL Server would run it.
/// </summary>
sealed class Session
{
    const byte Done = 0xFD, DoneProc = 0xFE, DoneInProc = 0xFF;
    readonly TdsStream tds;
    readonly string mariaDb;
    MySqlConnection db;

    public Session(NetworkStream stream, string mariaDb) { tds = new TdsStream(stream); this.mariaDb = mariaDb; }

    public void Run()
    {
        try
        {
            while (tds.Read() is { } message)
            {
                var w = new TokenWriter();
                switch (message.Type)
                {
                    case TdsStream.PreLogin: tds.Write(TdsStream.Reply, PreLoginReply()); continue;
                    case TdsStream.Login7:
                        bool ok = Login(message.Data, w);
                        tds.Write(TdsStream.Reply, w.ToArray());
                        if (!ok) return;
                        continue;
                    case TdsStream.SqlBatch: Batch(message.Data, w); break;
                    case TdsStream.Rpc: Rpc(message.Data, w); break;
                    // A cancel is answered at once with the attention bit; there is no running
                    // request to stop, since each request is answered before the next message is
                    // read.
                    case TdsStream.Attention: w.Done(Done, 0x20, 0); break;
                    default:
                        w.Error(40000, $"TDS message type 0x{message.Type:X2} is not supported by the stand-in.");
                        w.Done(Done, TokenWriter.DoneError, 0); break;
                }
                tds.Write(TdsStream.Reply, w.ToArray());
            }
        }
        finally
        {
            db?.Dispose();
        }
    }

    /// <summary>
    /// Encryption is answered as not supported, so a client that requires it, as SqlClient does
    /// with Encrypt set to true, gets an error where SQL Server would set up TLS.
    /// </summary>
    static byte[] PreLoginReply()
    {
        // VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS; then their data.
        byte[][] options = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 0x02 }, new byte[] { 0 }, Array.Empty<byte>(), new byte[] { 0 } };
        var reply = new List<byte>();
        int offset = options.Length * 5 + 1;
        for (int i = 0; i < options.Length; i++)
        {
            reply.Add((byte)i);
            reply.Add((byte)(offset >> 8)); reply.Add((byte)offset);
            reply.Add(0); reply.Add((byte)options[i].Length);
            offset += options[i].Length;
        }
        reply.Add(0xFF);
        foreach (var o in options) reply.AddRange(o);
        return reply.ToArray();
    }

    bool Login(byte[] data, TokenWriter w)
    {
        var r = new TdsReader(data);
        string Field(int at)
        {
            r.Position = at;
            int offset = r.UShort(), length = r.UShort();
            r.Position = offset;
            return r.Unicode(length);
        }
        r.Position = 8;
        int packetSize = r.Int();
        bool integrated = (data[25] & 0x80) != 0;
        string user = Field(40), database = Field(68);
        r.Position = 44;
        int passOffset = r.UShort(), passLength = r.UShort();
        var pass = new byte[passLength * 2];
        for (int i = 0; i < pass.Length; i++)
        {
            int b = data[passOffset + i] ^ 0xA5;
            pass[i] = (byte)((b & 0x0F) << 4 | b >> 4);
        }
        string password = Encoding.Unicode.GetString(pass);
        // Windows logins are always refused here, where SQL Server would accept those of trusted
        // domains.
        if (integrated)
        {
            w.Error(18452, "Login failed. The login is from an untrusted domain and cannot be used with Integrated authentication.", 14);
            w.Done(Done, TokenWriter.DoneError, 0);
            return false;
        }
        try
        {
            var builder = new MySqlConnectionStringBuilder(mariaDb)
            {
                UserID = user, Password = password, Database = database.Length > 0 ? database : "dbo",
                AllowUserVariables = true, NoBackslashEscapes = true, GuidFormat = MySqlGuidFormat.None, ConvertZeroDateTime = true, Pooling = false,
            };
            db = new MySqlConnection(builder.ConnectionString);
            db.Open();
            new MySqlCommand("USE dbo", db).ExecuteNonQuery();
        }
        catch (MySqlException e)
        {
            Console.Error.WriteLine($"login {user}/{database}: {e.Message}");
            w.Error(18456, $"Login failed for user '{user}'.", 14);
            w.Done(Done, TokenWriter.DoneError, 0);
            return false;
        }
        if (packetSize >= 512 && packetSize <= 32767) tds.PacketSize = packetSize;
        w.EnvChange(1, database, "master");
        w.CollationChange();
        w.LoginAck();
        w.EnvChange(4, tds.PacketSize.ToString(), tds.PacketSize.ToString());
        w.Done(Done, 0, 0);
        return true;
    }

    void Batch(byte[] data, TokenWriter w)
    {
        var r = new TdsReader(data);
        r.SkipAllHeaders();
        string sql = r.Unicode((data.Length - r.Position) / 2);
        try
        {
            long affected = Execute(sql, Array.Empty<Parameter>(), w, Done);
            w.Done(Done, affected >= 0 ? TokenWriter.DoneCount : (ushort)0, Math.Max(affected, 0));
        }
        catch (MySqlException e)
        {
            w.Error(e.Number, e.Message);
            w.Done(Done, TokenWriter.DoneError, 0);
        }
    }

    void Rpc(byte[] data, TokenWriter w)
    {
        var r = new TdsReader(data);
        r.SkipAllHeaders();
        while (!r.AtEnd)
        {
            ushort nameLength = r.UShort();
            // Of the well-known procedure ids only 10, sp_executesql, is known; any other, such as
            // those of sp_prepexec or the cursor procedures, gives an empty name, which fails with
            // error 2812 as a missing procedure.
            string name = nameLength == 0xFFFF ? (r.UShort() == 10 ? "sp_executesql" : "") : r.Unicode(nameLength);
            r.UShort();
            var parameters = new List<Parameter>();
            while (!r.AtEnd && r.Peek() is not (0x80 or 0xFE or 0xFF)) parameters.Add(ParameterReader.Read(r));
            if (!r.AtEnd) r.Byte();
            ushort more = r.AtEnd ? (ushort)0 : TokenWriter.DoneMore;
            try
            {
                long affected;
                if (name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
                    affected = Execute((string)parameters[0].Value, parameters.Skip(2).ToList(), w, DoneInProc);
                else if (name.EndsWith("sp_procedure_params_100_managed]", StringComparison.OrdinalIgnoreCase))
                    affected = ProcedureParameters(parameters, w);
                else
                    affected = Call(name, parameters, w);
                w.Done(DoneProc, (ushort)(more | (affected >= 0 ? TokenWriter.DoneCount : 0)), Math.Max(affected, 0));
            }
            catch (Exception e) when (e is MySqlException or InvalidOperationException)
            {
                w.Error(e is MySqlException m ? m.Number : 2812, e.Message);
                w.Done(DoneProc, (ushort)(more | TokenWriter.DoneError), 0);
            }
        }
    }

    /// <summary>Runs SQL text with named parameters; sends each result set, returns the rows changed (-1: none).</summary>
    long Execute(string sql, IReadOnlyList<Parameter> parameters, TokenWriter w, byte doneToken)
    {
        using var command = new MySqlCommand(Translate.Sql(sql), db);
        foreach (var p in parameters) command.Parameters.AddWithValue(p.Name, ToMariaDb(p.Value));
        return Send(command, w, doneToken);
    }

    /// <summary>Calls a stored procedure: the RPC's parameters are matched to the procedure's by name, else by position.</summary>
    long Call(string name, IReadOnlyList<Parameter> parameters, TokenWriter w)
    {
        var parts = name.Replace("[", "").Replace("]", "").Split('.');
        string procedure = parts[^1], schema = parts.Length > 1 && parts[^2].Length > 0 ? parts[^2] : "dbo";
        var declared = Declared(schema, procedure) ?? throw new InvalidOperationException($"Could not find stored procedure '{name}'.");
        using var command = new MySqlCommand { Connection = db };
        var arguments = new List<string>();
        var outputs = new List<(int Ordinal, Parameter Parameter, string Variable)>();
        var set = new StringBuilder();
        for (int i = 0; i < declared.Count; i++)
        {
            int index = parameters.Select((p, n) => (p, n)).Where(x => x.p.Name.TrimStart('@').Equals(declared[i].Name, StringComparison.OrdinalIgnoreCase)).Select(x => x.n + 1).FirstOrDefault() - 1;
            if (index < 0 && i < parameters.Count && parameters[i].Name.Length == 0) index = i;
            object value = index >= 0 ? ToMariaDb(parameters[index].Value) : DBNull.Value;
            command.Parameters.AddWithValue("@__p" + i, value);
            if (declared[i].Mode == "IN") { arguments.Add("@__p" + i); continue; }
            string variable = "@__o" + i;
            set.Append($"SET {variable} = @__p{i}; ");
            arguments.Add(variable);
            if (index >= 0 && parameters[index].IsOutput) outputs.Add((index + 1, parameters[index], variable));
        }
        command.CommandText = $"{set}CALL `{schema}`.`{procedure}`({string.Join(", ", arguments)})";
        long affected = Send(command, w, DoneInProc);
        // The return status is always 0, where SQL Server sends the value the procedure returns.
        w.ReturnStatus(0);
        if (outputs.Count > 0)
        {
            using var read = new MySqlCommand("SELECT " + string.Join(", ", outputs.Select(o => o.Variable)), db);
            using var reader = read.ExecuteReader();
            reader.Read();
            for (int i = 0; i < outputs.Count; i++)
            {
                object value = reader.GetValue(i);
                var column = Column.For(outputs[i].Parameter.Name, value is DBNull ? typeof(string) : value.GetType(), new[] { value });
                w.ReturnValue(outputs[i].Ordinal, outputs[i].Parameter.Name, column, value);
            }
        }
        return affected;
    }

    /// <summary>
    /// sys.sp_procedure_params_100_managed, which SqlCommandBuilder.DeriveParameters calls: one row per
    /// parameter of the procedure, the return value first, with its SqlDbType, size and direction.
    /// </summary>
    long ProcedureParameters(IReadOnlyList<Parameter> parameters, TokenWriter w)
    {
        string Argument(string name) => parameters.FirstOrDefault(p => p.Name.Equals(name, StringComparison.OrdinalIgnoreCase))?.Value as string;
        var rows = new List<object[]> { new object[] { "@RETURN_VALUE", (short)4, (short)SqlDbType.Int, DBNull.Value, (short)10, (short)0 } };
        foreach (var p in Declared(Argument("@procedure_schema") ?? "dbo", Argument("@procedure_name")) ?? new())
        {
            // Types come from MariaDB's names: tinyint is reported as Bit and any type not listed,
            // such as varbinary or time, as NVarChar, where SQL Server reports the declared SQL
            // Server type.
            SqlDbType type = p.Type.ToLowerInvariant() switch
            {
                "int" or "mediumint" => SqlDbType.Int, "bigint" => SqlDbType.BigInt, "smallint" => SqlDbType.SmallInt,
                "tinyint" or "bit" => SqlDbType.Bit, "decimal" => SqlDbType.Decimal, "float" or "double" => SqlDbType.Float,
                "date" => SqlDbType.Date, "datetime" or "timestamp" => SqlDbType.DateTime, _ => SqlDbType.NVarChar,
            };
            // A text longer than 4000 characters is sent as 0, which SqlClient takes for (max).
            object length = p.Length is long n ? (n > 4000 ? 0 : (int)n) : DBNull.Value;
            short direction = p.Mode switch { "OUT" => 3, "INOUT" => 2, _ => 1 };
            rows.Add(new object[] { "@" + p.Name, direction, (short)type, length, (short)(p.Precision ?? 0), (short)(p.Scale ?? 0) });
        }
        string[] names = { "PARAMETER_NAME", "PARAMETER_TYPE", "MANAGED_DATA_TYPE", "CHARACTER_MAXIMUM_LENGTH", "NUMERIC_PRECISION", "NUMERIC_SCALE" };
        Type[] types = { typeof(string), typeof(short), typeof(short), typeof(int), typeof(short), typeof(short) };
        var columns = names.Select((n, i) => Column.For(n, types[i], rows.Select(r => r[i]))).ToList();
        w.ColMetadata(columns);
        foreach (var row in rows) w.Row(columns, row);
        w.Done(DoneInProc, TokenWriter.DoneMore | TokenWriter.DoneCount, rows.Count, 0xC1);
        w.ReturnStatus(0);
        return rows.Count;
    }

    /// <summary>The parameters that a procedure declares, in order; null when there is no such procedure.</summary>
    List<Declaration> Declared(string schema, string procedure)
    {
        using var query = new MySqlCommand(
            "SELECT p.PARAMETER_NAME, p.PARAMETER_MODE, p.DATA_TYPE, p.CHARACTER_MAXIMUM_LENGTH, p.NUMERIC_PRECISION, p.NUMERIC_SCALE " +
            "FROM information_schema.ROUTINES r LEFT JOIN information_schema.PARAMETERS p " +
            "ON p.SPECIFIC_SCHEMA = r.ROUTINE_SCHEMA AND p.SPECIFIC_NAME = r.ROUTINE_NAME AND p.ROUTINE_TYPE = 'PROCEDURE' " +
            "WHERE r.ROUTINE_SCHEMA = @schema AND r.ROUTINE_NAME = @name AND r.ROUTINE_TYPE = 'PROCEDURE' ORDER BY p.ORDINAL_POSITION", db);
        query.Parameters.AddWithValue("@schema", schema.ToLowerInvariant());
        query.Parameters.AddWithValue("@name", procedure);
        using var reader = query.ExecuteReader();
        List<Declaration> declared = null;
        long? Number(int i) => reader.IsDBNull(i) ? null : Convert.ToInt64(reader.GetValue(i));
        while (reader.Read())
        {
            declared ??= new();
            if (!reader.IsDBNull(0)) declared.Add(new(reader.GetString(0), reader.GetString(1), reader.GetString(2), Number(3), Number(4), Number(5)));
        }
        return declared;
    }

    record Declaration(string Name, string Mode, string Type, long? Length, long? Precision, long? Scale);

    static long Send(MySqlCommand command, TokenWriter w, byte doneToken)
    {
        using var reader = command.ExecuteReader();
        do
        {
            if (reader.FieldCount == 0) continue;
            var rows = new List<object[]>();
            while (reader.Read())
            {
                var values = new object[reader.FieldCount];
                reader.GetValues(values);
                rows.Add(values);
            }
            var columns = Enumerable.Range(0, reader.FieldCount)
                .Select(i => Column.For(reader.GetName(i), reader.GetFieldType(i), rows.Select(row => row[i]))).ToList();
            w.ColMetadata(columns);
            foreach (var row in rows) w.Row(columns, row);
            w.Done(doneToken, TokenWriter.DoneMore | TokenWriter.DoneCount, rows.Count, 0xC1);
        } while (reader.NextResult());
        return reader.RecordsAffected;
    }

    /// <summary>
    /// A DateTimeOffset is stored as its UTC time without the offset, which SQL Server's
    /// datetimeoffset would keep.
    /// </summary>
    static object ToMariaDb(object value) => value switch
    {
        Guid g => g.ToString(),
        DateTimeOffset d => d.UtcDateTime,
        _ => value,
    };
}
