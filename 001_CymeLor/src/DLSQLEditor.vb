Imports System.Net
Imports ICSharpCode.TextEditor.Document
Imports ICSharpCode.TextEditor.Actions

''' <summary>
''' Wraps an ICSharpCode text editor control (SQLText) as a SQL editor with a search toolbar, zoom
''' and a clipboard context menu. On Load, InitTextBox makes sure the syntax definition files are in
''' an AppAddOns folder beside the application, downloading them when either is missing, and then
''' applies the SQL highlighting mode from that folder. A search clears every text marker and then
''' adds a yellow block marker for each case-insensitive match of the search box text. Zoom requests
''' from the menu, from Ctrl+F11 and Ctrl+F12 and optionally from the mouse wheel all go through
''' DoZoom. Most methods catch errors and write their message to the console.
''' </summary>
Public Class DLSQLEditor
    Private _LastException As Exception
    ''' <summary>
    ''' Each toolbar colour is kept here so its getter returns the last value set, while its setter
    ''' also pushes the value onto both the options panel and the find button.
    ''' </summary>
    Private _ToolbarHighColor As System.Drawing.Color = Drawing.Color.White
    Private _ToolbarLowColor As System.Drawing.Color = Drawing.Color.LightSkyBlue
    Private _ToolbarVisible As Boolean

    Private prp_ShowContexMenu As Boolean = True

    Public Property BackgroundColor() As Drawing.Color
        Get
            Return Me.SQLText.BackColor
        End Get
        Set(value As Drawing.Color)
            Me.SQLText.BackColor = value
            ' The active text area is painted separately from the outer control, so it is given
            ' the same colour.
            Me.SQLText.ActiveTextAreaControl.BackColor = value
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return SQLText.Text
        End Get
        Set(ByVal value As String)
            SQLText.Text = value
        End Set
    End Property

    Public ReadOnly Property SelectedText() As String
        Get
            ' If nothing is selected, this falls back to the whole document text, so a caller gets
            ' the full script when there is no selection.
            Dim strReturn As String = ""

            strReturn = SQLText.ActiveTextAreaControl.SelectionManager.SelectedText
            If strReturn = "" Or strReturn Is Nothing Then
                strReturn = SQLText.Text
            End If

            Return strReturn
        End Get
    End Property

    Public Property HighlightButtonVisible() As Boolean
        Get
            Return btnFindHighlight.Visible
        End Get
        Set(value As Boolean)
            btnFindHighlight.Visible = value
        End Set
    End Property

    Public Property IsReadOnly() As Boolean
        Get
            Return SQLText.IsReadOnly
        End Get
        Set(value As Boolean)
            SQLText.IsReadOnly = value
        End Set
    End Property

    Public Property ToolbarVisible() As Boolean
        Get
            Return _ToolbarVisible
        End Get
        Set(value As Boolean)
            _ToolbarVisible = value
            ' With the toolbar shown, the editor starts just below the panel and fills the rest of
            ' the control's height, less the top and bottom margins and a further 10 pixels. With
            ' the toolbar hidden, it starts at 1 and uses the full height, less the same
            ' deductions.
            If value = True Then
                Me.gOptionsPanel.Visible = True
                Me.SQLText.Top = Me.gOptionsPanel.Height
                Me.SQLText.Height = (Me.Height - Me.SQLText.Top) - Me.Margin.Top - Me.Margin.Bottom - 10
            Else
                Me.gOptionsPanel.Visible = False
                Me.SQLText.Top = 1
                Me.SQLText.Height = Me.Height - Me.Margin.Top - Me.Margin.Bottom - 10
            End If
        End Set
    End Property

    Public Property ToolbarHighColor() As System.Drawing.Color
        Get
            Return _ToolbarHighColor
        End Get
        Set(value As System.Drawing.Color)
            _ToolbarHighColor = value
            Me.gOptionsPanel.GradientHighColor = value
            Me.btnFindHighlight.GradientHighColor = value
        End Set
    End Property

    Public Property ToolbarLowColor() As System.Drawing.Color
        Get
            Return _ToolbarLowColor
        End Get
        Set(value As System.Drawing.Color)
            _ToolbarLowColor = value
            Me.gOptionsPanel.GradientLowColor = value
            Me.btnFindHighlight.GradientLowColor = value
        End Set
    End Property

    Private Sub ReportError(ByVal ex As Exception, Optional sExtra As String = "")
        ' Only the exception message is written, and nothing is shown to the user, so callers
        ' carry on after it.
        Console.WriteLine(ex.Message)
    End Sub

    Private Sub DocumentEventHandler(sender As Object, e As ICSharpCode.TextEditor.Document.DocumentEventArgs)
    End Sub

    Public Sub HighlightKeyword(sKeyword As String)
    End Sub

    Public Property ShowContexMenu() As Boolean
        Get
            Return Me.prp_ShowContexMenu
        End Get
        Set(value As Boolean)
            Me.prp_ShowContexMenu = value
            ' Setting this to False detaches cSQLMenu from SQLText entirely, and setting it to
            ' True attaches the menu again.
            If value Then
                Me.SQLText.ContextMenuStrip = Me.cSQLMenu
            Else
                Me.SQLText.ContextMenuStrip = Nothing
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns the AppAddOns folder under the application directory, creating it first if needed.
    ''' The folder path is returned even when creating it or downloading the files fails, because
    ''' the error is only reported.
    ''' </summary>
    Private Function GetSyntaxFilesFolder() As String
        Dim sFileandPath As String = My.Application.Info.DirectoryPath & "\AppAddOns\"

        Try

            If FileIO.FileSystem.DirectoryExists(sFileandPath) = False Then
                FileIO.FileSystem.CreateDirectory(sFileandPath)
            End If

            ' Both files are fetched again while either is missing, so a download that failed is
            ' retried on the next start.
            If FileIO.FileSystem.FileExists(sFileandPath & "SyntaxModes.xml") = False Or FileIO.FileSystem.FileExists(sFileandPath & "OSQL.xshd") = False Then

                Using cWebDwl As WebClient = New WebClient
                    cWebDwl.DownloadFile("http://www.vendor.example/stuff/SyntaxModes.xml", My.Application.Info.DirectoryPath & "\AppAddOns\SyntaxModes.xml")
                    ' The second file is saved under the .xshd name that the existence check above
                    ' looks for.
                    cWebDwl.DownloadFile("http://www.vendor.example/stuff/OSQL.txt", My.Application.Info.DirectoryPath & "\AppAddOns\OSQL.xshd")
                End Using
            End If

        Catch ex As Exception
            ReportError(ex)
        End Try

        Return sFileandPath
    End Function
    Private Sub InitTextBox()
        Try

            ' The folder must be filled before the provider is created, because the provider is
            ' built from the files in it.
            Dim sFoldertoLookForModes As String = GetSyntaxFilesFolder()

            Dim provider As FileSyntaxModeProvider = New FileSyntaxModeProvider(sFoldertoLookForModes)
            Dim manager As HighlightingManager = HighlightingManager.Manager

            manager.AddSyntaxModeFileProvider(provider)

            ' This looks up the mode named SQL among the registered providers, and the strategy it
            ' returns becomes the document's highlighter.
            Me.SQLText.Document.HighlightingStrategy = manager.FindHighlighter("SQL")

            With Me.SQLText
                .Font = New Drawing.Font("Courier New", 9, FontStyle.Regular)

                .ShowEOLMarkers = False
                .ShowInvalidLines = False
                .ShowSpaces = False
                .ShowTabs = False
                .ShowLineNumbers = False

                ' With nothing selected, cut and copy act on the whole current line.
                .TextEditorProperties.CutCopyWholeLine = True

                .AutoScroll = True

            End With

            AddHandler Me.SQLText.ActiveTextAreaControl.Document.DocumentChanged, AddressOf DocumentEventHandler
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------
    'SQLText Zooming
    '-----------------------------------------------------------------------
    Private Sub DoZoom(bIn As Boolean, Optional bAnimate As Boolean = True, Optional JumpSize As Single = 1.0)
        ' The target size is the current size plus JumpSize, with JumpSize negated for a zoom out.
        ' Example: at size 9, zooming in by 1 gives a target of 10 and animation steps of 0.1.
        Dim iMonitor_Font_Size As Single = Me.SQLText.Font.Size
        Dim iFont_Size As Single = 0
        Dim iCalc As Single = 0

        If Not bIn Then JumpSize = JumpSize * -1
        iCalc = JumpSize / 10
        iMonitor_Font_Size += JumpSize

        ' A target of 0 or below, or of 200 or above, is undone. Example: zooming out from size 1
        ' gives 0, which is rejected, so the size stays 1.
        If iMonitor_Font_Size <= 0 Or iMonitor_Font_Size >= 200 Then
            iMonitor_Font_Size -= JumpSize
        End If

        If bAnimate Then
            ' Each step builds a new font at the intermediate size, keeping the name, style and
            ' unit, so the zoom looks gradual: for example 9, 9.1, 9.2 and onward toward 10.
            For iFont_Size = Me.SQLText.Font.Size To iMonitor_Font_Size Step iCalc
                Me.SQLText.Font = New Font(Me.SQLText.Font.Name,
                                   iFont_Size,
                                   Me.SQLText.Font.Style, Me.SQLText.Font.Unit)
            Next
        Else
            Me.SQLText.Font = New Font(Me.SQLText.Font.Name,
                                       iMonitor_Font_Size,
                                       Me.SQLText.Font.Style, Me.SQLText.Font.Unit)

        End If

    End Sub
    Private Sub DoCopy(sender As Object, e As System.EventArgs)
        ' Each Do helper forwards to the clipboard handler of the active text area, which works on
        ' the current selection.
        Me.SQLText.ActiveTextAreaControl.TextArea.ClipboardHandler.Copy(sender, e)
    End Sub

    Private Sub DoCut(sender As Object, e As System.EventArgs)
        Me.SQLText.ActiveTextAreaControl.TextArea.ClipboardHandler.Cut(sender, e)
    End Sub

    Private Sub DoDelete(sender As Object, e As System.EventArgs)
        Me.SQLText.ActiveTextAreaControl.TextArea.ClipboardHandler.Delete(sender, e)
    End Sub

    Private Sub DoPaste(sender As Object, e As System.EventArgs)
        Me.SQLText.ActiveTextAreaControl.TextArea.ClipboardHandler.Paste(sender, e)
    End Sub

    Private Sub DoSelectAll(sender As Object, e As System.EventArgs)
        Me.SQLText.ActiveTextAreaControl.TextArea.ClipboardHandler.SelectAll(sender, e)
    End Sub

    Public Sub DLSQLEditor_Keyup(sender As Object,
                                 e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown, SQLText.KeyDown
        ' This runs on KeyDown for both the control and SQLText. Ctrl+F11 zooms in and Ctrl+F12
        ' zooms out, each by 1 with animation.
        If e.Control = True And e.KeyCode = Keys.F11 Then
            DoZoom(True, True, 1)
        End If
        If e.Control = True And e.KeyCode = Keys.F12 Then
            DoZoom(False, True, 1)
        End If

    End Sub

    Private Sub DLSQLEditor_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            ' Setup runs on Load rather than in the constructor, so SQLText has already been
            ' created by the designer code.
            InitTextBox()
            ' KeyPreview lets the parent form see key events before the focused child does. If
            ' there is no parent form, this throws and the error is only reported, after
            ' InitTextBox has already run.
            Me.ParentForm.KeyPreview = True
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Sub New()
        ' This call is required by the designer.
        Try
            InitializeComponent()
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub CopyToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs)
        DoCopy(sender, e)
    End Sub

    Private Sub CutToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs)
        DoCut(sender, e)
    End Sub

    Private Sub PasteToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs)
        DoPaste(sender, e)
    End Sub

    Private Sub SelectAllToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs)
        DoSelectAll(sender, e)
    End Sub

