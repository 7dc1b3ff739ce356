Imports GalteZa
Imports ST = GalteZa.SQLLibConnectionSettings.Server_Type_Enum

''' <summary>Two customers tables with an index, an orders table referencing them with a foreign key, and a view, on each server.</summary>
Public Class CatalogFixture

    Public Sub New()
        For Each serverType In {ST.MySQL_Server, ST.PostgreSQL_Type}
            Dim pg As Boolean = serverType = ST.PostgreSQL_Type
            Dim l As SqlLib = SqlLibConnectionTests.TestLib(serverType)
            For Each q In {"DROP VIEW IF EXISTS t6_order_view", "DROP TABLE IF EXISTS t6_orders", "DROP TABLE IF EXISTS t6_customers",
                           "CREATE TABLE t6_customers (id int PRIMARY KEY, name varchar(40) NOT NULL, note varchar(200))",
                           "CREATE INDEX t6_ix_name ON t6_customers (name)",
                           "CREATE TABLE t6_orders (id int PRIMARY KEY, customer_id int NOT NULL, amount decimal(10,2), FOREIGN KEY (customer_id) REFERENCES t6_customers (id))",
                           "CREATE INDEX t6_ix_customer ON t6_orders (customer_id)" & If(pg, " INCLUDE (amount)", ""),
                           "CREATE VIEW t6_order_view AS SELECT o.id, c.name FROM t6_orders o JOIN t6_customers c ON c.id = o.customer_id",
                           "INSERT INTO t6_customers VALUES (1, 'a', NULL), (2, 'b', 'x'), (3, 'c', NULL)",
                           "INSERT INTO t6_orders VALUES (1, 1, 5), (2, 2, 7)",
                           If(pg, "ANALYZE t6_customers", "ANALYZE TABLE t6_customers")}
                l.QueryDataTable(q)
            Next
        Next
    End Sub

End Class

Public Class CatalogTests
    Implements IClassFixture(Of CatalogFixture)

    Private Shared Function Names(t As DataTable, Optional column As String = "name") As List(Of String)
        Return t.Rows.Cast(Of DataRow).Select(Function(r) r(column).ToString).ToList
    End Function

    Private Shared Function Search(text As String, wild As Boolean, ParamArray databases As String()) As SqlLib.StructObjectSearchParameters
        Dim p As New SqlLib.StructObjectSearchParameters With {.SearchString = text, .SearchWildCardSwitch = If(wild, SqlLib.EnumSearchWildCardSwitch.Wildcards, SqlLib.EnumSearchWildCardSwitch.Exact)}
        p.ListOfDatabases.AddRange(databases)
        Return p
    End Function

    <Theory>
    <InlineData(ST.MySQL_Server)>
    <InlineData(ST.PostgreSQL_Type)>
    Public Sub GetTableProperties_DescribesTableColumnsIndexesAndReferences(serverType As ST)
        Dim l As SqlLib = SqlLibConnectionTests.TestLib(serverType)
        Assert.True(l.ObjectExists("t6_customers"))
        Dim ds As DataSet = l.GetTableProperties("dbo.t6_customers")
        Dim summary As DataRow = ds.Tables(0).Rows(0)
        Assert.EndsWith(".t6_customers", summary("table_name").ToString)
        Assert.Equal(3L, CLng(summary("numberofRows")))
        Assert.Equal(2, summary("NumIndexes"))
        Assert.Equal(2, summary("referencing_entities"))
        Assert.True(summary("Total_size_in_k") > 0)
        Assert.Equal({"id", "name", "note"}, Names(ds.Tables(1), "ColumnName"))
        Dim nameCol As DataRow = ds.Tables(1).Rows(1)
        Assert.True(nameCol("DataType").ToString.Contains("varchar") AndAlso nameCol("DataSize") = 40 AndAlso nameCol("is_nullable") = 0)
        Assert.True(ds.Tables(1).Rows(2)("is_nullable") = 1)
        Assert.Single(ds.Tables(3).Select("IndexName = 't6_ix_name' AND ColumnName = 'name' AND is_included_column = 0"))
        Assert.Equal({"t6_order_view (VIEW)", "t6_orders (USER_TABLE)"},
                     ds.Tables(4).Rows.Cast(Of DataRow).Select(Function(r) r("RefObject").ToString.Split("."c).Last & " (" & r("type_desc").ToString & ")").OrderBy(Function(s) s))

        Assert.False(l.ObjectExists("dbo.t6_missing"))
        Assert.Equal(0, l.GetTableProperties("dbo.t6_missing").Tables.Count)
    End Sub

    <Fact>
    Public Sub GetTableProperties_MarksIncludedIndexColumns()
        Dim ds As DataSet = SqlLibConnectionTests.TestLib(ST.PostgreSQL_Type).GetTableProperties("public.t6_orders")
        Assert.Equal({"customer_id:0", "amount:1"}, ds.Tables(3).Select("IndexName = 't6_ix_customer'").Select(Function(r) r("ColumnName") & ":" & r("is_included_column")))
    End Sub

    <Theory>
    <InlineData(ST.MySQL_Server, "cymelor_test")>
    <InlineData(ST.PostgreSQL_Type, "public")>
    Public Sub GetObjects_ListsTablesAndViewsInSqlServerWords(serverType As ST, schema As String)
        Dim t As DataTable = SqlLibConnectionTests.TestLib(serverType).GetObjects(False)
        Dim rows = t.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r("database_name"), r("type_desc"), r("schema"), r("name"))).ToList
        Assert.Contains("cymelor_test|USER_TABLE|" & schema & "|t6_customers", rows)
        Assert.Contains("cymelor_test|VIEW|" & schema & "|t6_order_view", rows)
    End Sub

    <Theory>
    <InlineData(ST.MySQL_Server)>
    <InlineData(ST.PostgreSQL_Type)>
    Public Sub GetObjects_SearchesExactOrWildcardInListedDatabases(serverType As ST)
        Dim l As SqlLib = SqlLibConnectionTests.TestLib(serverType)
        Assert.Equal({"t6_orders"}, Names(l.GetObjects(True, Search("t6_orders", False))))
        Assert.Equal({"t6_order_view", "t6_orders"}, Names(l.GetObjects(True, Search("T6_ORDER*", True))).OrderBy(Function(s) s, StringComparer.Ordinal))
        Assert.Equal({"t6_order_view", "t6_orders"}, Names(l.GetObjects(True, Search("6_ORDER", True))).OrderBy(Function(s) s, StringComparer.Ordinal))
        Assert.Equal({"cymelor_test"}, Names(l.GetObjects(False, Search("t6_orders", False, "no_such_db", "CYMELOR_TEST")), "database_name"))
        Assert.Empty(Names(l.GetObjects(True, Search("t6_orders", False, "no_such_db"))))
    End Sub

    <Fact>
    Public Sub ObjectSearch_JoinsServersAndReportsEach()
        Dim bad As SqlLib = SqlLibConnectionTests.TestLib(ST.MySQL_Server)
        bad.Settings.Password = "wrong"
        Dim mtp As New SQLLibMultiplier(SqlLibConnectionTests.TestLib(ST.MySQL_Server), SqlLibConnectionTests.TestLib(ST.PostgreSQL_Type), bad)
        Dim results As New Collections.Concurrent.ConcurrentBag(Of SqlLib.QueryExecutionResultEnum)
        AddHandler mtp.ServerQueryExecutionResult, Sub(r, s, q, x) results.Add(r)
        For Each async In {False, True}
            results = New Collections.Concurrent.ConcurrentBag(Of SqlLib.QueryExecutionResultEnum)
            Dim t As DataTable = mtp.ObjectSearch(Search("t6_customers", False), async, False)
            Assert.Equal({"t6_customers", "t6_customers"}, Names(t))
            Assert.Equal(2, Names(t, "server").Distinct.Count)
            Assert.Equal("QueryExecutionSuccess,QueryExecutionSuccess,QueryExecutionFailed", String.Join(",", results.OrderBy(Function(r) r)))
        Next
    End Sub

    <Fact>
    Public Sub CancelAllThreads_StopsARunningSearch()
        ' A listener that never answers keeps the search waiting for the server's greeting.
        Dim silent As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        silent.Start()
        Dim stalled As SqlLib = SqlLibConnectionTests.TestLib(ST.MySQL_Server)
        stalled.Settings.Server_Port = CType(silent.LocalEndpoint, Net.IPEndPoint).Port
        stalled.Settings.ConnectionTimeout = 30
        Dim mtp As New SQLLibMultiplier(stalled)
        Dim results As New List(Of SqlLib.QueryExecutionResultEnum)
        AddHandler mtp.ServerQueryExecutionResult, Sub(r, s, q, x) results.Add(r)
        Threading.Tasks.Task.Delay(500).ContinueWith(Sub(x) mtp.CancelAllThreads())
        Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew
        Assert.Null(mtp.ObjectSearch(Search("t6_orders", False), True, False))
        Assert.InRange(watch.ElapsedMilliseconds, 400, 10000)
        Assert.Equal("QueryExecutionCancelled", String.Join(",", results))
        silent.Stop()
    End Sub

    <Fact>
    Public Sub DLSqlObjectSearch_SearchesThroughItsMultiplier()
        Dim mtp As New SQLLibMultiplier(SqlLibConnectionTests.TestLib(ST.MySQL_Server), SqlLibConnectionTests.TestLib(ST.PostgreSQL_Type))
        Dim outcomes As New Collections.Concurrent.ConcurrentBag(Of String)
        AddHandler mtp.ServerQueryExecutionResult, Sub(r, s, q, x) outcomes.Add(q & ": " & x)
        Using search As New DLSqlObjectSearch With {.RepositorySqlMultiplierObject = mtp}
            search.Controls.Find("txtSearch", True)(0).Text = "t6_order*"
            DirectCast(search.Controls.Find("chkWildCard", True)(0), CheckBox).Checked = True
            search.GoSearch()
        End Using
        Assert.Equal({"t6_order*: 2 object(s)", "t6_order*: 2 object(s)"}, outcomes)
    End Sub

End Class
