// Stands in for Microsoft SQL Server: writes the TDS tokens of a response (login acknowledgement, environment
// changes, errors, result sets and their rows, done tokens). Each PostgreSQL column goes out as the nearest SQL
// Server type; text and binary as nvarchar(max) and varbinary(max).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>
    /// Tokens are appended in call order to one in-memory buffer that ToArray returns. Column.For
    /// fixes each column's kind once from its .NET and PostgreSQL types. ColMetaData and Row must
    /// then get the same column array, so that each value goes out in the form its metadata
    /// announced. Where this writer differs from SQL Server is marked below.
    /// </summary>
    internal enum ColumnKind { Bit, Int, Real, Float, Decimal, Guid, Date, Time, DateTime2, DateTimeOffset, Binary, Text }

    internal sealed class Column
    {
        public string Name;
        public ColumnKind Kind;
        /// <summary>Bytes of an integer or floating point column; the scale of a decimal column.</summary>
        public int Size;

        /// <summary>The nearest SQL Server type for a PostgreSQL column of the given .NET and PostgreSQL types; a decimal column takes the largest scale among its values.</summary>
        public static Column For(string name, Type type, string pgType, IEnumerable<object> values)
        {
            var column = new Column { Name = name, Kind = ColumnKind.Text };
            switch (Type.GetTypeCode(type))
            {
                case TypeCode.Boolean: column.Kind = ColumnKind.Bit; break;
                case TypeCode.Int16: column.Kind = ColumnKind.Int; column.Size = 2; break;
                case TypeCode.Int32: column.Kind = ColumnKind.Int; column.Size = 4; break;
                case TypeCode.Int64: column.Kind = ColumnKind.Int; column.Size = 8; break;
                case TypeCode.Single: column.Kind = ColumnKind.Real; column.Size = 4; break;
                case TypeCode.Double: column.Kind = ColumnKind.Float; column.Size = 8; break;
                case TypeCode.Decimal:
                    column.Kind = ColumnKind.Decimal;
                    column.Size = values.OfType<decimal>().Select(d => (decimal.GetBits(d)[3] >> 16) & 0xFF).DefaultIfEmpty(0).Max();
                    break;
                case TypeCode.DateTime:
                    column.Kind = pgType == "date" ? ColumnKind.Date : pgType == "timestamp with time zone" ? ColumnKind.DateTimeOffset : ColumnKind.DateTime2;
                    break;
            }
            if (type == typeof(Guid)) column.Kind = ColumnKind.Guid;
            if (type == typeof(byte[])) column.Kind = ColumnKind.Binary;
            if (type == typeof(TimeSpan) && pgType.StartsWith("time")) column.Kind = ColumnKind.Time;
            return column;
        }
    }

    internal sealed class TdsWriter
    {
        public const byte Done = 0xFD, DoneProc = 0xFE, DoneInProc = 0xFF;
        public const ushort DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttention = 0x20;
        public const ushort SelectCommand = 0xC1;
        /// <summary>SQL_Latin1_General_CP1_CI_AS, the collation of the server and of its text.</summary>
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        private static readonly DateTime DayZero = new DateTime(1, 1, 1);

        private readonly MemoryStream buffer = new MemoryStream();
        private readonly BinaryWriter w;

        public TdsWriter() { w = new BinaryWriter(buffer, Encoding.Unicode); }

        public byte[] ToArray() => buffer.ToArray();

        private void BVarChar(string s) { w.Write((byte)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }
        private void UsVarChar(string s) { w.Write((ushort)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }

        public void EnvChange(byte type, string newValue, string oldValue)
        {
            w.Write((byte)0xE3);
            w.Write((ushort)(3 + 2 * (newValue.Length + oldValue.Length)));
            w.Write(type);
            BVarChar(newValue);
            BVarChar(oldValue);
        }

        public void EnvChange(byte type, byte[] newValue, byte[] oldValue)
        {
            w.Write((byte)0xE3);
            w.Write((ushort)(3 + newValue.Length + oldValue.Length));
            w.Write(type);
            w.Write((byte)newValue.Length);
            w.Write(newValue);
            w.Write((byte)oldValue.Length);
            w.Write(oldValue);
        }

        /// <summary>Acknowledges a login with TDS 7.4.</summary>
        public void LoginAck(string programName)
        {
            w.Write((byte)0xAD);
            w.Write((ushort)(10 + 2 * programName.Length));
            w.Write((byte)1);
            w.Write(new byte[] { 0x74, 0x00, 0x00, 0x04 });
            BVarChar(programName);
            w.Write(new byte[] { 16, 0, 0x03, 0xE8 });
        }

        /// <summary>An error, and the done token (DONE, or DONEPROC for a call) that ends the request with it.</summary>
        public void Error(int number, byte severity, string message, byte done = Done)
        {
            if (message.Length > 4000) message = message.Substring(0, 4000);
            // Every error names this fixed string as its server, where SQL Server sends its own
            // instance name.
            const string server = "SqlServerStandIn";
            w.Write((byte)0xAA);
            w.Write((ushort)(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * server.Length + 1 + 4));
            w.Write(number);
            // The state is always 1 here, the procedure name below is empty and the line number is
            // 1, where SQL Server sends the state, procedure and line of the error itself.
            w.Write((byte)1);
            w.Write(severity);
            UsVarChar(message);
            BVarChar(server);
            BVarChar("");
            w.Write(1);
            DoneToken(done, DoneError, 0, 0);
        }

        public void DoneToken(byte token, ushort status, ushort command, long count)
        {
            w.Write(token);
            w.Write(status);
            w.Write(command);
            w.Write(count);
        }

        public void ReturnStatus(int value)
        {
            w.Write((byte)0x79);
            w.Write(value);
        }

        public void ColMetaData(Column[] columns)
        {
            w.Write((byte)0x81);
            w.Write((ushort)columns.Length);
            foreach (Column c in columns)
            {
                w.Write(0u);
                w.Write((ushort)0x0001);
                switch (c.Kind)
                {
                    case ColumnKind.Bit: w.Write((byte)0x68); w.Write((byte)1); break;
                    case ColumnKind.Int: w.Write((byte)0x26); w.Write((byte)c.Size); break;
                    case ColumnKind.Real:
                    case ColumnKind.Float: w.Write((byte)0x6D); w.Write((byte)c.Size); break;
                    // Precision is always 38 and the scale is the largest among the values, where
                    // SQL Server announces the precision and scale the column was declared with.
                    case ColumnKind.Decimal: w.Write((byte)0x6A); w.Write((byte)17); w.Write((byte)38); w.Write((byte)c.Size); break;
                    case ColumnKind.Guid: w.Write((byte)0x24); w.Write((byte)16); break;
                    case ColumnKind.Date: w.Write((byte)0x28); break;
                    case ColumnKind.Time: w.Write((byte)0x29); w.Write((byte)7); break;
                    case ColumnKind.DateTime2: w.Write((byte)0x2A); w.Write((byte)7); break;
                    case ColumnKind.DateTimeOffset: w.Write((byte)0x2B); w.Write((byte)7); break;
                    case ColumnKind.Binary: w.Write((byte)0xA5); w.Write((ushort)0xFFFF); break;
                    // Every text column carries this one collation, where SQL Server sends the
                    // collation of each column.
                    default: w.Write((byte)0xE7); w.Write((ushort)0xFFFF); w.Write(Collation); break;
                }
                BVarChar(c.Name);
            }
        }

        /// <summary>The browse-mode tokens that key information needs: the base tables (TABNAME) and, per column, its table and whether it is part of the table's key (COLINFO).</summary>
        public void BrowseInfo(IList<(string Schema, string Table, string BaseColumn, bool IsKey)> columns, Column[] resultColumns)
        {
            var tables = columns.Where(c => c.Table != null).Select(c => (c.Schema, c.Table)).Distinct().ToList();
            var names = new MemoryStream();
            var n = new BinaryWriter(names, Encoding.Unicode);
            foreach (var (schema, table) in tables)
            {
                n.Write((byte)2);
                foreach (string part in new[] { schema ?? "", table })
                {
                    n.Write((ushort)part.Length);
                    n.Write(Encoding.Unicode.GetBytes(part));
                }
            }
            w.Write((byte)0xA4);
            w.Write((ushort)names.Length);
            w.Write(names.ToArray());

            var info = new MemoryStream();
            var i = new BinaryWriter(info, Encoding.Unicode);
            for (int c = 0; c < columns.Count; c++)
            {
                var col = columns[c];
                bool renamed = col.BaseColumn != null && col.BaseColumn != resultColumns[c].Name;
                i.Write((byte)(c + 1));
                i.Write((byte)(col.Table == null ? 0 : tables.IndexOf((col.Schema, col.Table)) + 1));
                i.Write((byte)((col.Table == null ? 0x04 : 0) | (col.IsKey ? 0x08 : 0) | (renamed ? 0x20 : 0)));
                if (renamed)
                {
                    i.Write((byte)col.BaseColumn.Length);
                    i.Write(Encoding.Unicode.GetBytes(col.BaseColumn));
                }
            }
            w.Write((byte)0xA5);
            w.Write((ushort)info.Length);
            w.Write(info.ToArray());
        }

        public void Row(Column[] columns, object[] values)
        {
            w.Write((byte)0xD1);
            for (int i = 0; i < columns.Length; i++)
                Value(columns[i], values[i]);
        }

        private void Value(Column c, object v)
        {
            bool isNull = v == null || v is DBNull;
            switch (c.Kind)
            {
                case ColumnKind.Text:
                case ColumnKind.Binary:
                    if (isNull) { w.Write(ulong.MaxValue); return; }
                    byte[] data = c.Kind == ColumnKind.Binary ? (byte[])v : Encoding.Unicode.GetBytes(Text(v));
                    w.Write((ulong)data.Length);
                    if (data.Length > 0) { w.Write(data.Length); w.Write(data); }
                    w.Write(0);
                    return;
            }
            if (isNull) { w.Write((byte)0); return; }
            switch (c.Kind)
            {
                case ColumnKind.Bit: w.Write((byte)1); w.Write((bool)v ? (byte)1 : (byte)0); break;
                case ColumnKind.Int:
                    w.Write((byte)c.Size);
                    if (c.Size == 2) w.Write(Convert.ToInt16(v)); else if (c.Size == 4) w.Write(Convert.ToInt32(v)); else w.Write(Convert.ToInt64(v));
                    break;
                case ColumnKind.Real: w.Write((byte)4); w.Write(Convert.ToSingle(v)); break;
                case ColumnKind.Float: w.Write((byte)8); w.Write(Convert.ToDouble(v)); break;
                case ColumnKind.Decimal:
                    decimal d = (decimal)v;
                    int[] bits = decimal.GetBits(d);
                    var magnitude = new BigInteger((uint)bits[0]) | new BigInteger((uint)bits[1]) << 32 | new BigInteger((uint)bits[2]) << 64;
                    magnitude *= BigInteger.Pow(10, c.Size - ((bits[3] >> 16) & 0xFF));
                    byte[] digits = magnitude.ToByteArray();
                    w.Write((byte)17);
                    w.Write(d < 0 ? (byte)0 : (byte)1);
                    w.Write(digits, 0, Math.Min(digits.Length, 16));
                    w.Write(new byte[16 - Math.Min(digits.Length, 16)]);
                    break;
                case ColumnKind.Guid: w.Write((byte)16); w.Write(((Guid)v).ToByteArray()); break;
                case ColumnKind.Date: w.Write((byte)3); Date((DateTime)v); break;
                case ColumnKind.Time: w.Write((byte)5); Time(((TimeSpan)v).Ticks); break;
                case ColumnKind.DateTime2:
                    var t = (DateTime)v;
                    w.Write((byte)8);
                    Time(t.TimeOfDay.Ticks);
                    Date(t);
                    break;
                case ColumnKind.DateTimeOffset:
                    DateTime utc = v is DateTimeOffset o ? o.UtcDateTime : ((DateTime)v).ToUniversalTime();
                    w.Write((byte)10);
                    Time(utc.TimeOfDay.Ticks);
                    Date(utc);
                    // The time is written as UTC with an offset of zero, so a value's own offset
                    // is lost, where SQL Server sends the offset stored with each value.
                    w.Write((short)0);
                    break;
            }
        }

        private void Time(long ticks) { w.Write((uint)ticks); w.Write((byte)(ticks >> 32)); }

        private void Date(DateTime day)
        {
            int days = (int)(day.Date - DayZero).TotalDays;
            w.Write((ushort)days);
            w.Write((byte)(days >> 16));
        }

        private static string Text(object v)
        {
            if (v is Array a && !(v is byte[]))
                return "{" + string.Join(",", a.Cast<object>().Select(Text)) + "}";
            return Convert.ToString(v, CultureInfo.InvariantCulture);
        }
    }
}
