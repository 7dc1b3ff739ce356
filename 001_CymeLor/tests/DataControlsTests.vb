Imports CymeLor.UserControls
Imports GalteZa

' Forms shown by one test class take the focus from another's, so the classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Hosts controls on shown forms, so that they have handles and raise their events; the forms close after each test.</summary>
Public MustInherit Class FormTest
    Implements IDisposable

    ''' <summary>
    ''' Every form that Show creates is kept here so Dispose can close them all once the test ends;
    ''' xUnit makes a new instance for each test and disposes it afterwards.
    ''' </summary>
    Private ReadOnly forms As New List(Of Form)

    ''' <summary>
    ''' Docks c to fill a fresh 600 by 400 form and shows it, so c gets a handle and a real size.
    ''' DoEvents then runs the messages queued by showing the form before the test goes on. Returns
    ''' c itself, so callers can write Dim x = Show(New ...).
    ''' </summary>
    Protected Function Show(Of T As Control)(c As T) As T
        Dim f As New Form With {.ClientSize = New Size(600, 400)}
        c.Dock = DockStyle.Fill
        f.Controls.Add(c)
        f.Show()
        Application.DoEvents()
        forms.Add(f)
        Return c
    End Function

    ''' <summary>
    ''' Disposing a form also disposes the controls it holds, so each test's controls go with it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        forms.ForEach(Sub(f) f.Dispose())
    End Sub
End Class

Public Class DLTreeViewExtenderTests
    Inherits FormTest

    ''' <summary>
    ''' Builds two roots, Customers and Orders, each with two children. Each child's key is "n" plus
    ''' its text and its tag is "tag " plus its text. One grandchild, "Order line" with key nLine,
    ''' is added under the first order.
    ''' </summary>
    Private Function NewTree() As DLTreeViewExtender
        Dim tree = Show(New DLTreeViewExtender With {.CheckBoxes = True})
        For Each group In {"Customers:Alice,Bob", "Orders:Order 1001,Order 1002"}
            Dim parts = group.Split(":"c)
            Dim parent = tree.Nodes.Add(parts(0), parts(0))
            parent.Tag = "tag " & parts(0)
            For Each child In parts(1).Split(","c)
                parent.Nodes.Add("n" & child, child).Tag = "tag " & child
            Next
        Next
        ' Nodes(1).Nodes(0) is the first order, so the grandchild sits three levels deep.
        tree.Nodes(1).Nodes(0).Nodes.Add("nLine", "Order line").Tag = "tag line"
        Return tree
    End Function

    Private Shared Function Texts(nodes As IEnumerable(Of TreeNode)) As String()
        Return nodes.Select(Function(n) n.Text).ToArray
    End Function

    <Fact>
    Public Sub FindAll_HighlightsMatchesAndClearsThePreviousHighlight()
        Dim tree = NewTree()
        ' The search ignores case: "ORDER" matches all four order nodes and none of the customer
        ' nodes.
        Dim found = tree.FindAll("ORDER", True, False, True, False, Nothing, True, True, True, True, False)
        ' Matches come in tree order, each parent before its children, so the grandchild "Order
        ' line" comes before the second order.
        Assert.Equal({"Orders", "Order 1001", "Order line", "Order 1002"}, Texts(found))
        Assert.All(found, Sub(n) Assert.Equal(tree.HighlightColor, n.BackColor))
        Dim order1001 = found(1)
        ' Highlighting a node whose tag is text appends the marker "/hl/" to that tag.
        Assert.EndsWith("/hl/", CStr(order1001.Tag))

        ' A new highlighting search first undoes the last one: the old node gets the tree's back
        ' colour again and its tag loses the marker.
        tree.FindAll("bob", True, False, True, False, Nothing, True, True, True, True, False)
        Assert.Equal(tree.BackColor, order1001.BackColor)
        Assert.Equal("tag Order 1001", order1001.Tag)
        ' Nodes(0).Nodes(1) is the second customer, the only match for "bob".
        Assert.Equal(tree.HighlightColor, tree.Nodes(0).Nodes(1).BackColor)

        ' A tag that is not text is highlighted without a marker and kept as it is.
        tree.WR = New GalteZa.Common.DLProjectWrapper
        Dim customers As TreeNode = tree.Nodes(0)
        customers.Tag = 42
        Assert.Equal({"Customers"}, Texts(tree.FindAll("customers", True, False, True, False, Nothing, True, True, True, True, False)))
        Assert.Equal(tree.HighlightColor, customers.BackColor)
        Assert.Equal(42, customers.Tag)
    End Sub

    <Fact>
    Public Sub FindAll_SearchOptions()
        Dim tree = NewTree()
        ' exact match is whole-text and case-insensitive; wildcard is a substring
        Assert.Equal({"Order 1001"}, Texts(tree.FindAll("order 1001", False, False, True, False, Nothing, False, True, True, True, False)))
        ' With the second argument True, "100" is found inside both order texts. In the line above
        ' it was False, so "order 1001" had to equal the whole text and the grandchild was left
        ' out.
        Assert.Equal({"Order 1001", "Order 1002"}, Texts(tree.FindAll("100", True, False, True, False, Nothing, False, True, True, True, False)))
        ' name and tag are searched only when asked; the highlight marker is not part of a tag
        Assert.Empty(tree.FindAll("nBob", False, False, True, False, Nothing, False, True, True, True, False))
        ' The third argument turns on the key search and the fourth the text search, so "nBob", a
        ' key, is found only here.
        Assert.Equal({"Bob"}, Texts(tree.FindAll("nBob", False, True, False, False, Nothing, False, True, True, True, False)))
        ' Highlights "Order line", so its tag now carries the marker; the tag search below still
        ' matches "tag line" exactly.
        tree.FindAll("line", True, False, True, False, Nothing, True, True, True, True, False)
        Assert.Equal({"Order line"}, Texts(tree.FindAll("tag line", False, False, False, True, Nothing, False, True, True, True, False)))
        ' stopping on the first match, and the first selected (visible) match
        Assert.Equal({"Orders"}, Texts(tree.FindAll("order", True, False, True, False, Nothing, False, True, True, True, False, True, True)))
        ' The eleventh argument True selects the first match in tree order, the first order, since
        ' the root "Orders" doesn't contain "order 100".
        tree.FindAll("order 100", True, False, True, False, Nothing, False, True, True, True, True)
        Assert.Equal("Order 1001", tree.SelectedNode.Text)
        Assert.Equal("Order line", tree.getNodeByTag("tag line").Text)
        ' When no text matches, getNodeByText returns a node outside the tree rather than Nothing,
        ' so reading TreeView on it doesn't throw.
        Assert.Null(tree.getNodeByText("nothing like it").TreeView)
    End Sub

    <Fact>
    Public Sub RemoveAllByNameRemovesANestedNode()
        Dim tree = NewTree()
        ' The node was added with key nLine and text "Order line", so this call matches on the
        ' text; it returns True here, where a node was removed.
        Assert.True(tree.RemoveAllByName("Order line"))
        Assert.Empty(tree.Nodes(1).Nodes(0).Nodes)
        ' Removing the nested node leaves both roots in place.
        Assert.Equal(2, tree.Nodes.Count)
    End Sub

    <Fact>
    Public Sub CheckingANodeChecksItsWholeBranch()
        Dim tree = NewTree()
        ' With CheckAllChildren on, checking a node checks every node below it, down to the
        ' grandchild, and unchecking unchecks them; the other root is left alone.
        tree.CheckAllChildren = True
        tree.Nodes(1).Checked = True
        Assert.True(tree.Nodes(1).Nodes(0).Nodes(0).Checked)
        Assert.True(tree.Nodes(1).Nodes(1).Checked)
        Assert.False(tree.Nodes(0).Checked)
        tree.Nodes(1).Checked = False
        Assert.False(tree.Nodes(1).Nodes(0).Nodes(0).Checked)
        ' With it off, checking Customers leaves its children as they were.
        tree.CheckAllChildren = False
        tree.Nodes(0).Checked = True
        Assert.False(tree.Nodes(0).Nodes(0).Checked)
    End Sub

    <Fact>
    Public Sub Drag_HoldTimerStopsOnLeave_HoverFollowsTheCursor_DropReleasesTheNode()
        Dim tree = NewTree()
        ' The hold timer, the hover node and the dragged node are private, so the test reaches
        ' them by reflection.
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim field = Function(name As String) GetType(DLTreeViewExtender).GetField(name, flags)
        ' Calls the protected handlers through TreeView's MethodInfo; Invoke dispatches virtually,
        ' so the extender's overrides run.
        Dim raise = Sub(name As String, e As EventArgs) GetType(TreeView).GetMethod(name, flags).Invoke(tree, {e})
        ' DragEventArgs carry screen coordinates, so node positions are turned into screen points
        ' two pixels inside the node's bounds, which lands on the node.
        Dim screenPointOf = Function(n As TreeNode) tree.PointToScreen(New Point(n.Bounds.X + 2, n.Bounds.Y + 2))

        ' MouseEventArgs take client coordinates, so the screen point is turned back.
        Dim p As Point = tree.PointToClient(screenPointOf(tree.Nodes(0)))
        raise("OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
        Dim holdTimer As Timer = CType(field("__dragHoldTimer").GetValue(tree), Timer) ' a WithEvents field keeps its value under a second underscore
        Assert.True(holdTimer.Enabled)
        ' Leaving the control while the button is down stops the timer before it ticks.
        raise("OnMouseLeave", EventArgs.Empty)
        Assert.False(holdTimer.Enabled)
        ' A hold ends in one drag: its tick stops the timer, also when the pressed node has gone.
        tree.WR = New GalteZa.Common.DLProjectWrapper
        raise("OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
        tree.SelectedNode = Nothing
        ' Invoke here is the ControlSearch helper, which calls the private tick handler directly
        ' instead of waiting for the timer.
        Invoke(tree, "_dragHoldTimer_Tick", holdTimer, EventArgs.Empty)
        Assert.False(holdTimer.Enabled)

        ' Hovering over the first root records it as the hover node.
        raise("OnNodeMouseHover", New TreeNodeMouseHoverEventArgs(tree.Nodes(0)))
        Assert.Same(tree.Nodes(0), field("_HoverNode").GetValue(tree))
        Dim target As Point = screenPointOf(tree.Nodes(1))
        ' During a drag the hover node follows the position in the drag event, here over the
        ' second root.
        raise("OnDragOver", New DragEventArgs(Nothing, 0, target.X, target.Y, DragDropEffects.All, DragDropEffects.None))
        Assert.Same(tree.Nodes(1), field("_HoverNode").GetValue(tree))

        ' The dragged node is set by hand, and the node is given a highlight colour so the drop
        ' can be seen to clear it.
        field("_DraggedNode").SetValue(tree, tree.Nodes(0))
        tree.Nodes(0).BackColor = Color.Yellow
        raise("OnDragDrop", New DragEventArgs(Nothing, 0, target.X, target.Y, DragDropEffects.All, DragDropEffects.Move))
        Assert.Null(field("_DraggedNode").GetValue(tree))
        ' Dropping clears the dragged node and paints the node White again.
        Assert.Equal(Color.White, tree.Nodes(0).BackColor)
    End Sub

End Class

Public Class DLDataGridViewExtenderTests
    Inherits FormTest

    ''' <summary>
    ''' Adds four rows with qty 10, 60, 110 and 200 and item "i" plus qty. With AllowUserToAddRows
    ''' off there is no empty new row, so indexes 0 to 3 are exactly these rows.
    ''' </summary>
    Private Function NewGrid() As DLDataGridViewExtender
        Dim t As New DataTable
        t.Columns.Add("item", GetType(String))
        t.Columns.Add("qty", GetType(Integer))
        For Each q In {10, 60, 110, 200}
            t.Rows.Add("i" & q, q)
        Next
        Return Show(New DLDataGridViewExtender With {.AllowUserToAddRows = False, .DataSource = t})
    End Function

    ''' <summary>
    ''' Reading FormattedValue makes the grid raise CellFormatting for that cell. The temporary
    ''' handler records the back colour the style holds for the wanted cell only. It is removed
    ''' again, so repeated calls don't pile up handlers.
    ''' </summary>
    Private Shared Function BackColorOf(grid As DLDataGridViewExtender, row As Integer, col As Integer) As Color
        Dim seen As Color = Color.Empty
        Dim h As DataGridViewCellFormattingEventHandler = Sub(s, e) If e.RowIndex = row AndAlso e.ColumnIndex = col Then seen = e.CellStyle.BackColor
        AddHandler grid.CellFormatting, h
        Dim v = grid.Rows(row).Cells(col).FormattedValue
        RemoveHandler grid.CellFormatting, h
        Return seen
    End Function

    <Fact>
    Public Sub CellFormatting_ColoursColumnsAndValueRanges()
        Dim grid = NewGrid()
        ' A column colour paints every cell of that column; the value colours below depend on each
        ' qty.
        grid.ColumnColors = {New DLDataGridViewExtender.StructColumnColor With {.ColumnName = "item", .Color = Color.Yellow}}
        grid.ColumnValueColors = {New DLDataGridViewExtender.StructColumnValueColor With {.ColumnName = "qty", .ValueStyle = DLDataGridViewExtender.ValueStyleEnum.Range,
                                  .Color1 = Color.FromArgb(255, 0, 0, 0), .Color2 = Color.FromArgb(255, 200, 100, 0), .MinValue = 10, .MaxValue = 110}}
        ' Color.Yellow is a named colour, and Color equality also compares names, so this line
        ' compares ARGB values only.
        Assert.Equal(Color.Yellow.ToArgb, BackColorOf(grid, 0, 0).ToArgb)
        ' MinValue gives Color1, MaxValue Color2, the middle the half-way blend, beyond MaxValue stays Color2
        Assert.Equal(Color.FromArgb(255, 0, 0, 0), BackColorOf(grid, 0, 1))
        ' Worked blend for qty 60: (60 - 10) / (110 - 10) = 0.5, so red is 0 + 0.5 * 200 = 100,
        ' green 0 + 0.5 * 100 = 50, and blue stays 0.
        Assert.Equal(Color.FromArgb(255, 100, 50, 0), BackColorOf(grid, 1, 1))
        Assert.Equal(Color.FromArgb(255, 200, 100, 0), BackColorOf(grid, 2, 1))
        ' qty 200 lies past MaxValue and stays at Color2 instead of going further.
        Assert.Equal(Color.FromArgb(255, 200, 100, 0), BackColorOf(grid, 3, 1))
    End Sub

    <Fact>
    Public Sub CellFormatting_RangeWithoutWidthOrSpecificValuesLeavesTheCell()
        Dim grid = NewGrid()
        ' The colour with no value colours set; row 1 (qty 60) must keep it.
        Dim plain = BackColorOf(grid, 1, 1)
        ' The range entry has MinValue equal to MaxValue, so it has no width; the test expects
        ' neither entry to change the cell.
        grid.ColumnValueColors = {New DLDataGridViewExtender.StructColumnValueColor With {.ColumnName = "qty", .ValueStyle = DLDataGridViewExtender.ValueStyleEnum.Range, .Color1 = Color.Red, .Color2 = Color.Blue, .MinValue = 5, .MaxValue = 5},
                                  New DLDataGridViewExtender.StructColumnValueColor With {.ColumnName = "qty", .ValueStyle = DLDataGridViewExtender.ValueStyleEnum.SpecificValues, .Color1 = Color.Red, .Values = {60}}}
        Assert.Equal(plain, BackColorOf(grid, 1, 1))
    End Sub

    <Fact>
    Public Sub CopySelectionToClipboard_WithAndWithoutHeaders()
        Dim grid = NewGrid()
        ' Starting from no selection, exactly the two cells of row 1 are selected.
        grid.ClearSelection()
        grid.Rows(1).Cells(0).Selected = True
        grid.Rows(1).Cells(1).Selected = True
        grid.CopySelectionToClipboard(True)
        ' Dropping carriage returns before splitting on line feeds gives the same lines whatever
        ' line ending the copy uses.
        Dim lines = Clipboard.GetText.Replace(vbCr, "").Split(ChrW(10))
        ' Only the ends of the lines are checked, so text in front of the cells doesn't fail the
        ' test.
        Assert.EndsWith("item" & vbTab & "qty", lines(0))
        Assert.EndsWith("i60" & vbTab & "60", lines(1))
        grid.CopySelectionToClipboard(False)
        Assert.Equal("i60" & vbTab & "60", Clipboard.GetText.Trim)
        grid.ClearSelection()
        ' With nothing selected the copy reports False.
        Assert.False(grid.CopySelectionToClipboard(True))
    End Sub

    <Fact>
    Public Sub ShowRowNumber_WritesNumbersInTheRowHeaders()
        Dim grid = NewGrid()
        ' A 60-pixel header is wide enough for the 40-pixel strip sampled below.
        grid.RowHeadersWidth = 60
        ' Renders the whole grid and counts pixels with brightness below 0.4 in a strip at the
        ' left of row 2's display rectangle, which starts at the row header; numbers drawn there
        ' add dark pixels.
        Dim headerInk = Function()
                            Using bmp As New Bitmap(grid.Width, grid.Height)
                                grid.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
                                Dim r = grid.GetRowDisplayRectangle(2, False)
                                Dim dark As Integer = 0
                                For x = r.Left + 2 To r.Left + 40
                                    For y = r.Top + 2 To r.Bottom - 2
                                        If bmp.GetPixel(x, y).GetBrightness < 0.4 Then dark += 1
                                    Next
                                Next
                                Return dark
                            End Using
                        End Function
        Dim without As Integer = headerInk()
        grid.ShowRowNumber = True
        ' More than five extra dark pixels count as numbers drawn, which leaves room for small
        ' rendering differences.
        Assert.True(headerInk() > without + 5)
    End Sub

End Class

Public Class DLDebugConsoleTests
    Inherits FormTest

    ''' <summary>
    ''' The console's text lives in its one RichTextBox; Single fails the test if there is none or
    ''' more than one.
    ''' </summary>
    Private Shared Function Box(console As DLDebugConsole) As RichTextBox
        Return console.Controls.OfType(Of RichTextBox).Single
    End Function

    <Fact>
    Public Sub ShowsMessagesInSeverityColoursAndHidesMaskedSeverities()
        ' The logger writes to a file named from this argument, and the test deletes that file at
        ' the end.
        Dim logger As New DLLogger("CymeLorTests_console")
        ' Mask 16 + 8 + 4 = 28 leaves out Debug, so only three of the four messages below appear.
        Dim console = Show(New DLDebugConsole(logger) With {.SeverityOutput = 16 + 8 + 4})
        logger.WriteToLog("dbg", DLLogger.LogSeverity_Enum.Debug)
        logger.WriteToLog("inf", DLLogger.LogSeverity_Enum.Info)
        logger.WriteToLog("wrn", DLLogger.LogSeverity_Enum.WARNING)
        logger.WriteToLog("err", DLLogger.LogSeverity_Enum.ERROR)
        Dim rtb = Box(console)
        ' Each message ends with a line break, which leaves an empty last element after the split.
        Assert.Equal({"inf", "wrn", "err", ""}, rtb.Text.Replace(vbCr, "").Split(ChrW(10)))
        rtb.Select(rtb.Text.IndexOf("wrn"), 3)
        ' Selecting a message and reading SelectionColor checks the colour it was written in.
        Assert.Equal(logger.GetColorBySeverity(DLLogger.LogSeverity_Enum.WARNING, False).ToArgb, rtb.SelectionColor.ToArgb)
        rtb.Select(rtb.Text.IndexOf("err"), 3)
        Assert.Equal(logger.GetColorBySeverity(DLLogger.LogSeverity_Enum.ERROR, False).ToArgb, rtb.SelectionColor.ToArgb)
        ' A message that arrives while the user has text selected, with scrolling off, colours only itself.
        console.ScrollEnabled = False
        rtb.Select(rtb.Text.IndexOf("inf"), 3)
        ' The user's selection is on "inf" when "late" arrives; afterwards "inf" must still show
        ' the Info colour and "late" the Error colour.
        logger.WriteToLog("late", DLLogger.LogSeverity_Enum.ERROR)
        rtb.Select(rtb.Text.IndexOf("inf"), 3)
        Assert.Equal(logger.GetColorBySeverity(DLLogger.LogSeverity_Enum.Info, False).ToArgb, rtb.SelectionColor.ToArgb)
        rtb.Select(rtb.Text.IndexOf("late"), 4)
        Assert.Equal(logger.GetColorBySeverity(DLLogger.LogSeverity_Enum.ERROR, False).ToArgb, rtb.SelectionColor.ToArgb)
        ' Removes the log file the logger wrote, so runs leave none behind.
        IO.File.Delete(logger.logFilename)
    End Sub

    <Fact>
    Public Sub MessagesFromAWorkerThreadAreShown()
        Dim logger As New DLLogger("CymeLorTests_console")
        Dim console = Show(New DLDebugConsole(logger))
        ' The message is written on a pool thread, and Wait only ensures the write call returned;
        ' the console may show it later on the UI thread.
        Threading.Tasks.Task.Run(Sub() logger.WriteToLog("from worker")).Wait()
        ' Pumps messages up to 50 times with 20 ms pauses, about one second, so a message handed
        ' to the UI thread can arrive.
        For i = 1 To 50
            Application.DoEvents()
            If Box(console).Text.Contains("from worker") Then Exit For
            Threading.Thread.Sleep(20)
        Next
        Assert.Contains("from worker", Box(console).Text)
        IO.File.Delete(logger.logFilename)
    End Sub

    <Fact>
    Public Sub SeverityMaskFollowsTheMenuAndTheMenuTheMask()
        Dim console = Show(New DLDebugConsole)
        ' The last context-menu item holds the four severity items in its drop-down.
        Dim items = CType(Box(console).ContextMenuStrip.Items.Cast(Of ToolStripItem).Last, ToolStripMenuItem).DropDownItems.Cast(Of ToolStripMenuItem).ToArray
        Assert.Equal({True, True, True, True}, items.Select(Function(i) i.Checked))
        console.SeverityOutput = 16 + 4
        ' Setting 20 = 16 + 4 checks items 1 and 3 and unchecks items 0 and 2, so item 1 stands
        ' for 4 and item 3 for 16.
        Assert.Equal({False, True, False, True}, items.Select(Function(i) i.Checked))
        Assert.Equal(20, console.SeverityOutput)
        ' Checking item 2 adds 8: 20 + 8 = 28. Unchecking item 3 then removes 16: 28 - 16 = 12.
        items(2).Checked = True
        Assert.Equal(28, console.SeverityOutput)
        items(3).Checked = False
        Assert.Equal(12, console.SeverityOutput)
    End Sub

    <Fact>
    Public Sub ViewLogFileShowsTheLogInNotepadAlsoBeforeAnyMessage()
        ' A notepad on the PATH that writes down the file it was asked to show.
        Dim bin As String = IO.Path.Combine(IO.Path.GetTempPath, "cymelor_tests_notepad")
        Dim shown As String = IO.Path.Combine(bin, "shown.txt")
        IO.Directory.CreateDirectory(bin)
        ' File.Delete doesn't throw on a missing file, so a file left by an earlier run is cleared
        ' without a check.
        IO.File.Delete(shown)
        ' The script writes its first argument, the path it was asked to open, into shown.txt.
        IO.File.WriteAllText(IO.Path.Combine(bin, "notepad"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & shown & vbLf)
        ' chmod makes the script executable; the shebang and chmod need a Unix-like host.
        Diagnostics.Process.Start("chmod", "+x " & IO.Path.Combine(bin, "notepad")).WaitForExit()
        ' Putting the folder first on PATH makes starting "notepad" find the script before any
        ' other.
        Environment.SetEnvironmentVariable("PATH", bin & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim console = Show(New DLDebugConsole)
        ' The menu item is clicked before any message is logged.
        Box(console).ContextMenuStrip.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "View Log file").PerformClick()
        ' Polls up to 250 times with 20 ms pauses, about five seconds, until the script has
        ' written the path.
        For i = 1 To 250
            If IO.File.Exists(shown) AndAlso IO.File.ReadAllText(shown) <> "" Then Exit For
            Threading.Thread.Sleep(20)
        Next
        ' A DLLogger made without a name gives the default log file, which is the file the console
        ' is expected to open.
        Assert.Equal(New DLLogger().logFilename, IO.File.ReadAllText(shown).Trim)
    End Sub

End Class

Public Class DLIntellisenseBoxTests
    Inherits FormTest

    <Fact>
    Public Sub TypingPopsUpMatchesAndEnterTakesTheChosenItem()
        Dim panel = Show(New Panel)
        Dim host As New TextBox
        ' The box follows the text of its host TextBox; both go on the same panel.
        Dim box As New DLIntellisenseBox With {.TextBoxHost = host}
        panel.Controls.AddRange({host, box})
        box.PopulateValuesBySimpleList(New List(Of String) From {"customers", "Orders", "order_lines", "products"})
        Dim chosen As String = Nothing
        AddHandler box.intellisenseItemSelected, Sub(item) chosen = item
        ' Setting the host's text shows the box with the matching items; matching ignores case, so
        ' "OR" finds both "Orders" and "order_lines".
        host.Text = "OR"
        Dim list = box.Controls.OfType(Of ListView).Single
        Assert.True(box.Visible)
        Assert.Equal({"Orders", "order_lines"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        ' Three presses over two items leave the selection on the last one, so the selection
        ' doesn't wrap round.
        box.SelectNextItem()
        box.SelectNextItem()
        box.SelectNextItem()
        Assert.Equal("order_lines", box.lastSelectedValue)
        box.SelectPreviousItem()
        Assert.Equal("Orders", box.lastSelectedValue)
        host.Focus()
        ' Enter on the host copies the chosen item into the host and hides the box.
        SendKey(host, Keys.Enter)
        Assert.Equal("Orders", host.Text)
        Assert.False(box.Visible)
        host.Text = "prod"
        ' A press on the list takes the focus from the host, and the list stays to report the row.
        host.Focus()
        ' The cursor is put over the list before the focus moves, where a real press would put it.
        Cursor.Position = list.PointToScreen(New Point(5, 5))
        list.Focus()
        Assert.True(box.Visible)
        list.Items(0).Selected = True
        ' OnClick is protected, so it is called by reflection with the first row selected.
        list.GetType.GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {EventArgs.Empty})
        Assert.Equal("products", chosen)
        Assert.False(box.Visible)
        ' A text with no match hides the box.
        host.Text = "zzz"
        Assert.False(box.Visible)
    End Sub

    ''' <summary>
    ''' Raises the protected OnKeyDown as a key press would, without real input.
    ''' </summary>
    Private Shared Sub SendKey(c As Control, key As Keys)
        c.GetType.GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New KeyEventArgs(key)})
    End Sub

End Class
