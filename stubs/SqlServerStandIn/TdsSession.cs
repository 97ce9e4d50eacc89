// Stand-in for Microsoft SQL Server's network side: one client connection speaking TDS 7.4 as
// System.Data.SqlClient (also Mono's) uses it, without encryption. Requests are handed to TsqlRunner.
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn;

sealed class TdsSession
{
    const int PacketSize = 4096;
    const ushort DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10;
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

    readonly NetworkStream _stream;
    readonly TsqlRunner _runner;

    public TdsSession(TcpClient client, TsqlRunner runner)
    {
        _stream = client.GetStream();
        _runner = runner;
    }

    public void Run()
    {
        while (true)
        {
            var (type, payload) = ReadMessage();
            if (payload == null)
            {
                return;
            }
            switch (type)
            {
                // The client's prelogin options are read past, and the reply always refuses
                // encryption; SQL Server negotiates TLS when the client asks for it.
                case 0x12: SendPrelogin(); break;
                // Any login is accepted without a check of user, password or database, and the
                // reply carries no ENVCHANGE tokens, which SQL Server sends for the database,
                // collation and packet size.
                case 0x10: SendLoginAck(); break;
                case 0x01: Execute(Encoding.Unicode.GetString(payload, HeadersLength(payload), payload.Length - HeadersLength(payload)), null); break;
                case 0x03: HandleRpc(payload); break;
                // An attention (cancel) message lands here and gets an error, where SQL Server
                // answers with a DONE token carrying the attention flag.
                default: SendError($"TDS packet type 0x{type:X2} is not supported by the stand-in."); break;
            }
        }
    }

    (byte, byte[]) ReadMessage()
    {
        var body = new MemoryStream();
        byte type = 0;
        var header = new byte[8];
        while (true)
        {
            if (!ReadExactly(header))
            {
                return (0, null);
            }
            type = header[0];
            var data = new byte[((header[2] << 8) | header[3]) - 8];
            if (!ReadExactly(data))
            {
                return (0, null);
            }
            body.Write(data);
            if ((header[1] & 0x01) != 0)
            {
                return (type, body.ToArray());
            }
        }
    }

    bool ReadExactly(byte[] buffer)
    {
        try
        {
            _stream.ReadExactly(buffer);
            return true;
        }
        catch (Exception e) when (e is IOException or EndOfStreamException)
        {
            return false;
        }
    }

    static int HeadersLength(byte[] payload) => BitConverter.ToInt32(payload, 0);

    void Send(byte[] tokens)
    {
        var offset = 0;
        byte packetId = 1;
        do
        {
            var chunk = Math.Min(PacketSize - 8, tokens.Length - offset);
            var packet = new byte[chunk + 8];
            packet[0] = 0x04;
            packet[1] = (byte)(offset + chunk >= tokens.Length ? 0x01 : 0x00);
            packet[2] = (byte)(packet.Length >> 8);
            packet[3] = (byte)packet.Length;
            packet[6] = packetId++;
            Array.Copy(tokens, offset, packet, 8, chunk);
            _stream.Write(packet);
            offset += chunk;
        }
        while (offset < tokens.Length);
    }

    void SendPrelogin()
    {
        // VERSION 14.0.4000, ENCRYPTION = NOT_SUP, INSTOPT, THREADID (empty), MARS off.
        byte[][] values = { new byte[] { 14, 0, 0x0F, 0xA0, 0, 0 }, new byte[] { 0x02 }, new byte[] { 0 }, Array.Empty<byte>(), new byte[] { 0 } };
        var w = new MemoryStream();
        var offset = values.Length * 5 + 1;
        for (var i = 0; i < values.Length; i++)
        {
            w.Write(new[] { (byte)i, (byte)(offset >> 8), (byte)offset, (byte)(values[i].Length >> 8), (byte)values[i].Length });
            offset += values[i].Length;
        }
        w.WriteByte(0xFF);
        foreach (var v in values)
        {
            w.Write(v);
        }
        Send(w.ToArray());
    }

    void SendLoginAck()
    {
        var w = new TokenWriter();
        w.Byte(0xE3);
        w.UShort(1 + 1 + Collation.Length + 1);
        w.Byte(7);
        w.Byte((byte)Collation.Length);
        w.Bytes(Collation);
        w.Byte(0);
        var name = "Microsoft SQL Server";
        w.Byte(0xAD);
        w.UShort(1 + 4 + 1 + name.Length * 2 + 4);
        w.Byte(1);
        w.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
        w.BVarChar(name);
        w.Bytes(new byte[] { 14, 0, 0x0F, 0xA0 });
        w.Bytes(Done(0, 0, 0));
        Send(w.ToArray());
    }