#Region "Menu Events"
    Private Sub mnuCut_Click(sender As System.Object, e As System.EventArgs) Handles mnuCut.Click
        DoCut(sender, e)
    End Sub

    Private Sub mnuCopy_Click(sender As System.Object, e As System.EventArgs) Handles mnuCopy.Click
        DoCopy(sender, e)
    End Sub

    Private Sub mnuPaste_Click(sender As System.Object, e As System.EventArgs) Handles mnuPaste.Click
        DoPaste(sender, e)
    End Sub

    Private Sub mnuSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles mnuSelectAll.Click
        DoSelectAll(sender, e)
    End Sub

    Private Sub mnuDelete_Click(sender As System.Object, e As System.EventArgs) Handles mnuDelete.Click
        DoDelete(sender, e)
    End Sub

    Private Sub mnuZoomIn_Click(sender As System.Object, e As System.EventArgs) Handles mnuZoomIn.Click
        ' Menu zoom uses the DoZoom defaults: animated, in steps of 1.
        DoZoom(True)
    End Sub
    Private Sub mnuZoomOut_Click(sender As System.Object, e As System.EventArgs) Handles mnuZoomOut.Click
        DoZoom(False)
    End Sub
    Private Sub SQLText_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SQLText.MouseWheel
        If Me.mnuZoomOnMouseScroll.Checked = True Then
            ' A positive wheel delta zooms in, and any other delta, zero included, zooms out.
            If e.Delta > 0 Then
                DoZoom(True)
            Else
                DoZoom(False)
            End If
        End If
    End Sub

    Private Sub mnuZoomOnMouseScroll_Click(sender As System.Object, e As System.EventArgs) Handles mnuZoomOnMouseScroll.Click
        ' The check mark itself is the setting that the mouse wheel handler reads.
        Me.mnuZoomOnMouseScroll.Checked = Not Me.mnuZoomOnMouseScroll.Checked
    End Sub

