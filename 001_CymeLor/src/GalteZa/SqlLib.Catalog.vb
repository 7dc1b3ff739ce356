Namespace GalteZa

    Partial Public Class SqlLib

        ''' <summary>The databases of the server, one row each, the name in the first column.</summary>
        Public Function GetDatabasesList(IncludeSystemDatabases As Boolean, Optional OnlyOnline As Boolean = False, Optional CommandTimeout As Integer = 0) As DataTable
            Dim q As String
            Select Case Settings.Server_Type
                Case SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server
                    q = "SELECT SCHEMA_NAME AS name FROM information_schema.SCHEMATA WHERE @sys = 1 OR SCHEMA_NAME NOT IN ('mysql','information_schema','performance_schema','sys') ORDER BY 1"
                Case SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                    q = "SELECT datname AS name FROM pg_database WHERE NOT datistemplate AND (@sys OR datname <> 'postgres') AND (NOT @online OR datallowconn) ORDER BY 1"
                Case SQLLibConnectionSettings.Server_Type_Enum.Firebird_Type
                    Return QueryDataTable("SELECT MON$DATABASE_NAME AS name FROM MON$DATABASE")
                Case Else
                    q = "SELECT name FROM sys.databases WHERE (@sys = 1 OR database_id > 4) AND (@online = 0 OR state_desc = 'ONLINE') ORDER BY name"
            End Select
            Return QueryDataTable(q, New Dictionary(Of String, Object) From {{"sys", IncludeSystemDatabases}, {"online", OnlyOnline}}, CommandTimeout)
        End Function

    End Class

End Namespace
