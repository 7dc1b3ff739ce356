/*
 * Carries out the action named in CoreStatic.AutoStartParameters: "backup" or "export" runs a
 * query against SQL Server and writes the result to a compressed file through DLDataTablePacker,
 * while "restore" or "import" loads such a file into a table. In batch export mode
 * LoadBatchProcessTables lists the database's user tables, and each row's names are substituted
 * into the file pattern and query for one export per table. Connection settings come from a
 * connection string or a Base64 serialized settings object; when both are set the object wins,
 * because it is applied second. Progress is shown as dots, and results or errors go to the
 * console.
 */
using System;
using System.Data;
using System.IO;
using GalteZa;
using GalteZa.Classes;
using GalteZa.Common;
using GalteZa.DLCoreEngineCs;
using static GalteZa.DLLogger;

namespace SqlTableZipConsole.Classes
{
    public class ConsoleCore
    {
        public ConsoleCore(DLProjectWrapper wrapper)
        {
            Wrapper = wrapper;
        }
        private DLProjectWrapper Wrapper { get; }

        /// <summary>
        /// Export needs a source connection, either string or serialized object, and a target file;
        /// the query is not checked here, and in batch mode LoadBatchProcessTables fills in a
        /// default when it is blank.
        /// </summary>
        private static bool IsBackupParamsValidated(CoreStatic.AutoStartParametersStruct p)
        {
            bool validated = p.ExportServerConnectionObject != null || p.ExportServerConnectionString != null;
            if (p.ExportFile == null)
                validated = false;
            return validated;
        }
        /// <summary>
        /// Import needs a connection plus both the source file and the destination table name;
        /// lacking either of the last two fails validation even when a connection is present.
        /// </summary>
        private static bool IsRestoreParamsValidated(CoreStatic.AutoStartParametersStruct p)
        {
            bool validated = p.ImportServerConnectionObject != null || p.ImportServerConnectionString != null;
            if (p.ImportFile == null || p.ImportTableName == null)
                validated = false;
            return validated;
        }

