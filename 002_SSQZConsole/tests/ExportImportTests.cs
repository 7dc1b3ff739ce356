/*
 * Integration tests that pass arguments to StartTests.RunConsole with an empty standard input.
 * They check the text it returns, the files written and the tables filled on local database
 * servers. TestDb builds connection settings per server type, drops tables, and creates the people
 * table once per process. It also makes paths in fresh temporary folders and writes a small
 * three-row file with the packer for imports. Imports pass connections either as a serialized
 * settings token or as a connection string. Exports check the trial's 1,000-row limit, key keeping
 * and per-table file naming.
 */
using System;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Linq;
using GalteZa;
using GalteZa.Classes;
using Xunit;

namespace SSQZConsole.Tests
{
    /// <summary>The test servers on loopback, and files under a fresh temporary folder.</summary>
    internal static class TestDb
    {
        /// <summary>
        /// Returns a new settings object on each call, so a test that changes one, such as setting
        /// a wrong password, leaves the others untouched.
        /// </summary>
        public static SQLLibConnectionSettings Settings(SQLLibConnectionSettings.Server_Type_Enum type) => new SQLLibConnectionSettings
        {
            Server_Type = type, Server_Address = "127.0.0.1", Username = "cymelor", Password = "cymelor", Database = "cymelor_test",
            Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.SQL_Authentication
        };

        public static SqlLib Lib(SQLLibConnectionSettings.Server_Type_Enum type) => new SqlLib { Settings = Settings(type) };

        public static DataTable Query(SQLLibConnectionSettings.Server_Type_Enum type, string sql) => Lib(type).QueryDataTable(sql);

        /// <summary>
        /// DROP TABLE IF EXISTS lets each test start without the table, whether or not an earlier
        /// run left it behind.
        /// </summary>
        public static void Drop(SQLLibConnectionSettings.Server_Type_Enum type, params string[] tables)
        {
            foreach (string t in tables)
                Query(type, "DROP TABLE IF EXISTS " + t);
        }

        /// <summary>The SQL Server stand-in, which .ci/databases starts on this machine.</summary>
        public const string SqlServer = "Server=127.0.0.1,1433;Database=cymelor_sqlserver;User Id=cymelor;Password=cymelor";

        /// <summary>A library on the SQL Server stand-in, where t10_people holds 1,001 rows (id the key, a text, a decimal, a date and a NULL column).</summary>
        public static SqlLib SqlServerLib()
        {
            var lib = new SqlLib();
            lib.Settings = lib.ConnectionStringToSqlSettings(SqlServer, SQLLibConnectionSettings.Server_Type_Enum.SQLServer);
            // The people table is rebuilt once per process; later calls only return a new library.
            if (!peopleMade)
            {
                lib.QueryDataTable("DROP TABLE IF EXISTS t10_people");
                lib.QueryDataTable("CREATE TABLE t10_people (id INT PRIMARY KEY, name NVARCHAR(40), price DECIMAL(10,2), born DATE, note NVARCHAR(10))");
                // Row g gets price g / 4 and born 2000-01-01 plus g days, so id 1000 holds 250 and
                // 2002-09-27, the values the export test expects. Note is NULL in every row.
                lib.QueryDataTable("INSERT INTO t10_people SELECT g, 'person ' || g, g / 4.0, DATE '2000-01-01' + g, NULL FROM generate_series(1, 1001) g");
                peopleMade = true;
            }
            return lib;
        }
        private static bool peopleMade;

