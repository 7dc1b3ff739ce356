Imports GalteZa
Imports ST = GalteZa.SQLLibConnectionSettings.Server_Type_Enum

''' <summary>Two customers tables with an index, an orders table referencing them with a foreign key, and a view, on each server; only MariaDB's statistics are refreshed, so PostgreSQL's customers were never analysed.</summary>
Public Class CatalogFixture

    ''' <summary>
    ''' The fixture's constructor runs once before this class's tests and rebuilds the same objects
    ''' on both servers. Objects are dropped dependents first: the view, then t6_orders (whose
    ''' foreign key points at t6_customers), then t6_customers. That way no drop is blocked by an
    ''' object still depending on it.
    ''' </summary>
    Public Sub New()
        For Each serverType In {ST.MySQL_Server, ST.PostgreSQL_Type}
            ' The flag switches two statements. The covering INCLUDE column is added only on
            ' PostgreSQL. The last statement is ANALYZE TABLE on MariaDB and a harmless SELECT 1
            ' on PostgreSQL.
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
                           If(pg, "SELECT 1", "ANALYZE TABLE t6_customers")}
                ' Each statement goes through QueryDataTable on its own, in array order, so the
                ' inserts come after the tables and the view after both tables.
                l.QueryDataTable(q)
            Next
        Next
    End Sub

End Class

''' <summary>
''' Through IClassFixture, xUnit builds CatalogFixture once and shares it, so every test here relies
''' on the t6_ objects and their five rows existing on both servers.
''' </summary>
Public Class CatalogTests
    Implements IClassFixture(Of CatalogFixture)

    ''' <summary>
    ''' Gives one column's value from each row as text, in row order; a DBNull value becomes an
    ''' empty string.
    ''' </summary>
    Private Shared Function Names(t As DataTable, Optional column As String = "name") As List(Of String)
        Return t.Rows.Cast(Of DataRow).Select(Function(r) r(column).ToString).ToList
    End Function

    ''' <summary>
    ''' Gives only the direct children's texts, in tree order, without descending further.
    ''' </summary>
    Private Shared Function Texts(nodes As TreeNodeCollection) As List(Of String)
        Return nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList
    End Function

    Private Shared Function Search(text As String, wild As Boolean, ParamArray databases As String()) As SqlLib.StructObjectSearchParameters
        Dim p As New SqlLib.StructObjectSearchParameters With {.SearchString = text, .SearchWildCardSwitch = If(wild, SqlLib.EnumSearchWildCardSwitch.Wildcards, SqlLib.EnumSearchWildCardSwitch.Exact)}
        p.ListOfDatabases.AddRange(databases)
        Return p
    End Function

    <Theory>
    <InlineData(ST.MySQL_Server)>
    <InlineData(ST.PostgreSQL_Type)>
    Public Sub DLTableProperties_ShowsTableOrStaysEmpty(serverType As ST)
        Using props As New DLTableProperties With {.sqlLibControl = SqlLibConnectionTests.TestLib(serverType), .TableName = "t6_customers"}
            props.LoadData()
            Dim nodes As TreeNodeCollection = props.Controls.OfType(Of TreeView).Single.Nodes
            ' The first node holds the table name with a qualifying prefix, so only its ending is
            ' compared.
            Assert.EndsWith(".t6_customers", nodes(0).Text)
            ' The row count node matches the three rows inserted by the fixture.
            Assert.Equal("3 Row/s", nodes(1).Text)
            Dim columns As TreeNode = nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "3 Columns")
            ' Columns.Nodes(1) is the name column, and its children list the index that covers it.
            Assert.Equal({"t6_ix_name"}, Texts(columns.Nodes(1).Nodes))
            ' Skip(1) leaves out the id column. Each text is "column: type (length) NULL or NOT
            ' NULL".
            Assert.Equal({"name: varchar (40) NOT NULL", "note: varchar (200) NULL"}, Texts(columns.Nodes).Skip(1))
            ' There are two indexes: the primary key and t6_ix_name.
            Dim indexes As TreeNode = nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "2 Indexes")
            Assert.Equal({"name"}, Texts(indexes.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text.StartsWith("t6_ix_name, ")).Nodes))
            ' Only the part after the last dot is compared, and it is sorted ordinally so the
            ' servers' own order doesn't matter. "t6_order_view" comes first because '_' (95)
            ' sorts before 's' (115).
            Assert.Equal({"t6_order_view (VIEW)", "t6_orders (USER_TABLE)"},
                         Texts(nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "2 Referencing Objects").Nodes).Select(Function(t) t.Split("."c).Last).OrderBy(Function(t) t, StringComparer.Ordinal))
        End Using
        ' For a table that doesn't exist, LoadData leaves the tree empty instead of throwing.
        Using props As New DLTableProperties With {.sqlLibControl = SqlLibConnectionTests.TestLib(serverType), .TableName = "t6_missing"}
            props.LoadData()
            Assert.Empty(props.Controls.OfType(Of TreeView).Single.Nodes)
        End Using
    End Sub

    <Fact>
    Public Sub GetTableProperties_MarksIncludedIndexColumns()
        ' Only PostgreSQL has the INCLUDE index, so the check runs there alone. Tables(3) holds
        ' one row per index column.
        Dim ds As DataSet = SqlLibConnectionTests.TestLib(ST.PostgreSQL_Type).GetTableProperties("public.t6_orders")
        ' The key column customer_id is flagged 0 and the included column amount is flagged 1, in
        ' that order.
        Assert.Equal({"customer_id:0", "amount:1"}, ds.Tables(3).Select("IndexName = 't6_ix_customer'").Select(Function(r) r("ColumnName") & ":" & r("is_included_column")))
    End Sub

    <Theory>
    <InlineData(ST.MySQL_Server, "cymelor_test")>
    <InlineData(ST.PostgreSQL_Type, "public")>
    Public Sub GetObjects_ListsTablesAndViewsInSqlServerWords(serverType As ST, schema As String)
        ' Both servers report types in SQL Server words (USER_TABLE, VIEW). MariaDB fills the
        ' schema column with the database name, PostgreSQL with public.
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
        ' An exact search returns only the object with exactly that name.
        Assert.Equal({"t6_orders"}, Names(l.GetObjects(True, Search("t6_orders", False))))
        ' The upper-case pattern still finds both lower-case objects, so matching ignores case.
        Assert.Equal({"t6_order_view", "t6_orders"}, Names(l.GetObjects(True, Search("T6_ORDER*", True))).OrderBy(Function(s) s, StringComparer.Ordinal))
        ' Even without a '*', wildcard mode matches "6_ORDER" inside both names.
        Assert.Equal({"t6_order_view", "t6_orders"}, Names(l.GetObjects(True, Search("6_ORDER", True))).OrderBy(Function(s) s, StringComparer.Ordinal))
        ' The unknown database is skipped, and "CYMELOR_TEST" still matches cymelor_test
        ' regardless of case.
        Assert.Equal({"cymelor_test"}, Names(l.GetObjects(False, Search("t6_orders", False, "no_such_db", "CYMELOR_TEST")), "database_name"))
        ' A list holding only an unknown database gives an empty result rather than an error.
        Assert.Empty(Names(l.GetObjects(True, Search("t6_orders", False, "no_such_db"))))
    End Sub

    <Fact>
    Public Sub ObjectSearch_JoinsServersAndReportsEach()
        ' This copy of the settings gets a wrong password, so this one server fails while the
        ' other two succeed.
        Dim bad As SqlLib = SqlLibConnectionTests.TestLib(ST.MySQL_Server)
        bad.Settings.Password = "wrong"
        Dim mtp As New SQLLibMultiplier(SqlLibConnectionTests.TestLib(ST.MySQL_Server), SqlLibConnectionTests.TestLib(ST.PostgreSQL_Type), bad)
        ' A concurrent bag is used because in async mode the result handler can be raised from
        ' several threads at once.
        Dim results As New Collections.Concurrent.ConcurrentBag(Of SqlLib.QueryExecutionResultEnum)
        AddHandler mtp.ServerQueryExecutionResult, Sub(r, s, q, x) results.Add(r)
        ' The same search runs once synchronously and once asynchronously, and both must give the
        ' same rows and outcomes.
        For Each async In {False, True}
            results = New Collections.Concurrent.ConcurrentBag(Of SqlLib.QueryExecutionResultEnum)
            Dim t As DataTable = mtp.ObjectSearch(Search("t6_customers", False), async, False)
            ' The failing server adds no rows; each of the other two finds one t6_customers.
            Assert.Equal({"t6_customers", "t6_customers"}, Names(t))
            ' The server column tells the two found rows apart.
            Assert.Equal(2, Names(t, "server").Distinct.Count)
            ' The outcomes are sorted by enum value so completion order doesn't matter; both
            ' successes sort ahead of the failure.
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
        ' A 30-second timeout is far past the test's 10-second limit, so only cancelling can end
        ' the search in time.
        stalled.Settings.ConnectionTimeout = 30
        Dim mtp As New SQLLibMultiplier(stalled)
        Dim results As New List(Of SqlLib.QueryExecutionResultEnum)
        AddHandler mtp.ServerQueryExecutionResult, Sub(r, s, q, x) results.Add(r)
        ' The cancel comes from a thread-pool continuation half a second after the search starts.
        Threading.Tasks.Task.Delay(500).ContinueWith(Sub(x) mtp.CancelAllThreads())
        Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew
        ' A cancelled search returns Nothing instead of a table.
        Assert.Null(mtp.ObjectSearch(Search("t6_orders", False), True, False))
        ' The lower bound shows the search really waited for the cancel; the upper bound shows the
        ' timeout didn't end it.
        Assert.InRange(watch.ElapsedMilliseconds, 400, 10000)
        ' Exactly one outcome, the cancellation, is reported.
        Assert.Equal("QueryExecutionCancelled", String.Join(",", results))
        silent.Stop()
    End Sub

    <Fact>
    Public Sub DLSqlObjectSearch_SearchesThroughItsMultiplier()
        Dim mtp As New SQLLibMultiplier(SqlLibConnectionTests.TestLib(ST.MySQL_Server), SqlLibConnectionTests.TestLib(ST.PostgreSQL_Type))
        Dim outcomes As New Collections.Concurrent.ConcurrentBag(Of String)
        ' The handler's q carries the search text and x the multiplier's message about how many
        ' objects were found.
        AddHandler mtp.ServerQueryExecutionResult, Sub(r, s, q, x) outcomes.Add(q & ": " & x)
        Using search As New DLSqlObjectSearch With {.RepositorySqlMultiplierObject = mtp}
            ' Find searches nested controls too, so the controls are reached by name.
            search.Controls.Find("txtSearch", True)(0).Text = "t6_order*"
            DirectCast(search.Controls.Find("chkWildCard", True)(0), CheckBox).Checked = True
            search.GoSearch()
        End Using
        ' Each of the two servers finds the view and the orders table. Both strings are the same,
        ' so the bag's order is irrelevant.
        Assert.Equal({"t6_order*: 2 object(s)", "t6_order*: 2 object(s)"}, outcomes)
    End Sub

    ''' <summary>
    ''' The first two styles place the object straight under the Tables group. SchemaLead adds a
    ''' schema node between the group and the object.
    ''' </summary>
    <Theory>
    <InlineData(DLSqlServerObjectList.TreeFillStyleEnum.TreeFillStyleRegular, "cymelor_test/Tables/public.t6_customers")>
    <InlineData(DLSqlServerObjectList.TreeFillStyleEnum.TreeFillStyleOnlyExisting, "cymelor_test/Tables/public.t6_customers")>
    <InlineData(DLSqlServerObjectList.TreeFillStyleEnum.TreeFillStyleSchemaLead, "cymelor_test/Views/public/public.t6_order_view")>
    Public Sub DLSqlServerObjectList_FillsTreeInEachStyle(style As DLSqlServerObjectList.TreeFillStyleEnum, path As String)
        Dim list As New DLSqlServerObjectList(SqlLibConnectionTests.TestLib(ST.PostgreSQL_Type)) With {.TreeFillStyle = style, .AllDatabases = False}
        list.FillObjectList()
        Using tree As New CymeLor.UserControls.DLTreeViewExtender
            list.PopulateTreeView(tree)
            list.PopulateTreeView(tree)
            Dim node As TreeNode = tree.Nodes(0)
            For Each part In path.Split("/"c).Skip(1)
                node = node.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = part)
            Next
            Assert.Equal({"cymelor_test", "cymelor_test"}, Texts(tree.Nodes))
        End Using
    End Sub

    <Fact>
    Public Sub DLSqlServerObjectList_ForcedRefreshRefillsTheNodeInPlace()
        Dim list As New DLSqlServerObjectList(SqlLibConnectionTests.TestLib(ST.PostgreSQL_Type)) With {.AllDatabases = False}
        list.FillObjectList()
        Using tree As New CymeLor.UserControls.DLTreeViewExtender
            Dim server As TreeNode = tree.Nodes.Add("server")
            ' Filling the same node again with True as the third argument refills it in place.
            list.PopulateTreeView(tree, server)
            list.PopulateTreeView(tree, server, True)
            ' The same server node object stays as the only root, holding one database node rather
            ' than two copies.
            Assert.Same(server, Assert.Single(tree.Nodes.Cast(Of TreeNode)))
            Assert.Equal({"cymelor_test"}, Texts(server.Nodes))
        End Using
    End Sub

    <Fact>
    Public Sub DLSqlObjectSearch_EnterSearchesAndASearchThatCannotRunRaisesNoOldResults()
        Dim logger As New DLLogger("CymeLorTests_search")
        Dim mtp As New SQLLibMultiplier(SqlLibConnectionTests.TestLib(ST.MySQL_Server))
        ReceiveWorkerCompletionsOnThisThread()
        ' The form is shown so the search control has a window handle and can process key presses
        ' and its worker's completion.
        Using form As New Form, search As New DLSqlObjectSearch With {.RepositorySqlMultiplierObject = mtp, .LoggerWrapper = New Common.DLProjectWrapper(logger)}
            form.Controls.Add(search)
            form.Show()
            Dim found As New List(Of Integer)
            AddHandler search.SearchResults, Sub(t) found.Add(t.Rows.Count)
            Dim box As Control = search.Controls.Find("txtSearch", True)(0)
            ' The worker is private, so it is read through reflection; that way each key press can
            ' wait until its search finishes.
            Dim worker As ComponentModel.BackgroundWorker = GetType(DLSqlObjectSearch).GetProperty("BackgroundWorker1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(search)
            ' Each call types the search text, raises the protected OnKeyDown with Enter, and
            ' pumps messages until the worker is idle.
            Dim pressEnter = Sub()
                                 box.Text = "t6_orders"
                                 Invoke(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                 While worker.IsBusy
                                     Application.DoEvents()
                                 End While
                             End Sub
            pressEnter()
            ' Enter started a search, and it found the one t6_orders object.
            Assert.Equal({1}, found)
            search.RepositorySqlMultiplierObject = Nothing
            ' With no multiplier the search can't run, and found must not get the previous table
            ' again.
            pressEnter()
            search.RepositorySqlMultiplierObject = mtp
            AddHandler search.SearchStarting, Sub(p) Throw New InvalidOperationException("host handler failed")
            pressEnter()
            Assert.Equal({1}, found)
        End Using
        Assert.Contains("host handler failed", IO.File.ReadAllText(logger.logFilename))
        ' The log file is deleted so later runs start from an empty log.
        IO.File.Delete(logger.logFilename)
    End Sub

    <Fact>
    Public Sub DLSqlObjectSearch_SpecificDatabaseIsTypedWhileItsOptionIsChecked()
        Dim mtp As New SQLLibMultiplier(SqlLibConnectionTests.TestLib(ST.MySQL_Server))
        Dim outcomes As New Collections.Concurrent.ConcurrentBag(Of String)
        AddHandler mtp.ServerQueryExecutionResult, Sub(r, s, q, x) outcomes.Add(q & ": " & x)
        Using search As New DLSqlObjectSearch With {.RepositorySqlMultiplierObject = mtp}
            Dim specific As RadioButton = search.Controls.Find("RadioButtonDatabasesSpecific", True)(0)
            Dim database As Control = search.Controls.Find("txtSpecificDatabase", True)(0)
            specific.Checked = True
            ' Checking the specific-database option enables the database box.
            Assert.True(database.Enabled)
            database.Text = "cymelor_test"
            search.Controls.Find("txtSearch", True)(0).Text = "t6_orders"
            search.GoSearch()
            DirectCast(search.Controls.Find("RadioButtonDatabasesAll", True)(0), RadioButton).Checked = True
            ' Switching back to all databases disables the box again.
            Assert.False(database.Enabled)
        End Using
        ' The search ran only in the typed database on the single server and found one object.
        Assert.Equal({"t6_orders: 1 object(s)"}, outcomes)
    End Sub

    <Fact>
    Public Sub FriendlySqlObjectType_NamesTypeGroups()
        Dim list As New DLSqlServerObjectList
        ' When the second argument is True it gives the plural group name, and a table-valued
        ' function falls under Functions.
        Assert.Equal("Functions", list.FriendlySqlObjectType("SQL_TABLE_VALUED_FUNCTION", True))
        Assert.Equal("Stored Procedure", list.FriendlySqlObjectType("SQL_STORED_PROCEDURE", False))
        Assert.Equal("Views", list.FriendlySqlObjectType("VIEW", True))
        ' An unrecognised type is returned unchanged.
        Assert.Equal("SEQUENCE_OBJECT", list.FriendlySqlObjectType("SEQUENCE_OBJECT", True))
    End Sub

End Class