    void HandleRpc(byte[] payload)
    {
        var r = new TdsReader(payload, HeadersLength(payload));
        var nameLength = r.UShort();
        // Procedures called by name, and every special procedure id but 10 (sp_executesql), are
        // refused; SQL Server runs them.
        if (nameLength != 0xFFFF)
        {
            SendError($"Stored procedure '{r.Unicode(nameLength)}' is not supported by the stand-in.");
            return;
        }
        var procId = r.UShort();
        if (procId != 10)
        {
            SendError($"RPC procedure id {procId} is not supported by the stand-in; only sp_executesql.");
            return;
        }
        r.UShort();
        var values = new List<(string Name, object Value)>();
        try
        {
            while (!r.AtEnd && r.Peek() != 0xFF && r.Peek() != 0x80)
            {
                var paramName = r.Unicode(r.Byte());
                r.Byte();
                values.Add((paramName, r.TypedValue()));
            }
        }
        catch (TsqlException e)
        {
            SendError(e.Message);
            return;
        }
        var vars = new Dictionary<string, object>();
        // Values from the third on become variables; the second, the parameter declarations, is
        // skipped, so types come from the values as sent rather than from the declared types as in
        // SQL Server.
        for (var i = 2; i < values.Count; i++)
        {
            vars[values[i].Name.TrimStart('@').ToLowerInvariant()] = values[i].Value;
        }
        Execute(values.Count > 0 ? values[0].Value as string ?? "" : "", vars);
    }

    void Execute(string sql, Dictionary<string, object> vars)
    {
        var results = new List<StatementResult>();
        string error = null;
        try
        {
            _runner.Execute(sql, vars, results);
        }
        catch (Exception e)
        {
            error = e is TsqlException ? e.Message : $"The stand-in failed on this batch: {e.Message}";
        }
        var w = new TokenWriter();
        foreach (var result in results)
        {
            if (result.Columns != null)
            {
                WriteResultSet(w, result);
                w.Bytes(Done(DoneMore | DoneCount, 0xC1, result.Rows.Count));
            }
            else
            {
                w.Bytes(Done(DoneMore | DoneCount, result.Command, result.Count));
            }
        }
        if (error != null)
        {
            WriteError(w, error);
        }
        w.Bytes(Done(error != null ? DoneError : (ushort)0, 0, 0));
        Send(w.ToArray());
    }

    void SendError(string message)
    {
        var w = new TokenWriter();
        WriteError(w, message);
        w.Bytes(Done(DoneError, 0, 0));
        Send(w.ToArray());
    }

    static void WriteError(TokenWriter w, string message)
    {
        var server = "127.0.0.1";
        w.Byte(0xAA);
        w.UShort(4 + 1 + 1 + 2 + message.Length * 2 + 1 + server.Length * 2 + 1 + 4);
        w.Int(50000);
        w.Byte(1);
        w.Byte(16);
        w.UShort(message.Length);
        w.Unicode(message);
        w.BVarChar(server);
        w.BVarChar("");
        w.Int(1);
    }

    static byte[] Done(ushort status, ushort command, long count)
    {
        var w = new TokenWriter();
        w.Byte(0xFD);
        w.UShort(status);
        w.UShort(command);
        w.Long(count);
        return w.ToArray();
    }

    static void WriteResultSet(TokenWriter w, StatementResult result)
    {
        w.Byte(0x81);
        w.UShort(result.Columns.Count);
        foreach (var column in result.Columns)
        {
            w.Int(0);
            // Nullable; updatability unknown, as SQL Server sends it outside browse mode.
            w.UShort(0x0009);
            switch (column.Type)
            {
                case ColumnType.Int: w.Byte(0x26); w.Byte(4); break;
                case ColumnType.BigInt: w.Byte(0x26); w.Byte(8); break;
                case ColumnType.Float: w.Byte(0x6D); w.Byte(8); break;
                // Decimals are always described as precision 38, scale 4, and each value is
                // rounded to four places (1.23456 travels as 1.2346); SQL Server uses the column's
                // own precision and scale.
                case ColumnType.Decimal: w.Byte(0x6A); w.Byte(17); w.Byte(38); w.Byte(4); break;
                case ColumnType.DateTime: w.Byte(0x6F); w.Byte(8); break;
                case ColumnType.NVarChar: w.Byte(0xE7); w.UShort(8000); w.Bytes(Collation); break;
                case ColumnType.NText: w.Byte(0x63); w.Int(0x7FFFFFFE); w.Bytes(Collation); TableName(w, column.Table); break;
                case ColumnType.Image: w.Byte(0x22); w.Int(0x7FFFFFFF); TableName(w, column.Table); break;
            }
            w.BVarChar(column.Name);
        }
        foreach (var row in result.Rows)
        {
            w.Byte(0xD1);
            for (var i = 0; i < result.Columns.Count; i++)
            {
                WriteValue(w, result.Columns[i].Type, row[i]);
            }
        }
    }

    static void TableName(TokenWriter w, string table)
    {
        w.Byte(1);
        w.UShort(table.Length);
        w.Unicode(table);
    }

