Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports FirebirdSql.Data.FirebirdClient
Imports MySqlConnector
Imports Npgsql

Namespace GalteZa

    ''' <summary>Connects to SQL Server, MySQL/MariaDB, PostgreSQL or Firebird from its Settings and runs queries there.</summary>
    Partial Public Class SqlLib

        ''' <summary>
        ''' Settings is read afresh on each call by ConnectionString, CreateConnection and
        ''' ConvertDataTableTypeToSQLTypeAndSize, so editing or replacing it changes every later
        ''' connection and type lookup; the connection test in the partial class also reads its
        ''' ConnectionTimeout and Server_Address.
        ''' </summary>
        Public Property Settings As New SQLLibConnectionSettings
        ''' <summary>
        ''' LoggerObject may stay Nothing, in which case WriteToLog drops every message.
        ''' </summary>
        Public Property LoggerObject As DLLogger

        ''' <summary>The provider's connection string for Settings.</summary>
        Public ReadOnly Property ConnectionString As String
            Get
                ' Settings is read once into a local, so every part of one string comes from the
                ' same settings object even if the property is replaced while the string is built.
                Dim s As SQLLibConnectionSettings = Settings
                Select Case s.Server_Type
                    Case SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server
                        ' CUInt uses VB's checked conversion, so a negative ConnectionTimeout or
                        ' port throws OverflowException here rather than producing a string.
                        Dim b As New MySqlConnectionStringBuilder With {.Server = s.Server_Address, .UserID = s.Username, .Password = s.Password, .Database = s.Database, .ConnectionTimeout = CUInt(s.ConnectionTimeout)}
                        ' A port of 0 or less leaves the builder's own default port; the
                        ' PostgreSQL, Firebird and SQL Server branches follow the same rule.
                        If s.Server_Port > 0 Then b.Port = CUInt(s.Server_Port)
                        ' Encrypt maps to either Required or None, so a string built here never
                        ' uses a preferred or certificate-verifying mode.
                        b.SslMode = If(s.Encrypt, MySqlSslMode.Required, MySqlSslMode.None)
                        Return b.ConnectionString
                    Case SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                        ' An empty Database becomes Nothing, which leaves Npgsql's Database key
                        ' unset instead of setting an empty name; ConnectionStringToSqlSettings
                        ' turns Nothing back into "".
                        Dim b As New NpgsqlConnectionStringBuilder With {.Host = s.Server_Address, .Username = s.Username, .Password = s.Password, .Database = If(s.Database = "", Nothing, s.Database), .Timeout = s.ConnectionTimeout}
                        If s.Server_Port > 0 Then b.Port = s.Server_Port
                        b.SslMode = If(s.Encrypt, SslMode.Require, SslMode.Disable)
                        Return b.ConnectionString
                    Case SQLLibConnectionSettings.Server_Type_Enum.Firebird_Type
                        ' Firebird gets no SSL setting, so Encrypt has no effect on this server
                        ' type.
                        Dim b As New FbConnectionStringBuilder With {.DataSource = s.Server_Address, .UserID = s.Username, .Password = s.Password, .Database = s.Database, .ConnectionTimeout = s.ConnectionTimeout}
                        If s.Server_Port > 0 Then b.Port = s.Server_Port
                        Return b.ConnectionString
                    Case SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type
                        ' Oracle has no builder here; the three keys are joined by concatenation,
                        ' and ConnectionStringToSqlSettings reads back exactly these three keys.
                        ' CreateConnection throws for Oracle, so this string is only returned,
                        ' never opened by this class.
                        Return "Data Source=" & s.Server_Address & ";User Id=" & s.Username & ";Password=" & s.Password
                    ' Every Server_Type not matched above, SQL Server included, takes this branch.
                    Case Else
                        Dim prefix As String = ""
                        ' Example: TCPIP, address db1 and port 1433 give DataSource
                        ' "tcp:db1,1433", and with no port just "tcp:db1"; any other protocol
                        ' value adds no prefix, leaving the choice to the client.
                        Select Case s.Server_Protocol
                            Case SQLLibConnectionSettings.Server_Protocol_Enum.TCPIP : prefix = "tcp:"
                            Case SQLLibConnectionSettings.Server_Protocol_Enum.NamedPipes : prefix = "np:"
                            Case SQLLibConnectionSettings.Server_Protocol_Enum.SharedMemory : prefix = "lpc:"
                        End Select
                        ' The port follows a comma, the form that ConnectionStringToSqlSettings
                        ' later splits off with LastIndexOf.
                        Dim b As New SqlConnectionStringBuilder With {.DataSource = prefix & s.Server_Address & If(s.Server_Port > 0, "," & s.Server_Port, ""), .InitialCatalog = s.Database, .ConnectTimeout = s.ConnectionTimeout, .Encrypt = s.Encrypt}
                        ' With Windows authentication UserID and Password are never set, so stored
                        ' credentials are left out of the string.
                        If s.Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Windows_Authentication Then
                            b.IntegratedSecurity = True
                        Else
                            b.UserID = s.Username
                            b.Password = s.Password
                        End If
                        Return b.ConnectionString
                End Select
            End Get
        End Property

        ''' <summary>A new, closed connection of the provider for Settings.Server_Type.</summary>
        Public Function CreateConnection() As DbConnection
            ' Each branch pairs the provider with the same Server_Type branch of ConnectionString,
            ' so the string's keywords fit the connection class; the connection comes back closed
            ' and the caller owns and disposes it.
            Select Case Settings.Server_Type
                Case SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server
                    Return New MySqlConnection(ConnectionString)
                Case SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                    Return New NpgsqlConnection(ConnectionString)
                Case SQLLibConnectionSettings.Server_Type_Enum.Firebird_Type
                    Return New FbConnection(ConnectionString)
                Case SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type
                    ' Because of this throw, ValidateConnectionStatusAsync reports Oracle as
                    ' Failed and QueryDataTable and OpenDataTable fail with NotSupportedException.
                    Throw New NotSupportedException("No Oracle provider is available to this program")
                Case Else
                    Return New SqlConnection(ConnectionString)
            End Select
        End Function

        ''' <summary>Runs Sql on a new connection and returns its rows; each parameter is bound by name (@name in Sql); a CommandTimeout of 0 waits without limit.</summary>
        Public Function QueryDataTable(Sql As String, Optional Parameters As IDictionary(Of String, Object) = Nothing, Optional CommandTimeout As Integer = 0) As DataTable
            ' Each call opens its own connection and closes it at the end of the Using, so no
            ' connection outlives the call.
            Using cn As DbConnection = CreateConnection()
                cn.Open()
                Using cmd As DbCommand = cn.CreateCommand()
                    cmd.CommandText = Sql
                    cmd.CommandTimeout = CommandTimeout
                    If Parameters IsNot Nothing Then
                        For Each kv In Parameters
                            Dim p As DbParameter = cmd.CreateParameter()
                            ' Keys are given without the @ and it is prefixed here: the key "id"
                            ' binds @id in Sql.
                            p.ParameterName = "@" & kv.Key
                            ' Nothing becomes DBNull.Value because ADO.NET providers do not send a
                            ' parameter whose Value is Nothing as SQL NULL.
                            p.Value = If(kv.Value, DBNull.Value)
                            cmd.Parameters.Add(p)
                        Next
                    End If
                    Dim t As New DataTable
                    Using r As DbDataReader = cmd.ExecuteReader()
                        ' Load reads every row and builds columns from the reader's schema before
                        ' the reader and connection close, so the returned table holds no link to
                        ' the server.
                        t.Load(r)
                    End Using
                    Return t
                End Using
            End Using
        End Function

        ''' <summary>Settings read from a provider connection string of the given server type.</summary>
        Public Function ConnectionStringToSqlSettings(ConnectionString As String, ServerType As SQLLibConnectionSettings.Server_Type_Enum) As SQLLibConnectionSettings
            ' Authentication starts as SQL authentication and only the SQL Server branch can
            ' switch it to Windows; fields a branch does not set keep the defaults of a new
            ' SQLLibConnectionSettings.
            Dim s As New SQLLibConnectionSettings With {.Server_Type = ServerType, .Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.SQL_Authentication}
            Select Case ServerType
                Case SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server
                    Dim b As New MySqlConnectionStringBuilder(ConnectionString)
                    s.Server_Address = b.Server : s.Server_Port = CInt(b.Port) : s.Username = b.UserID : s.Password = b.Password
                    ' Encrypt reads back True only for SslMode Required; any other mode, including
                    ' stricter verifying modes, gives False.
                    s.Database = b.Database : s.ConnectionTimeout = CInt(b.ConnectionTimeout) : s.Encrypt = b.SslMode = MySqlSslMode.Required
                Case SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                    Dim b As New NpgsqlConnectionStringBuilder(ConnectionString)
                    s.Server_Address = b.Host : s.Server_Port = b.Port : s.Username = b.Username : s.Password = b.Password
                    ' A Database of Nothing becomes "", undoing the mapping that ConnectionString
                    ' applies for PostgreSQL.
                    s.Database = If(b.Database, "") : s.ConnectionTimeout = b.Timeout : s.Encrypt = b.SslMode = SslMode.Require
                Case SQLLibConnectionSettings.Server_Type_Enum.Firebird_Type
                    Dim b As New FbConnectionStringBuilder(ConnectionString)
                    s.Server_Address = b.DataSource : s.Server_Port = b.Port : s.Username = b.UserID : s.Password = b.Password
                    s.Database = b.Database : s.ConnectionTimeout = b.ConnectionTimeout
                Case SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type
                    ' The plain builder parses key=value pairs without knowing Oracle's keys, and
                    ' its key lookup ignores case; a key that is absent leaves its field at the
                    ' default.
                    Dim b As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
                    Dim v As Object = Nothing
                    If b.TryGetValue("Data Source", v) Then s.Server_Address = v
                    If b.TryGetValue("User Id", v) Then s.Username = v
                    If b.TryGetValue("Password", v) Then s.Password = v
                Case Else
                    Dim b As New SqlConnectionStringBuilder(ConnectionString)
                    Dim address As String = b.DataSource
                    ' The match at index i is cast to Server_Protocol_Enum value i + 1, so tcp:
                    ' gives 1, np: 2 and lpc: 3; an address with no prefix keeps the default
                    ' protocol.
                    Dim prefixes As String() = {"tcp:", "np:", "lpc:"}
                    For i As Integer = 0 To prefixes.Length - 1
                        If address.StartsWith(prefixes(i), StringComparison.OrdinalIgnoreCase) Then
                            s.Server_Protocol = CType(i + 1, SQLLibConnectionSettings.Server_Protocol_Enum)
                            address = address.Substring(prefixes(i).Length)
                        End If
                    Next
                    ' Example: "tcp:db1,1433" has already lost "tcp:" above and splits here into
                    ' address db1 and port 1433; a non-numeric part after the comma makes CInt
                    ' throw InvalidCastException.
                    Dim comma As Integer = address.LastIndexOf(","c)
                    If comma >= 0 Then
                        s.Server_Port = CInt(address.Substring(comma + 1))
                        address = address.Substring(0, comma)
                    End If
                    s.Server_Address = address : s.Database = b.InitialCatalog : s.Username = b.UserID : s.Password = b.Password
                    s.ConnectionTimeout = b.ConnectTimeout : s.Encrypt = b.Encrypt
                    ' UserID and Password are copied even when integrated security is on; they are
                    ' then usually empty.
                    If b.IntegratedSecurity Then s.Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Windows_Authentication
            End Select
            Return s
        End Function

        ''' <summary>Settings as a base64 token (the connection token that the console accepts).</summary>
        Public Function SerializeSettingsAsBase64String() As String
            Using ms As New MemoryStream
                ' Settings must be a serializable type for BinaryFormatter; the token holds the
                ' object's fields in BinaryFormatter's format, so only BinaryFormatter code such
                ' as DeSerializeSettingsFromBase64 can read it back.
                Call New BinaryFormatter().Serialize(ms, Settings)
                Return Convert.ToBase64String(ms.ToArray)
            End Using
        End Function

        ''' <summary>The settings that SerializeSettingsAsBase64String wrote into Token.</summary>
        Public Function DeSerializeSettingsFromBase64(Token As String) As SQLLibConnectionSettings
            ' A token that is not valid base64 throws FormatException before deserializing, and
            ' one holding another type fails at CType with InvalidCastException.
            Using ms As New MemoryStream(Convert.FromBase64String(Token))
                Return CType(New BinaryFormatter().Deserialize(ms), SQLLibConnectionSettings)
            End Using
        End Function

        ''' <summary>
        ''' The rows of Query, named TableName when one is given; a CommandTimeout below 0 keeps the provider's default of 30 seconds.
        ''' A failure is logged, and shown in a message box when ShowErrors; it is rethrown, unless ReturnNothingOnError, which returns Nothing instead.
        ''' </summary>
        Public Function OpenDataTable(Query As String, Optional TableName As String = "", Optional CommandTimeout As Integer = -1, Optional ShowErrors As Boolean = False, Optional Parameters As IDictionary(Of String, Object) = Nothing, Optional ReturnNothingOnError As Boolean = False) As DataTable
            Try
                ' The default -1 and any negative timeout become 30 seconds, while 0 passes
                ' through to QueryDataTable as no limit.
                Dim t As DataTable = QueryDataTable(Query, Parameters, If(CommandTimeout < 0, 30, CommandTimeout))
                If Not String.IsNullOrEmpty(TableName) Then t.TableName = TableName
                Return t
            Catch ex As Exception
                WriteToLog("OpenDataTable failed: " & ex.Message, DLLogger.LogSeverity_Enum.ERROR)
                ' The message box is shown on whichever thread runs this call; OpenDataTableAsync
                ' leaves ShowErrors False, so its worker thread never shows one.
                If ShowErrors Then MessageBox.Show(ex.Message, "SqlLib", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Throw without an argument rethrows the same exception with its original stack
                ' trace, after the log entry and any message box.
                If Not ReturnNothingOnError Then Throw
                Return Nothing
            End Try
        End Function

        ''' <summary>OpenDataTable run on a worker thread while the caller waits for its rows; a failure is rethrown.</summary>
        Public Function OpenDataTableAsync(Query As String, Optional CommandTimeout As Integer = 0) As DataTable
            ' GetResult blocks the calling thread until the rows arrive and rethrows the original
            ' exception rather than an AggregateException; the default CommandTimeout of 0 here
            ' means no limit, unlike OpenDataTable's own default of 30 seconds.
            Return Task.Run(Function() OpenDataTable(Query, "", CommandTimeout)).GetAwaiter().GetResult()
        End Function

        ' Column types per .NET type, in the order of Server_Type_Enum: SQL Server, MySQL, PostgreSQL, Oracle, Firebird.
        Private Shared ReadOnly SqlTypeNames As New Dictionary(Of String, String()) From {
            {"System.Boolean", {"BIT", "BOOL", "BOOLEAN", "NUMBER(1)", "BOOLEAN"}},
            {"System.Byte", {"TINYINT", "TINYINT UNSIGNED", "SMALLINT", "NUMBER(3)", "SMALLINT"}},
            {"System.SByte", {"SMALLINT", "TINYINT", "SMALLINT", "NUMBER(3)", "SMALLINT"}},
            {"System.Int16", {"SMALLINT", "SMALLINT", "SMALLINT", "NUMBER(5)", "SMALLINT"}},
            {"System.UInt16", {"INT", "SMALLINT UNSIGNED", "INTEGER", "NUMBER(5)", "INTEGER"}},
            {"System.Int32", {"INT", "INT", "INTEGER", "NUMBER(10)", "INTEGER"}},
            {"System.UInt32", {"BIGINT", "INT UNSIGNED", "BIGINT", "NUMBER(10)", "BIGINT"}},
            {"System.Int64", {"BIGINT", "BIGINT", "BIGINT", "NUMBER(19)", "BIGINT"}},
            {"System.UInt64", {"DECIMAL(20)", "BIGINT UNSIGNED", "NUMERIC(20)", "NUMBER(20)", "DECIMAL(18)"}},
            {"System.Single", {"REAL", "FLOAT", "REAL", "BINARY_FLOAT", "FLOAT"}},
            {"System.Double", {"FLOAT", "DOUBLE", "DOUBLE PRECISION", "BINARY_DOUBLE", "DOUBLE PRECISION"}},
            {"System.Decimal", {"DECIMAL(38,10)", "DECIMAL(38,10)", "NUMERIC", "NUMBER", "DECIMAL(18,4)"}},
            {"System.DateTime", {"DATETIME2", "DATETIME(6)", "TIMESTAMP", "TIMESTAMP", "TIMESTAMP"}},
            {"System.DateTimeOffset", {"DATETIMEOFFSET", "DATETIME(6)", "TIMESTAMPTZ", "TIMESTAMP WITH TIME ZONE", "TIMESTAMP"}},
            {"System.TimeSpan", {"TIME", "TIME(6)", "INTERVAL", "INTERVAL DAY TO SECOND", "TIME"}},
            {"System.Guid", {"UNIQUEIDENTIFIER", "CHAR(36)", "UUID", "RAW(16)", "CHAR(36)"}},
            {"System.Byte[]", {"VARBINARY(MAX)", "LONGBLOB", "BYTEA", "BLOB", "BLOB"}},
            {"System.Char", {"NCHAR(1)", "CHAR(1)", "CHAR(1)", "NCHAR(1)", "CHAR(1)"}}}

        ' Text per server type: the type, its longest length, and the type past that length (Nothing: the same type with MAX).
        Private Shared ReadOnly SqlTextTypes As (Name As String, MaxLength As Integer, LongType As String)() = {
            ("NVARCHAR", 4000, Nothing), ("VARCHAR", 1000, "LONGTEXT"), ("VARCHAR", 10485760, "TEXT"), ("NVARCHAR2", 2000, "NCLOB"), ("VARCHAR", 8191, "BLOB SUB_TYPE TEXT")}

        ''' <summary>The column type of Settings.Server_Type for values of the .NET type NetTypeName (e.g. System.Int32); any other type is text of Length characters.</summary>
        Public Function ConvertDataTableTypeToSQLTypeAndSize(NetTypeName As String, Length As Integer) As StructSQLDataType
            ' The Server_Type value is used directly as an array index, so the enum's numeric
            ' order must match the column order of both tables: SQL Server 0, MySQL 1, PostgreSQL
            ' 2, Oracle 3, Firebird 4.
            Dim server As Integer = Settings.Server_Type
            Dim names As String() = Nothing
            ' Known .NET types ignore Length: System.Int32 on PostgreSQL gives INTEGER with
            ' DataLength left at its default.
            If SqlTypeNames.TryGetValue(NetTypeName, names) Then Return New StructSQLDataType With {.DataType = names(server)}
            Dim text = SqlTextTypes(server)
            ' Example on SQL Server: Length 200 gives NVARCHAR(200), while 5000 exceeds 4000 and,
            ' with no LongType, gives NVARCHAR with DataLength -1, the MAX case; on MySQL 5000
            ' exceeds 1000 and gives LONGTEXT with no length. A Length of 0 or less also takes the
            ' long path.
            If Length > 0 AndAlso Length <= text.MaxLength Then Return New StructSQLDataType With {.DataType = text.Name, .DataLength = Length}
            If text.LongType Is Nothing Then Return New StructSQLDataType With {.DataType = text.Name, .DataLength = -1}
            Return New StructSQLDataType With {.DataType = text.LongType}
        End Function

        ''' <summary>DefaultValue where Value is Nothing or DBNull, else Value.</summary>
        Public Function IsNullDb(Value As Object, Optional DefaultValue As Object = "") As Object
            ' With the default of "", a missing value reads as an empty string unless the caller
            ' passes another default.
            If Value Is Nothing OrElse IsDBNull(Value) Then Return DefaultValue
            Return Value
        End Function

        Private Sub WriteToLog(Message As String, Optional Severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.Debug)
            ' Each message is passed on together with its severity and the source text "SqlLib".
            If LoggerObject IsNot Nothing Then LoggerObject.WriteToLog(Message, Severity, "SqlLib")
        End Sub

    End Class

End Namespace
