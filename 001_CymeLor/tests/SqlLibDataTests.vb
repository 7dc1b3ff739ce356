Imports GalteZa

Public Class SqlLibDataTests

    <Theory>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.SQLServer, "System.Int32", 0, "INT")>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type, "System.Byte[]", 0, "BYTEA")>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.Firebird_Type, "System.Boolean", 0, "BOOLEAN")>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type, "System.Decimal", 0, "NUMBER")>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.SQLServer, "System.String", 255, "NVARCHAR(255)")>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.SQLServer, "System.String", 4001, "NVARCHAR(MAX)")>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server, "System.String", 1001, "LONGTEXT")>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type, "System.Object", 0, "TEXT")>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server, "System.Uri", 40, "VARCHAR(40)")>
    Public Sub ConvertDataTableTypeToSQLTypeAndSize_FollowsTheServerType(serverType As SQLLibConnectionSettings.Server_Type_Enum, netType As String, length As Integer, expected As String)
        ' Only the server type is set; the mapping reads it from the settings.
        Dim lib1 As New SqlLib
        lib1.Settings.Server_Type = serverType
        ' Worked cases from the data: a string of length 255 gives NVARCHAR(255) on SQL Server,
        ' but 4001 gives NVARCHAR(MAX); 1001 on MySQL gives LONGTEXT; a Uri of length 40 gives
        ' VARCHAR(40).
        Assert.Equal(expected, lib1.ConvertDataTableTypeToSQLTypeAndSize(netType, length).ToString)
    End Sub

    <Theory>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.SQLServer, SQLLibConnectionSettings.Server_Protocol_Enum.TCPIP, 1433)>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.SQLServer, SQLLibConnectionSettings.Server_Protocol_Enum.Default_, 0)>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server, SQLLibConnectionSettings.Server_Protocol_Enum.Default_, 3307)>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type, SQLLibConnectionSettings.Server_Protocol_Enum.Default_, 5433)>
    Public Sub Settings_RoundTripThroughConnectionStringAndToken(serverType As SQLLibConnectionSettings.Server_Type_Enum, protocol As SQLLibConnectionSettings.Server_Protocol_Enum, port As Integer)
        ' The password holds a semicolon, the separator of connection strings, so it must survive
        ' being written into a connection string and parsed back.
        Dim lib1 As New SqlLib With {.Settings = New SQLLibConnectionSettings With {
            .Server_Type = serverType, .Server_Address = "db.local", .Server_Port = port, .Server_Protocol = protocol, .Username = "u", .Password = "p;w",
            .Database = "d", .Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.SQL_Authentication, .Encrypt = True, .ConnectionTimeout = 7}}
        ' Joins the ten compared settings with "|" so one string equality checks them all.
        Dim fields = Function(s As SQLLibConnectionSettings) String.Join("|", s.Server_Type, s.Server_Address, s.Server_Port, s.Server_Protocol, s.Username, s.Password, s.Database, s.Authentication_Type, s.Encrypt, s.ConnectionTimeout)
        Dim expected As String = fields(lib1.Settings)
        ' Round trip through the Base64 form.
        Assert.Equal(expected, fields(lib1.DeSerializeSettingsFromBase64(lib1.SerializeSettingsAsBase64String())))
        ' Round trip through the connection string; the server type is passed along with the
        ' string.
        Dim parsed As SQLLibConnectionSettings = lib1.ConnectionStringToSqlSettings(lib1.ConnectionString, serverType)
        Assert.Equal(expected, fields(parsed))
    End Sub

    <Fact>
    Public Sub OpenDataTable_NamesTheTableAndReportsFailuresAsAsked()
        Dim lib1 As SqlLib = SqlLibConnectionTests.TestLib(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server)
        ' @v is bound from the dictionary entry v.
        Dim t As DataTable = lib1.OpenDataTable("SELECT @v AS v", "named", -1, False, New Dictionary(Of String, Object) From {{"v", 5}})
        Assert.Equal("named", t.TableName)
        ' CLng accepts whichever integer type the provider returns for the value.
        Assert.Equal(5L, CLng(t.Rows(0)("v")))
        ' With the last argument True a failing statement returns Nothing; with False it throws.
        Assert.Null(lib1.OpenDataTable("SELECT * FROM t3_no_such_table", "", -1, False, Nothing, True))
        Assert.ThrowsAny(Of Exception)(Function() lib1.OpenDataTable("SELECT * FROM t3_no_such_table", "", -1, False, Nothing, False))
        ' OpenDataTableAsync hands the table itself back to the caller and throws on a failed
        ' statement.
        Assert.ThrowsAny(Of Exception)(Function() lib1.OpenDataTableAsync("SELECT * FROM t3_no_such_table"))
        Assert.Equal(1, lib1.OpenDataTableAsync("SELECT 1 AS a").Rows.Count)
    End Sub

End Class
