Imports System.Data.Common
Imports System.Data.SqlClient
Imports FirebirdSql.Data.FirebirdClient
Imports MySqlConnector
Imports Npgsql

Namespace GalteZa

    ''' <summary>Connects to SQL Server, MySQL/MariaDB, PostgreSQL or Firebird from its Settings and runs queries there.</summary>
    Partial Public Class SqlLib

        Public Property Settings As New SQLLibConnectionSettings
        Public Property LoggerObject As DLLogger

        ''' <summary>The provider's connection string for Settings.</summary>
        Public ReadOnly Property ConnectionString As String
            Get
                Dim s As SQLLibConnectionSettings = Settings
                Select Case s.Server_Type
                    Case SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server
                        Dim b As New MySqlConnectionStringBuilder With {.Server = s.Server_Address, .UserID = s.Username, .Password = s.Password, .Database = s.Database, .ConnectionTimeout = CUInt(s.ConnectionTimeout)}
                        If s.Server_Port > 0 Then b.Port = CUInt(s.Server_Port)
                        b.SslMode = If(s.Encrypt, MySqlSslMode.Required, MySqlSslMode.None)
                        Return b.ConnectionString
                    Case SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                        Dim b As New NpgsqlConnectionStringBuilder With {.Host = s.Server_Address, .Username = s.Username, .Password = s.Password, .Database = If(s.Database = "", Nothing, s.Database), .Timeout = s.ConnectionTimeout}
                        If s.Server_Port > 0 Then b.Port = s.Server_Port
                        b.SslMode = If(s.Encrypt, SslMode.Require, SslMode.Disable)
                        Return b.ConnectionString
                    Case SQLLibConnectionSettings.Server_Type_Enum.Firebird_Type
                        Dim b As New FbConnectionStringBuilder With {.DataSource = s.Server_Address, .UserID = s.Username, .Password = s.Password, .Database = s.Database, .ConnectionTimeout = s.ConnectionTimeout}
                        If s.Server_Port > 0 Then b.Port = s.Server_Port
                        Return b.ConnectionString
                    Case SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type
                        Return "Data Source=" & s.Server_Address & ";User Id=" & s.Username & ";Password=" & s.Password
                    Case Else
                        Dim prefix As String = ""
                        Select Case s.Server_Protocol
                            Case SQLLibConnectionSettings.Server_Protocol_Enum.TCPIP : prefix = "tcp:"
                            Case SQLLibConnectionSettings.Server_Protocol_Enum.NamedPipes : prefix = "np:"
                            Case SQLLibConnectionSettings.Server_Protocol_Enum.SharedMemory : prefix = "lpc:"
                        End Select
                        Dim b As New SqlConnectionStringBuilder With {.DataSource = prefix & s.Server_Address & If(s.Server_Port > 0, "," & s.Server_Port, ""), .InitialCatalog = s.Database, .ConnectTimeout = s.ConnectionTimeout, .Encrypt = s.Encrypt}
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
            Select Case Settings.Server_Type
                Case SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server
                    Return New MySqlConnection(ConnectionString)
                Case SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                    Return New NpgsqlConnection(ConnectionString)
                Case SQLLibConnectionSettings.Server_Type_Enum.Firebird_Type
                    Return New FbConnection(ConnectionString)
                Case SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type
                    Throw New NotSupportedException("No Oracle provider is available to this program")
                Case Else
                    Return New SqlConnection(ConnectionString)
            End Select
        End Function

        ''' <summary>Runs Sql on a new connection and returns its rows; each parameter is bound by name (@name in Sql); a CommandTimeout of 0 waits without limit.</summary>
        Public Function QueryDataTable(Sql As String, Optional Parameters As IDictionary(Of String, Object) = Nothing, Optional CommandTimeout As Integer = 0) As DataTable
            Using cn As DbConnection = CreateConnection()
                cn.Open()
                Using cmd As DbCommand = cn.CreateCommand()
                    cmd.CommandText = Sql
                    cmd.CommandTimeout = CommandTimeout
                    If Parameters IsNot Nothing Then
                        For Each kv In Parameters
                            Dim p As DbParameter = cmd.CreateParameter()
                            p.ParameterName = "@" & kv.Key
                            p.Value = If(kv.Value, DBNull.Value)
                            cmd.Parameters.Add(p)
                        Next
                    End If
                    Dim t As New DataTable
                    Using r As DbDataReader = cmd.ExecuteReader()
                        t.Load(r)
                    End Using
                    Return t
                End Using
            End Using
        End Function

        Private Sub WriteToLog(Message As String, Optional Severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.Debug)
            If LoggerObject IsNot Nothing Then LoggerObject.WriteToLog(Message, Severity, "SqlLib")
        End Sub

    End Class

End Namespace
