Namespace GalteZa.Common

    ''' <summary>Holds the logger and registry of one program and reports its errors.</summary>
    Public Class DLProjectWrapper

        ''' <summary>
        ''' Stays Nothing until the second constructor or InitLog sets it, and WriteDebug writes
        ''' nothing while it is Nothing.
        ''' </summary>
        Public Property myLogger As DLLogger
        Public Property myRegistry As DLRegistry

        Public Sub New()
        End Sub

        Public Sub New(Logger As DLLogger)
            myLogger = Logger
        End Sub

        ''' <summary>
        ''' Replaces any earlier logger. Call it before InitReg, which hands the new registry
        ''' whatever logger is set at that moment.
        ''' </summary>
        Public Sub InitLog(AppName As String, Signature As Integer)
            myLogger = New DLLogger(AppName)
            myLogger.WriteToLog(AppName & " log opened, signature " & Signature, DLLogger.LogSeverity_Enum.Debug)
        End Sub

        Public Sub InitReg(AppName As String)
            ' The registry keeps this logger object, so a later InitLog does not reach the
            ' registry.
            myRegistry = New DLRegistry With {.AppName = AppName, .LoggerObject = myLogger}
        End Sub

        ''' <summary>
        ''' Does nothing when there is no logger, so callers need no null check.
        ''' </summary>
        Public Sub WriteDebug(Message As String, Optional Source As String = "", Optional Severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.Debug)
            If myLogger IsNot Nothing Then myLogger.WriteToLog(Message, Severity, Source)
        End Sub

        ''' <summary>
        ''' Only the exception's type name and message are logged. With ShowMessage, a box shows the
        ''' message with Source as its caption.
        ''' </summary>
        Public Sub ReportError(ex As Exception, Optional Source As String = "", Optional Severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.ERROR, Optional ShowMessage As Boolean = False, Optional Owner As IWin32Window = Nothing, Optional Rethrow As Boolean = False)
            WriteDebug(ex.GetType.Name & ": " & ex.Message, Source, Severity)
            If ShowMessage Then MessageBox.Show(Owner, ex.Message, Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Throw ex rethrows the same exception object after it has been logged and shown.
            If Rethrow Then Throw ex
        End Sub

    End Class

End Namespace
