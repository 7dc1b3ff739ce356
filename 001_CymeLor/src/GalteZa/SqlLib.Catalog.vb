Namespace GalteZa

    Partial Public Class SqlLib

        ''' <summary>
        ''' GetObjects tests only for Exact, which compares names with =, so every other value works
        ''' as Wildcards.
        ''' </summary>
        Public Enum EnumSearchWildCardSwitch
            Exact
            Wildcards
        End Enum

        ''' <summary>
        ''' SQLLibMultiplier reports one of these per server: Success with the object count, Failed
        ''' with the error message, and Cancelled when the search is stopped.
        ''' </summary>
        Public Enum QueryExecutionResultEnum
            QueryExecutionSuccess
            QueryExecutionFailed
            QueryExecutionCancelled
        End Enum

        ''' <summary>What an object search looks for: a name, exact or with wildcards, in the listed databases or, with none listed, in all.</summary>
        Public Structure StructObjectSearchParameters
            Public SearchString As String
            Public SearchWildCardSwitch As EnumSearchWildCardSwitch
            ''' <summary>
            ''' The list is created on the first read of ListOfDatabases, so a default structure,
            ''' such as GetObjects' Optional Nothing, reads as an empty list, meaning no
            ''' restriction. Because this is a structure field, a list created on one copy does not
            ''' appear in copies made before that read.
            ''' </summary>
            Private _ListOfDatabases As List(Of String)

            Public ReadOnly Property ListOfDatabases As List(Of String)
                Get
                    If _ListOfDatabases Is Nothing Then _ListOfDatabases = New List(Of String)
                    Return _ListOfDatabases
                End Get
            End Property
        End Structure

        ''' <summary>On SQL Server, GetObjects first asks whether the server is an Azure SQL Database, which takes no cross-database names, and then reads each database on a connection of its own.</summary>
        Public Property EnableSmartAzureSyntaxFilter As Boolean

        ''' <summary>The databases of the server, one row each, the name in the first column.</summary>
        Public Function GetDatabasesList(IncludeSystemDatabases As Boolean, Optional OnlyOnline As Boolean = False, Optional CommandTimeout As Integer = 0) As DataTable
            ' Each branch names its database column name, so callers can read column 0 on every
            ' server. The sys and online parameters come from the dictionary below.
            Dim q As String
            Select Case Settings.Server_Type
                Case SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server
                    ' On MySQL, @sys = 1 keeps the four built-in schemas. This query does not use
                    ' @online.
                    q = "SELECT SCHEMA_NAME AS name FROM information_schema.SCHEMATA WHERE @sys = 1 OR SCHEMA_NAME NOT IN ('mysql','information_schema','performance_schema','sys') ORDER BY 1"
                Case SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                    ' On PostgreSQL, template databases are always left out. Without @sys the
                    ' postgres database is left out too, and @online keeps only databases that
                    ' allow connections.
                    q = "SELECT datname AS name FROM pg_database WHERE NOT datistemplate AND (@sys OR datname <> 'postgres') AND (NOT @online OR datallowconn) ORDER BY 1"
                Case SQLLibConnectionSettings.Server_Type_Enum.Firebird_Type
                    ' Firebird lists just the connection's own database, and both flags and
                    ' CommandTimeout are ignored.
                    Return QueryDataTable("SELECT MON$DATABASE_NAME AS name FROM MON$DATABASE")
                Case Else
                    ' Database ids 1 to 4 are master, tempdb, model and msdb, which are dropped
                    ' unless @sys is set. @online keeps the databases whose state is ONLINE.
                    q = "SELECT name FROM sys.databases WHERE (@sys = 1 OR database_id > 4) AND (@online = 0 OR state_desc = 'ONLINE') ORDER BY name"
            End Select
            ' The same dictionary serves every branch, and a query that does not name a parameter
            ' leaves it unused.
            Return QueryDataTable(q, New Dictionary(Of String, Object) From {{"sys", IncludeSystemDatabases}, {"online", OnlyOnline}}, CommandTimeout)
        End Function

        ''' <summary>True when a table, view, procedure, function or trigger of that name ("schema.name", or the default schema) is in the connection's database.</summary>
        Public Function ObjectExists(ObjectName As String) As Boolean
            ' Every branch returns one row with a count, or 0 or 1, in its first column. A name
            ' that occurs several times, such as overloaded PostgreSQL functions, still gives
            ' True.
            Dim q As String
            Select Case Settings.Server_Type
                Case SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server
                    ' On MySQL, TABLES holds both tables and views. A missing schema part falls
                    ' back to the connection's DATABASE().
                    q = "SELECT COUNT(*) FROM (SELECT TABLE_SCHEMA AS s, TABLE_NAME AS n FROM information_schema.TABLES UNION ALL SELECT ROUTINE_SCHEMA, ROUTINE_NAME FROM information_schema.ROUTINES" &
                        " UNION ALL SELECT TRIGGER_SCHEMA, TRIGGER_NAME FROM information_schema.TRIGGERS) o WHERE s = COALESCE(@schema, DATABASE()) AND n = @name"
                Case SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                    ' On PostgreSQL, relkind r, p, v and m are tables, partitioned tables, views
                    ' and materialized views. Triggers are found through the schema of their
                    ' table, and current_schema() stands in for a missing schema.
                    q = "SELECT COUNT(*) FROM (SELECT relnamespace AS ns, relname AS n FROM pg_class WHERE relkind IN ('r','p','v','m') UNION ALL SELECT pronamespace, proname FROM pg_proc" &
                        " UNION ALL SELECT c.relnamespace, t.tgname FROM pg_trigger t JOIN pg_class c ON c.oid = t.tgrelid) o JOIN pg_namespace s ON s.oid = o.ns WHERE s.nspname = COALESCE(@schema, current_schema()) AND o.n = @name"
                Case Else
                    ' SQL Server resolves the whole name itself, using the user's default schema
                    ' when none is given, so only fullname is used here.
                    q = "SELECT CASE WHEN OBJECT_ID(@fullname) IS NULL THEN 0 ELSE 1 END"
            End Select
            ' For "sales.orders" the parameters are schema sales, name orders and fullname
            ' sales.orders.
            Return CLng(QueryDataTable(q, SplitObjectName(ObjectName)).Rows(0)(0)) > 0
        End Function

        ''' <summary>
        ''' Five tables on a table or view ("schema.name"): 0 one summary row, 1 the columns, 2 the indexes, 3 the index-column pairs,
        ''' 4 the referencing objects; a DataSet without tables when there is no such object.
        ''' </summary>
        Public Function GetTableProperties(TableName As String) As DataSet
            ' Every server gets five queries in the same order and with the same column names, so
            ' callers read tables 0 to 4 the same way.
            Dim queries As String()
            Select Case Settings.Server_Type
                Case SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server
                    ' For MySQL this WHERE fragment is appended to each query, and a missing
                    ' schema falls back to DATABASE().
                    Const T As String = " TABLE_SCHEMA = COALESCE(@schema, DATABASE()) AND TABLE_NAME = @name"
                    ' On MySQL, sizes are byte lengths divided by 1024. create_date and
                    ' modify_date both come from CREATE_TIME, MainFileGroup holds the storage
                    ' engine, and index sizes are NULL. PRIMARY sorts first because INDEX_NAME <>
                    ' 'PRIMARY' is 0 for it. UNION lists a table that references this one through
                    ' two foreign keys only once.
                    queries = {
                        "SELECT CONCAT(TABLE_SCHEMA, '.', TABLE_NAME) AS table_name, COALESCE(TABLE_ROWS, 0) AS numberofRows, COALESCE(DATA_LENGTH + INDEX_LENGTH, 0) / 1024 AS Total_size_in_k," &
                        " COALESCE(DATA_LENGTH, 0) / 1024 AS Data_size_in_k, COALESCE(INDEX_LENGTH, 0) / 1024 AS Index_size_in_k, IF(CREATE_OPTIONS LIKE '%partitioned%', 1, 0) AS is_partitioned," &
                        " IF(ROW_FORMAT = 'Compressed' OR CREATE_OPTIONS LIKE '%page_compressed%', 1, 0) AS is_compressed, ENGINE AS MainFileGroup, CREATE_TIME AS create_date," &
                        " CREATE_TIME AS modify_date, UPDATE_TIME AS last_user_update, NOW() AS time_stamp FROM information_schema.TABLES WHERE" & T,
                        "SELECT COLUMN_NAME AS ColumnName, DATA_TYPE AS DataType, COALESCE(CHARACTER_MAXIMUM_LENGTH, 0) AS DataSize, IF(IS_NULLABLE = 'YES', 1, 0) AS is_nullable," &
                        " IF(EXISTS (SELECT 1 FROM information_schema.PARTITIONS p WHERE p.TABLE_SCHEMA = c.TABLE_SCHEMA AND p.TABLE_NAME = c.TABLE_NAME AND p.PARTITION_EXPRESSION LIKE CONCAT('%`', c.COLUMN_NAME, '`%')), 1, 0)" &
                        " AS is_partitioning_column FROM information_schema.COLUMNS c WHERE" & T & " ORDER BY ORDINAL_POSITION",
                        "SELECT INDEX_NAME AS IndexName, CONCAT(IF(INDEX_NAME = 'PRIMARY', 'PRIMARY KEY ', IF(NON_UNIQUE = 0, 'UNIQUE ', '')), INDEX_TYPE) AS IndexType, NULL AS OnFileGroup, NULL AS IndexSize_kb" &
                        " FROM information_schema.STATISTICS WHERE" & T & " GROUP BY INDEX_NAME, INDEX_TYPE, NON_UNIQUE ORDER BY INDEX_NAME <> 'PRIMARY', INDEX_NAME",
                        "SELECT INDEX_NAME AS IndexName, COLUMN_NAME AS ColumnName, 0 AS is_included_column FROM information_schema.STATISTICS WHERE" & T & " ORDER BY INDEX_NAME, SEQ_IN_INDEX",
                        "SELECT CONCAT(TABLE_SCHEMA, '.', TABLE_NAME) AS RefObject, 'USER_TABLE' AS type_desc FROM information_schema.KEY_COLUMN_USAGE WHERE REFERENCED_TABLE_SCHEMA = COALESCE(@schema, DATABASE()) AND REFERENCED_TABLE_NAME = @name" &
                        " UNION SELECT CONCAT(TABLE_SCHEMA, '.', TABLE_NAME), 'VIEW' FROM information_schema.VIEWS WHERE VIEW_DEFINITION LIKE CONCAT('%`', COALESCE(@schema, DATABASE()), '`.`', @name, '`%')" &
                        " UNION SELECT CONCAT(TRIGGER_SCHEMA, '.', TRIGGER_NAME), 'SQL_TRIGGER' FROM information_schema.TRIGGERS WHERE EVENT_OBJECT_SCHEMA = COALESCE(@schema, DATABASE()) AND EVENT_OBJECT_TABLE = @name"}
                Case SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                    ' On PostgreSQL this CTE is put before each query and yields the single
                    ' matching relation. Every query therefore sees only that object and returns
                    ' no rows when it does not exist.
                    Const T As String = "WITH t AS (SELECT c.*, n.nspname FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace WHERE n.nspname = COALESCE(@schema, current_schema()) AND c.relname = @name AND c.relkind IN ('r','p','v','m')) "
                    ' query_to_xml runs count(*) on the table and xpath pulls the number out, so
                    ' the row count is exact. Quoted aliases keep their mixed case, which
                    ' PostgreSQL would otherwise fold to lower case. DataSize is atttypmod minus
                    ' 4, so varchar(50) gives 50 and types without a modifier give 0. Index
                    ' columns numbered past indnkeyatts are INCLUDE columns.
                    queries = {
                        T & "SELECT nspname || '.' || relname AS table_name, (xpath('/row/c/text()', query_to_xml(format('SELECT count(*) AS c FROM %I.%I', nspname, relname), false, true, '')))[1]::text::bigint AS ""numberofRows"", pg_total_relation_size(oid) / 1024.0 AS ""Total_size_in_k""," &
                        " pg_table_size(oid) / 1024.0 AS ""Data_size_in_k"", pg_indexes_size(oid) / 1024.0 AS ""Index_size_in_k"", CASE WHEN relkind = 'p' OR relispartition THEN 1 ELSE 0 END AS is_partitioned, 0 AS is_compressed," &
                        " COALESCE((SELECT spcname FROM pg_tablespace s WHERE s.oid = t.reltablespace), 'pg_default') AS ""MainFileGroup"", NULL AS create_date, NULL AS modify_date, NULL AS last_user_update, now() AS time_stamp FROM t",
                        T & "SELECT a.attname AS ""ColumnName"", y.typname AS ""DataType"", GREATEST(a.atttypmod - 4, 0) AS ""DataSize"", CASE WHEN a.attnotnull THEN 0 ELSE 1 END AS is_nullable," &
                        " CASE WHEN EXISTS (SELECT 1 FROM pg_partitioned_table p WHERE p.partrelid = t.oid AND a.attnum = ANY (p.partattrs::int2[])) THEN 1 ELSE 0 END AS is_partitioning_column" &
                        " FROM t JOIN pg_attribute a ON a.attrelid = t.oid JOIN pg_type y ON y.oid = a.atttypid WHERE a.attnum > 0 AND NOT a.attisdropped ORDER BY a.attnum",
                        T & "SELECT i.relname AS ""IndexName"", CASE WHEN x.indisprimary THEN 'PRIMARY KEY ' WHEN x.indisunique THEN 'UNIQUE ' ELSE '' END || m.amname AS ""IndexType""," &
                        " COALESCE(s.spcname, 'pg_default') AS ""OnFileGroup"", pg_relation_size(i.oid) / 1024.0 AS ""IndexSize_kb"" FROM t JOIN pg_index x ON x.indrelid = t.oid JOIN pg_class i ON i.oid = x.indexrelid" &
                        " JOIN pg_am m ON m.oid = i.relam LEFT JOIN pg_tablespace s ON s.oid = i.reltablespace ORDER BY x.indisprimary DESC, i.relname",
                        T & "SELECT i.relname AS ""IndexName"", a.attname AS ""ColumnName"", CASE WHEN k.n > x.indnkeyatts THEN 1 ELSE 0 END AS is_included_column FROM t JOIN pg_index x ON x.indrelid = t.oid" &
                        " JOIN pg_class i ON i.oid = x.indexrelid CROSS JOIN LATERAL unnest(x.indkey::int2[]) WITH ORDINALITY k(attnum, n) JOIN pg_attribute a ON a.attrelid = t.oid AND a.attnum = k.attnum ORDER BY i.relname, k.n",
                        T & "SELECT f.conrelid::regclass::text AS ""RefObject"", 'USER_TABLE' AS type_desc FROM t JOIN pg_constraint f ON f.confrelid = t.oid AND f.contype = 'f'" &
                        " UNION SELECT v.oid::regclass::text, 'VIEW' FROM t JOIN pg_depend d ON d.refobjid = t.oid AND d.classid = 'pg_rewrite'::regclass JOIN pg_rewrite r ON r.oid = d.objid JOIN pg_class v ON v.oid = r.ev_class AND v.oid <> t.oid" &
                        " UNION SELECT g.tgname::text, 'SQL_TRIGGER' FROM t JOIN pg_trigger g ON g.tgrelid = t.oid AND NOT g.tgisinternal"}
                Case Else
                    ' On SQL Server every query filters on the object id of the full name. An
                    ' unknown name gives NULL and matches no row.
                    Const T As String = " = OBJECT_ID(@fullname)"
                    ' Page counts are multiplied by 8 because pages are 8 KB, so 1000 reserved
                    ' pages give Total_size_in_k 8000. index_id 0 or 1 is the heap or clustered
                    ' index that holds the rows, and higher ids are other indexes. For nchar and
                    ' nvarchar, max_length is in bytes and is halved to characters, while -1 (max)
                    ' is kept.
                    queries = {
                        "SELECT OBJECT_SCHEMA_NAME(o.object_id) + '.' + o.name AS table_name, ISNULL(SUM(CASE WHEN ps.index_id < 2 THEN ps.row_count END), 0) AS numberofRows, ISNULL(SUM(ps.reserved_page_count), 0) * 8 AS Total_size_in_k," &
                        " ISNULL(SUM(CASE WHEN ps.index_id < 2 THEN ps.in_row_data_page_count + ps.lob_used_page_count + ps.row_overflow_used_page_count ELSE 0 END), 0) * 8 AS Data_size_in_k," &
                        " ISNULL(SUM(CASE WHEN ps.index_id > 1 THEN ps.used_page_count ELSE 0 END), 0) * 8 AS Index_size_in_k, CASE WHEN COUNT(DISTINCT ps.partition_number) > 1 THEN 1 ELSE 0 END AS is_partitioned," &
                        " CASE WHEN EXISTS (SELECT 1 FROM sys.partitions p WHERE p.object_id = o.object_id AND p.data_compression > 0) THEN 1 ELSE 0 END AS is_compressed," &
                        " (SELECT ds.name FROM sys.indexes i JOIN sys.data_spaces ds ON ds.data_space_id = i.data_space_id WHERE i.object_id = o.object_id AND i.index_id < 2) AS MainFileGroup, o.create_date, o.modify_date," &
                        " (SELECT MAX(u.last_user_update) FROM sys.dm_db_index_usage_stats u WHERE u.database_id = DB_ID() AND u.object_id = o.object_id) AS last_user_update, GETDATE() AS time_stamp" &
                        " FROM sys.objects o LEFT JOIN sys.dm_db_partition_stats ps ON ps.object_id = o.object_id WHERE o.object_id" & T & " GROUP BY o.object_id, o.name, o.create_date, o.modify_date",
                        "SELECT c.name AS ColumnName, TYPE_NAME(c.user_type_id) AS DataType, CASE WHEN c.max_length > 0 AND TYPE_NAME(c.system_type_id) IN ('nvarchar', 'nchar') THEN c.max_length / 2 ELSE c.max_length END AS DataSize," &
                        " CAST(c.is_nullable AS int) AS is_nullable, CASE WHEN EXISTS (SELECT 1 FROM sys.index_columns ic WHERE ic.object_id = c.object_id AND ic.column_id = c.column_id AND ic.partition_ordinal > 0) THEN 1 ELSE 0 END" &
                        " AS is_partitioning_column FROM sys.columns c WHERE c.object_id" & T & " ORDER BY c.column_id",
                        "SELECT i.name AS IndexName, i.type_desc AS IndexType, ds.name AS OnFileGroup, (SELECT SUM(ps.used_page_count) * 8 FROM sys.dm_db_partition_stats ps WHERE ps.object_id = i.object_id AND ps.index_id = i.index_id) AS IndexSize_kb" &
                        " FROM sys.indexes i LEFT JOIN sys.data_spaces ds ON ds.data_space_id = i.data_space_id WHERE i.object_id" & T & " ORDER BY i.index_id",
                        "SELECT i.name AS IndexName, c.name AS ColumnName, CAST(ic.is_included_column AS int) AS is_included_column FROM sys.indexes i JOIN sys.index_columns ic ON ic.object_id = i.object_id AND ic.index_id = i.index_id" &
                        " JOIN sys.columns c ON c.object_id = ic.object_id AND c.column_id = ic.column_id WHERE i.object_id" & T & " ORDER BY i.index_id, ic.key_ordinal",
                        "SELECT r.referencing_schema_name + '.' + r.referencing_entity_name AS RefObject, o.type_desc FROM sys.dm_sql_referencing_entities(@fullname, 'OBJECT') r JOIN sys.objects o ON o.object_id = r.referencing_id" &
                        " UNION SELECT OBJECT_SCHEMA_NAME(f.parent_object_id) + '.' + OBJECT_NAME(f.parent_object_id), 'USER_TABLE' FROM sys.foreign_keys f WHERE f.referenced_object_id" & T}
            End Select

            ' All five queries share one parameter set, and all of them run even when the object
            ' is missing.
            Dim p As Dictionary(Of String, Object) = SplitObjectName(TableName)
            Dim ds As New DataSet
            For i As Integer = 0 To queries.Length - 1
                Dim t As DataTable = QueryDataTable(queries(i), p)
                ' Distinct names let the DataSet accept all five tables.
                t.TableName = "Table" & i
                ds.Tables.Add(t)
            Next
            ' No summary row means there is no such object. An empty DataSet is returned and the
            ' five result tables are discarded.
            If ds.Tables(0).Rows.Count = 0 Then Return New DataSet
            ' The two counts come from the rows of tables 2 and 4, so they follow those queries'
            ' filters on every server.
            ds.Tables(0).Columns.Add("NumIndexes", GetType(Integer))
            ds.Tables(0).Columns.Add("referencing_entities", GetType(Integer))
            ds.Tables(0).Rows(0)("NumIndexes") = ds.Tables(2).Rows.Count
            ds.Tables(0).Rows(0)("referencing_entities") = ds.Tables(4).Rows.Count
            Return ds
        End Function

        ''' <summary>
        ''' User tables, views, procedures, functions and triggers with database_name, type_desc (SQL Server's words), schema and name,
        ''' of the connection's database, or of every database when AllDatabases, or of those listed in Search that the server has;
        ''' a SearchString keeps the names that equal it or, with Wildcards, match it (* and ? or % and _; without % it may stand anywhere in the name).
        ''' </summary>
        Public Function GetObjects(AllDatabases As Boolean, Optional Search As StructObjectSearchParameters = Nothing, Optional IncludeSystemDatabases As Boolean = False) As DataTable
            ' The defaults match every name: wild 1 with the pattern %.
            Dim p As New Dictionary(Of String, Object) From {{"wild", 1}, {"name", "%"}}
            If Not String.IsNullOrEmpty(Search.SearchString) Then
                ' Exact compares with = using the text as given, so case follows each server's own
                ' comparison rules.
                If Search.SearchWildCardSwitch = EnumSearchWildCardSwitch.Exact Then
                    p("wild") = 0
                    p("name") = Search.SearchString
                Else
                    ' "ord*" becomes "ord%", which stays anchored at the start. "ord?" becomes
                    ' "ord_", which has no % and is wrapped to "%ord_%". A % or _ typed by the
                    ' user also acts as a wildcard.
                    Dim pattern As String = Search.SearchString.Replace("*"c, "%"c).Replace("?"c, "_"c)
                    p("name") = If(pattern.Contains("%"), pattern, "%" & pattern & "%")
                End If
            End If

            Dim listed As List(Of String) = Search.ListOfDatabases
            ' A single Nothing entry means one pass on the connection's own database, with @db
            ' NULL.
            Dim databases As IEnumerable(Of String) = {Nothing}
            ' Listed names are looked up among all online databases, system ones included, so a
            ' listed system database is kept. Matching ignores case, and names the server lacks
            ' are dropped. When none match, the loop does not run and the result is a table
            ' without columns.
            If AllDatabases OrElse listed.Count > 0 Then
                databases = GetDatabasesList(IncludeSystemDatabases OrElse listed.Count > 0, True).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).
                    Where(Function(n) listed.Count = 0 OrElse listed.Contains(n, StringComparer.OrdinalIgnoreCase)).ToList
            End If
            ' The server is asked only when the filter is enabled and the type is SQL Server.
            ' EngineEdition 5 is Azure SQL Database, which takes no three-part names.
            Dim isAzure As Boolean = EnableSmartAzureSyntaxFilter AndAlso Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.SQLServer AndAlso
                CInt(QueryDataTable("SELECT CAST(SERVERPROPERTY('EngineEdition') AS int)").Rows(0)(0)) = 5

            Dim result As New DataTable
            For Each db In databases
                ' Re-bound on each pass, while the other parameters stay as set above.
                p("db") = db
                ' This connection runs the query, and it is replaced per database where one
                ' catalog cannot be read from another database.
                Dim lib1 As SqlLib = Me
                Dim prefix As String = ""
                Dim q As String
                Select Case Settings.Server_Type
                    ' On MySQL, information_schema covers every schema, so one connection serves
                    ' all databases and @db only filters. Every routine that is not a procedure is
                    ' reported as a scalar function.
                    Case SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server
                        q = "SELECT * FROM (SELECT TABLE_SCHEMA AS database_name, IF(TABLE_TYPE = 'VIEW', 'VIEW', 'USER_TABLE') AS type_desc, TABLE_SCHEMA AS `schema`, TABLE_NAME AS name FROM information_schema.TABLES" &
                            " UNION ALL SELECT ROUTINE_SCHEMA, IF(ROUTINE_TYPE = 'PROCEDURE', 'SQL_STORED_PROCEDURE', 'SQL_SCALAR_FUNCTION'), ROUTINE_SCHEMA, ROUTINE_NAME FROM information_schema.ROUTINES" &
                            " UNION ALL SELECT TRIGGER_SCHEMA, 'SQL_TRIGGER', TRIGGER_SCHEMA, TRIGGER_NAME FROM information_schema.TRIGGERS) o" &
                            " WHERE database_name = COALESCE(@db, DATABASE()) AND (@wild = 0 AND name = @name OR @wild = 1 AND name LIKE @name) ORDER BY type_desc, name"
                    Case SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                        ' PostgreSQL catalogs are per database, so each named database gets its
                        ' own connection. @db is not used, and current_database() names the rows.
                        If db IsNot Nothing Then lib1 = OnDatabase(db)
                        ' pg\_% escapes the underscore, so only schemas starting with pg_ are
                        ' dropped. Wildcard matches use ILIKE and ignore case, while exact ones
                        ' use =.
                        q = "SELECT * FROM (SELECT current_database()::text AS database_name, CASE WHEN c.relkind IN ('v','m') THEN 'VIEW' ELSE 'USER_TABLE' END AS type_desc, n.nspname::text AS ""schema"", c.relname::text AS name" &
                            " FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace WHERE c.relkind IN ('r','p','v','m')" &
                            " UNION ALL SELECT current_database(), CASE WHEN p.prokind = 'p' THEN 'SQL_STORED_PROCEDURE' WHEN p.proretset THEN 'SQL_TABLE_VALUED_FUNCTION' ELSE 'SQL_SCALAR_FUNCTION' END, n.nspname, p.proname" &
                            " FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace WHERE p.prokind IN ('f','p')" &
                            " UNION ALL SELECT current_database(), 'SQL_TRIGGER', n.nspname, t.tgname FROM pg_trigger t JOIN pg_class c ON c.oid = t.tgrelid JOIN pg_namespace n ON n.oid = c.relnamespace WHERE NOT t.tgisinternal) o" &
                            " WHERE ""schema"" <> 'information_schema' AND ""schema"" NOT LIKE 'pg\_%' AND (@wild = 0 AND name = @name OR @wild = 1 AND name ILIKE @name) ORDER BY type_desc, ""schema"", name"
                    Case Else
                        If db IsNot Nothing Then
                            ' Outside Azure the catalog is read through a three-part name, with
                            ' the database bracketed and ] doubled, so a]b gives [a]]b]. The
                            ' prefix starts empty on every pass.
                            If isAzure Then lib1 = OnDatabase(db) Else prefix = "[" & db.Replace("]", "]]") & "]."
                        End If
                        ' is_ms_shipped = 0 leaves out system objects. The type codes cover
                        ' tables, views, procedures, each kind of function and triggers.
                        q = "SELECT ISNULL(@db, DB_NAME()) AS database_name, o.type_desc, s.name AS [schema], o.name FROM " & prefix & "sys.objects o JOIN " & prefix & "sys.schemas s ON s.schema_id = o.schema_id" &
                            " WHERE o.is_ms_shipped = 0 AND o.type IN ('U','V','P','PC','FN','IF','TF','FS','FT','TR') AND (@wild = 0 AND o.name = @name OR @wild = 1 AND o.name LIKE @name) ORDER BY o.type_desc, s.name, o.name"
                End Select
                ' Merge takes its columns from the first result and appends the rows of the later
                ' ones.
                result.Merge(lib1.QueryDataTable(q, p))
            Next
            Return result
        End Function

        ''' <summary>The parameters schema, name and fullname of "schema.name"; without a schema, or with dbo outside SQL Server, schema is Nothing: the connection's default.</summary>
        Private Function SplitObjectName(ObjectName As String) As Dictionary(Of String, Object)
            ' The name is split at the first dot, so "a.b.c" gives schema a and name b.c. Without
            ' a dot i is -1, and Substring(0) keeps the whole name.
            Dim i As Integer = ObjectName.IndexOf("."c)
            Dim schema As String = If(i < 0, Nothing, ObjectName.Substring(0, i))
            ' dbo is mapped to Nothing here, so the COALESCE in the queries falls back to
            ' DATABASE() or current_schema().
            If schema = "dbo" AndAlso Settings.Server_Type <> SQLLibConnectionSettings.Server_Type_Enum.SQLServer Then schema = Nothing
            Return New Dictionary(Of String, Object) From {{"schema", schema}, {"name", ObjectName.Substring(i + 1)}, {"fullname", ObjectName}}
        End Function

        ''' <summary>A SqlLib with the same settings that connects to another database of the server.</summary>
        Private Function OnDatabase(Database As String) As SqlLib
            ' The settings are serialized and read back, and Database is set on the object read
            ' back rather than on Settings.
            Dim s As SQLLibConnectionSettings = DeSerializeSettingsFromBase64(SerializeSettingsAsBase64String())
            s.Database = Database
            ' The new instance writes to the same logger.
            Return New SqlLib With {.Settings = s, .LoggerObject = LoggerObject}
        End Function

    End Class

End Namespace
