/*
 * Moves a query's rows between a database and a file in either direction. SqlToFile reads SqlQuery
 * into a DataTable through ReadQuery, names the table after OutputFile, and writes its XML with
 * schema through a byte-counting stream, gzipped when Compress is set. FileToSql reads such a file
 * back and creates OutputTable from the file's columns and key when a probe query on it fails. It
 * then inserts the rows in transactions of BufferSize rows. Both methods start Stats afresh and
 * raise ProgressReport, and both turn any exception into false with its message in
 * SqlToFileLastMessage.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Linq;
using GalteZa.Common;

namespace GalteZa.Classes
{
    /// <summary>
    /// Packs a query's rows with their schema into a file (the DataTable's XML with schema, gzipped when Compress),
    /// and loads such a file into a table, creating the table from the file's schema when it does not exist.
    /// </summary>
    public class DLDataTablePacker
    {
        public struct StatsStruct
        {
            public long Rows;
            /// <summary>Bytes of the uncompressed content written or read.</summary>
            public long BytesRead;
            public long FileSize;
            /// <summary>Share of the content saved by compression, in percent.</summary>
            public double CompressionRatio;
            public string TableName;
        }

        public delegate void ProgressReportHandler(long linesWritten, int percentDone, StatsStruct stats);
        public event ProgressReportHandler ProgressReport;

        public DLProjectWrapper Pw { get; set; }
        public SQLLibConnectionSettings SqlConnectionSettings { get; set; } = new SQLLibConnectionSettings();
        public string SqlQuery { get; set; }
        /// <summary>The file written by SqlToFile and read by FileToSql.</summary>
        public string OutputFile { get; set; }
        /// <summary>The table that FileToSql loads, as name or schema.name.</summary>
        public string OutputTable { get; set; }
        public bool Compress { get; set; }
        /// <summary>Renames a repeated column name of the query to name_2, name_3...; without it a repeated name fails the export.</summary>
        public bool AvoidDuplicateColumnNames { get; set; }
        /// <summary>Keeps the key columns that the server reports for the query as the file's primary key, which FileToSql creates.</summary>
        public bool AutoCreatePrimaryKey { get; set; }
        /// <summary>Rows between progress reports, and rows inserted per transaction by FileToSql.</summary>
        public int BufferSize { get; set; } = 1000;
        /// <summary>Bytes of the buffer through which FileToSql reads the file.</summary>
        public int RestoreBufferSize { get; set; } = 65536;

        /// <summary>
        /// A field rather than a property so the methods can update its members in place, as in
        /// ++Stats.Rows; each SqlToFile or FileToSql replaces it first.
        /// </summary>
        public StatsStruct Stats;
        /// <summary>Why the last SqlToFile or FileToSql failed.</summary>
        public string SqlToFileLastMessage { get; private set; } = "";

        public bool SqlToFile()
        {
            Stats = new StatsStruct();
            SqlToFileLastMessage = "";
            try
            {
                if (string.IsNullOrWhiteSpace(SqlQuery))
                    throw new ArgumentException("No query to export");
                // The query is read in full before the file is opened. A query error or a repeated
                // column name therefore fails the export without creating or truncating the file.
                DataTable t = ReadQuery();
                // The file name without extension becomes the table name in the XML, so people.sqz
                // holds a table named people.
                Stats.TableName = t.TableName = Path.GetFileNameWithoutExtension(OutputFile);
                Stream file = new FileStream(OutputFile, FileMode.Create, FileAccess.Write);
                // Disposing content closes the GZipStream, which closes the FileStream; without
                // compression it closes the FileStream itself.
                var content = new CountingStream(Compress ? new GZipStream(file, CompressionLevel.Optimal) : file);
                using (content)
                    t.WriteXml(content, XmlWriteMode.WriteSchema);
                // These figures are read after the using block. By then the gzip stream has
                // written its final block and the file is closed, so FileInfo's length is the
                // final size.
                Stats.BytesRead = content.Count;
                Stats.FileSize = new FileInfo(OutputFile).Length;
                SetCompressionRatio();
                ProgressReport?.Invoke(Stats.Rows, 100, Stats);
                return true;
            }
            catch (Exception e)
            {
                return Fail(e, "SqlToFile");
            }
        }

        public bool FileToSql()
        {
            Stats = new StatsStruct { TableName = OutputTable };
            SqlToFileLastMessage = "";
            try
            {
                if (!File.Exists(OutputFile))
                    throw new FileNotFoundException("File not found: " + OutputFile);
                if (string.IsNullOrWhiteSpace(OutputTable))
                    throw new ArgumentException("No table to import into");
                DataTable t = ReadFile();
                SqlLib lib = NewLib();
                using (DbConnection cn = lib.CreateConnection())
                {
                    cn.Open();
                    string table = QuoteName(OutputTable);
                    // An existing table receives the rows as it is, so a second run with the same
                    // file appends another copy of every row.
                    if (!TableExists(cn, table))
                        Execute(cn, CreateTableSql(lib, t, table));
                    InsertRows(cn, t, table);
                }
                // BytesRead and FileSize come from ReadFile here, so importing a file gives the
                // same ratio its export reported.
                SetCompressionRatio();
                return true;
            }
            catch (Exception e)
            {
                return Fail(e, "FileToSql");
            }
        }

        private SqlLib NewLib() => new SqlLib { Settings = SqlConnectionSettings, LoggerObject = Pw?.myLogger };

        private DataTable ReadQuery()
        {
            using (DbConnection cn = NewLib().CreateConnection())
            {
                cn.Open();
                using (DbCommand cmd = cn.CreateCommand())
                {
                    cmd.CommandText = SqlQuery;
                    cmd.CommandTimeout = 0;
                    // KeyInfo asks the provider to describe key columns in the schema table, which
                    // supplies the IsKey and IsHidden flags read below.
                    using (DbDataReader r = cmd.ExecuteReader(AutoCreatePrimaryKey ? CommandBehavior.KeyInfo : CommandBehavior.Default))
                    {
                        var t = new DataTable();
                        DataTable schema = r.GetSchemaTable();
                        // Holds the reader ordinals of the kept columns, in DataTable column
                        // order. Once a hidden column is skipped, DataTable column j no longer
                        // equals reader field j.
                        var fields = new List<int>();
                        var keys = new List<DataColumn>();
                        for (int i = 0; i < r.FieldCount; i++)
                        {
                            // KeyInfo may add hidden key columns that the query did not ask for.
                            if (SchemaFlag(schema, i, "IsHidden"))
                                continue;
                            string name = r.GetName(i);
                            // Each retry builds from the original name, so three columns called id
                            // become id, id_2 and id_3. Without renaming, Columns.Add throws for
                            // the repeated name and the export fails.
                            for (int n = 2; AvoidDuplicateColumnNames && name != "" && t.Columns.Contains(name); n++)
                                name = r.GetName(i) + "_" + n;
                            Type type = r.GetFieldType(i);
                            // Values of types that the DataTable's XML cannot hold are kept as text.
                            if (Type.GetTypeCode(type) == TypeCode.Object && type != typeof(byte[]) && type != typeof(Guid) && type != typeof(TimeSpan) && type != typeof(DateTimeOffset))
                                type = typeof(string);
                            DataColumn c = t.Columns.Add(name, type);
                            // Unspecified mode writes and reads dates without a time-zone offset,
                            // so a timestamp comes back with the same clock time.
                            if (type == typeof(DateTime))
                                c.DateTimeMode = DataSetDateTime.Unspecified;
                            if (AutoCreatePrimaryKey && SchemaFlag(schema, i, "IsKey"))
                                keys.Add(c);
                            fields.Add(i);
                        }
                        // One array serves every row. Rows.Add copies its values into the new row,
                        // so refilling the array does not change rows already added.
                        var values = new object[fields.Count];
                        while (r.Read())
                        {
                            for (int j = 0; j < fields.Count; j++)
                            {
                                object v = r.GetValue(fields[j]);
                                // An array value becomes its elements joined in braces, so an int
                                // array of 1, 2, 3 is stored as {1,2,3}.
                                if (!(v is DBNull) && t.Columns[j].DataType == typeof(string))
                                    v = v is Array a ? "{" + string.Join(",", a.Cast<object>()) + "}" : Convert.ToString(v, CultureInfo.InvariantCulture);
                                values[j] = v;
                            }
                            t.Rows.Add(values);
                            // With BufferSize 1000, reports come after rows 1000, 2000 and so on.
                            // A BufferSize of 0 or less reports after every row instead of
                            // dividing by zero.
                            if (++Stats.Rows % Math.Max(1, BufferSize) == 0)
                                ProgressReport?.Invoke(Stats.Rows, 0, Stats);
                        }
                        if (keys.Count > 0)
                        {
                            // If the key cannot be applied, for example when key values repeat or
                            // are null, the DataException is only logged and the file is written
                            // without a key.
                            try { t.PrimaryKey = keys.ToArray(); }
                            catch (DataException e) { Pw?.WriteDebug("No primary key kept: " + e.Message, "DLDataTablePacker"); }
                        }
                        return t;
                    }
                }
            }
        }

        /// <summary>
        /// Reads a bool column of the schema row for reader field i. No schema, no such column or a
        /// DBNull value all count as false.
        /// </summary>
        private static bool SchemaFlag(DataTable schema, int field, string column) =>
            schema != null && schema.Columns.Contains(column) && schema.Rows[field][column] is bool b && b;

        private DataTable ReadFile()
        {
            var file = new FileStream(OutputFile, FileMode.Open, FileAccess.Read, FileShare.Read, Math.Max(1, RestoreBufferSize));
            Stats.FileSize = file.Length;
            // The format is chosen by the first two bytes, not by Compress, so files written with
            // or without compression both import. The && skips the second read when the first byte
            // differs, and the position is reset either way.
            bool gzip = file.ReadByte() == 0x1f && file.ReadByte() == 0x8b;
            file.Position = 0;
            var t = new DataTable();
            var content = new CountingStream(gzip ? new GZipStream(file, CompressionMode.Decompress) : (Stream)file);
            using (content)
                t.ReadXml(content);
            // Counts the decompressed bytes the XML reader pulled through the stream.
            Stats.BytesRead = content.Count;
            return t;
        }

        /// <summary>A table name, name or schema.name, with each part quoted for the server type.</summary>
        private string QuoteName(string name) => string.Join(".", name.Split('.').Select(p => Quote(p.Trim('[', ']', '`', '"', ' '))));

        /// <summary>
        /// Doubles the closing quote inside the identifier so it cannot end the name early: on SQL
        /// Server, a]b becomes [a]]b]. MySQL uses backticks, and every other server type uses
        /// double quotes. Column names come here without splitting, so a column called a.b stays
        /// one identifier.
        /// </summary>
        private string Quote(string identifier)
        {
            string open = "\"", close = "\"";
            if (SqlConnectionSettings.Server_Type == SQLLibConnectionSettings.Server_Type_Enum.SQLServer) { open = "["; close = "]"; }
            if (SqlConnectionSettings.Server_Type == SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server) open = close = "`";
            return open + identifier.Replace(close, close + close) + close;
        }

        private static bool TableExists(DbConnection cn, string table)
        {
            try
            {
                // Any DbException from this probe, not only a missing table, makes the table count
                // as absent and leads to a CREATE TABLE.
                Execute(cn, "SELECT * FROM " + table + " WHERE 1=0");
                return true;
            }
            catch (DbException)
            {
                return false;
            }
        }

        private string CreateTableSql(SqlLib lib, DataTable t, string table)
        {
            // Each column's SQL type comes from SqlLib, given the .NET type name and the longest
            // text in the column. A name column whose longest value is person 1000 passes 11.
            var columns = t.Columns.Cast<DataColumn>().Select(c => Quote(c.ColumnName) + " " + lib.ConvertDataTableTypeToSQLTypeAndSize(c.DataType.FullName, TextLength(t, c))).ToList();
            if (t.PrimaryKey.Length > 0)
                columns.Add("PRIMARY KEY (" + string.Join(", ", t.PrimaryKey.Select(c => Quote(c.ColumnName))) + ")");
            return "CREATE TABLE " + table + " (" + string.Join(", ", columns) + ")";
        }

        /// <summary>The longest text in the column, at least 1.</summary>
        private static int TextLength(DataTable t, DataColumn c)
        {
            // Starts at 1 so a column that is empty, all null or not text still passes a positive
            // size.
            int length = 1;
            foreach (DataRow r in t.Rows)
                if (r[c] is string s && s.Length > length)
                    length = s.Length;
            return length;
        }

        private static void Execute(DbConnection cn, string sql)
        {
            using (DbCommand cmd = cn.CreateCommand())
            {
                cmd.CommandText = sql;
                cmd.ExecuteNonQuery();
            }
        }

        private void InsertRows(DbConnection cn, DataTable t, string table)
        {
            using (DbCommand cmd = cn.CreateCommand())
            {
                cmd.CommandTimeout = 0;
                // One command is built once, with parameters named by column ordinal (@p0, @p1 and
                // so on), and only the values change per row.
                cmd.CommandText = "INSERT INTO " + table + " (" + string.Join(", ", t.Columns.Cast<DataColumn>().Select(c => Quote(c.ColumnName))) +
                    ") VALUES (" + string.Join(", ", t.Columns.Cast<DataColumn>().Select(c => "@p" + c.Ordinal)) + ")";
                foreach (DataColumn c in t.Columns)
                {
                    DbParameter p = cmd.CreateParameter();
                    p.ParameterName = "@p" + c.Ordinal;
                    cmd.Parameters.Add(p);
                }
                int batch = Math.Max(1, BufferSize);
                for (int first = 0; first < t.Rows.Count; first += batch)
                {
                    // A failing row leaves the method before Commit, so disposing the transaction
                    // rolls back only the current batch; earlier batches stay committed.
                    using (DbTransaction tx = cn.BeginTransaction())
                    {
                        cmd.Transaction = tx;
                        for (int i = first; i < Math.Min(first + batch, t.Rows.Count); i++)
                        {
                            for (int j = 0; j < t.Columns.Count; j++)
                                cmd.Parameters[j].Value = t.Rows[i][j];
                            cmd.ExecuteNonQuery();
                        }
                        tx.Commit();
                    }
                    Stats.Rows = Math.Min(first + batch, t.Rows.Count);
                    // With 5 rows and BufferSize 2, reports come at 2, 4 and 5 rows as 40, 80 and
                    // 100 percent. An empty file runs no batch, so the division never meets a zero
                    // row count.
                    ProgressReport?.Invoke(Stats.Rows, (int)(Stats.Rows * 100 / t.Rows.Count), Stats);
                }
            }
        }

        private void SetCompressionRatio()
        {
            // For 4,500 content bytes in a 300-byte file, the ratio is 100 × 4,200 / 4,500 ≈ 93.3.
            // An uncompressed file is exactly as long as its content, which gives 0.
            Stats.CompressionRatio = Stats.BytesRead > 0 ? 100.0 * (Stats.BytesRead - Stats.FileSize) / Stats.BytesRead : 0;
        }

        private bool Fail(Exception e, string source)
        {
            SqlToFileLastMessage = e.Message;
            Pw?.ReportError(e, "DLDataTablePacker." + source);
            return false;
        }

        /// <summary>Passes reads and writes through to another stream and counts their bytes.</summary>
        private sealed class CountingStream : Stream
        {
            private readonly Stream inner;
            public long Count;

            public CountingStream(Stream inner) { this.inner = inner; }

            public override bool CanRead => inner.CanRead;
            public override bool CanSeek => false;
            public override bool CanWrite => inner.CanWrite;
            public override long Length => throw new NotSupportedException();
            public override long Position { get => Count; set => throw new NotSupportedException(); }
            public override void Flush() => inner.Flush();
            public override long Seek(long offset, SeekOrigin origin) => throw new NotSupportedException();
            public override void SetLength(long value) => throw new NotSupportedException();

            public override int Read(byte[] buffer, int offset, int count)
            {
                int n = inner.Read(buffer, offset, count);
                Count += n;
                return n;
            }

            public override void Write(byte[] buffer, int offset, int count)
            {
                inner.Write(buffer, offset, count);
                Count += count;
            }

            protected override void Dispose(bool disposing)
            {
                // Disposing the inner stream here is what closes the file and finishes any gzip
                // output.
                if (disposing)
                    inner.Dispose();
                base.Dispose(disposing);
            }
        }
    }
}
