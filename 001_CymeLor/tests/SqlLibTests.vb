Imports GalteZa

Public Class SqlLibConnectionTests

    ''' <summary>
    ''' Builds a library for a local test server with fixed credentials and SQL authentication. Only
    ''' the server type varies, so each theory case runs the same check on MySQL and PostgreSQL, and
    ''' the catalog tests reuse it.
    ''' </summary>
    Public Shared Function TestLib(serverType As SQLLibConnectionSettings.Server_Type_Enum) As SqlLib
        Return New SqlLib With {.Settings = New SQLLibConnectionSettings With {
            .Server_Type = serverType, .Server_Address = "127.0.0.1", .Username = "cymelor", .Password = "cymelor",
            .Database = "cymelor_test", .Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.SQL_Authentication}}
    End Function

    <Theory>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server)>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type)>
    Public Sub QueryDataTable_BindsParametersOnEachServer(serverType As SQLLibConnectionSettings.Server_Type_Enum)
        ' The dictionary key has no @ while the SQL names @a, and the value holds a single quote.
        ' It only comes back unchanged if QueryDataTable binds it as a parameter rather than
        ' pasting it into the SQL text.
        Dim t As DataTable = TestLib(serverType).QueryDataTable("SELECT @a AS v", New Dictionary(Of String, Object) From {{"a", "x'y"}})
        Assert.Equal("x'y", t.Rows(0)("v"))
    End Sub

End Class

Public Class SqlLibCatalogTests

    <Theory>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server, "mysql")>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type, "postgres")>
    Public Sub GetDatabasesList_HidesSystemDatabasesUnlessAsked(serverType As SQLLibConnectionSettings.Server_Type_Enum, systemDb As String)
        Dim lib1 As SqlLib = SqlLibConnectionTests.TestLib(serverType)
        Dim names = Function(t As DataTable) t.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString).ToList
        ' Asked with False, the list must show the test database but hide the system one. Passing
        ' True as the first argument brings the system database back.
        Assert.Contains("cymelor_test", names(lib1.GetDatabasesList(False)))
        Assert.DoesNotContain(systemDb, names(lib1.GetDatabasesList(False)))
        Assert.Contains(systemDb, names(lib1.GetDatabasesList(True, False, 0)))
    End Sub

End Class
