Imports GalteZa
Imports ICSharpCode.TextEditor

''' <summary>
''' Gathers helpers used by the test classes: a recursive control search, a caller for non-public
''' methods and a thread setup for worker completions.
''' </summary>
Public Module ControlSearch
    ''' <summary>Every control inside c, at any depth.</summary>
    Public Function AllControls(c As Control) As IEnumerable(Of Control)
        ' Walks depth-first, each control before its children, so a search finds nested parts such
        ' as the editor inside a viewer.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>
    ''' Looks the method up on the runtime type, so protected members inherited from a base class
    ''' are found; a name with several overloads makes GetMethod fail.
    ''' </summary>
    Public Sub Invoke(target As Object, method As String, ParamArray args As Object())
        target.GetType.GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, args)
    End Sub

    ''' <summary>
    ''' Mono hands every background worker's completion to one hidden control, made by the first thread that made a
    ''' control, and xunit runs tests on changing threads; a test that pumps messages until a worker ends makes that
    ''' control on its own thread first, as a program's one UI thread has it.
    ''' </summary>
    Public Sub ReceiveWorkerCompletionsOnThisThread()
        Dim receiver As New Control
        ' CreateControl gives the receiver its handle on the calling thread, the thread whose
        ' message queue will then run the completions.
        receiver.CreateControl()
        ' The null-conditional call does nothing where the private field doesn't exist.
        GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)?.SetValue(Nothing, receiver)
    End Sub
End Module

Public Class DLSQLEditorTests
    Inherits FormTest

    Private Function NewEditor(text As String) As DLSQLEditor
        Dim ed = Show(New DLSQLEditor)
        ed.Text = text
        Return ed
    End Function

    ''' <summary>
    ''' The editor hosts exactly one TextEditorControl somewhere among its children.
    ''' </summary>
    Private Shared Function Area(ed As DLSQLEditor) As TextEditorControl
        Return AllControls(ed).OfType(Of TextEditorControl).Single
    End Function

    <Fact>
    Public Sub LoadsTheShippedSqlModeAndColoursItsKeywords()
        ' Only the keywords and the comment come back as runs; the column name and the table name
        ' don't.
        Dim ed = NewEditor("select name FROM t -- note")
        Dim mode = Area(ed).Document.HighlightingStrategy
        Assert.Equal("SQL", mode.Name)
        Dim runs = mode.GetRuns(ed.Text)
        Assert.Equal({"select", "FROM", "-- note"}, runs.Select(Function(r) ed.Text.Substring(r.Offset, r.Length)))
        ' runs(1) is the keyword FROM and runs(2) the comment, and the two must get different
        ' colours.
        Assert.NotEqual(runs(1).Color, runs(2).Color)
    End Sub

    <Fact>
    Public Sub SearchBoxMarksEveryMatchAndAnEmptySearchClearsThem()
        Dim ed = NewEditor("SELECT a FROM t;" & vbLf & "select b from u")
        ' The marker list is read once and checked again later, so it must be the same list the
        ' search fills and clears.
        Dim markers = Area(ed).Document.MarkerStrategy.TextMarker
        ' Typing into the editor's one search box and calling __find marks every match, whatever
        ' its case.
        AllControls(ed).OfType(Of TextBox).Single.Text = "From"
        ed.__find()
        ' Worked offsets: "SELECT a FROM t;" puts FROM at 9. That line has 16 characters, the line
        ' feed is at 16 and the second line starts at 17, so its "from" is at 17 + 9 = 26.
        Assert.Equal({9, 26}, markers.Select(Function(m) m.Offset))
        Assert.All(markers, Sub(m) Assert.Equal(4, m.Length))
        ' HighlightText returns the number of matches: one for "b from".
        Assert.Equal(1, ed.HighlightText("b from"))
        AllControls(ed).OfType(Of TextBox).Single.Text = ""
        ed.__find()
        ' An empty search removes every marker.
        Assert.Empty(markers)
    End Sub

    <Fact>
    Public Sub CtrlF11AndF12ZoomTheText()
        Dim ed = NewEditor("select 1")
        Dim size = Function() Area(ed).Font.SizeInPoints
        Dim before As Single = size()
        ' The key handler is called directly; Control+F11 grows the font by about one point.
        ed.DLSQLEditor_Keyup(ed, New KeyEventArgs(Keys.Control Or Keys.F11))
        Assert.InRange(size(), before + 0.8F, before + 1.01F)
        ed.DLSQLEditor_Keyup(ed, New KeyEventArgs(Keys.Control Or Keys.F12))
        ' Two Control+F12 presses take it to about one point below the start, each shrinking it by
        ' about one.
        ed.DLSQLEditor_Keyup(ed, New KeyEventArgs(Keys.Control Or Keys.F12))
        Assert.InRange(size(), before - 1.2F, before - 0.8F)
    End Sub

    <Fact>
    Public Sub SelectedTextIsTheWholeTextWhenNothingIsSelected()
        Dim ed = NewEditor("select 1")
        Assert.Equal("select 1", ed.SelectedText)
        ' Selects everything, then Shift+Left drops the last character from the selection.
        Area(ed).ActiveTextAreaControl.TextArea.ClipboardHandler.SelectAll(Nothing, EventArgs.Empty)
        Invoke(Area(ed).ActiveTextAreaControl.TextArea, "OnKeyDown", New KeyEventArgs(Keys.Shift Or Keys.Left))
        Assert.Equal("select ", ed.SelectedText)
    End Sub

    <Fact>
    Public Sub TypedCharactersReachTheTextBeforeTheFormsMnemonics()
        Dim ed = NewEditor("")
        Dim clicked As Boolean = False
        ' A button whose mnemonic is Y, on the same form as the editor.
        Dim mnemonic As New Button With {.Text = "Encr&ypt", .Dock = DockStyle.Bottom}
        AddHandler mnemonic.Click, Sub() clicked = True
        ed.FindForm.Controls.Add(mnemonic)
        Dim textArea As Control = Area(ed).ActiveTextAreaControl.TextArea
        textArea.Focus()
        ' A window message sent to the text area, carrying the character code of "y" as its
        ' wParam.
        Dim m As Message = Message.Create(textArea.Handle, &H102, New IntPtr(AscW("y"c)), IntPtr.Zero)
        ' PreProcessMessage returns False when the message isn't taken as a mnemonic, so it goes
        ' on to the text area and the button never clicks.
        Assert.False(textArea.PreProcessMessage(m))
        Assert.False(clicked)
    End Sub

