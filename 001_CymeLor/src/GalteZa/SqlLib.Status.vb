Imports System.Data.Common

Namespace GalteZa

    Partial Public Class SqlLib

        Public Enum Connection_Status_Enum
            Status_Connecting
            Status_Success
            Status_Timeout
            Failed
        End Enum

        ''' <summary>Raised with Status_Connecting when a connection test starts and with its result when it ends.</summary>
        Public Event ConnectionStatusChanged(ConnectionStatus As Connection_Status_Enum)

        ''' <summary>The last connection test's result in words, with the server's reason on a failure.</summary>
        Public ReadOnly Property LastConnectionStatusString As String = ""

        ''' <summary>Opens and closes a connection for Settings on another thread. While it waits, a caller that runs a message loop keeps pumping its messages; past Settings.ConnectionTimeout the test counts as timed out.</summary>
        Public Function ValidateConnectionStatusAsync() As Connection_Status_Enum
            Dim timeout As Integer = Settings.ConnectionTimeout
            SetStatus(Connection_Status_Enum.Status_Connecting, "Connecting to " & Settings.Server_Address)
            Dim test As Task = Task.Run(Sub()
                                            Using cn As DbConnection = CreateConnection()
                                                cn.Open()
                                            End Using
                                        End Sub)
            Dim ended As Task = Task.WhenAny(test)
            Dim clock As Stopwatch = Stopwatch.StartNew()
            Do Until ended.Wait(50)
                If Application.MessageLoop Then Application.DoEvents()
                If timeout > 0 AndAlso clock.Elapsed.TotalSeconds > timeout + 1 Then
                    Return SetStatus(Connection_Status_Enum.Status_Timeout, "Connection timed out after " & timeout & " seconds")
                End If
            Loop
            If test.Exception Is Nothing Then Return SetStatus(Connection_Status_Enum.Status_Success, "Connection successful")
            Dim ex As Exception = test.Exception.InnerException
            Dim timedOut As Boolean = False
            Dim e As Exception = ex
            While e IsNot Nothing
                timedOut = timedOut OrElse TypeOf e Is TimeoutException
                e = e.InnerException
            End While
            Return SetStatus(If(timedOut, Connection_Status_Enum.Status_Timeout, Connection_Status_Enum.Failed), "Connection failed: " & ex.Message)
        End Function

        Private Function SetStatus(Status As Connection_Status_Enum, Text As String) As Connection_Status_Enum
            _LastConnectionStatusString = Text
            WriteToLog(Text, If(Status = Connection_Status_Enum.Failed, DLLogger.LogSeverity_Enum.WARNING, DLLogger.LogSeverity_Enum.Debug))
            RaiseEvent ConnectionStatusChanged(Status)
            Return Status
        End Function

    End Class

End Namespace
