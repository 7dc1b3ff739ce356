' A user control that shows a DataTable in a grid, filled either by running SqlStatement through
' SqlLibConnection or from a table the caller passes in. Both ShowTable overloads store the bound
' table in dt, which the remove-filter menu item later clears. CellFormatting colours cells in
' three steps: fixed column colours, then numeric range gradients, then the event is raised again
' for the host. Right-clicking a data cell opens cDvMenu for filtering and copying. The Modify SQL
' panel edits SqlStatement and reruns the query, and all errors go through ReportError to WR.
Imports GalteZa.Effects
Imports GalteZa.Common

Public Class DLTableViewer

    ''' <summary>
    ''' Raised only when SendEventInsteadOfClosing is True; otherwise a close request disposes the
    ''' parent container.
    ''' </summary>
    Event CloseButtonClicked()
    ''' <summary>
    ''' Raised after the built-in colouring, so handlers see the colours already set and can
    ''' override them.
    ''' </summary>
    Event CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)

    ''' <summary>
    ''' Every cell of the named column gets Color as its background; the name must match the grid
    ''' column's Name exactly, case included.
    ''' </summary>
    Public Structure StructColumnColor
        Public ColumnName As String
        Public Color As Color
    End Structure

    Public Enum ValueStyleEnum
        Range = 0
        SpecificValues = 1
    End Enum

    ''' <summary>
    ''' In Range style, numeric cells of the named column are shaded between Color1 at MinValue and
    ''' Color2 at MaxValue.
    ''' </summary>
    Public Structure StructColumnValueColor
        Public ColumnName As String
        Public ValueStyle As ValueStyleEnum
        Public Color1 As Color
        Public Color2 As Color
        ''' <summary>
        ''' MinValue and MaxValue must differ, since their difference is the divisor. Values outside
        ''' the range give positions below 0 or above 100, which are passed on unchanged.
        ''' </summary>
        Public MinValue As Long
        Public MaxValue As Long
        Public Values() As Object
    End Structure

    ''' <summary>
    ''' Last table bound by either ShowTable overload. It is Nothing until one of them runs, so
    ''' removing the filter before then throws, and the error is reported.
    ''' </summary>
    Private dt As DataTable
    Private fx As New DLEffects
    Private _SqlLibConnection As GalteZa.SqlLib
    Private _SqlStatement As String
    Private _SendEventInsteadOfClosing As Boolean = False
    Private _WR As DLProjectWrapper
    Private _ColumnColors() As StructColumnColor
    Private _ColumnValueColors() As StructColumnValueColor


    Public Property SqlLibConnection As GalteZa.SqlLib
        Get
            Return _SqlLibConnection
        End Get
        Set(value As GalteZa.SqlLib)
            _SqlLibConnection = value
        End Set
    End Property

    Public Property SqlStatement As String
        Get
            Return _SqlStatement
        End Get
        Set(value As String)
            _SqlStatement = value
        End Set
    End Property

    Public Property SendEventInsteadOfClosing As Boolean
        Get
            Return _SendEventInsteadOfClosing
        End Get
        Set(value As Boolean)
            _SendEventInsteadOfClosing = value
        End Set
    End Property

    ''' <summary>
    ''' Project wrapper
    ''' </summary>
    Public Property WR As DLProjectWrapper
        Get
            Return _WR
        End Get
        Set(value As DLProjectWrapper)
            _WR = value
        End Set
    End Property

    ''' <summary>
    ''' The right-click handler shows whatever menu this property holds, so assigning a new strip
    ''' replaces the built-in one.
    ''' </summary>
    Public Property BuiltInContextMenu As ContextMenuStrip
        Get
            Return Me.cDvMenu
        End Get
        Set(value As ContextMenuStrip)
            Me.cDvMenu = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return Me.DlWindowTitle1.Title
        End Get
        Set(value As String)
            Me.DlWindowTitle1.Title = value
        End Set
    End Property

    ''' <summary>
    ''' Read only while a table is being bound. Changing it afterwards has no effect until ShowTable
    ''' runs again.
    ''' </summary>
    Public Property DisplayBoldHeaders As Boolean = False

    Public Property MultiSelect As Boolean
        Get
            Return DataGridView1.MultiSelect
        End Get
        Set(value As Boolean)
            DataGridView1.MultiSelect = value
        End Set
    End Property

    Public Property SelectionMode As DataGridViewSelectionMode
        Get
            Return DataGridView1.SelectionMode
        End Get
        Set(value As DataGridViewSelectionMode)
            DataGridView1.SelectionMode = value
        End Set
    End Property

    Public Property RowHeadersWidthSizeMode As DataGridViewRowHeadersWidthSizeMode
        Get
            Return DataGridView1.RowHeadersWidthSizeMode
        End Get
        Set(value As DataGridViewRowHeadersWidthSizeMode)
            DataGridView1.RowHeadersWidthSizeMode = value
        End Set
    End Property

    ''' <summary>
    ''' Allows the table viewer Modify SQL button to display
    ''' </summary>
    Public Property AllowModifySQL As Boolean
        Get
            Return Me.btnModifySQL.Visible
        End Get
        Set(value As Boolean)
            Me.btnModifySQL.Visible = value
        End Set
    End Property

    Public Property shadeButtonVisible As Boolean
        Get
            Return Me.DlWindowTitle1.ShadeButtonVisible
        End Get
        Set(value As Boolean)
            Me.DlWindowTitle1.ShadeButtonVisible = value
        End Set
    End Property

    Public Property closeButtonVisible As Boolean
        Get
            Return Me.DlWindowTitle1.CloseButtonVisible
        End Get
        Set(value As Boolean)
            Me.DlWindowTitle1.CloseButtonVisible = value
        End Set
    End Property

    Public Property MinButtonVisible As Boolean
        Get
            Return Me.DlWindowTitle1.MinButtonVisible
        End Get
        Set(value As Boolean)
            Me.DlWindowTitle1.MinButtonVisible = value
        End Set
    End Property

    Public Property MaxButtonVisible As Boolean
        Get
            Return Me.DlWindowTitle1.MaxButtonVisible
        End Get
        Set(value As Boolean)
            Me.DlWindowTitle1.MaxButtonVisible = value
        End Set
    End Property

    Public Property AllowBuiltInContextMenu As Boolean = True

    ''' <summary>
    ''' Header cells exist only once binding has created the columns, so this must run after
    ''' DataSource is set. Each header gets a new bold font with the grid font's name and size.
    ''' </summary>
    Private Sub setBoldHeaders()
        Dim styleDefault As Font = DataGridView1.Font
        For Each column In DataGridView1.Columns
            column.HeaderCell.Style.Font = New Font(styleDefault.Name, styleDefault.Size, FontStyle.Bold)
        Next
    End Sub

    ''' <summary>
    ''' Returns False without querying if either the connection or the statement is missing.
    ''' outputErrors is passed to OpenDataTable and to ReportError.
    ''' </summary>
    Public Function ShowTable(Optional ByVal outputErrors As Boolean = False) As Boolean
        Try
            If Not SqlLibConnection Is Nothing And Not SqlStatement Is Nothing Then
                ' The new table replaces dt, so a filter set on the previous table no longer
                ' applies.
                dt = SqlLibConnection.OpenDataTable(SqlStatement, "", -1, outputErrors, Nothing, False)
                DataGridView1.DataSource = dt

                If DisplayBoldHeaders Then
                    setBoldHeaders()
                End If

                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' Failures are logged under "Table Preview" and return False.
            ReportError(ex, "Table Preview", GalteZa.DLLogger.LogSeverity_Enum.Error, outputErrors, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Binds the caller's table without any query, and leaves SqlStatement as it was, so Modify SQL
    ''' will later run the old statement. Errors here return False without being reported.
    ''' </summary>
    Public Function ShowTable(ByVal theDataTable As DataTable) As Boolean
        Try
            dt = theDataTable
            DataGridView1.DataSource = theDataTable

            If DisplayBoldHeaders Then
                setBoldHeaders()
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Property Icon As System.Drawing.Icon
        Get
            Return Me.DlWindowTitle1.Icon
        End Get
        Set(value As System.Drawing.Icon)
            Me.DlWindowTitle1.Icon = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        ' Row and cell errors set on the DataTable are not drawn as error icons in the grid.
        DataGridView1.ShowCellErrors = False
        DataGridView1.ShowRowErrors = False
    End Sub

    Public Property ColumnColors() As StructColumnColor()
        Get
            Return _ColumnColors
        End Get
        Set(value() As StructColumnColor)
            _ColumnColors = value
        End Set
    End Property

    Public Property ColumnValueColors() As StructColumnValueColor()
        Get
            Return _ColumnValueColors
        End Get
        Set(value() As StructColumnValueColor)
            _ColumnValueColors = value
        End Set
    End Property

    ''' <summary>
    ''' Runs for each cell as it is formatted. Later matches overwrite earlier ones: column colours
    ''' first, then value colours in array order, so the last matching entry wins.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        Try

            If Not ColumnColors Is Nothing Then
                For Each c In ColumnColors
                    If DataGridView1.Columns(e.ColumnIndex).Name.Equals(c.ColumnName) Then
                        e.CellStyle.BackColor = c.Color
                    End If
                Next
            End If

            If Not ColumnValueColors Is Nothing Then
                For Each cv In ColumnValueColors '<-- specific field
                    If DataGridView1.Columns(e.ColumnIndex).Name.Equals(cv.ColumnName) = True And cv.ValueStyle = ValueStyleEnum.Range And IsNumeric(e.Value) = True Then
                        Dim cpos As Long '<-- to sort out NUM columns
                        ' Example: MinValue 0, MaxValue 200 and value 50 give (50 - 0) * 100 / 200
                        ' = 25. A value of 250 gives 125. IsNumeric also accepts numeric strings,
                        ' which late binding converts for the arithmetic.
                        cpos = (e.Value - cv.MinValue) * 100 / (cv.MaxValue - cv.MinValue) '<-- position in 0-100 ranges
                        e.CellStyle.BackColor = fx.CalcColorDiffFull(cv.Color1, cv.Color2, cpos)
                    End If
                Next
            End If

            ' Raised for every cell, even when no colours are configured.
            RaiseEvent CellFormatting(sender, e)

        Catch ex As Exception
            ' If anything above throws, the cell keeps the style set before the failure, and the
            ' event is not raised for that cell.
            ReportError(ex)
        End Try

    End Sub


    Private Sub ReportError(ByVal Ex As Exception, Optional ByVal sName As String = "", Optional ByVal overrideDefaultSeverity As GalteZa.DLLogger.LogSeverity_Enum = GalteZa.DLLogger.LogSeverity_Enum.Error, Optional ByVal includeMsgBox As Boolean = False, Optional ByVal extraInfo As String = Nothing)
        ' Errors go only to WR, under sName (or the control's name) and the given severity. When WR
        ' is Nothing they are not reported anywhere. No message box is shown here: a failed query
        ' that asks for one has shown it already, from SqlLib.OpenDataTable.
        If WR IsNot Nothing Then WR.ReportError(Ex, If(sName = "", "DLTableViewer", sName), overrideDefaultSeverity, False, Nothing, False)
    End Sub

    ''' <summary>
    ''' Handling DataError, even with an empty body, stops the grid from showing its default error
    ''' dialog for values it cannot display.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError

    End Sub

    Private Sub btnModifySQL_Cancel_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnModifySQL_Cancel.ButtonClick
        pModifySQL.Visible = False
    End Sub

    ''' <summary>
    ''' The statement is copied from the editor and the panel is hidden before the query runs.
    ''' ShowTable(True) lets query errors reach the user, and the title becomes "Custom SQL" whether
    ''' or not the query succeeded.
    ''' </summary>
    Private Sub btnModifySQL_OK_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnModifySQL_OK.ButtonClick
        Try
            pModifySQL.Visible = True
            SqlStatement = txtModifySQL.Text
            pModifySQL.Visible = False
            ShowTable(True)
            DlWindowTitle1.Title = "Custom SQL"
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub btnModifySQL_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnModifySQL.ButtonClick
        ' Loads the current statement into the editor. Cancel only hides the panel, so
        ' SqlStatement changes only through OK.
        txtModifySQL.Text = SqlStatement
        pModifySQL.Visible = True
    End Sub

    ''' <summary>
    ''' With events off, the control disposes its Parent, so it must be hosted in a container when
    ''' close is clicked.
    ''' </summary>
    Private Sub handleCloseRequest()
        If SendEventInsteadOfClosing = False Then
            Me.Parent.Dispose()
        Else
            RaiseEvent CloseButtonClicked()
        End If
    End Sub

    Private Sub DlWindowTitle1_Close_MouseClick(sender As Object, e As EventArgs) Handles DlWindowTitle1.Close_MouseClick
        handleCloseRequest()
    End Sub

    ''' <summary>
    ''' Builds a RowFilter on the bound table's DefaultView. Backslash and ] are escaped in the
    ''' column name, and single quotes are doubled in the value. Example: column a]b with value
    ''' O'Neil gives [a\]b] = 'O''Neil'. The grid must be bound to a DataTable, or the cast throws.
    ''' </summary>
    Private Sub FilterByValue(ByVal fieldName As String, ByVal val As String)
        Try
            Dim sourceDataTable As DataTable
            sourceDataTable = CType(DataGridView1.DataSource, DataTable)
            sourceDataTable.DefaultView.RowFilter = String.Format("[{0}] = '{1}'", Replace(Replace(fieldName, "\", "\\"), "]", "\]"), Replace(val, "'", "''"))
            DataGridView1.DataSource = sourceDataTable
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuFilterByValue_Click(sender As Object, e As EventArgs) Handles mnuFilterByValue.Click
        Try
            If DataGridView1.SelectedCells.Count > 0 Then
                ' Only the first selected cell drives the filter. DBNull cells are skipped, and
                ' other values are converted to String for FilterByValue.
                Dim val = DataGridView1.SelectedCells(0).Value
                If Not IsDBNull(val) Then
                    Dim sColumnName As String = DataGridView1.Columns(DataGridView1.SelectedCells(0).ColumnIndex).Name
                    FilterByValue(sColumnName, val)
                End If
            End If

        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuFilterRemove_Click(sender As Object, e As EventArgs) Handles mnuFilterRemove.Click
        Try
            ' Clears the filter on dt, the same table FilterByValue filtered when the grid was
            ' bound through ShowTable.
            dt.DefaultView.RowFilter = ""
            DataGridView1.DataSource = dt
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub DataGridView1_CellMouseClick(ByVal sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        Try
            ' Acts only on right-clicks over data cells (header clicks report index -1), and only
            ' while the built-in menu is allowed.
            If e.RowIndex >= 0 And e.ColumnIndex >= 0 And e.Button = MouseButtons.Right And Me.AllowBuiltInContextMenu = True Then
                ' The current cell moves only when the clicked cell is outside the selection, so
                ' an existing multi-cell selection survives for the copy and filter items.
                If Not DataGridView1(e.ColumnIndex, e.RowIndex).Selected Then
                    DataGridView1.CurrentCell = DataGridView1(e.ColumnIndex, e.RowIndex)
                End If

                ' e.X and e.Y are relative to the cell. Adding the cell rectangle's origin
                ' converts them to coordinates within the grid, which is the sender.
                Dim rr As Rectangle = DataGridView1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
                cDvMenu.Show(CType(sender, Control), rr.Left + e.X, rr.Top + e.Y)
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The two copy items differ only in the flag they pass to CopySelectionToClipboard.
    ''' </summary>
    Private Sub mnuCopyToClipboard_Click(sender As Object, e As EventArgs) Handles mnuCopyToClipboard.Click
        DataGridView1.CopySelectionToClipboard(False)
    End Sub

    Private Sub mnuCopyWithHeadersToClipboard_Click(sender As Object, e As EventArgs) Handles mnuCopyWithHeadersToClipboard.Click
        DataGridView1.CopySelectionToClipboard(True)
    End Sub

End Class