        public void PerformInstructions()
        {
            // A null action returns silently, whereas an unrecognized action falls to the default
            // branch and prints the missing-configuration warning.
            if (CoreStatic.AutoStartParameters.Action == null) return;
            // Matching is case-insensitive, so "Export" and "BACKUP" select the same branch.
            switch (CoreStatic.AutoStartParameters.Action.ToLower())
            {
                case "backup":
                case "export":
                    if (IsBackupParamsValidated(CoreStatic.AutoStartParameters))
                    {
                        if (!CoreStatic.AutoStartParameters.BatchProcess)
                        {
                            // The directory is passed separately so ExportProcessCurrent can
                            // create it before the file is written.
                            string stDir = Path.GetDirectoryName(CoreStatic.AutoStartParameters.ExportFile);
                            ExportProcessCurrent(stDir, CoreStatic.AutoStartParameters.ExportFile, CoreStatic.AutoStartParameters.Query);
                        }
                        else
                        {
                            // LoadBatchProcessTables runs first and also writes a default query
                            // into the shared parameters when none was given, which the
                            // Query.Replace in the loop below depends on.
                            DataTable t = LoadBatchProcessTables();
                            foreach (DataRow r in t.Rows)
                            {
                                // Example: the pattern C:\out\%%schemaname\%%tablename with
                                // table_name dbo.Orders and schema_name dbo becomes
                                // C:\out\dbo\dbo.Orders, and .sqz is appended below; table_name
                                // already carries the schema prefix, as built in
                                // LoadBatchProcessTables.
                                string destFile = CoreStatic.AutoStartParameters.ExportFile.Replace("%%tablename", r["table_name"].ToString()).Replace("%%schemaname", r["schema_name"].ToString());
                                string stDir = Path.GetDirectoryName(destFile);

                                // The suffix test is case-sensitive, so only a name already ending
                                // in lowercase .sqz is left unchanged.
                                if (!destFile.EndsWith(".sqz")) destFile += ".sqz";

                                // Only %%tablename is substituted in the query; with the default
                                // query this gives SELECT * FROM dbo.Orders.
                                string q = CoreStatic.AutoStartParameters.Query.Replace("%%tablename", r["table_name"].ToString());
                                ExportProcessCurrent(stDir, destFile, q);
                            }

                        }
                        return;
                    }

                    Console.WriteLine("Missing configuration values! Please refer to the documentation for further details");

                    break;
                case "restore":
                case "import":
                    if (IsRestoreParamsValidated(CoreStatic.AutoStartParameters))
                    {
                        Console.WriteLine("Data Import Started");
                        SqlLib myLib = new SqlLib();
                        DLDataTablePacker packer = new DLDataTablePacker
                        {
                            Pw = Wrapper,
                            OutputFile = CoreStatic.AutoStartParameters.ImportFile,
                            OutputTable = CoreStatic.AutoStartParameters.ImportTableName
                        };
                        // The serialized object is applied after the string, so it replaces the
                        // string-based settings when both are given.
                        if (CoreStatic.AutoStartParameters.ImportServerConnectionString != null)
                        {
                            packer.SqlConnectionSettings = myLib.ConnectionStringToSqlSettings(CoreStatic.AutoStartParameters.ImportServerConnectionString, SQLLibConnectionSettings.Server_Type_Enum.SQLServer);
                        }
                        if (CoreStatic.AutoStartParameters.ImportServerConnectionObject != null)
                        {
                            packer.SqlConnectionSettings = myLib.DeSerializeSettingsFromBase64(CoreStatic.AutoStartParameters.ImportServerConnectionObject);
                        }

                        // ExportBufferSize feeds the packer's RestoreBufferSize and
                        // ImportBufferSize feeds BufferSize; zero or negative values keep the
                        // packer's own defaults.
                        if (CoreStatic.AutoStartParameters.ExportBufferSize > 0)
                            packer.RestoreBufferSize = CoreStatic.AutoStartParameters.ExportBufferSize;

                        if (CoreStatic.AutoStartParameters.ImportBufferSize > 0)
                            packer.BufferSize = CoreStatic.AutoStartParameters.ImportBufferSize;

                        packer.ProgressReport += packer_ProgressReport;
                        // Failure is reported through SqlToFileLastMessage, the same property the
                        // export path reads, and the console color is left red.
                        if (!packer.FileToSql())
                        {
                            Console.ForegroundColor = ConsoleColor.Red;
                            Console.WriteLine(packer.SqlToFileLastMessage);
                        }
                        else
                        {
                            Console.ForegroundColor = ConsoleColor.White;
                            Console.WriteLine("\nImport Completed!");
                            Console.ForegroundColor = ConsoleColor.Gray;

                            // CompressionRatio is formatted with two decimals, so 42.5 prints as
                            // 42.50.
                            Console.WriteLine(string.Format("{0} Rows loaded from {1} into {2}\nFile Compression Ratio:{3}%",
                                packer.Stats.Rows, packer.OutputFile, packer.Stats.TableName, packer.Stats.CompressionRatio.ToString("F2")));

                        }

                        return;
                    }
                    Console.WriteLine("Missing configuration values! Please refer to the documentation for further details");

                    break;
                default:
                    Console.WriteLine("Missing configuration values! Please refer to the documentation for further details");

                    break;
            }
        }

        static DataTable LoadBatchProcessTables()
        {
            // A blank query is given a default and written back to the shared parameters, so every
            // table in the batch loop uses it.
            if (string.IsNullOrWhiteSpace(CoreStatic.AutoStartParameters.Query)) CoreStatic.AutoStartParameters.Query = "SELECT * FROM %%tablename";

            SqlLib myLib = new SqlLib();
            if (CoreStatic.AutoStartParameters.ExportServerConnectionString != null)
            {
                myLib.Settings = myLib.ConnectionStringToSqlSettings(CoreStatic.AutoStartParameters.ExportServerConnectionString, SQLLibConnectionSettings.Server_Type_Enum.SQLServer);
            }
            if (CoreStatic.AutoStartParameters.ExportServerConnectionObject != null)
            {
                myLib.Settings = myLib.DeSerializeSettingsFromBase64(CoreStatic.AutoStartParameters.ExportServerConnectionObject);
            }


            // qWhere holds the keyword for the next filter: the first filter present gets WHERE
            // and a later one gets AND, so an exclude pattern alone still starts with WHERE.
            // Single quotes are doubled so a pattern such as O'Brien% stays inside its SQL
            // literal.
            string qWhere = "WHERE ";
            string qinclude = "";
            string qexclude = "";
            if (!string.IsNullOrEmpty(CoreStatic.AutoStartParameters.BatchTableIncludeString))
            {
                qinclude = qWhere + " table_name LIKE '" + CoreStatic.AutoStartParameters.BatchTableIncludeString.Replace("'", "''") + "'";
                qWhere = "AND";
            }
            if (!string.IsNullOrEmpty(CoreStatic.AutoStartParameters.BatchTableExcludeString))
            {
                qexclude = qWhere + " table_name NOT LIKE '" + CoreStatic.AutoStartParameters.BatchTableExcludeString.Replace("'", "''") + "'";
                qWhere = "AND";
            }

            // Lists user tables other than sysdiagrams and dtproperties; table_name is
            // schema.name, so the include and exclude LIKE patterns match that combined form (for
            // example dbo.%), and schema_name is returned on its own for the %%schemaname
            // substitution.
            string q = @"
                                        ;WITH A AS
                                        (
	                                        select SCHEMA_NAME(schema_id) + '.' + name as table_name,
                                            SCHEMA_NAME(schema_id) AS schema_name -- only used to support %%schemaname switch
	                                        from sys.tables
                                            WHERE type='U'
                                            AND NAME NOT IN ('sysdiagrams','dtproperties')
                                        )
                                        SELECT * FROM A
                                        " + qinclude + @"
                                        " + qexclude + @"
                                        order by 1
                                        ";


            // The returned rows must have table_name and schema_name columns, because
            // PerformInstructions reads them by those names.
            DataTable t = myLib.OpenDataTableAsync(q);

            return t;
        }