    static void WriteValue(TokenWriter w, ColumnType type, object value)
    {
        if (value == null)
        {
            switch (type)
            {
                case ColumnType.NVarChar: w.UShort(0xFFFF); break;
                default: w.Byte(0); break;
            }
            return;
        }
        switch (type)
        {
            case ColumnType.Int: w.Byte(4); w.Int((int)(long)value); break;
            case ColumnType.BigInt: w.Byte(8); w.Long((long)value); break;
            case ColumnType.Float: w.Byte(8); w.Bytes(BitConverter.GetBytes((double)value)); break;
            case ColumnType.Decimal:
                var bits = decimal.GetBits(decimal.Round((decimal)value * 10000m));
                w.Byte(17);
                w.Byte((byte)(bits[3] < 0 ? 0 : 1));
                w.Int(bits[0]);
                w.Int(bits[1]);
                w.Int(bits[2]);
                w.Int(0);
                break;
            case ColumnType.DateTime:
                var date = (DateTime)value;
                w.Byte(8);
                w.Int((date.Date - new DateTime(1900, 1, 1)).Days);
                w.Int((int)Math.Round(date.TimeOfDay.Ticks / (TimeSpan.TicksPerSecond / 300.0)));
                break;
            case ColumnType.NVarChar:
                var text = Encoding.Unicode.GetBytes((string)value);
                w.UShort(text.Length);
                w.Bytes(text);
                break;
            case ColumnType.NText:
            case ColumnType.Image:
                var data = value as byte[] ?? Encoding.Unicode.GetBytes((string)value);
                w.Byte(16);
                w.Bytes(new byte[16 + 8]);
                w.Int(data.Length);
                w.Bytes(data);
                break;
        }
    }
}

sealed class TokenWriter
{
    readonly MemoryStream _buffer = new();

    public void Byte(byte value) => _buffer.WriteByte(value);
    public void Bytes(byte[] value) => _buffer.Write(value);
    public void UShort(int value) => _buffer.Write(BitConverter.GetBytes((ushort)value));
    public void Int(int value) => _buffer.Write(BitConverter.GetBytes(value));
    public void Long(long value) => _buffer.Write(BitConverter.GetBytes(value));
    public void Unicode(string value) => _buffer.Write(Encoding.Unicode.GetBytes(value));

    public void BVarChar(string value)
    {
        Byte((byte)value.Length);
        Unicode(value);
    }

    public byte[] ToArray() => _buffer.ToArray();
}

sealed class TdsReader
{
    readonly byte[] _data;
    int _pos;

    public TdsReader(byte[] data, int start)
    {
        _data = data;
        _pos = start;
    }

    public bool AtEnd => _pos >= _data.Length;
    public byte Peek() => _data[_pos];
    public byte Byte() => _data[_pos++];

    public ushort UShort()
    {
        _pos += 2;
        return BitConverter.ToUInt16(_data, _pos - 2);
    }

    public int Int()
    {
        _pos += 4;
        return BitConverter.ToInt32(_data, _pos - 4);
    }

    public byte[] Bytes(int count)
    {
        var result = new byte[count];
        Array.Copy(_data, _pos, result, 0, count);
        _pos += count;
        return result;
    }

    public string Unicode(int chars) => Encoding.Unicode.GetString(Bytes(chars * 2));

    // Reads a parameter's TYPE_INFO and value and returns it as a value SQLite can bind: the kiosk sends
    // integers (INTN), datetimes (DATETIMN), strings (NVARCHAR, PLP past 4000 chars) and images (IMAGE, VARBINARY).
    public object TypedValue()
    {
        var type = Byte();
        switch (type)
        {
            case 0x26: case 0x6F:
                Byte();
                return FixedValue(type, Byte());
            case 0xA5: case 0xE7:
                var maxLength = UShort();
                if (type == 0xE7)
                {
                    Bytes(5);
                }
                var raw = maxLength == 0xFFFF ? Plp() : ShortValue();
                return raw == null || type == 0xA5 ? raw : Encoding.Unicode.GetString(raw);
            case 0x22:
                Int();
                var size = Int();
                return size == -1 ? null : Bytes(size);
            default:
                throw new TsqlException($"Parameter type 0x{type:X2} is not supported by the stand-in.");
        }
    }

    object FixedValue(byte type, int length)
    {
        if (length == 0)
        {
            return null;
        }
        var b = Bytes(length);
        if (type == 0x26)
        {
            return length == 4 ? (long)BitConverter.ToInt32(b, 0) : BitConverter.ToInt64(b, 0);
        }
        var date = new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddTicks((long)Math.Round(BitConverter.ToUInt32(b, 4) * (TimeSpan.TicksPerSecond / 300.0)));
        return TsqlRunner.FormatDate(date);
    }

    byte[] ShortValue()
    {
        var length = UShort();
        return length == 0xFFFF ? null : Bytes(length);
    }

    byte[] Plp()
    {
        var total = BitConverter.ToUInt64(Bytes(8), 0);
        if (total == ulong.MaxValue)
        {
            return null;
        }
        var result = new MemoryStream();
        for (var chunk = Int(); chunk != 0; chunk = Int())
        {
            result.Write(Bytes(chunk));
        }
        return result.ToArray();
    }
}
