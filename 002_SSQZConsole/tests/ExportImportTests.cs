using System;
using System.Data;
using System.IO;
using GalteZa;
using GalteZa.Classes;
using Xunit;

namespace SSQZConsole.Tests
{
    /// <summary>The test servers on loopback, and files under a fresh temporary folder.</summary>
    internal static class TestDb
    {
        public static SQLLibConnectionSettings Settings(SQLLibConnectionSettings.Server_Type_Enum type) => new SQLLibConnectionSettings
        {
            Server_Type = type, Server_Address = "127.0.0.1", Username = "cymelor", Password = "cymelor", Database = "cymelor_test",
            Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.SQL_Authentication
        };

        public static SqlLib Lib(SQLLibConnectionSettings.Server_Type_Enum type) => new SqlLib { Settings = Settings(type) };

        public static DataTable Query(SQLLibConnectionSettings.Server_Type_Enum type, string sql) => Lib(type).QueryDataTable(sql);

        public static void Drop(SQLLibConnectionSettings.Server_Type_Enum type, params string[] tables)
        {
            foreach (string t in tables)
                Query(type, "DROP TABLE IF EXISTS " + t);
        }

        public static string TempFile(string name) =>
            Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "t3_" + Guid.NewGuid().ToString("N"))).FullName, name);

        /// <summary>A .sqz file of three rows written by the packer.</summary>
        public static string SqzFile(SQLLibConnectionSettings.Server_Type_Enum type)
        {
            var packer = new DLDataTablePacker
            {
                SqlConnectionSettings = Settings(type), OutputFile = TempFile("rows.sqz"), Compress = true,
                SqlQuery = "SELECT 1 AS id, 'one' AS name UNION ALL SELECT 2, 'two' UNION ALL SELECT 3, NULL"
            };
            Assert.True(packer.SqlToFile(), packer.SqlToFileLastMessage);
            return packer.OutputFile;
        }
    }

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
            string token = TestDb.Lib(type).SerializeSettingsAsBase64String();

            string output = StartTests.RunConsole(new StringReader(""), "action=restore", "importfile=" + file, "importtablename=t3_console_import", "importserverconnectionobject=" + token);

            Assert.Contains("Import Completed!", output);
            Assert.Contains("3 Rows loaded from " + file + " into t3_console_import", output);
            DataTable t = TestDb.Query(type, "SELECT id, name FROM t3_console_import ORDER BY id");
            Assert.Equal(new object[] { 3, DBNull.Value }, t.Rows[2].ItemArray);
        }

        [Theory]
        [InlineData(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server)]
        [InlineData(SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type)]
        public void Export_InTrialMode_PrintsTheServersMessageForSetRowcount(SQLLibConnectionSettings.Server_Type_Enum type)
        {
            string file = TestDb.TempFile("out.sqz");
            string token = TestDb.Lib(type).SerializeSettingsAsBase64String();

            string output = StartTests.RunConsole(new StringReader(""), "action=export", "exportfile=" + file, "query=SELECT 1 AS id", "exportserverconnectionobject=" + token);

            Assert.Contains("Trial Version Expired - Backup is limited to 1000 Rows", output);
            Assert.Contains("syntax", output);
            Assert.DoesNotContain("Export Completed", output);
            Assert.False(File.Exists(file));
        }

        [Fact]
        public void BatchExport_ListsTablesWithTSql_SoOtherServersEndInTheLog()
        {
            string dir = Path.GetDirectoryName(TestDb.TempFile("x"));
            string log = new DLLogger("SSQZConsole").logFilename;
            long logStart = File.Exists(log) ? new FileInfo(log).Length : 0;

            string output = StartTests.RunConsole(new StringReader(""), "action=export", "batchprocess=true", "batchtableincludestring=t3_%",
                "exportfile=" + dir + "/%%tablename", "exportserverconnectionobject=" + TestDb.Lib(MySql).SerializeSettingsAsBase64String());

            Assert.DoesNotContain("Data Export Started", output);
            Assert.Empty(Directory.GetFiles(dir));
            string logged = File.ReadAllText(log).Substring((int)logStart);
            Assert.Contains("[HandleCommandLineArgs]", logged);
            Assert.Contains("syntax", logged);
        }

        [Fact]
        public void Import_Failures_EndInTheirOwnMessage()
        {
            string token = TestDb.Lib(MySql).SerializeSettingsAsBase64String();
            string output = StartTests.RunConsole(new StringReader(""), "action=import", "importfile=/nonexistent/x.sqz", "importtablename=t3_none", "importserverconnectionobject=" + token);
            Assert.Contains("File not found: /nonexistent/x.sqz", output);

            // A connection string names SQL Server, which does not listen on this port.
            string file = TestDb.SqzFile(MySql), connection = "Server=127.0.0.1,1;User Id=sa;Password=x;Connect Timeout=3";
            var sqlServer = new SqlLib();
            sqlServer.Settings = sqlServer.ConnectionStringToSqlSettings(connection, SQLLibConnectionSettings.Server_Type_Enum.SQLServer);
            string refused = Assert.ThrowsAny<Exception>(() => sqlServer.CreateConnection().Open()).Message;
            output = StartTests.RunConsole(new StringReader(""), "action=import", "importfile=" + file, "importtablename=t3_none", "importserverconnectionstring=" + connection);
            Assert.Contains("Data Import Started", output);
            Assert.DoesNotContain("Import Completed", output);
            Assert.Contains(refused, output);
        }
    }
}
