Imports CymeLor.UserControls
Imports GalteZa

Partial Public Class ExampleForm

    ''' <summary>The data controls: tree, grid, SQL editor, table viewer, completion box, data type selector and
    ''' the debug console they log to. The table viewer reads MariaDB on CYMELOR_SERVER (default localhost).</summary>
    Private Sub AddDataPage()
        Dim page As TabPage = AddPage("Data controls")
        ' Three equal columns and two equal rows give six cells, and cell() puts one demo in each.
        Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 2}
        For i As Integer = 0 To 2
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3F))
        Next
        grid.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        grid.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        page.Controls.Add(grid)
        ' The content is added before the toolbar, so the toolbar docks first at the top and the
        ' content fills below it. An empty tools array adds no toolbar. The GroupBox is returned,
        ' but the calls here ignore it.
        Dim cell = Function(title As String, col As Integer, row As Integer, content As Control, tools As Control())
                       Dim box As New GroupBox With {.Text = title, .Dock = DockStyle.Fill}
                       content.Dock = DockStyle.Fill
                       box.Controls.Add(content)
                       If tools.Length > 0 Then
                           Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 30}
                           bar.Controls.AddRange(tools)
                           box.Controls.Add(bar)
                       End If
                       grid.Controls.Add(box, col, row)
                       Return box
                   End Function

        ' Debug console: every message of the page goes to this logger; Debug is filtered out.
        Dim logger As New DLLogger("CymeLorExample")
        Dim console As New DLDebugConsole(logger) With {.ConsoleBackColor = Color.Black, .SeverityOutput = 16 + 8 + 4}
        cell("DLDebugConsole (Debug hidden)", 1, 1, console, {})

        ' Tree: search highlights matches; checking a node checks its children.
        Dim tree As New DLTreeViewExtender With {.CheckBoxes = True, .CheckAllChildren = True, .LoggerObject = logger}
        ' Each string is "Parent: child,child". For example, "Products: Keyboard,Mouse" splits
        ' into "Products" and " Keyboard,Mouse", and Trim removes the leading space from "
        ' Keyboard".
        For Each group In {"Customers: Alice,Bob,Carol", "Orders: Order 1001,Order 1002,Order 1003", "Products: Keyboard,Mouse"}
            Dim parts = group.Split(":"c)
            ' The parent's name is used as its node key, which is what lets
            ' tree.Nodes("Customers") find it later.
            Dim parent = tree.Nodes.Add(parts(0), parts(0))
            parent.Tag = parts(0)
            For Each child In parts(1).Split(","c)
                parent.Nodes.Add(child.Trim, child.Trim).Tag = child.Trim
            Next
        Next
        tree.ExpandAll()
        Dim txtFind As New TextBox With {.Text = "order", .Width = 120}
        Dim btnFind As New Button With {.Text = "Find", .AutoSize = True}
        AddHandler btnFind.Click, Sub()
                                      ' The flags are passed as they stand, and only the number of
                                      ' matches is used here.
                                      Dim found = tree.FindAll(txtFind.Text, True, False, True, False, Nothing, True, True, True, True, False)
                                      logger.WriteToLog("Tree: " & found.Count & " node(s) match """ & txtFind.Text & """")
                                  End Sub
        cell("DLTreeViewExtender", 0, 0, tree, {txtFind, btnFind})

        ' Grid: row numbers, a colour for the item column and a white-to-red range on qty.
        Dim table As New DataTable("stock")
        table.Columns.Add("id", GetType(Integer))
        table.Columns.Add("item", GetType(String))
        table.Columns.Add("qty", GetType(Integer))
        For i As Integer = 0 To 7
            ' Integer division gives qty values 0, 14, 28, 42, 57, 71, 85 and 100, all inside the
            ' 0 to 100 range set below. Chr(65 + i) names the items A to H.
            table.Rows.Add(i + 1, "Item " & Chr(65 + i), i * 100 \ 7)
        Next
        Dim dataGrid As New DLDataGridViewExtender With {.ShowRowNumber = True, .RowHeadersWidth = 50, .Mylogger = logger, .AllowUserToAddRows = False, .ReadOnly = True,
            .ColumnColors = {New DLDataGridViewExtender.StructColumnColor With {.ColumnName = "item", .Color = Color.LightYellow}},
            .ColumnValueColors = {New DLDataGridViewExtender.StructColumnValueColor With {.ColumnName = "qty", .ValueStyle = DLDataGridViewExtender.ValueStyleEnum.Range,
                                  .Color1 = Color.White, .Color2 = Color.Red, .MinValue = 0, .MaxValue = 100}}}
        Dim btnCopy As New Button With {.Text = "Copy with headers", .AutoSize = True}
        AddHandler btnCopy.Click, Sub()
                                      dataGrid.CopySelectionToClipboard(True)
                                      ' The clipboard text is flattened to one log line: tabs
                                      ' become " | ", CR is dropped and LF becomes " / ".
                                      logger.WriteToLog("Grid copied: " & Clipboard.GetText.Replace(vbTab, " | ").Replace(vbCr, "").Replace(vbLf, " / "))
                                  End Sub
        cell("DLDataGridViewExtender", 1, 0, dataGrid, {btnCopy})

        ' Completion box: typing in the text box pops up the matching names; Enter or a click takes one.
        Dim host As New Panel
        Dim txtName As New TextBox With {.Location = New Point(5, 5), .Width = 200}
        ' TextBoxHost ties the completion box to txtName, whose typing it reacts to.
        Dim completion As New DLIntellisenseBox With {.TextBoxHost = txtName}
        completion.PopulateValuesBySimpleList(New List(Of String) From {"customers", "orders", "order_lines", "products", "stock", "suppliers"})
        AddHandler completion.intellisenseItemSelected, Sub(item) logger.WriteToLog("Completion chose " & item)
        host.Controls.Add(completion)
        host.Controls.Add(txtName)
        host.Controls.Add(New DLDataTypeSelector With {.Location = New Point(5, 250)})
        cell("DLIntellisenseBox, DLDataTypeSelector", 2, 0, host, {})

        ' SQL editor: keywords coloured from AppAddOns/OSQL.xshd; the search box highlights matches.
        Dim editor As New DLSQLEditor With {.ToolbarVisible = True, .ShowContexMenu = True,
            .Text = "-- orders of the week" & vbCrLf & "SELECT o.id, o.customer, SUM(l.qty) AS qty" & vbCrLf & "FROM orders o JOIN order_lines l ON l.order_id = o.id" &
                    vbCrLf & "WHERE o.created > '2024-01-01' AND o.state <> 'void'" & vbCrLf & "GROUP BY o.id, o.customer ORDER BY qty DESC"}
        cell("DLSQLEditor", 0, 1, editor, {})

        ' Table viewer: a query on MariaDB, or the grid's table when the server does not answer.
        Dim viewer As New DLTableViewer With {.SendEventInsteadOfClosing = True, .AllowModifySQL = True, .WR = New Common.DLProjectWrapper(logger),
            .SqlStatement = "SELECT table_schema, table_name, table_type FROM information_schema.tables ORDER BY 1, 2",
            .SqlLibConnection = New SqlLib With {.LoggerObject = logger, .Settings = New SQLLibConnectionSettings With {
                .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server, .Server_Address = If(Environment.GetEnvironmentVariable("CYMELOR_SERVER"), "localhost"),
                .Username = "cymelor", .Password = "cymelor", .Database = "cymelor_test", .Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.SQL_Authentication}}}
        cell("DLTableViewer", 2, 1, viewer, {})

        ' Once the tab first shows: bind, search, check, copy, log, query and type.
        Dim started As Boolean = False
        AddHandler page.VisibleChanged, Sub()
                                            If started OrElse Not page.Visible Then Return
                                            started = True
                                            dataGrid.DataSource = table
                                            dataGrid.AutoResizeColumns()
                                            ' PerformClick runs the Find handler, which logs how
                                            ' many nodes match "order".
                                            btnFind.PerformClick()
                                            tree.Nodes("Customers").Checked = True
                                            dataGrid.ClearSelection()
                                            ' Row index 1 is the second row, so its item and qty
                                            ' cells ("Item B" and 14) are selected, and the copy
                                            ' button then copies them with headers.
                                            dataGrid.Rows(1).Cells(1).Selected = True
                                            dataGrid.Rows(1).Cells(2).Selected = True
                                            btnCopy.PerformClick()
                                            logger.WriteToLog("A debug line, hidden by the console's filter", DLLogger.LogSeverity_Enum.Debug)
                                            logger.WriteToLog("A warning", DLLogger.LogSeverity_Enum.WARNING)
                                            logger.WriteToLog("An error", DLLogger.LogSeverity_Enum.ERROR)
                                            ' This writes to the logger from a thread-pool thread
                                            ' rather than the UI thread.
                                            Threading.Tasks.Task.Run(Sub() logger.WriteToLog("Written from a worker thread"))
                                            ' If ShowTable() returns False, the viewer shows the
                                            ' local stock table instead.
                                            If Not viewer.ShowTable() Then viewer.ShowTable(table)
                                            ' "or" is a prefix that several of the listed names
                                            ' share, and focusing the box lets the completion list
                                            ' appear.
                                            txtName.Text = "or"
                                            txtName.Focus()
                                        End Sub
    End Sub

End Class