        /// <summary>
        /// Each call creates a new folder named t3_ plus a GUID and returns a path inside it, so
        /// tests never share files. The file itself is not created.
        /// </summary>
        public static string TempFile(string name) =>
            Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "t3_" + Guid.NewGuid().ToString("N"))).FullName, name);

        /// <summary>A .sqz file of three rows written by the packer.</summary>
        public static string SqzFile(SQLLibConnectionSettings.Server_Type_Enum type)
        {
            // The third row has a NULL name, which the import tests use to check that nulls
            // survive the file.
            var packer = new DLDataTablePacker
            {
                SqlConnectionSettings = Settings(type), OutputFile = TempFile("rows.sqz"), Compress = true,
                SqlQuery = "SELECT 1 AS id, 'one' AS name UNION ALL SELECT 2, 'two' UNION ALL SELECT 3, NULL"
            };
            Assert.True(packer.SqlToFile(), packer.SqlToFileLastMessage);
            return packer.OutputFile;
        }
    }

    /// <summary>
    /// xUnit runs the tests of one collection one at a time, not in parallel with each other.
    /// </summary>
    [Collection("Console")]
    public class ExportImportTests
    {
        private const SQLLibConnectionSettings.Server_Type_Enum MySql = SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server;

        [Theory]
        [InlineData(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server)]
        [InlineData(SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type)]
        public void Import_WithToken_LoadsFileIntoNewTable(SQLLibConnectionSettings.Server_Type_Enum type)
        {
            TestDb.Drop(type, "t3_console_import");
            string file = TestDb.SqzFile(type);
            // The settings travel as a serialized token through importserverconnectionobject
            // rather than as a connection string.
            string token = TestDb.Lib(type).SerializeSettingsAsBase64String();

            string output = StartTests.RunConsole(new StringReader(""), "action=restore", "importfile=" + file, "importtablename=t3_console_import", "importserverconnectionobject=" + token);

            Assert.Contains("Import Completed!", output);
            Assert.Contains("3 Rows loaded from " + file + " into t3_console_import", output);
            DataTable t = TestDb.Query(type, "SELECT id, name FROM t3_console_import ORDER BY id");
            // With ORDER BY id, index 2 is id 3, whose NULL name must come back as DBNull rather
            // than empty text.
            Assert.Equal(new object[] { 3, DBNull.Value }, t.Rows[2].ItemArray);
        }

        [Fact]
        public void Export_InTrialMode_PrintsTheServersMessageForSetRowcount()
        {
            string file = TestDb.TempFile("out.sqz");
            string token = TestDb.Lib(MySql).SerializeSettingsAsBase64String();

            string output = StartTests.RunConsole(new StringReader(""), "action=export", "exportfile=" + file, "query=SELECT 1 AS id", "exportserverconnectionobject=" + token);

            // Besides the trial notice, the server's error text containing syntax must appear.
            // Neither a completion message nor the output file may exist.
            Assert.Contains("Trial Version Expired - Backup is limited to 1000 Rows", output);
            Assert.Contains("syntax", output);
            Assert.DoesNotContain("Export Completed", output);
            Assert.False(File.Exists(file));
        }

        [Fact]
        public void Export_FromSqlServer_WritesTheTrialsFirst1000RowsWithTheKey()
        {
            TestDb.SqlServerLib();
            string file = TestDb.TempFile("people.sqz");

            string output = StartTests.RunConsole(new StringReader(""), "action=export", "exportfile=" + file, "query=SELECT * FROM t10_people ORDER BY id",
                "autocreateprimarykey=true", "exportserverconnectionstring=" + TestDb.SqlServer);

            Assert.Contains("Data Export Completed!", output);
            // The table holds 1,001 rows, but the output must report 1,000.
            Assert.Contains("Total 1000 Rows", output);
            var t = new DataTable();
            using (var content = new GZipStream(File.OpenRead(file), CompressionMode.Decompress))
                t.ReadXml(content);
            Assert.Equal(1000, t.Rows.Count);
            Assert.Equal("id", Assert.Single(t.PrimaryKey).ColumnName);
            // Row index 999 is id 1000: name person 1000, price 1000 / 4 = 250, born 2000-01-01
            // plus 1000 days = 2002-09-27, and a NULL note.
            Assert.Equal(new object[] { 1000, "person 1000", 250m, new DateTime(2002, 9, 27), DBNull.Value }, t.Rows[999].ItemArray);
        }

        [Fact]
        public void BatchExport_FromSqlServer_WritesAFilePerIncludedTable()
        {
            SqlLib lib = TestDb.SqlServerLib();
            foreach (string table in new[] { "t10_batch_a", "t10_batch_b", "t10_batch_skip" })
            {
                lib.QueryDataTable("DROP TABLE IF EXISTS " + table);
                lib.QueryDataTable("CREATE TABLE " + table + " (id INT)");
            }
            // The folder of a fresh temporary path serves as an empty export root.
            string dir = Path.GetDirectoryName(TestDb.TempFile("x"));

            // The include pattern takes the three t10_batch tables in dbo, and the exclude pattern
            // drops t10_batch_skip. The assertion below expects a dbo folder holding one
            // schema.table.sqz file per remaining table.
            string output = StartTests.RunConsole(new StringReader(""), "action=export", "batchprocess=true", "batchtableincludestring=dbo.t10_batch%",
                "batchtableexcludestring=%skip", "exportfile=" + dir + "/%%schemaname/%%tablename", "exportserverconnectionstring=" + TestDb.SqlServer);

            Assert.Contains("Data Export Completed!", output);
            Assert.Equal(new[] { "dbo.t10_batch_a.sqz", "dbo.t10_batch_b.sqz" }, Directory.GetFiles(Path.Combine(dir, "dbo")).Select(Path.GetFileName).OrderBy(n => n));
        }

        [Fact]
        public void Import_IntoSqlServer_CreatesTheTableWithItsKey()
        {
            SqlLib lib = TestDb.SqlServerLib();
            lib.QueryDataTable("DROP TABLE IF EXISTS t10_people_copy");
            var packer = new DLDataTablePacker
            {
                SqlConnectionSettings = lib.Settings, OutputFile = TestDb.TempFile("people.sqz"), Compress = true, AutoCreatePrimaryKey = true,
                SqlQuery = "SELECT * FROM t10_people WHERE id <= 20"
            };
            Assert.True(packer.SqlToFile(), packer.SqlToFileLastMessage);

            string output = StartTests.RunConsole(new StringReader(""), "action=import", "importfile=" + packer.OutputFile, "importtablename=dbo.t10_people_copy",
                "importserverconnectionstring=" + TestDb.SqlServer);

            Assert.Contains("20 Rows loaded from " + packer.OutputFile + " into dbo.t10_people_copy", output);
            // Note is NULL in every source row, so all 20 copied rows must still hold NULL.
            Assert.Equal(20L, lib.QueryDataTable("SELECT COUNT(*) FROM t10_people_copy WHERE note IS NULL").Rows[0][0]);
            // Exactly one PRIMARY KEY constraint shows that the key read from the file was created
            // with the table.
            Assert.Single(lib.QueryDataTable("SELECT * FROM information_schema.table_constraints WHERE constraint_type = 'PRIMARY KEY' AND table_name = 't10_people_copy'").Rows);
        }

        [Fact]
        public void Import_Failures_EndInTheirOwnMessage()
        {
            string token = TestDb.Lib(MySql).SerializeSettingsAsBase64String();
            // The missing file must be reported with its path.
            string output = StartTests.RunConsole(new StringReader(""), "action=import", "importfile=/nonexistent/x.sqz", "importtablename=t3_none", "importserverconnectionobject=" + token);
            Assert.Contains("File not found: /nonexistent/x.sqz", output);

            // A connection string names SQL Server, which does not listen on this port.
            string file = TestDb.SqzFile(MySql), connection = "Server=127.0.0.1,1;User Id=sa;Password=x;Connect Timeout=3";
            var sqlServer = new SqlLib();
            sqlServer.Settings = sqlServer.ConnectionStringToSqlSettings(connection, SQLLibConnectionSettings.Server_Type_Enum.SQLServer);
            // The refusal text is captured from a direct open first, so the check matches whatever
            // the driver says instead of fixed wording. Connect Timeout=3 keeps the wait short.
            string refused = Assert.ThrowsAny<Exception>(() => sqlServer.CreateConnection().Open()).Message;
            output = StartTests.RunConsole(new StringReader(""), "action=import", "importfile=" + file, "importtablename=t3_none", "importserverconnectionstring=" + connection);
            Assert.Contains("Data Import Started", output);
            // The import starts but must end with the connection error instead of a completion
            // message.
            Assert.DoesNotContain("Import Completed", output);
            Assert.Contains(refused, output);

            output = StartTests.RunConsole(new StringReader(""), "action=import", "importfile=" + file, "importtablename=t3_none",
                "importserverconnectionstring=" + TestDb.SqlServer.Replace("Password=cymelor", "Password=wrong"));
            // A wrong password must bring the server's login failure text into the output.
            Assert.Contains("Login failed for user 'cymelor'", output);
        }
    }
}
