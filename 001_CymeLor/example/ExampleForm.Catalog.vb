Imports CymeLor.UserControls
Imports GalteZa

Partial Public Class ExampleForm

    ''' <summary>
    ''' The server catalogue of MariaDB and PostgreSQL on this machine (database cymelor_test, user cymelor): a table's properties,
    ''' the object tree in a chosen fill style, and an object search through a multiplier over both servers. A small sample of
    ''' tables with indexes, a foreign key and a view (t6_shop_*) is made anew on each server first.
    ''' </summary>
    Private Sub AddCatalogPage()
        Dim page As TabPage = AddPage("Server catalogue")
        ' The keys "MariaDB" and "PostgreSQL" are also the entries of cboServer, and current()
        ' looks a SqlLib up by the combo's text, so both must stay spelled the same.
        Dim servers As New Dictionary(Of String, SqlLib)
        For Each server In {("MariaDB", SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server), ("PostgreSQL", SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type)}
            servers.Add(server.Item1, New SqlLib With {.Settings = New SQLLibConnectionSettings With {.Server_Type = server.Item2, .Server_Address = "127.0.0.1",
                .Username = "cymelor", .Password = "cymelor", .Database = "cymelor_test", .Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.SQL_Authentication}})
        Next
        ' The status label is created before the sample set-up so that set-up errors can be
        ' written to it. Later it sits under the search results and also collects each server's
        ' search outcome.
        Dim status As New Label With {.Dock = DockStyle.Bottom, .Height = 60}
        For Each l In servers.Values
            ' One Try wraps the whole statement list for a server. The first failing statement
            ' skips the rest for that server only, and the other server is still set up.
            Try
                ' The drops run in dependency order: the view before the orders table it reads,
                ' then orders before the customers table its foreign key references. The creates
                ' run the other way. The last statement differs by dialect: PostgreSQL takes
                ' "ANALYZE name" and MariaDB takes "ANALYZE TABLE name".
                For Each q In {"DROP VIEW IF EXISTS t6_shop_order_view", "DROP TABLE IF EXISTS t6_shop_orders", "DROP TABLE IF EXISTS t6_shop_customers",
                               "CREATE TABLE t6_shop_customers (id int PRIMARY KEY, name varchar(40) NOT NULL, city varchar(40))",
                               "CREATE INDEX t6_shop_ix_city ON t6_shop_customers (city, name)",
                               "CREATE TABLE t6_shop_orders (id int PRIMARY KEY, customer_id int NOT NULL, amount decimal(10,2), FOREIGN KEY (customer_id) REFERENCES t6_shop_customers (id))",
                               "CREATE VIEW t6_shop_order_view AS SELECT o.id, c.name, o.amount FROM t6_shop_orders o JOIN t6_shop_customers c ON c.id = o.customer_id",
                               "INSERT INTO t6_shop_customers VALUES (1, 'Alice', 'Oslo'), (2, 'Bob', 'Rome'), (3, 'Carol', 'Oslo')",
                               "INSERT INTO t6_shop_orders VALUES (1, 1, 10.5), (2, 1, 20), (3, 3, 7.25)",
                               If(l.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type, "ANALYZE t6_shop_customers", "ANALYZE TABLE t6_shop_customers")}
                    ' QueryDataTable is also used for DDL and inserts here, and the table it
                    ' returns is ignored.
                    l.QueryDataTable(q)
                Next
            Catch ex As Exception
                ' Each failing server adds one line, made of its Server_Type enum name, a colon
                ' and the exception message.
                status.Text &= l.Settings.Server_Type.ToString & ": " & ex.Message & vbCrLf
            End Try
        Next

        Dim cboServer As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 100}
        cboServer.Items.AddRange(servers.Keys.ToArray)
        ' Selecting index 0 means cboServer.Text is never empty, so current() always finds a key.
        cboServer.SelectedIndex = 0
        ' current() is evaluated on each call, so switching the combo changes the server used by
        ' the next Properties or Fill.
        Dim current = Function() servers(cboServer.Text)
        Dim txtTable As New TextBox With {.Text = "t6_shop_customers", .Width = 160}
        Dim btnProps As New Button With {.Text = "Properties", .AutoSize = True}
        Dim cboStyle As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 190}
        ' The combo lists the enum names in declaration order, and fillTree casts SelectedIndex
        ' back to the enum. Each enum value must therefore equal its position, and the default
        ' selection below relies on the same rule.
        cboStyle.Items.AddRange([Enum].GetNames(GetType(DLSqlServerObjectList.TreeFillStyleEnum)))
        cboStyle.SelectedIndex = DLSqlServerObjectList.TreeFillStyleEnum.TreeFillStyleSchemaLead
        Dim chkAll As New CheckBox With {.Text = "All databases", .Checked = True, .AutoSize = True}
        Dim btnFill As New Button With {.Text = "Fill tree", .AutoSize = True}
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
        bar.Controls.AddRange(New Control() {cboServer, txtTable, btnProps, cboStyle, chkAll, btnFill})

        Dim body As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 1}
        For i As Integer = 0 To 2
            ' The three columns get 30, 28 and 42 percent, for the properties, the object tree and
            ' the search.
            body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, {30, 28, 42}(i)))
        Next
        Dim propsHost As New Panel With {.Dock = DockStyle.Fill}
        Dim objectTree As New DLTreeViewExtender With {.Dock = DockStyle.Fill}
        Dim searchHost As New Panel With {.Dock = DockStyle.Fill}
        body.Controls.Add(propsHost, 0, 0)
        body.Controls.Add(objectTree, 1, 0)
        body.Controls.Add(searchHost, 2, 0)
        page.Controls.Add(body)
        ' The bar is added after the body, so it is docked first and takes the top strip, and the
        ' Fill body takes what is left.
        page.Controls.Add(bar)

        ' A new DLTableProperties each time, so that a name that does not exist shows an empty one.
        Dim showProperties = Sub()
                                 ' ToList copies the children first, because disposing a child
                                 ' removes it from propsHost.Controls while the loop runs.
                                 For Each old As Control In propsHost.Controls.Cast(Of Control).ToList
                                     old.Dispose()
                                 Next
                                 Dim props As New DLTableProperties With {.Dock = DockStyle.Fill, .sqlLibControl = current(), .TableName = txtTable.Text}
                                 propsHost.Controls.Add(props)
                                 props.LoadData()
                                 ' Every TreeView directly inside the properties control is
                                 ' expanded and scrolled back to its first node.
                                 For Each tree As TreeView In props.Controls.OfType(Of TreeView)()
                                     tree.ExpandAll()
                                     If tree.Nodes.Count > 0 Then tree.Nodes(0).EnsureVisible()
                                 Next
                             End Sub
        Dim fillTree = Sub()
                           ' The tree is cleared first so that a refill does not add to the nodes
                           ' of the previous fill.
                           objectTree.Nodes.Clear()
                           ' The fill style and the all-databases flag are read when the button is
                           ' clicked, not when the page is built.
                           Dim list As New DLSqlServerObjectList(current()) With {.TreeFillStyle = CType(cboStyle.SelectedIndex, DLSqlServerObjectList.TreeFillStyleEnum), .AllDatabases = chkAll.Checked}
                           list.FillObjectList()
                           list.PopulateTreeView(objectTree)
                           objectTree.ExpandAll()
                       End Sub
        AddHandler btnProps.Click, Sub() showProperties()
        AddHandler btnFill.Click, Sub() fillTree()

        ' The search box asks both servers through one multiplier; each server's outcome is listed below the results.
        Dim mtp As New SQLLibMultiplier(servers.Values.ToArray)
        Dim search As New DLSqlObjectSearch With {.Dock = DockStyle.Top, .Height = 300, .RepositorySqlMultiplierObject = mtp}
        Dim results As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}
        ' Status is added last, so it docks first at the bottom. The search control then docks at
        ' the top, and the results grid fills the rest.
        searchHost.Controls.AddRange(New Control() {results, search, status})
        ' BeginInvoke queues the change on the label's UI thread, so the update works whichever
        ' thread raises the event.
        AddHandler search.SearchStarting, Sub() status.BeginInvoke(Sub() status.Text = "")
        ' One line is added per server answer: the server type, the result value and the handler's
        ' fourth argument.
        AddHandler mtp.ServerQueryExecutionResult, Sub(r, s, q, x) status.BeginInvoke(Sub() status.Text &= s.Server_Type.ToString & ": " & r.ToString & ", " & x & vbCrLf)
        AddHandler search.SearchResults, Sub(dt)
                                             results.DataSource = dt
                                             results.AutoResizeColumns()
                                         End Sub

        ' Shown fires once the form first appears, after all tabs are built, so the properties and
        ' the tree load without a click.
        AddHandler Shown, Sub()
                              showProperties()
                              fillTree()
                          End Sub
    End Sub

End Class