End Class

Public Class DLTableViewerTests
    Inherits FormTest

    ''' <summary>
    ''' Turns each grid row into its cell values joined by commas, for example "Smith,1".
    ''' </summary>
    Private Shared Function Rows(viewer As DLTableViewer) As String()
        Dim grid = AllControls(viewer).OfType(Of DataGridView).Single
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(",", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray
    End Function

    Private Shared Sub ClickMenu(viewer As DLTableViewer, text As String)
        viewer.BuiltInContextMenu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = text).PerformClick()
    End Sub

    <Fact>
    Public Sub ShowsADataTableAndFiltersByTheSelectedValue()
        Dim t As New DataTable
        t.Columns.Add("name", GetType(String))
        t.Columns.Add("n", GetType(Integer))
        ' The second column numbers the rows 0, 1 and 2 in the order they are added, and the
        ' apostrophe in the repeated name has to survive the filter.
        For Each r In {"O'Neil", "Smith", "O'Neil"}
            t.Rows.Add(r, t.Rows.Count)
        Next
        Dim viewer = Show(New DLTableViewer)
        Assert.True(viewer.ShowTable(t))
        Assert.Equal({"O'Neil,0", "Smith,1", "O'Neil,2"}, Rows(viewer))
        Dim grid = AllControls(viewer).OfType(Of DataGridView).Single
        ' The current cell is row 2, column 0, which holds the second "O'Neil".
        grid.CurrentCell = grid(0, 2)
        ClickMenu(viewer, "Filter by Selected Value")
        Assert.Equal({"O'Neil,0", "O'Neil,2"}, Rows(viewer))
        ClickMenu(viewer, "Remove Filter")
        Assert.Equal(3, Rows(viewer).Length)
    End Sub

    <Fact>
    Public Sub AFailedStatementReturnsFalseSoTheHostShowsItsOwnTable()
        Dim own As New DataTable
        own.Columns.Add("n", GetType(Integer))
        own.Rows.Add(7)
        ' The statement names a table that doesn't exist, so ShowTable() fails.
        Dim viewer = Show(New DLTableViewer With {.SqlLibConnection = SqlLibConnectionTests.TestLib(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server), .SqlStatement = "SELECT * FROM t5_no_such_table"})
        ' ShowTable() returns False on a failed statement, and the host then shows its own table.
        If Not viewer.ShowTable() Then viewer.ShowTable(own)
        Assert.Equal({"7"}, Rows(viewer))
    End Sub

    <Theory>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server)>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type)>
    Public Sub ShowsTheRowsOfAStatementAndRerunsModifiedSql(serverType As SQLLibConnectionSettings.Server_Type_Enum)
        Dim sql = SqlLibConnectionTests.TestLib(serverType)
        ' Dropping first clears a table left by an earlier run.
        sql.QueryDataTable("DROP TABLE IF EXISTS t5_viewer")
        sql.QueryDataTable("CREATE TABLE t5_viewer (id INT, name VARCHAR(20))")
        sql.QueryDataTable("INSERT INTO t5_viewer VALUES (1, 'a'), (2, 'b'), (3, 'c')")
        Dim viewer = Show(New DLTableViewer With {.SqlLibConnection = sql, .SqlStatement = "SELECT id, name FROM t5_viewer ORDER BY id"})
        Assert.True(viewer.ShowTable())
        Assert.Equal({"1,a", "2,b", "3,c"}, Rows(viewer))

        Dim modify = AllControls(viewer).Single(Function(c) c.Name = "btnModifySQL")
        Dim ok = AllControls(viewer).Single(Function(c) c.Name = "btnModifySQL_OK")
        ' The click goes to the first child of the modify control.
        Invoke(modify.Controls(0), "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Dim editor = AllControls(viewer).OfType(Of DLSQLEditor).Single
        Assert.Equal(viewer.SqlStatement, editor.Text)
        editor.Text = "SELECT id, name FROM t5_viewer WHERE id > 1 ORDER BY id"
        ' OK reruns the edited statement, and the title becomes "Custom SQL".
        Invoke(ok.Controls(0), "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Assert.Equal({"2,b", "3,c"}, Rows(viewer))
        Assert.Equal("Custom SQL", viewer.Title)
        sql.QueryDataTable("DROP TABLE t5_viewer")
    End Sub

End Class

Public Class DLDataTypeSelectorTests
    Inherits FormTest

    <Fact>
    Public Sub ListsTheSqlDataTypesFromTheSettings()
        Dim selector = Show(New DLDataTypeSelector)
        ' The selector's one ComboBox lists the types.
        Dim items = AllControls(selector).OfType(Of ComboBox).Single.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList
        Assert.Contains("NVARCHAR", items)
        Assert.Contains("DATETIME", items)
        ' A count equal to the distinct count means no type is listed twice.
        Assert.Equal(items.Count, items.Distinct.Count)
    End Sub

End Class
