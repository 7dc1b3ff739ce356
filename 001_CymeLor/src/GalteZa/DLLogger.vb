Imports System.IO

Namespace GalteZa

    ''' <summary>Writes log lines to a file and raises LogWriteEvent for every line written.</summary>
    Public Class DLLogger

        ' The values are bit flags: a debug console shows a message when its mask shares a bit with it.
        Public Enum LogSeverity_Enum
            ''' <summary>
            ''' Several names share each value, so aliases cannot be told apart: Info, Notice and
            ''' LOG_INFO are one value, and Critical is the same as ERROR.
            ''' </summary>
            Debug = 2
            LOG_DEBUGGING = 2
            Info = 4
            Informational_4 = 4
            LOG_INFO = 4
            Notice = 4
            WARNING = 8
            LOG_WARNING = 8
            [ERROR] = 16
            ERROR_ = 16
            LOG_ERROR = 16
            Critical = 16
            INTERNALERROR = 16
        End Enum

        Public Event LogWriteEvent(LogMessage As String, LogSeverity As LogSeverity_Enum)

        ''' <summary>
        ''' The lock belongs to this instance, so it orders writes from this logger's threads only.
        ''' </summary>
        Private ReadOnly fileLock As New Object

        Public Property logFilename As String

        Public Sub New()
            Me.New(AppDomain.CurrentDomain.FriendlyName)
        End Sub

        ''' <summary>
        ''' With AppName "Tool.exe" the file is Tool.log in GalteZa\Logs under the user's local
        ''' application data folder, because the extension of AppName is dropped.
        ''' </summary>
        Public Sub New(AppName As String)
            Dim logDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GalteZa", "Logs")
            logFilename = Path.Combine(logDir, Path.GetFileNameWithoutExtension(AppName) & ".log")
        End Sub

        Public Sub WriteToLog(LogMessage As String, Optional LogSeverity As LogSeverity_Enum = LogSeverity_Enum.Info, Optional MessageSource As String = "")
            If Not String.IsNullOrEmpty(MessageSource) Then LogMessage = "[" & MessageSource & "] " & LogMessage
            ' IO and access errors are swallowed, so a failed write does not reach the caller and
            ' the event below is still raised.
            Try
                SyncLock fileLock
                    ' Creates the folder when it is missing and does nothing when it exists.
                    Directory.CreateDirectory(Path.GetDirectoryName(logFilename))
                    ' Each line holds the timestamp, then the severity name left-aligned in at
                    ' least seven characters, then the message with its source prefix.
                    File.AppendAllText(logFilename, String.Format("{0:yyyy-MM-dd HH:mm:ss} {1,-7} {2}{3}", Now, LogSeverity.ToString, LogMessage, Environment.NewLine))
                End SyncLock
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            ' Listeners get the message with its [source] prefix but without the timestamp.
            RaiseEvent LogWriteEvent(LogMessage, LogSeverity)
        End Sub

        ''' <summary>
        ''' Only the Debug, WARNING and ERROR values have colours of their own, and their aliases
        ''' share them. Info (4) and any other value fall to white on a dark background or black on
        ''' a light one.
        ''' </summary>
        Public Function GetColorBySeverity(LogSeverity As LogSeverity_Enum, Optional IsDarkBackground As Boolean = True) As Color
            Select Case LogSeverity
                Case LogSeverity_Enum.Debug
                    Return If(IsDarkBackground, Color.Gray, Color.DimGray)
                Case LogSeverity_Enum.WARNING
                    Return If(IsDarkBackground, Color.Yellow, Color.DarkOrange)
                Case LogSeverity_Enum.ERROR
                    Return If(IsDarkBackground, Color.Red, Color.DarkRed)
                Case Else
                    Return If(IsDarkBackground, Color.White, Color.Black)
            End Select
        End Function

    End Class

End Namespace
