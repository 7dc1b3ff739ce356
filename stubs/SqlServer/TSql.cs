// Stands in for Microsoft SQL Server: the T-SQL that the project sends, bridged to PostgreSQL with the least
// machinery. A batch is split into statements at semicolons outside strings, quoted names and comments;
// [bracketed] names become "quoted" ones; CREATE TABLE gets PostgreSQL's names for SQL Server's column types;
// sys.tables, sys.databases, SCHEMA_NAME() and + between strings are plain PostgreSQL objects (SetupSql).
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn
{
    internal static class TSql
    {
        /// <summary>Made in a database when the stand-in first connects to it; dbo is where unqualified names go, as on SQL Server.</summary>
        public const string SetupSql = @"
CREATE SCHEMA IF NOT EXISTS dbo;
CREATE SCHEMA IF NOT EXISTS sys;
CREATE OR REPLACE VIEW sys.tables AS
  SELECT c.relname::text AS name, c.relnamespace::int AS schema_id, 'U'::text AS type
  FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
  WHERE c.relkind IN ('r', 'p') AND n.nspname NOT IN ('information_schema', 'sys') AND n.nspname NOT LIKE 'pg\_%';
CREATE OR REPLACE VIEW sys.databases AS
  SELECT datname::text AS name, oid::int AS database_id, CASE WHEN datallowconn THEN 'ONLINE' ELSE 'OFFLINE' END AS state_desc
  FROM pg_database WHERE NOT datistemplate;
CREATE OR REPLACE FUNCTION sys.schema_name(id int) RETURNS text LANGUAGE sql STABLE AS 'SELECT nspname::text FROM pg_namespace WHERE oid = id::oid';
DO $$ BEGIN
  CREATE OPERATOR sys.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = pg_catalog.textcat);
EXCEPTION WHEN duplicate_function THEN NULL;
END $$;";

        /// <summary>The search path of every session: dbo first, then public, then the sys objects.</summary>
        public const string SearchPath = "dbo,public,sys";

        /// <summary>One statement of a batch: its PostgreSQL text, and its text outside strings and comments.</summary>
        public sealed class Statement
        {
            public string Text;
            public string Code;
        }

        private static readonly (Regex Pattern, string Replacement)[] ColumnTypes =
        {
            (new Regex(@"\bNVARCHAR\s*\(\s*MAX\s*\)", RegexOptions.IgnoreCase), "text"),
            (new Regex(@"\bVARBINARY\s*\(\s*MAX\s*\)", RegexOptions.IgnoreCase), "bytea"),
            (new Regex(@"\bNVARCHAR\b", RegexOptions.IgnoreCase), "varchar"),
            (new Regex(@"\bDATETIME2\b", RegexOptions.IgnoreCase), "timestamp"),
            (new Regex(@"\bDATETIMEOFFSET\b", RegexOptions.IgnoreCase), "timestamptz"),
            (new Regex(@"\bUNIQUEIDENTIFIER\b", RegexOptions.IgnoreCase), "uuid"),
            (new Regex(@"\bTINYINT\b", RegexOptions.IgnoreCase), "smallint"),
            (new Regex(@"\bBIT\b", RegexOptions.IgnoreCase), "boolean"),
        };

        /// <summary>SqlClient appends its reset of a browse-mode option to the statement without a semicolon.</summary>
        private static readonly Regex AppendedOption = new Regex(@"(?<=\S)\s+SET\s+(NO_BROWSETABLE|FMTONLY)\s+(ON|OFF)\s*$", RegexOptions.IgnoreCase);

        private static readonly Regex CreateTable = new Regex(@"^\s*CREATE\s+TABLE\b", RegexOptions.IgnoreCase);

        /// <summary>The statements of a batch, without empty ones.</summary>
        public static List<Statement> Split(string batch)
        {
            var statements = new List<Statement>();
            var text = new StringBuilder();
            var code = new StringBuilder();
            var segment = new StringBuilder();
            bool createTable = false;

            // Code between quoted parts is translated as one run, so that a type and its (MAX) stay together.
            void EndCode()
            {
                string run = segment.ToString();
                segment.Clear();
                createTable = createTable || CreateTable.IsMatch(code.ToString() + run);
                if (createTable)
                    foreach (var (pattern, replacement) in ColumnTypes)
                        run = pattern.Replace(run, replacement);
                text.Append(run);
                code.Append(run);
            }
            void Add(string t, string c)
            {
                if (c.Trim().Length > 0)
                    statements.Add(new Statement { Text = t, Code = c });
            }
            void EndStatement()
            {
                EndCode();
                string t = text.ToString(), c = code.ToString();
                Match appended = AppendedOption.Match(c);
                if (appended.Success)
                {
                    Add(t.Substring(0, t.Length - appended.Length), c.Substring(0, appended.Index));
                    Add(appended.Value, appended.Value);
                }
                else
                    Add(t, c);
                text.Clear();
                code.Clear();
                createTable = false;
            }

            int i = 0;
            while (i < batch.Length)
            {
                char c = batch[i];
                if (c == ';')
                {
                    EndStatement();
                    i++;
                }
                else if (c == '\'' || c == '"' || c == '[')
                {
                    EndCode();
                    char close = c == '[' ? ']' : c;
                    var quoted = new StringBuilder();
                    i++;
                    while (i < batch.Length)
                    {
                        if (batch[i] == close && i + 1 < batch.Length && batch[i + 1] == close) { quoted.Append(close); i += 2; }
                        else if (batch[i] == close) { i++; break; }
                        else quoted.Append(batch[i++]);
                    }
                    string inner = quoted.ToString();
                    text.Append(c == '\'' ? "'" + inner.Replace("'", "''") + "'" : "\"" + inner.Replace("\"", "\"\"") + "\"");
                    code.Append(c == '\'' ? "''" : "\"" + inner + "\"");
                }
                else if (c == '-' && i + 1 < batch.Length && batch[i + 1] == '-')
                {
                    EndCode();
                    int end = batch.IndexOf('\n', i);
                    end = end < 0 ? batch.Length : end;
                    text.Append(batch, i, end - i);
                    i = end;
                }
                else if (c == '/' && i + 1 < batch.Length && batch[i + 1] == '*')
                {
                    EndCode();
                    int start = i, depth = 0;
                    do
                    {
                        if (batch[i] == '/' && i + 1 < batch.Length && batch[i + 1] == '*') { depth++; i += 2; }
                        else if (batch[i] == '*' && i + 1 < batch.Length && batch[i + 1] == '/') { depth--; i += 2; }
                        else i++;
                    } while (depth > 0 && i < batch.Length);
                    text.Append(batch, start, i - start);
                }
                else
                {
                    segment.Append(c);
                    i++;
                }
            }
            EndStatement();
            return statements;
        }

        private static readonly Regex SetOption = new Regex(@"^\s*SET\s+(ROWCOUNT|FMTONLY|NO_BROWSETABLE)\s+(\w+)\s*$", RegexOptions.IgnoreCase);

        /// <summary>True for the SET options that the stand-in keeps itself: ROWCOUNT, and FMTONLY and NO_BROWSETABLE, which SqlClient sends.</summary>
        public static bool IsSetOption(Statement statement, out string option, out string value)
        {
            Match m = SetOption.Match(statement.Code);
            option = m.Groups[1].Value.ToUpperInvariant();
            value = m.Groups[2].Value.ToUpperInvariant();
            return m.Success;
        }
    }
}
