' Extends the Windows Forms grid with error logging, cell colouring, row numbering, column
' auto-sizing and editing helpers that work on a bound DataTable. Errors caught in the event
' handlers and helpers go through ReportError to the wrapper in WR, and setting Mylogger creates
' that wrapper. Until WR is set, those errors are dropped. A right-click makes the clicked cell
' the only selected cell, and the rename and remove helpers act on the first selected cell, so a
' right-click picks their target. After changing the table, the helpers cast DataSource to
' DataTable and assign it again to rebind the grid.
Imports GalteZa.DLLogger
Imports System.Drawing
Imports GalteZa.Effects

Namespace CymeLor.UserControls

    Public Class DLDataGridViewExtender
        Inherits System.Windows.Forms.DataGridView
        ''' <summary>
        ''' Blends Color1 toward Color2 for the Range colouring in CellFormatting.
        ''' </summary>
        Private ReadOnly fx As DLEffects = New DLEffects

        Public Structure StructColumnColor
            Dim ColumnName As String
            Dim Color As Color
        End Structure

        Enum ValueStyleEnum
            Range
            SpecificValues
        End Enum

        ''' <summary>
        ''' Values is not read by any code here; only the Range style changes a cell's colour.
        ''' </summary>
        Public Structure StructColumnValueColor
            Dim ColumnName As String
            Dim ValueStyle As ValueStyleEnum
            Dim Color1 As Color
            Dim Color2 As Color
            Dim MinValue As Long
            Dim MaxValue As Long
            Dim Values() As Object
        End Structure

        Public Property WR As GalteZa.Common.DLProjectWrapper
        Public Property AutoExtendFieldSize As Boolean = True
        Public Property ColumnColors() As StructColumnColor()
        Public Property ColumnValueColors() As StructColumnValueColor()
        Public Property ShowRowNumber As Boolean = False

        ''' <summary>
        ''' Reading gives Nothing until WR exists. Writing creates WR around the given logger when
        ''' there is none, so setting this property is what turns on error reporting.
        ''' </summary>
        Public Property Mylogger As GalteZa.DLLogger
            Get
                If Not WR Is Nothing Then
                    Return WR.myLogger
                Else
                    Return Nothing
                End If
            End Get
            Set(value As GalteZa.DLLogger)
                If WR Is Nothing Then
                    WR = New GalteZa.Common.DLProjectWrapper(value)
                Else
                    WR.myLogger = value
                End If

            End Set
        End Property

        ''' <summary>
        ''' Nothing is logged while WR is Nothing. The error is logged under sName, or the control's
        ''' name when none is given, with the given severity, and shown in a message box on request.
        ''' </summary>
        Private Sub ReportError(Ex As Exception, Optional sName As String = "", Optional overrideDefaultSeverity As LogSeverity_Enum = LogSeverity_Enum.ERROR_, Optional includeMsgBox As Boolean = False, Optional extraInfo As String = Nothing)
            ' extraInfo is accepted but not passed on, and the wrapper is always given Nothing and
            ' False for its last two arguments.
            If Not WR Is Nothing Then
                WR.ReportError(Ex, If(sName = "", "DLDataGridViewExtender", sName), overrideDefaultSeverity, includeMsgBox, Nothing, False)
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Try
                ' An exception thrown while the base grid paints is logged rather than raised, so
                ' the control keeps drawing on later paints.
                MyBase.OnPaint(e)
            Catch ex As Exception
                ReportError(ex)
            End Try

        End Sub

        ''' <summary>
        ''' Set by the first data error and never cleared, so only the first DataError shows a
        ''' message box. Later ones are only logged.
        ''' </summary>
        Private GridErrorReported As Boolean = False

        Private Sub setBoldHeaders()
            Dim fontnorm As Font
            fontnorm = Me.Font

            For Each col In Columns
                Dim fontbold As Font
                ' Each header gets its own bold copy of the grid font, using the same family name
                ' and size.
                fontbold = New Font(fontnorm.Name, fontnorm.Size, FontStyle.Bold)
                col.HeaderCell.Style.Font = fontbold
            Next col
        End Sub

        Private Sub DLDataGridViewExtender_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
            'Get the item clicked

            Try
                If e.Button = MouseButtons.Right And Columns.Count > 0 Then
                    'Get the selected cell
                    Dim hti As DataGridView.HitTestInfo
                    hti = Me.HitTest(e.X, e.Y)
                    ' Clicks on headers have a negative row or column index and leave the
                    ' selection unchanged.
                    If hti.RowIndex >= 0 And hti.ColumnIndex >= 0 Then
                        Dim irow As Integer = 0
                        Dim icolumn As Integer = 0
                        If hti.RowIndex > 0 Then irow = hti.RowIndex
                        If hti.ColumnIndex > 0 Then icolumn = hti.ColumnIndex
                        ' Clearing first makes the clicked cell the single selected cell, which
                        ' SelectedCells(0) in the rename and remove helpers then reads.
                        ClearSelection()
                        If Not Me.Item(icolumn, irow).Selected Then
                            Me.Item(icolumn, irow).Selected = True
                        End If
                    End If
                End If
            Catch ex As Exception
                ReportError(ex)
            End Try

        End Sub

        Private Sub DLDataGridViewExtender_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles MyBase.ColumnHeaderMouseClick
            Try
                Dim col As DataGridViewColumn

                col = Columns(e.ColumnIndex)
                ' The grid does not sort NotSortable columns itself, so this sorts them here.
                ' Every click sorts ascending again, with no toggle to descending.
                If col.SortMode = DataGridViewColumnSortMode.NotSortable Then

                    Sort(Columns(e.ColumnIndex), System.ComponentModel.ListSortDirection.Ascending)
                End If
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Sub

        Private Sub __ResetColumnsSortMode()
            For Each col In Columns
                ' Afterwards, every header click goes through the ascending sort in the
                ' ColumnHeaderMouseClick handler.
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next col
        End Sub

        Private Sub DLDataGridViewExtender_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles MyBase.DataBindingComplete

        End Sub

        Private Sub DLDataGridViewExtender_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs) Handles MyBase.ColumnAdded
            ' Auto-sized columns fit the cells on screen, so column widths follow the visible
            ' content while AutoExtendFieldSize is on.
            If AutoExtendFieldSize AndAlso e.Column.AutoSizeMode <> DataGridViewAutoSizeColumnMode.DisplayedCells Then
                e.Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            End If
        End Sub

        Private Sub DLDataGridViewExtender_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles MyBase.DataError
            ReportError(e.Exception, "DataGrid.DataError", LogSeverity_Enum.ERROR_, Not GridErrorReported)
            GridErrorReported = True
        End Sub

        Private Sub __RenameColumn()
            Dim dt As DataTable = Nothing
            Try
                If Me.SelectedCells.Count > 0 Then
                    Dim oldName As String = Columns(SelectedCells(0).ColumnIndex).Name
                    ' InputBox returns an empty string on cancel, which, like a blank or unchanged
                    ' name, leaves the column as it was.
                    Dim newName As String = InputBox("Enter new name for column", "ClipTable", oldName)
                    newName = Trim(newName)
                    If newName <> "" And newName <> oldName Then
                        Dim icolumn As Integer = Me.SelectedCells(0).ColumnIndex
                        ' DataSource must be a DataTable, and grid column icolumn is taken to be
                        ' the table column at the same index.
                        dt = DataSource
                        Columns(icolumn).Name = newName
                        Columns(icolumn).DataPropertyName = newName
                        Columns(icolumn).HeaderText = newName
                        ' Renaming the DataColumn and reassigning DataSource rebinds the grid. The
                        ' grid column's DataPropertyName was already set to the new name, so it
                        ' stays linked.
                        dt.Columns(icolumn).ColumnName = newName
                        DataSource = dt

                    End If

                End If
            Catch ex As Exception
                ReportError(ex, "__RenameColumn", LogSeverity_Enum.INTERNALERROR, True)
            End Try


        End Sub

        Private Sub __RemoveColumn()
            Try
                If Me.SelectedCells.Count > 0 Then
                    Me.BeginEdit(False)
                    ' The first selected cell's column index is used directly as the DataTable
                    ' column index.
                    CType(DataSource, DataTable).Columns.RemoveAt(SelectedCells(0).ColumnIndex)
                    Me.EndEdit()
                    Me.Refresh()
                End If
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Sub

        Private Sub __RemoveRow()
            Try
                If Me.SelectedCells.Count > 0 Then
                    Me.BeginEdit(False)
                    ' The first selected cell's grid row index is used directly as the DataTable
                    ' row index.
                    CType(DataSource, DataTable).Rows.RemoveAt(SelectedCells(0).RowIndex)
                    Me.EndEdit()
                    Me.Refresh()
                End If
            Catch ex As Exception
                ReportError(ex)
            End Try


        End Sub


        Private Sub DLDataGridViewExtender_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles MyBase.CellFormatting
            Try

                If Not ColumnColors Is Nothing Then
                    ' Every entry whose name matches is applied in order, so with duplicates the
                    ' last one wins.
                    For Each ssc As StructColumnColor In ColumnColors
                        If Columns(e.ColumnIndex).Name.Equals(ssc.ColumnName) Then
                            e.CellStyle.BackColor = ssc.Color
                        End If
                    Next ssc
                End If

                If Not ColumnValueColors Is Nothing Then

                    ' A matching Range entry with a numeric value runs after ColumnColors and
                    ' replaces any colour set there.
                    For Each ssc As StructColumnValueColor In ColumnValueColors
                        If Columns(e.ColumnIndex).Name.Equals(ssc.ColumnName) Then
                            If ssc.ValueStyle = ValueStyleEnum.Range And IsNumeric(e.Value) Then
                                ' Example: MinValue 10, MaxValue 110, value 50 gives (50 - 10) *
                                ' 100 / 100 = 40 as the blend step between Color1 and Color2. The
                                ' result is converted to Long, so a fraction is rounded. An equal
                                ' MinValue and MaxValue makes that conversion throw, and the catch
                                ' below logs it.
                                Dim inc As Long = ((e.Value - ssc.MinValue) * 100) / (ssc.MaxValue - ssc.MinValue)
                                e.CellStyle.BackColor = fx.CalcColorDiffFull(ssc.Color1, ssc.Color2, inc)
                            End If
                        End If
                    Next ssc
                End If

            Catch ex As Exception
                ReportError(ex)


            End Try
        End Sub

        Private Sub DLDataGridViewExtender_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles MyBase.CellValueChanged
            Try
                If AutoExtendFieldSize Then
                    Dim val As String = Me.Item(e.ColumnIndex, e.RowIndex).Value
                    Dim dt As DataTable = Me.DataSource
                    ' A DataColumn's MaxLength defaults to -1, so the first value always sets it.
                    ' For example, MaxLength 10 and a new 14-character value raise it to 14. A
                    ' value that cannot be read as a string ends in the catch.
                    If dt.Columns(e.ColumnIndex).MaxLength < val.Length Then
                        dt.Columns(e.ColumnIndex).MaxLength = val.Length
                        ' Reassigning the table rebinds the grid so it picks up the new length.
                        DataSource = dt
                    End If

                End If
            Catch ex As Exception
                ReportError(ex)
            End Try

        End Sub

        Public Sub ConvertSelectedColumnToString(WhichColumn As DataColumn)
            Try
                Dim dt = CType(DataSource, DataTable)
                Dim newColumn As New DataColumn
                Dim curColumn As DataColumn = WhichColumn
                ' A column that a key, relation or expression needs cannot be removed, so the table
                ' is left as it is.
                If Not dt.Columns.CanRemove(curColumn) Then Throw New ArgumentException("Column " & curColumn.ColumnName & " is part of a key, relation or expression and cannot be converted")

                ' The new string column takes the old name, and the old column is renamed first so
                ' the two names do not clash when it is added.
                newColumn.ColumnName = curColumn.ColumnName

                newColumn.DataType = Type.GetType("System.String")
                Dim maxsize As Integer = 1
                newColumn.MaxLength = maxsize
                curColumn.ColumnName = "______rmv"
                dt.Columns.Add(newColumn)
                For Each dr In dt.Rows
                    ' MaxLength is raised before each assignment because a string column rejects
                    ' text longer than its MaxLength. For example, values 7 and 1234 end with
                    ' MaxLength 4. DBNull gives an empty string of length 0 and is copied as is.
                    If dr(curColumn).ToString.Length > maxsize Then
                        maxsize = dr(curColumn).ToString.Length
                        newColumn.MaxLength = maxsize
                    End If
                    dr(newColumn) = dr(curColumn)
                Next dr


                ' Example: old column at ordinal 2 and new column added at the end. SetOrdinal(2)
                ' moves the new one to 2 and shifts the old one to 3, so removing it leaves the
                ' new column where the old one was.
                newColumn.SetOrdinal(curColumn.Ordinal)
                dt.Columns.Remove(curColumn)

                DataSource = dt

            Catch ex As Exception
                ReportError(ex)
            End Try


        End Sub

        Public Function CopySelectionToClipboard(bIncludeHeaders As Boolean) As Boolean
            Dim bRes As Boolean = True
            Dim dg As DataGridView = Me
            If bIncludeHeaders Then
                ' The copy mode stays on the grid after this call and also applies to later
                ' copies, such as Ctrl+C.
                dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Else
                dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            End If


            ' Clipboard access needs an STA thread, as the Windows Forms UI thread is. With no cell
            ' selected there is no content, and another process may hold the clipboard; both return
            ' False.
            Try
                Clipboard.SetDataObject(dg.GetClipboardContent())
            Catch ex As Exception
                ReportError(ex)
                bRes = False
            End Try

            Return bRes
        End Function


        Private Sub DLDataGridViewExtender_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles MyBase.RowPostPaint
            Try
                If ShowRowNumber Then
                    Dim ff As FontFamily = Font.FontFamily
                    ' The Using block releases the font and brush after each row is drawn. The
                    ' font is one point smaller than the grid font, so a grid font of 1 point or
                    ' less makes the Font constructor throw, and the catch logs it.
                    Using fnt As New Font(ff, Font.Size - 1, FontStyle.Regular), b As New SolidBrush(RowHeadersDefaultCellStyle.ForeColor)
                        ' Row numbers start at 1 and are drawn 2 pixels right of and 4 pixels
                        ' below the row's top-left corner, in the row header text colour.
                        e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), fnt, b, e.RowBounds.Location.X + 2, e.RowBounds.Location.Y + 4)
                    End Using
                End If

            Catch ex As Exception
                ReportError(ex)
            End Try
        End Sub
    End Class


End Namespace