#End Region

    Public Sub UnHighlightAll()
        Dim m As ICSharpCode.TextEditor.Document.TextMarker

        Try
            With Me.SQLText
                ' Markers are walked from the last to the first so that removing one does not
                ' shift the indexes still to be visited.
                For i As Integer = .Document.MarkerStrategy.TextMarker.Count - 1 To 0 Step -1

                    m = .Document.MarkerStrategy.TextMarker(i)
                    .Document.MarkerStrategy.RemoveMarker(m)
                Next
            End With
        Catch ex As Exception
            ReportError(ex, "UnHighlightAll")
        End Try
    End Sub

    ''' <summary>
    ''' Adds a yellow block marker for each case-insensitive occurrence of sText and returns how
    ''' many it added. It neither clears existing markers nor repaints, and __find calls it only
    ''' with non-empty text.
    ''' </summary>
    Public Function HighlightText(ByVal sText As String) As Integer
        Dim iFind As Integer = 0
        Dim iResult As Integer = 0

        With SQLText
            Dim documentText As String = .Document.TextContent
            ' InStr is 1-based, so a match at the start returns 1, which is why the marker offset
            ' subtracts one.
            iFind = InStr(documentText.ToLower, sText.ToLower)

            While iFind > 0
                If iFind > 0 Then
                    iResult += 1
                    Dim m As New ICSharpCode.TextEditor.Document.TextMarker(iFind - 1, Len(sText), ICSharpCode.TextEditor.Document.TextMarkerType.SolidBlock, System.Drawing.Color.Yellow)
                    .Document.MarkerStrategy.AddMarker(m)
                End If
                ' The next search starts one character after the previous match, so overlapping
                ' matches count: searching aa in aaa marks positions 1 and 2 and returns 2.
                iFind = InStr(iFind + 1, documentText.ToLower, sText.ToLower)
            End While

        End With

        Return iResult

    End Function

    Public Sub SetHighlighting(ByVal hlText As String)
        SQLText.SetHighlighting(hlText)
    End Sub

    ''' <summary>
    ''' The search is redone from scratch each time: all markers are cleared, each match of the
    ''' search box text is marked, and SQLText is repainted so the marker changes appear.
    ''' </summary>
    Public Sub __find()
        UnHighlightAll()
        If Me.txtSearch.Text <> "" Then
            HighlightText(Me.txtSearch.Text)
        End If
        Me.SQLText.Refresh()
    End Sub

    Private Sub DoEditAction(ByVal txtControl As ICSharpCode.TextEditor.TextEditorControl, ByVal action As ICSharpCode.TextEditor.Actions.IEditAction)
        ' BeginUpdate and EndUpdate bracket the action so the editor redraws once, and the caret
        ' position is refreshed after the text has changed.
        txtControl.BeginUpdate()
        Dim ta As ICSharpCode.TextEditor.TextArea = txtControl.ActiveTextAreaControl.TextArea
        action.Execute(ta)
        txtControl.EndUpdate()
        ta.Caret.UpdateCaretPosition()
    End Sub


#Region "Search toolbar Events"
    Private Sub btnFindHighlight_Click(sender As Object, e As MouseEventArgs) Handles btnFindHighlight.ButtonClick, btnFindHighlight.Click
        ' Clicking the find button reruns the whole search.
        __find()
    End Sub

    Private Sub txtSearch_KeyUp(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyUp
        ' Every key release in the search box reruns the search, so the markers follow the text as
        ' it is typed.
        __find()
    End Sub

    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
    End Sub

    Private Sub btnFindHighlight_Click(sender As Object, e As EventArgs) Handles btnFindHighlight.Click, btnFindHighlight.ButtonClick
    End Sub

#End Region

End Class
