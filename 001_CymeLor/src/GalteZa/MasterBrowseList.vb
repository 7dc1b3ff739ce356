Imports System.Net.Sockets
Imports System.Runtime.InteropServices

Namespace GalteZa

    ''' <summary>The machines that the Windows browse service lists (netapi32 NetServerEnum), and a TCP probe of their ports.</summary>
    Public Class MasterBrowseList

        ''' <summary>
        ''' -1 marks a probe under way. 0, the default of a new MACHINE, means not yet probed.
        ''' </summary>
        Public Enum SCANSTATUS
            DetectionInProgress = -1
            DetectionPending = 0
            DetectionSuccess = 1
            DetectionFailure = 2
        End Enum

        ''' <summary>One listed machine and the state of its port probe.</summary>
        Public Structure MACHINE
            Public Name As String
            Public Comment As String
            Public VersionMajor As Integer
            Public VersionMinor As Integer
            Public TestedPort As Integer
            Public Status As SCANSTATUS
        End Structure

        ''' <summary>
        ''' Field order and string marshalling must match the native level-101 record, because
        ''' PtrToStructure reads each entry by this layout.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Private Structure SERVER_INFO_101
            Public PlatformId As Integer
            <MarshalAs(UnmanagedType.LPWStr)> Public Name As String
            Public VersionMajor As Integer
            Public VersionMinor As Integer
            Public Type As Integer
            <MarshalAs(UnmanagedType.LPWStr)> Public Comment As String
        End Structure

        ''' <summary>
        ''' With all bits set, NetServerEnum returns every server type.
        ''' </summary>
        Private Const SV_TYPE_ALL As UInteger = &HFFFFFFFFUI
        ''' <summary>
        ''' -1 lets NetServerEnum allocate a buffer large enough for all entries in one call.
        ''' </summary>
        Private Const MAX_PREFERRED_LENGTH As Integer = -1

        <DllImport("netapi32.dll", CharSet:=CharSet.Unicode)>
        Private Shared Function NetServerEnum(ServerName As String, Level As Integer, ByRef BufPtr As IntPtr, PrefMaxLen As Integer, ByRef EntriesRead As Integer, ByRef TotalEntries As Integer, ServerType As UInteger, Domain As String, ResumeHandle As IntPtr) As Integer
        End Function

        <DllImport("netapi32.dll")>
        Private Shared Function NetApiBufferFree(Buffer As IntPtr) As Integer
        End Function

        Private ReadOnly MyLogger As DLLogger

        ''' <summary>Milliseconds that CheckServerPort waits for the connection and again for the greeting.</summary>
        Private Const ProbeTimeout As Integer = 2000

        Public Sub New(Logger As DLLogger)
            MyLogger = Logger
        End Sub

        ''' <summary>The machines of the local domain, or Nothing when the browse service gives no list.</summary>
        Public Function GetMasterBrowseList() As MACHINE()
            Dim buffer As IntPtr = IntPtr.Zero
            Try
                Dim read, total As Integer
                ' A null server name and domain query the local computer and its primary domain.
                ' Level 101 matches SERVER_INFO_101.
                Dim result As Integer = NetServerEnum(Nothing, 101, buffer, MAX_PREFERRED_LENGTH, read, total, SV_TYPE_ALL, Nothing, IntPtr.Zero)
                ' Any non-zero status, or an empty list, returns Nothing rather than an empty
                ' array.
                If result <> 0 OrElse read = 0 Then
                    Log("NetServerEnum returned " & result & " with " & read & " entries")
                    Return Nothing
                End If
                Dim list(read - 1) As MACHINE
                ' Entries lie back to back, so entry i starts at i times the marshalled size of
                ' the structure.
                Dim size As Integer = Marshal.SizeOf(GetType(SERVER_INFO_101))
                For i As Integer = 0 To read - 1
                    ' PtrToStructure copies the names into managed strings, so they stay valid
                    ' after the buffer is freed in Finally.
                    Dim info = CType(Marshal.PtrToStructure(IntPtr.Add(buffer, i * size), GetType(SERVER_INFO_101)), SERVER_INFO_101)
                    ' A missing comment becomes an empty string. TestedPort stays 0 and Status
                    ' stays DetectionPending, for the caller's own probes.
                    list(i) = New MACHINE With {.Name = info.Name, .Comment = If(info.Comment, ""), .VersionMajor = info.VersionMajor, .VersionMinor = info.VersionMinor}
                Next
                Return list
            Catch ex As Exception
                Log("NetServerEnum: " & ex.Message)
                Return Nothing
            Finally
                ' Runs on every exit path, the early returns included, so the native buffer is
                ' released in each case.
                If buffer <> IntPtr.Zero Then NetApiBufferFree(buffer)
            End Try
        End Function

        ''' <summary>Connects to ServerName:Port; True when it accepts. Response holds what the server sends first (a greeting), or "" when it sends nothing within ProbeTimeout.</summary>
        Public Function CheckServerPort(ServerName As String, Port As Integer, ByRef Response As String) As Boolean
            Response = ""
            Try
                Using client As New TcpClient()
                    ' Waits at most ProbeTimeout for the connection and returns False on timeout.
                    ' A refused connection makes Wait throw, which is handled by the outer Catch.
                    If Not client.ConnectAsync(ServerName, Port).Wait(ProbeTimeout) Then Return False
                    client.ReceiveTimeout = ProbeTimeout
                    Dim data(1023) As Byte
                    Try
                        ' A single read of up to 1024 bytes. A server that closes at once gives
                        ' count 0 and an empty Response.
                        Dim count As Integer = client.GetStream().Read(data, 0, data.Length)
                        ' ISO-8859-1 maps every byte to one character, so any greeting decodes
                        ' without error.
                        Response = Text.Encoding.GetEncoding("iso-8859-1").GetString(data, 0, count)
                    Catch ex As IO.IOException
                        ' A receive timeout surfaces as IOException. The port still counts as
                        ' open, with an empty Response.
                        Log(ServerName & ":" & Port & " sent no greeting")
                    End Try
                End Using
                Return True
            Catch ex As Exception
                ' GetBaseException unwraps the AggregateException thrown by Wait to the socket
                ' error's own message.
                Log(ServerName & ":" & Port & ": " & ex.GetBaseException().Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Probe and enumeration messages are logged at Debug level, and only when a logger was
        ''' given.
        ''' </summary>
        Private Sub Log(Message As String)
            If MyLogger IsNot Nothing Then MyLogger.WriteToLog(Message, DLLogger.LogSeverity_Enum.Debug, "MasterBrowseList")
        End Sub

    End Class

End Namespace
