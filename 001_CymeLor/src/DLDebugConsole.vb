' Shows log messages in a coloured, scrollable text box, filtered by a severity bitmask that the
' user can change from check-menu items. Messages arrive from up to three logger objects through
' one shared event handler, or as raw bytes through ShowPipeMessage, and all of them reach the
' same display routine. The mask field and the four menu checks are kept in step in both
' directions. The main logger also supplies the colour for each severity and the log file path.
Imports GalteZa
Imports System.Drawing

Public Class DLDebugConsole
    Public Event AskToGoInvisible()

    Public Delegate Sub MyLoggerWriteToLog(LogMessage As String, LogSeverity As DLLogger.LogSeverity_Enum)

    Private _ShowPipeMessages As Boolean

    Public Property MaximumLines As Integer = 100000
    Public Property PipeName As String = "\\.\pipe\dllogger"

    ''' <summary>
    ''' Default 30 is 16+8+4+2, so all four severities are shown until the mask or the menu changes
    ''' it.
    ''' </summary>
    Private _SeverityOutput As Integer = 30

    'Show what severity of log messages ?
    Public Enum SeverityOutputEnum
        LogSeverity_Error = 16
        LogSeverity_Warning = 8
        LogSeverity_Information = 4
        LogSeverity_Verbose = 2
    End Enum

    ''' <summary>
    ''' The setter only refreshes the menu when the value actually changes.
    ''' </summary>
    Public Property SeverityOutput As Integer
        Get
            Return _SeverityOutput
        End Get
        Set(value As Integer)
            If _SeverityOutput <> value Then
                _SeverityOutput = value
                UpdateSeverityCheckMenu()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The mask is copied to a local first because setting Checked raises CheckedChanged, which
    ''' rewrites the field from half-updated checks; the local keeps all four lines reading the
    ''' original mask.
    ''' </summary>
    Private Sub UpdateSeverityCheckMenu()
        Dim ThisSeverity As Integer = _SeverityOutput
        mnuDisplaySeverity_Debug.Checked = ((ThisSeverity And SeverityOutputEnum.LogSeverity_Verbose) > 0)
        mnuDisplaySeverity_Info.Checked = ((ThisSeverity And SeverityOutputEnum.LogSeverity_Information) > 0)
        mnuDisplaySeverity_Warning.Checked = ((ThisSeverity And SeverityOutputEnum.LogSeverity_Warning) > 0)
        mnuDisplaySeverity_Error.Checked = ((ThisSeverity And SeverityOutputEnum.LogSeverity_Error) > 0)
    End Sub
    ''' <summary>
    ''' Writes the field directly, not the property, so the menu is not set again from inside its
    ''' own CheckedChanged handler.
    ''' </summary>
    Private Sub UpdateSeverityByCheckMenu()
        Dim My_Severity As SeverityOutputEnum = 0
        If mnuDisplaySeverity_Debug.Checked Then My_Severity += SeverityOutputEnum.LogSeverity_Verbose
        If mnuDisplaySeverity_Info.Checked Then My_Severity += SeverityOutputEnum.LogSeverity_Information
        If mnuDisplaySeverity_Warning.Checked Then My_Severity += SeverityOutputEnum.LogSeverity_Warning
        If mnuDisplaySeverity_Error.Checked Then My_Severity += SeverityOutputEnum.LogSeverity_Error
        _SeverityOutput = My_Severity
    End Sub

    ''' <summary>
    ''' GetBrightness returns HSL lightness from 0 to 1, so anything below the midpoint counts as
    ''' dark and gets the logger's dark-background colours.
    ''' </summary>
    Private Function IsDarkBackground() As Boolean
        If ConsoleBackColor.GetBrightness < 0.5 Then
            Return True
        End If
        Return False
    End Function


    Public Property ConsoleBackColor As Color
        Get
            Return RichTextBox1.BackColor
        End Get
        Set(value As Color)
            RichTextBox1.BackColor = value
        End Set
    End Property
    Public Property IncludeDate As Boolean = False

    Private WithEvents MyLoggerObject As DLLogger
    Private WithEvents MyLoggerObjectExtra1 As DLLogger
    Private WithEvents MyLoggerObjectExtra2 As DLLogger

    Sub test()
        RichTextBox1.SelectionColor = Color.Blue
        RichTextBox1.AppendText("Hello ")
        RichTextBox1.SelectionColor = Color.Red
        RichTextBox1.AppendText("World")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        test()
    End Sub

    ''' <summary>
    ''' Math.Abs(c - 255) equals 255 - c and keeps alpha, e.g. (30,144,255) becomes (225,111,0).
    ''' </summary>
    Private Function ColorSetNegative(InColor As Color) As Color
        Return Color.FromArgb(InColor.A, Math.Abs(InColor.R - 255), Math.Abs(InColor.G - 255), Math.Abs(InColor.B - 255))
    End Function

    Private Sub InverseBackColor()
        ConsoleBackColor = ColorSetNegative(ConsoleBackColor)
    End Sub

    ''' <summary>
    ''' Calls from other threads are re-posted to the UI thread with BeginInvoke, which then runs
    ''' this same method again and returns at once.
    ''' </summary>
    Private Sub MyLoggerObject_LogWriteEvent(LogMessage As String, LogSeverity As DLLogger.LogSeverity_Enum) Handles MyLoggerObject.LogWriteEvent, MyLoggerObjectExtra1.LogWriteEvent, MyLoggerObjectExtra2.LogWriteEvent
        Try

            If RichTextBox1.InvokeRequired = True Then
                RichTextBox1.BeginInvoke(Sub() MyLoggerObject_LogWriteEvent(LogMessage, LogSeverity))
                Exit Sub
            End If

            ' The severity is tested bit by bit against the mask, e.g. with mask 24 (error and
            ' warning) a severity of 4 gives 24 And 4 = 0 and the message is dropped.
            If (SeverityOutput And LogSeverity) > 0 Then

                Try

                    ' A default logger is created only to get severity colours; assigning it
                    ' through the property also connects its LogWriteEvent to this handler.
                    If Me.loggerObject Is Nothing Then
                        Me.loggerObject = New DLLogger
                    End If

                    If IncludeDate = True Then LogMessage = "[" & Now.ToString & "] " & LogMessage

                    ' The colour is set once the caret is at the end, so it applies to the new line
                    ' and not to text the user has selected.
                    If Me.ScrollEnabled = True Then
                        RichTextBox1.SelectionStart = RichTextBox1.TextLength
                        RichTextBox1.SelectionColor = Me.loggerObject.GetColorBySeverity(LogSeverity, IsDarkBackground)
                        RichTextBox1.AppendText(LogMessage & vbNewLine)
                    Else
                        ' With scrolling off, the caret position is saved and restored around the
                        ' append so the view does not jump to the new text.
                        RichTextBox1.SuspendLayout()
                        Dim savStart As Integer = RichTextBox1.SelectionStart
                        RichTextBox1.SelectionStart = RichTextBox1.TextLength
                        RichTextBox1.SelectionColor = Me.loggerObject.GetColorBySeverity(LogSeverity, IsDarkBackground)
                        RichTextBox1.AppendText(LogMessage & vbNewLine)
                        RichTextBox1.SelectionStart = savStart
                        RichTextBox1.ResumeLayout()
                    End If
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception
            Console.WriteLine("DLDebugConsole Error: " & ex.Message)
        End Try
    End Sub

    Private Sub cMenuClear_Click(sender As Object, e As EventArgs) Handles cMenuClear.Click
        RichTextBox1.Clear()
    End Sub

    Private Sub cMenuCopy_Click(sender As Object, e As EventArgs) Handles cMenuCopy.Click
        Try
            ' SetText throws when nothing is selected, so an empty copy ends in the catch.
            Clipboard.SetText(RichTextBox1.SelectedText, TextDataFormat.Text)
        Catch ex As Exception
            Console.WriteLine("DLDebugConsole Error: " & ex.Message)
        End Try
    End Sub

    Private Sub MakeMeInvisibleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MakeMeInvisibleToolStripMenuItem.Click
        RaiseEvent AskToGoInvisible()
    End Sub

    Private Sub ViewLogFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewLogFileToolStripMenuItem.Click
        ' The path is quoted so spaces in it survive. Without a logger yet, the default logger's
        ' file is shown, as a first message would create it.
        If Me.loggerObject Is Nothing Then Me.loggerObject = New DLLogger
        Shell("notepad """ & Me.loggerObject.logFilename & """", AppWinStyle.NormalFocus)
    End Sub

    Private Sub InverseBackgroundColorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InverseBackgroundColorToolStripMenuItem.Click
        InverseBackColor()
    End Sub

    ''' <summary>
    ''' The first byte is taken as the severity code and the rest as the text; Convert.ToByte on the
    ''' character gives its numeric code, e.g. a leading byte 8 becomes severity 8. An empty array
    ''' makes Substring throw.
    ''' </summary>
    Public Sub ShowPipeMessage(message As Byte())
        Dim ThisMessage As String = (New System.Text.ASCIIEncoding).GetString(message, 0, message.Length)
        Dim ThisSeverityChar As Char = ThisMessage.Substring(0, 1)
        ThisMessage = ThisMessage.Remove(0, 1)
        MyLoggerObject_LogWriteEvent(ThisMessage, Convert.ToByte(ThisSeverityChar))
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Passing a logger here connects its events to the display before any message arrives.
    ''' </summary>
    Public Sub New(Logger As DLLogger)
        InitializeComponent()
        Me.loggerObject = Logger
    End Sub

    Private Sub ScrollEnabledToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ScrollEnabledToolStripMenuItem.Click
        Me.ScrollEnabled = Me.ScrollEnabledToolStripMenuItem.Checked
    End Sub

    Private Sub RichTextBox1_LinkClicked(sender As Object, e As LinkClickedEventArgs) Handles RichTextBox1.LinkClicked
        Try
            ' Process.Start hands the link text to the shell, so whatever program handles that
            ' kind of link opens it.
            System.Diagnostics.Process.Start(e.LinkText)
        Catch ex As Exception
            MsgBox("No can do", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Property loggerObject As DLLogger
        Get
            Return MyLoggerObject
        End Get
        Set(value As DLLogger)
            MyLoggerObject = value
        End Set
    End Property

    ''' <summary>
    ''' The extra loggers only feed messages in; colours always come from the main logger.
    ''' </summary>
    Public Property loggerObjectExtra1 As DLLogger
        Get
            Return MyLoggerObjectExtra1
        End Get
        Set(value As DLLogger)
            MyLoggerObjectExtra1 = value
        End Set
    End Property
    Public Property loggerObjectExtra2 As DLLogger
        Get
            Return MyLoggerObjectExtra2
        End Get
        Set(value As DLLogger)
            MyLoggerObjectExtra2 = value
        End Set
    End Property

    Public Property ScrollEnabled As Boolean = True
    ''' <summary>
    ''' Load syncs the checks from the mask, because the setter does not run for the default value.
    ''' </summary>
    Private Sub DLDebugConsole_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.UpdateSeverityCheckMenu()
    End Sub

    ''' <summary>
    ''' All four severity checks share this handler, which rebuilds the whole mask from the menu on
    ''' every change.
    ''' </summary>
    Private Sub mnuDisplaySeverity_All_CheckedChanged(sender As Object, e As EventArgs) Handles mnuDisplaySeverity_Debug.CheckedChanged, mnuDisplaySeverity_Info.CheckedChanged, mnuDisplaySeverity_Warning.CheckedChanged, mnuDisplaySeverity_Error.CheckedChanged
        Me.UpdateSeverityByCheckMenu()
    End Sub
End Class
