// Stands in for Microsoft SQL Server: one client connection. Pre-login (without encryption), login, SQL batches,
// sp_executesql requests and transaction requests are read from TDS packets; the login opens a PostgreSQL
// connection with the same user, password and database, on which every statement runs.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Numerics;
using System.Text;
using Npgsql;
using NpgsqlTypes;

namespace SqlServerStandIn
{
    internal sealed class TdsSession
    {
        private const byte SqlBatch = 0x01, Rpc = 0x03, Response = 0x04, Attention = 0x06, TransactionManager = 0x0E, Login7 = 0x10, PreLogin = 0x12;
        private static readonly HashSet<string> PreparedDatabases = new HashSet<string>();
        private static int sessions = 50;

        private readonly TcpClient client;
        private readonly NetworkStream stream;
        private readonly Settings settings;
        private readonly ushort spid = (ushort)System.Threading.Interlocked.Increment(ref sessions);
        private int packetSize = 4096;
        private byte packetId;
        private NpgsqlConnection pg;
        private NpgsqlTransaction transaction;
        private long transactionId;
        /// <summary>SET ROWCOUNT: the most rows a result set returns, 0 for all.</summary>
        private int rowCount;
        /// <summary>SET NO_BROWSETABLE ON: result sets carry their base tables and key columns.</summary>
        private bool browseMode;

        public TdsSession(TcpClient client, Settings settings)
        {
            this.client = client;
            this.settings = settings;
            stream = client.GetStream();
        }

        public void Run()
        {
            try
            {
                using (client)
                {
                    var (type, _, data) = Read();
                    if (type == PreLogin)
                    {
                        Send(PreLoginResponse());
                        (type, _, data) = Read();
                    }
                    if (type != Login7 || !Login(data))
                        return;
                    while (true)
                    {
                        byte status;
                        (type, status, data) = Read();
                        var w = new TdsWriter();
                        // A packet whose status asks for a connection reset only clears the row
                        // limit, browse mode and the open transaction here, whereas SQL Server's
                        // reset also drops temporary tables and restores the session's other SET
                        // options.
                        if ((status & 0x18) != 0)
                            Reset(w);
                        try
                        {
                            switch (type)
                            {
                                case SqlBatch: Execute(Encoding.Unicode.GetString(data, Headers(data), data.Length - Headers(data)), null, w); break;
                                case Rpc: RemoteCall(data, w); break;
                                case TransactionManager: TransactionRequest(data, w); break;
                                // An attention request only gets its acknowledgement here, because
                                // requests are read one after another and the batch before it has
                                // already run to its end, so nothing is cancelled as it would be
                                // on SQL Server.
                                case Attention: w.DoneToken(TdsWriter.Done, TdsWriter.DoneAttention, 0, 0); break;
                                default: throw new NotSupportedException("Unsupported request type " + type);
                            }
                        }
                        catch (Exception e) when (!(e is IOException))
                        {
                            w = new TdsWriter();
                            // Every failure is reported as error 50000 with severity 16, whatever
                            // went wrong, whereas SQL Server gives each error its own number,
                            // severity and state.
                            w.Error(50000, 16, Reason(e));
                        }
                        Send(w.ToArray());
                    }
                }
            }
            catch (EndOfStreamException) { }
            catch (IOException) { }
            finally
            {
                pg?.Dispose();
            }
        }

        /// <summary>The type, the first packet's status and the data of the next message, which may span several packets.</summary>
        private (byte Type, byte Status, byte[] Data) Read()
        {
            var data = new MemoryStream();
            byte type = 0, status = 0;
            for (bool first = true; ; first = false)
            {
                byte[] header = ReadExactly(8);
                if (first) { type = header[0]; status = header[1]; }
                data.Write(ReadExactly((header[2] << 8 | header[3]) - 8), 0, (header[2] << 8 | header[3]) - 8);
                if ((header[1] & 0x01) != 0)
                    return (type, status, data.ToArray());
            }
        }

        private byte[] ReadExactly(int count)
        {
            var bytes = new byte[count];
            for (int read = 0; read < count;)
            {
                int n = stream.Read(bytes, read, count - read);
                if (n == 0) throw new EndOfStreamException();
                read += n;
            }
            return bytes;
        }

