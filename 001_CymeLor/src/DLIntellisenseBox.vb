''' <summary>
''' Shows a filterable suggestion list under a host TextBox and reports the row the user picks.
''' Callers fill intellisenseValues through Clear and PopulateValuesBySimpleList. Each non-empty
''' text change in the host passes the host text to Popup, which refills ListView1 with the matching
''' values and shows the box only when something matched. Arrow keys in the host move the list
''' selection, and SelectedIndexChanged keeps lastSelectedValue in step. Enter, a click or a
''' double-click then writes that value to the host or raises intellisenseItemSelected, and the box
''' hides.
''' </summary>
Public Class DLIntellisenseBox
    Public Event intellisenseItemSelected(itemKey As String)
    Property intellisenseValues As List(Of structListValuesRank)
    Property lastSelectedValue As String
    Property showNoMoreThan As Integer = 100

    Public Property IntellisenseBackColor As Color
        Get
            Return Me.ListView1.BackColor
        End Get
        Set(value As Color)
            Me.ListView1.BackColor = value
        End Set
    End Property

    Public Sub Clear()
        ' Creates the list on first use, so Clear may be called before anything was populated.
        If Me.intellisenseValues Is Nothing Then Me.intellisenseValues = New List(Of structListValuesRank)
        If Me.intellisenseValues.Count > 0 Then Me.intellisenseValues.Clear()
    End Sub

    Public Sub PopulateValuesBySimpleList(lst As List(Of String))
        Try
            ' oRank is a structure, so each Add stores a copy and reusing one variable still gives
            ' every entry its own values.
            Dim oRank As New structListValuesRank
            If Me.intellisenseValues Is Nothing Then Me.intellisenseValues = New List(Of structListValuesRank)
            With Me.intellisenseValues

                ' Entries are appended to what is already there, so call Clear first to replace
                ' them; key and Value both take the string.
                For Each o In lst
                    With oRank
                        .key = o.ToString()
                        .Value = o.ToString()
                        .rank = 0
                        Me.intellisenseValues.Add(oRank)
                    End With
                Next
            End With
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Structure structListValuesRank
        Public key As String
        Public Value As String
        Public rank As Integer
        Public icon As Icon
    End Structure

    ''' <summary>
    ''' Moves the selection one row and stops at either end: with three rows and row 2 selected,
    ''' forward leaves row 2. With nothing selected, forward picks row 0, and EnsureVisible scrolls
    ''' the selected row into view.
    ''' </summary>
    Private Sub _selectItem(bForward As Boolean)
        Try
            With Me.ListView1
                If .Items.Count > 0 Then
                    If .SelectedItems.Count > 0 Then
                        Dim iSel As Integer = .SelectedItems(0).Index
                        If bForward = True Then
                            If iSel + 1 < .Items.Count Then
                                .Items(iSel + 1).Selected = True
                            End If
                        Else
                            If iSel > 0 Then .Items(iSel - 1).Selected = True
                        End If
                    Else
                        If bForward = True Then
                            .Items(0).Selected = True
                        End If
                    End If
                    .SelectedItems(0).EnsureVisible()
                End If
            End With
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub
    Public Sub SelectNextItem()
        _selectItem(True)
    End Sub
    Public Sub SelectPreviousItem()
        _selectItem(False)
    End Sub

    ''' <summary>
    ''' The filter is a case-insensitive substring test on Value: filter "Ab" keeps "cab" but not
    ''' "ba", and Nothing or an empty filter keeps every entry. Rows get key as item name and Value
    ''' as text, and the count returned decides visibility in Popup.
    ''' </summary>
    Private Function fillListViewWithData(Optional stFilter As String = Nothing) As Integer
        Dim counter As Integer = 0
        Try

            With Me.ListView1
                .SuspendLayout()
                .Items.Clear()
                If Me.intellisenseValues IsNot Nothing Then
                    For Each oItem In Me.intellisenseValues
                        Dim bAdd2List As Boolean = True
                        If stFilter IsNot Nothing Then
                            If LCase(oItem.Value).Contains(stFilter.ToLower) = False Then
                                bAdd2List = False
                            End If
                        End If
                        If bAdd2List = True Then
                            .Items.Add(oItem.key, oItem.Value)
                            counter += 1
                        End If

                    Next
                End If
                .ResumeLayout()
            End With
        Catch ex As Exception
            ReportError(ex)
        End Try
        Return counter
    End Function

    Public Sub Popup(theText As String, where As Point)
        Dim matches As Integer = fillListViewWithData(theText)
        Me.Location = where
        If matches > 0 Then
            Me.Visible = True
        Else
            Me.Visible = False
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
        Me.Visible = False
    End Sub

    Private Sub ReportError(ex As Exception, Optional sExtra As String = "")
        Console.WriteLine(ex.Message)
    End Sub

    Private Sub _Selectvalue()

        If Me.ListView1.SelectedItems.Count > 0 Then
            ' The item text is Value, not key, so the event carries the shown string.
            Me.lastSelectedValue = Me.ListView1.SelectedItems(0).Text
            RaiseEvent intellisenseItemSelected(Me.lastSelectedValue)
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Handles Click as well, so a single click already picks the row.
    ''' </summary>
    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick, ListView1.Click
        _Selectvalue()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        If Me.ListView1.SelectedItems.Count > 0 Then Me.lastSelectedValue = Me.ListView1.SelectedItems(0).Text
    End Sub

    Private Sub DLIntellisenseBox_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Hide()
        End If
    End Sub
    'TextBox property
    Public Property TextBoxHost As TextBox
        Get
            Return Me._textBoxHost
        End Get
        Set(value As TextBox)
            Me._textBoxHost = value
        End Set
    End Property

    ''' <summary>
    ''' Declared WithEvents, so assigning TextBoxHost moves the KeyDown, LostFocus and TextChanged
    ''' handlers to the new box.
    ''' </summary>
    Private WithEvents _textBoxHost As TextBox
    Private Sub _textBoxHost_KeyDown(sender As Object, e As KeyEventArgs) Handles _textBoxHost.KeyDown
        If e.KeyCode = Keys.Down Then
            If Me.ListView1.Items.Count > 0 Then
                Me.SelectNextItem()
            End If
        End If

        If e.KeyCode = Keys.Up Then
            If Me.ListView1.Items.Count > 0 Then
                Me.SelectPreviousItem()
            End If
        End If
        If e.KeyCode = Keys.Enter Then
            If lastSelectedValue <> "" Then
                ' Setting Text raises TextChanged, which pops the list up again for the new text;
                ' the Hide that follows closes it.
                Me._textBoxHost.Text = Me.lastSelectedValue
                Me._textBoxHost.SelectionStart = Me._textBoxHost.TextLength

            End If
            Me.Hide()
        End If
        If e.KeyCode = Keys.Escape Then
            ' A later Enter then writes back the typed text instead of the last highlighted row.
            Me.lastSelectedValue = Me._textBoxHost.Text
            Me.Hide()
        End If
    End Sub

    Private Sub _hostPopup()
        If Me._textBoxHost IsNot Nothing Then
            Dim os As Point
            ' Host at Left 20, Top 30, Height 22 inside a parent at Left 10 gives (44, 52), just
            ' below the host's bottom edge.
            os.X = Me._textBoxHost.Left + Me._textBoxHost.Parent.Left + 14
            os.Y = Me._textBoxHost.Top + Me._textBoxHost.Height
            Me.Popup(Me._textBoxHost.Text, os)
        End If
    End Sub
    Private Sub _textBoxHost_LostFocus(sender As Object, e As EventArgs) Handles _textBoxHost.LostFocus
        ' A press on the list takes the focus from the host while the pointer is over the list; the
        ' list stays, so that the click can report its row.
        If Not Me.ClientRectangle.Contains(Me.PointToClient(Cursor.Position)) Then Me.Hide()
    End Sub

    Private Sub _textBoxHost_TextChanged(sender As Object, e As EventArgs) Handles _textBoxHost.TextChanged
        ' Empty text skips the refresh, so clearing the host leaves the list as it was.
        If Me._textBoxHost.Text <> "" Then
            _hostPopup()
        End If
    End Sub
End Class
