/*
 * Tests DLDataTablePacker directly against local MySQL and PostgreSQL servers. The cases are a
 * round trip of common column types with and without a key, batched inserts and appending, and
 * renaming of repeated column names. They also cover the Stats figures with and without
 * compression, and failures that return false with a message. Packer builds a compressed packer
 * writing to a fresh temporary file, and each import test points a second packer at the first
 * one's OutputFile.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Linq;
using GalteZa;
using GalteZa.Classes;
using Xunit;

namespace SSQZConsole.Tests
{
    public class PackerTests
    {
        private const SQLLibConnectionSettings.Server_Type_Enum MySql = SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server;

        /// <summary>
        /// Each packer gets its own new folder, so export and import files never collide between
        /// tests.
        /// </summary>
        private static DLDataTablePacker Packer(SQLLibConnectionSettings.Server_Type_Enum type, string query = null, string table = null) => new DLDataTablePacker
        {
            SqlConnectionSettings = TestDb.Settings(type), SqlQuery = query, OutputTable = table, OutputFile = TestDb.TempFile("p.sqz"), Compress = true
        };

        /// <summary>
        /// Each data row set covers text with a non-ASCII letter, a fixed-point number, a double, a
        /// bool, a timestamp, bytes, a 64-bit integer and NULLs; the second row is mostly nulls and
        /// negatives.
        /// </summary>
        [Theory]
        [InlineData(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server,
            "id INT PRIMARY KEY, name VARCHAR(50), amount DECIMAL(12,2), ratio DOUBLE, flag BOOL, born DATETIME, data BLOB, big BIGINT, note TEXT",
            "(1, 'Zoë', 12.34, 0.5, TRUE, '2024-02-29 13:45:07', x'00FF10', 9000000000, NULL), (2, NULL, -1, NULL, FALSE, NULL, NULL, -1, 'x')")]
        [InlineData(SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type,
            "id INT PRIMARY KEY, name VARCHAR(50), amount NUMERIC(12,2), ratio DOUBLE PRECISION, flag BOOLEAN, born TIMESTAMP, data BYTEA, big BIGINT, note TEXT",
            "(1, 'Zoë', 12.34, 0.5, TRUE, '2024-02-29 13:45:07', '\\x00ff10', 9000000000, NULL), (2, NULL, -1, NULL, FALSE, NULL, NULL, -1, 'x')")]
        public void SqlToFileThenFileToSql_KeepsValuesOfEachTypeAndTheKey(SQLLibConnectionSettings.Server_Type_Enum type, string columns, string rows)
        {
            TestDb.Drop(type, "t3_rt_src", "t3_rt_dst");
            TestDb.Query(type, "CREATE TABLE t3_rt_src (" + columns + ")");
            TestDb.Query(type, "INSERT INTO t3_rt_src VALUES " + rows);

            DLDataTablePacker export = Packer(type, "SELECT * FROM t3_rt_src");
            export.AutoCreatePrimaryKey = true;
            Assert.True(export.SqlToFile(), export.SqlToFileLastMessage);
            DLDataTablePacker import = Packer(type, table: "t3_rt_dst");
            import.OutputFile = export.OutputFile;
            Assert.True(import.FileToSql(), import.SqlToFileLastMessage);

            DataTable src = TestDb.Query(type, "SELECT * FROM t3_rt_src ORDER BY id"), dst = TestDb.Query(type, "SELECT * FROM t3_rt_dst ORDER BY id");
            Assert.Equal(src.Columns.Cast<DataColumn>().Select(c => c.ColumnName), dst.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
            for (int r = 0; r < 2; r++)
                for (int c = 0; c < src.Columns.Count; c++)
                {
                    object a = src.Rows[r][c], b = dst.Rows[r][c];
                    // Byte arrays compare by content. Other values pass when equal as they are, so
                    // two DBNulls never reach Convert.ToDecimal, or when equal as decimals, so an
                    // int 1 and a long 1 match.
                    Assert.True(a is byte[] x && b is byte[] y ? x.SequenceEqual(y) : a.Equals(b) || Convert.ToDecimal(a).Equals(Convert.ToDecimal(b)),
                        src.Columns[c].ColumnName + ": " + a + " <> " + b);
                }
            // information_schema.table_constraints exists on both servers, so one query checks the
            // key on either.
            string keys = "SELECT * FROM information_schema.table_constraints WHERE constraint_type = 'PRIMARY KEY' AND table_name = ";
            Assert.Single(TestDb.Query(type, keys + "'t3_rt_dst'").Rows);

            // Without AutoCreatePrimaryKey the file keeps no key; a column name may hold a dot.
            TestDb.Drop(type, "t3_rt_nokey");
            export.AutoCreatePrimaryKey = false;
            // MySQL quotes the alias with backticks, PostgreSQL with double quotes.
            export.SqlQuery = "SELECT id AS \"a.b\" FROM t3_rt_src".Replace('"', type == MySql ? '`' : '"');
            import.OutputTable = "t3_rt_nokey";
            // The && skips the import if the export fails, and both messages are shown on failure.
            Assert.True(export.SqlToFile() && import.FileToSql(), export.SqlToFileLastMessage + import.SqlToFileLastMessage);
            Assert.Empty(TestDb.Query(type, keys + "'t3_rt_nokey'").Rows);
            // The dotted name arrives whole because column names are quoted without splitting on
            // dots.
            Assert.Equal("a.b", TestDb.Query(type, "SELECT * FROM t3_rt_nokey").Columns[0].ColumnName);
        }

        [Fact]
        public void FileToSql_InsertsInBatchesOfBufferSize_AndAppendsToAnExistingTable()
        {
            TestDb.Drop(MySql, "t3_batches");
            DLDataTablePacker export = Packer(MySql, "SELECT 1 AS n UNION ALL SELECT 2 UNION ALL SELECT 3 UNION ALL SELECT 4 UNION ALL SELECT 5");
            Assert.True(export.SqlToFile(), export.SqlToFileLastMessage);

            DLDataTablePacker import = Packer(MySql, table: "t3_batches");
            import.OutputFile = export.OutputFile;
            import.BufferSize = 2;
            var reports = new List<string>();
            import.ProgressReport += (lines, percent, stats) => reports.Add(lines + ":" + percent + ":" + stats.Rows);
            Assert.True(import.FileToSql(), import.SqlToFileLastMessage);
            // Five rows in batches of 2 give reports after 2, 4 and 5 rows, at 2 × 100 / 5 = 40,
            // then 80 and 100 percent.
            Assert.Equal(new[] { "2:40:2", "4:80:4", "5:100:5" }, reports);

            Assert.True(import.FileToSql(), import.SqlToFileLastMessage);
            // The table now exists, so the second import appends and the count doubles to 10.
            Assert.Equal(10L, Convert.ToInt64(TestDb.Query(MySql, "SELECT COUNT(*) FROM t3_batches").Rows[0][0]));
        }

        [Fact]
        public void SqlToFile_RepeatedColumnNames_AreRenamedOnlyWhenAsked()
        {
            DLDataTablePacker export = Packer(MySql, "SELECT 1 AS id, 2 AS id, 3 AS id");
            Assert.False(export.SqlToFile());
            Assert.Contains("id", export.SqlToFileLastMessage);
            // No file exists because the repeated name fails while the query is read, before the
            // file is opened.
            Assert.False(File.Exists(export.OutputFile));

            export.AvoidDuplicateColumnNames = true;
            Assert.True(export.SqlToFile(), export.SqlToFileLastMessage);
            var t = new DataTable();
            using (var z = new GZipStream(File.OpenRead(export.OutputFile), CompressionMode.Decompress))
                t.ReadXml(z);
            Assert.Equal(new[] { "id", "id_2", "id_3" }, t.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
        }

        [Theory]
        [InlineData(true)]
        [InlineData(false)]
        public void Stats_CountRowsAndBytes_WithAndWithoutCompression(bool compress)
        {
            // Two rows of abc repeated 500 times, 1,500 characters each, compress well, so the
            // ratio must pass 90 percent and the content 3,000 bytes.
            DLDataTablePacker export = Packer(MySql, "SELECT REPEAT('abc', 500) AS t UNION ALL SELECT REPEAT('abc', 500)");
            export.Compress = compress;
            Assert.True(export.SqlToFile(), export.SqlToFileLastMessage);
            byte[] file = File.ReadAllBytes(export.OutputFile);
            Assert.Equal(2, export.Stats.Rows);
            Assert.Equal(file.Length, export.Stats.FileSize);
            Assert.Equal(compress, file[0] == 0x1f && file[1] == 0x8b);
            // Without compression, the file holds exactly the counted content bytes, so the ratio
            // is 0.
            Assert.True(compress ? export.Stats.CompressionRatio > 90 && export.Stats.BytesRead > 3000 : export.Stats.CompressionRatio == 0);

            TestDb.Drop(MySql, "t3_stats");
            DLDataTablePacker import = Packer(MySql, table: "t3_stats");
            import.OutputFile = export.OutputFile;
            Assert.True(import.FileToSql(), import.SqlToFileLastMessage);
            // Reading the same file back must count the same rows, content bytes and file size as
            // writing it.
            Assert.Equal(new[] { export.Stats.Rows, export.Stats.BytesRead, export.Stats.FileSize }, new[] { import.Stats.Rows, import.Stats.BytesRead, import.Stats.FileSize });
            Assert.Equal(export.Stats.CompressionRatio, import.Stats.CompressionRatio);
            Assert.Equal("t3_stats", import.Stats.TableName);
        }

        [Fact]
        public void Failures_ReturnFalseWithAMessage()
        {
            // A query of only spaces fails the IsNullOrWhiteSpace check before any connection is
            // made.
            DLDataTablePacker p = Packer(MySql, " ");
            Assert.False(p.SqlToFile());
            Assert.Equal("No query to export", p.SqlToFileLastMessage);

            p = Packer(MySql, table: "t3_never");
            // Plain text is not a packed table, so reading its XML throws and FileToSql returns
            // false.
            File.WriteAllText(p.OutputFile, "not a packed table");
            Assert.False(p.FileToSql());
            Assert.NotEqual("", p.SqlToFileLastMessage);

            p.SqlConnectionSettings.Password = "wrong";
            // SqzFile builds its own settings, so it writes with the right password while this
            // packer keeps the wrong one. MySQL then rejects the login with a message containing
            // Access denied.
            p.OutputFile = TestDb.SqzFile(MySql);
            Assert.False(p.FileToSql());
            Assert.Contains("Access denied", p.SqlToFileLastMessage);
        }
    }
}