        void ExportProcessCurrent(string stDir, string exportFile, string sqlQuery)
        {
            Console.WriteLine("Data Export Started");
            SqlLib myLib = new SqlLib();
            // Every export is compressed and asks the packer to avoid duplicate column names;
            // connection settings are chosen as for import, with the object replacing the string.
            DLDataTablePacker packer = new DLDataTablePacker
            {
                Pw = Wrapper,
                OutputFile = exportFile,
                SqlQuery = sqlQuery,
                Compress = true,
                AvoidDuplicateColumnNames = true
            };
            if (CoreStatic.AutoStartParameters.ExportServerConnectionString != null)
            {
                packer.SqlConnectionSettings = myLib.ConnectionStringToSqlSettings(CoreStatic.AutoStartParameters.ExportServerConnectionString, SQLLibConnectionSettings.Server_Type_Enum.SQLServer);
            }
            if (CoreStatic.AutoStartParameters.ExportServerConnectionObject != null)
            {
                packer.SqlConnectionSettings = myLib.DeSerializeSettingsFromBase64(CoreStatic.AutoStartParameters.ExportServerConnectionObject);
            }
            packer.ProgressReport += packer_ProgressReport;

            // A null directory skips this step; otherwise a missing output folder, such as one
            // produced by %%schemaname, is created before writing.
            if (stDir != null && !Directory.Exists(stDir))
            {
                Directory.CreateDirectory(stDir);
            }

            // When the loaded key is not valid, the query is lowercased, any set rowcount in it is
            // turned into a comment, and set rowcount 1000 is put in front, capping the export at
            // 1000 rows.
            if (!CoreStatic.regData.IsValid)
            {
                packer.SqlQuery = packer.SqlQuery.ToLower().Replace("set rowcount", "--set rowcount");
                packer.SqlQuery = "set rowcount 1000;\n" + packer.SqlQuery;
                ConsoleColor ps = Console.ForegroundColor;
                Console.ForegroundColor = ConsoleColor.DarkYellow;
                Console.WriteLine("Trial Version Expired - Backup is limited to 1000 Rows");
                Console.ForegroundColor = ps;
            }

            packer.AutoCreatePrimaryKey = CoreStatic.AutoStartParameters.AutoCreatePrimaryKey;
            // On failure the summary is skipped and the console color is left red.
            if (!packer.SqlToFile())
            {
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine(packer.SqlToFileLastMessage);
                return;
            }

            Console.ForegroundColor = ConsoleColor.White;
            Console.WriteLine("\nData Export Completed!");
            Console.ForegroundColor = ConsoleColor.Gray;
            Console.WriteLine(packer.OutputFile + " now contains the content of the following query:\n" + packer.SqlQuery);

            // BytesRead and FileSize are divided by 1024 to be shown in kilobytes.
            Console.WriteLine(string.Format("Total {0} Rows, {1}k Read, {2}k Written, Compression Ratio:{3}%",
                            packer.Stats.Rows, packer.Stats.BytesRead / 1024, packer.Stats.FileSize / 1024, packer.Stats.CompressionRatio.ToString("F2")));

        }
        /// <summary>
        /// Shared by import and export; it ignores its arguments, prints one dot per report and
        /// leaves the console color dark gray until the next explicit change.
        /// </summary>
        private static void packer_ProgressReport(long _lineswritten, int _percentdone, DLDataTablePacker.StatsStruct _stats)
        {
            Console.ForegroundColor = ConsoleColor.DarkGray;
            Console.Write(".");
        }

    }

}