        /// <summary>Sends a response in packets of the negotiated size.</summary>
        private void Send(byte[] data)
        {
            int chunk = packetSize - 8, offset = 0;
            do
            {
                int length = Math.Min(chunk, data.Length - offset);
                bool last = offset + length >= data.Length;
                var packet = new byte[length + 8];
                packet[0] = Response;
                packet[1] = (byte)(last ? 0x01 : 0x00);
                packet[2] = (byte)((length + 8) >> 8);
                packet[3] = (byte)(length + 8);
                packet[4] = (byte)(spid >> 8);
                packet[5] = (byte)spid;
                packet[6] = ++packetId;
                Buffer.BlockCopy(data, offset, packet, 8, length);
                stream.Write(packet, 0, packet.Length);
                offset += length;
            } while (offset < data.Length);
        }

        /// <summary>The length of a request's ALL_HEADERS, which the stand-in skips.</summary>
        private static int Headers(byte[] data) => BitConverter.ToInt32(data, 0);

        /// <summary>Version, no encryption, the instance accepted, no thread id, no MARS.</summary>
        private static byte[] PreLoginResponse()
        {
            // The encryption option is answered as not supported, so a client cannot negotiate TLS
            // here as it can with SQL Server.
            var options = new (byte Token, byte[] Value)[]
            {
                (0, new byte[] { 16, 0, 0x03, 0xE8, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (3, new byte[0]), (4, new byte[] { 0 })
            };
            var result = new List<byte>();
            int offset = options.Length * 5 + 1;
            foreach (var (token, value) in options)
            {
                result.AddRange(new[] { token, (byte)(offset >> 8), (byte)offset, (byte)(value.Length >> 8), (byte)value.Length });
                offset += value.Length;
            }
            result.Add(0xFF);
            foreach (var (_, value) in options)
                result.AddRange(value);
            return result.ToArray();
        }

        private bool Login(byte[] data)
        {
            string Field(int at) => Encoding.Unicode.GetString(data, BitConverter.ToUInt16(data, at), 2 * BitConverter.ToUInt16(data, at + 2));
            packetSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(data, 8)));
            string user = Field(40), database = Field(68);
            // The password is sent with each byte's halves swapped and then XORed with 0xA5.
            byte[] password = new byte[2 * BitConverter.ToUInt16(data, 46)];
            Buffer.BlockCopy(data, BitConverter.ToUInt16(data, 44), password, 0, password.Length);
            for (int i = 0; i < password.Length; i++)
            {
                int b = password[i] ^ 0xA5;
                password[i] = (byte)((b >> 4) | (b << 4));
            }
            // An empty or master database is sent to the configured default database, since each
            // login opens a PostgreSQL database of the same name, whereas SQL Server would connect
            // to master or to the login's default database.
            if (database == "" || database.Equals("master", StringComparison.OrdinalIgnoreCase))
                database = settings.DefaultDatabase;

            var w = new TdsWriter();
            try
            {
                // A login with the integrated-security flag is refused, whereas SQL Server accepts
                // Windows authentication.
                if ((data[25] & 0x80) != 0)
                    throw new NotSupportedException("Windows authentication is not available on this server");
                pg = new NpgsqlConnection(new NpgsqlConnectionStringBuilder
                {
                    Host = settings.PostgresHost, Port = settings.PostgresPort, Username = user, Password = Encoding.Unicode.GetString(password),
                    Database = database, SearchPath = TSql.SearchPath
                }.ConnectionString);
                pg.Open();
                Prepare(pg, database);
            }
            catch (Exception e)
            {
                w.Error(18456, 14, "Login failed for user '" + user + "'. " + Reason(e));
                Send(w.ToArray());
                return false;
            }
            w.EnvChange(1, database, "master");
            w.EnvChange(7, TdsWriter.Collation, new byte[0]);
            w.LoginAck("SQL Server stand-in");
            w.EnvChange(4, packetSize.ToString(), "4096");
            w.DoneToken(TdsWriter.Done, 0, 0, 0);
            Send(w.ToArray());
            return true;
        }

        /// <summary>Makes the bridge's objects in a database once; a user who may not make them works without them.</summary>
        private static void Prepare(NpgsqlConnection connection, string database)
        {
            lock (PreparedDatabases)
            {
                if (PreparedDatabases.Contains(database))
                    return;
                try
                {
                    using (var cmd = new NpgsqlCommand(TSql.SetupSql, connection))
                        cmd.ExecuteNonQuery();
                    PreparedDatabases.Add(database);
                }
                catch (PostgresException e)
                {
                    Console.WriteLine("No sys objects in {0}: {1}", database, Reason(e));
                }
            }
        }

        private static string Reason(Exception e) => e is PostgresException p ? p.SqlState + ": " + p.MessageText : e.Message;

        /// <summary>A pooled connection taken again starts afresh: no row limit, no browse mode, no open transaction.</summary>
        private void Reset(TdsWriter w)
        {
            rowCount = 0;
            browseMode = false;
            transaction?.Dispose();
            transaction = null;
            w.EnvChange(18, new byte[0], new byte[0]);
        }

        /// <summary>Runs a batch statement by statement, each with the given parameters; inside sp_executesql (parameters given) the statements end in DONEINPROC and the call in DONEPROC.</summary>
        private void Execute(string batch, List<NpgsqlParameter> parameters, TdsWriter w)
        {
            bool rpc = parameters != null;
            List<TSql.Statement> statements = TSql.Split(batch);
            try
            {
                for (int i = 0; i < statements.Count; i++)
                {
                    ushort more = rpc || i < statements.Count - 1 ? TdsWriter.DoneMore : (ushort)0;
                    byte done = rpc ? TdsWriter.DoneInProc : TdsWriter.Done;
                    if (TSql.IsSetOption(statements[i], out string option, out string value))
                    {
                        if (option == "ROWCOUNT") rowCount = int.Parse(value);
                        if (option == "NO_BROWSETABLE") browseMode = value == "ON";
                        w.DoneToken(done, more, 0, 0);
                        continue;
                    }
                    using (var cmd = new NpgsqlCommand(statements[i].Text, pg, transaction))
                    {
                        foreach (NpgsqlParameter p in parameters ?? Enumerable.Empty<NpgsqlParameter>())
                            cmd.Parameters.Add(p.Clone());
                        using (NpgsqlDataReader r = cmd.ExecuteReader(browseMode ? CommandBehavior.KeyInfo : CommandBehavior.Default))
                        {
                            if (r.FieldCount == 0)
                            {
                                w.DoneToken(done, (ushort)(more | (r.RecordsAffected >= 0 ? TdsWriter.DoneCount : 0)), 0, Math.Max(0, r.RecordsAffected));
                                continue;
                            }
                            var rows = new List<object[]>();
                            while ((rowCount == 0 || rows.Count < rowCount) && r.Read())
                            {
                                var values = new object[r.FieldCount];
                                r.GetValues(values);
                                rows.Add(values);
                            }
                            Column[] columns = Enumerable.Range(0, r.FieldCount)
                                .Select(c => Column.For(r.GetName(c), r.GetFieldType(c), r.GetDataTypeName(c), rows.Select(v => v[c]))).ToArray();
                            w.ColMetaData(columns);
                            if (browseMode)
                                w.BrowseInfo(r.GetColumnSchema().Select(c => (c.BaseSchemaName, c.BaseTableName, c.BaseColumnName, c.IsKey == true)).ToList(), columns);
                            foreach (object[] row in rows)
                                w.Row(columns, row);
                            w.DoneToken(done, (ushort)(more | TdsWriter.DoneCount), TdsWriter.SelectCommand, rows.Count);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                w.Error(50000, 16, Reason(e), rpc ? TdsWriter.DoneProc : TdsWriter.Done);
                return;
            }
            if (rpc)
            {
                w.ReturnStatus(0);
                w.DoneToken(TdsWriter.DoneProc, 0, 0, 0);
            }
            else if (statements.Count == 0)
                w.DoneToken(TdsWriter.Done, 0, 0, 0);
        }

        /// <summary>sp_executesql: the statement, the parameters' declarations, then the parameters by name.</summary>
        private void RemoteCall(byte[] data, TdsWriter w)
        {
            var r = new TdsReader(data, Headers(data));
            ushort nameLength = r.UShort();
            // Only sp_executesql runs, named either in full or by the procedure id the client may
            // send in its place, and any other procedure gets error 2812, which SQL Server gives
            // only for a procedure that does not exist.
            string procedure = nameLength == 0xFFFF ? (r.UShort() == 10 ? "sp_executesql" : "") : r.String(nameLength);
            r.UShort();
            var values = new List<(string Name, object Value, bool IsBit)>();
            while (!r.End)
            {
                string name = r.String(r.Byte()).TrimStart('@');
                r.Byte();
                values.Add((name, r.Value(out bool isBit), isBit));
            }
            if (!procedure.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) || values.Count == 0)
            {
                w.Error(2812, 16, "Could not find stored procedure '" + procedure + "'.", TdsWriter.DoneProc);
                return;
            }
            // A bit or a NULL goes as an untyped literal, so that PostgreSQL reads it as the type its place needs (1 = 1, a boolean column).
            var parameters = values.Skip(2).Select(v => v.Value == null || v.IsBit
                ? new NpgsqlParameter(v.Name, NpgsqlDbType.Unknown) { Value = v.Value == null ? (object)DBNull.Value : (bool)v.Value ? "1" : "0" }
                : new NpgsqlParameter(v.Name, v.Value)).ToList();
            Execute((string)values[0].Value, parameters, w);
        }

        /// <summary>Begin, commit and roll back, answered with the environment changes that SqlClient tracks its transaction by.</summary>
        private void TransactionRequest(byte[] data, TdsWriter w)
        {
            var r = new TdsReader(data, Headers(data));
            ushort request = r.UShort();
            try
            {
                switch (request)
                {
                    case 5:
                        byte isolation = r.Byte();
                        Begin(isolation, w);
                        break;
                    case 7:
                    case 8:
                        byte[] old = BitConverter.GetBytes(transactionId);
                        if (transaction != null)
                        {
                            if (request == 7) transaction.Commit(); else transaction.Rollback();
                            transaction.Dispose();
                            transaction = null;
                        }
                        w.EnvChange(request == 7 ? (byte)9 : (byte)10, new byte[0], old);
                        r.String(r.Byte());
                        if (!r.End && (r.Byte() & 0x01) != 0)
                            Begin(r.Byte(), w);
                        break;
                    // Only begin, commit and rollback are answered, so a savepoint request ends
                    // here as an unsupported request, though SQL Server supports it.
                    default:
                        throw new NotSupportedException("Unsupported transaction request " + request);
                }
                w.DoneToken(TdsWriter.Done, 0, 0, 0);
            }
            catch (PostgresException e)
            {
                w.Error(50000, 16, Reason(e));
            }
        }

        private void Begin(byte isolation, TdsWriter w)
        {
            IsolationLevel[] levels = { IsolationLevel.ReadCommitted, IsolationLevel.ReadUncommitted, IsolationLevel.ReadCommitted, IsolationLevel.RepeatableRead, IsolationLevel.Serializable, IsolationLevel.RepeatableRead };
            transaction = pg.BeginTransaction(levels[Math.Min(isolation, (byte)5)]);
            w.EnvChange(8, BitConverter.GetBytes(++transactionId), new byte[0]);
        }
    }

    /// <summary>Reads the parameters of a request: their type info and value.</summary>
    internal sealed class TdsReader
    {
        private static readonly DateTime DayZero = new DateTime(1, 1, 1), Day1900 = new DateTime(1900, 1, 1);
        private readonly byte[] data;
        private int pos;

        public TdsReader(byte[] data, int pos) { this.data = data; this.pos = pos; }

        public bool End => pos >= data.Length;
        public byte Byte() => data[pos++];
        public ushort UShort() { pos += 2; return BitConverter.ToUInt16(data, pos - 2); }
        private int Int() { pos += 4; return BitConverter.ToInt32(data, pos - 4); }
        private byte[] Bytes(int count) { var b = new byte[count]; Buffer.BlockCopy(data, pos, b, 0, count); pos += count; return b; }
        public string String(int chars) => Encoding.Unicode.GetString(Bytes(2 * chars));

        /// <summary>A parameter's value as the .NET value that Npgsql sends for it; null for NULL.</summary>
        public object Value(out bool isBit)
        {
            byte type = Byte();
            isBit = type == 0x68;
            switch (type)
            {
                case 0x26: // intn
                {
                    Byte();
                    byte length = Byte();
                    return length == 0 ? null : length == 1 ? (short)Byte() : length == 2 ? (short)UShort() : length == 4 ? (object)Int() : BitConverter.ToInt64(Bytes(8), 0);
                }
                case 0x68: // bitn
                    Byte();
                    return Byte() == 0 ? null : (object)(Byte() != 0);
                case 0x6D: // fltn
                {
                    Byte();
                    byte length = Byte();
                    return length == 0 ? null : length == 4 ? BitConverter.ToSingle(Bytes(4), 0) : (object)BitConverter.ToDouble(Bytes(8), 0);
                }
                case 0x6A: // decimaln
                case 0x6C: // numericn
                {
                    Byte();
                    Byte();
                    byte scale = Byte(), length = Byte();
                    if (length == 0) return null;
                    bool positive = Byte() == 1;
                    var magnitude = new BigInteger(Bytes(length - 1).Concat(new byte[] { 0 }).ToArray());
                    byte[] parts = magnitude.ToByteArray().Concat(new byte[12]).Take(12).ToArray();
                    return new decimal(BitConverter.ToInt32(parts, 0), BitConverter.ToInt32(parts, 4), BitConverter.ToInt32(parts, 8), !positive, scale);
                }
                case 0x6F: // datetimn
                {
                    Byte();
                    byte length = Byte();
                    if (length == 0) return null;
                    if (length == 4) return Day1900.AddDays(UShort()).AddMinutes(UShort());
                    int days = Int();
                    return Day1900.AddDays(days).AddTicks((long)Math.Round(BitConverter.ToUInt32(Bytes(4), 0) * (TimeSpan.TicksPerSecond / 300.0)));
                }
                case 0x28: // daten
                    return Byte() == 0 ? null : (object)DayZero.AddDays(Date());
                case 0x29: // timen
                {
                    byte scale = Byte(), length = Byte();
                    return length == 0 ? null : (object)new TimeSpan(Time(length, scale));
                }
                case 0x2A: // datetime2n
                {
                    byte scale = Byte(), length = Byte();
                    if (length == 0) return null;
                    long time = Time(length - 3, scale);
                    return DayZero.AddDays(Date()).AddTicks(time);
                }
                case 0x2B: // datetimeoffsetn
                {
                    byte scale = Byte(), length = Byte();
                    if (length == 0) return null;
                    long time = Time(length - 5, scale);
                    DateTime utc = DayZero.AddDays(Date()).AddTicks(time);
                    // The offset is read and dropped, so the value keeps the same instant but
                    // always carries offset zero, whereas SQL Server keeps the sender's offset.
                    UShort();
                    return new DateTimeOffset(utc, TimeSpan.Zero);
                }
                case 0x24: // guid
                    Byte();
                    return Byte() == 0 ? null : (object)new Guid(Bytes(16));
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: // nvarchar, nchar, varchar, char
                case 0xA5: case 0xAD: // varbinary, binary
                {
                    ushort max = UShort();
                    if (type != 0xA5 && type != 0xAD) Bytes(5);
                    byte[] value;
                    if (max == 0xFFFF)
                    {
                        if (BitConverter.ToUInt64(data, pos) == ulong.MaxValue) { pos += 8; return null; }
                        pos += 8;
                        var chunks = new MemoryStream();
                        for (int chunk = Int(); chunk > 0; chunk = Int())
                            chunks.Write(Bytes(chunk), 0, chunk);
                        value = chunks.ToArray();
                    }
                    else
                    {
                        ushort length = UShort();
                        if (length == 0xFFFF) return null;
                        value = Bytes(length);
                    }
                    return Decode(type, value);
                }
                case 0x63: case 0x23: case 0x22: // ntext, text, image
                {
                    Int();
                    if (type != 0x22) Bytes(5);
                    int length = Int();
                    return length == -1 ? null : Decode(type, Bytes(length));
                }
                default:
                    throw new NotSupportedException("Unsupported parameter type 0x" + type.ToString("X2"));
            }
        }

        private static object Decode(byte type, byte[] value)
        {
            switch (type)
            {
                case 0xE7: case 0xEF: case 0x63: return Encoding.Unicode.GetString(value);
                // Non-Unicode strings are always decoded with code page 1252, whatever collation
                // the parameter carries, whereas SQL Server uses the code page of that collation.
                case 0xA7: case 0xAF: case 0x23: return Encoding.GetEncoding(1252).GetString(value);
                default: return value;
            }
        }

        private int Date() => Bytes(3).Select((b, i) => b << (8 * i)).Sum();

        /// <summary>A time of the given bytes in units of 10^-scale seconds, as ticks.</summary>
        private long Time(int length, byte scale)
        {
            long units = Bytes(length).Select((b, i) => (long)b << (8 * i)).Sum();
            for (int s = scale; s < 7; s++) units *= 10;
            return units;
        }
    }
}
