Imports System.Threading

Namespace GalteZa

    ''' <summary>Runs one request on several servers, one SqlLib each, and joins their answers.</summary>
    Public Class SQLLibMultiplier

        ''' <summary>Raised once per server, from the thread that searched it or, for a server still searching when the search is cancelled, from ObjectSearch's.</summary>
        Public Event ServerQueryExecutionResult(QueryExecutionResult As SqlLib.QueryExecutionResultEnum, ServerDetails As SQLLibConnectionSettings, QueryText As String, ExtraInfo As String)

        Public Property SqlLibs As New List(Of SqlLib)

        Private cancelSource As New CancellationTokenSource

        Public Sub New(ParamArray Servers As SqlLib())
            SqlLibs.AddRange(Servers)
        End Sub

        ''' <summary>
        ''' The objects that SqlLib.GetObjects finds on every server, in one table with a first column server; RunAsync searches the
        ''' servers at once, else one after another. Nothing when CancelAllThreads stops it.
        ''' </summary>
        Public Function ObjectSearch(SearchParameters As SqlLib.StructObjectSearchParameters, RunAsync As Boolean, IncludeSystemDatabases As Boolean) As DataTable
            Dim cts As New CancellationTokenSource
            cancelSource = cts
            Dim servers As List(Of SqlLib) = SqlLibs.ToList
            Dim pending As New HashSet(Of SqlLib)(servers)
            Dim report = Sub(server As SqlLib, outcome As SqlLib.QueryExecutionResultEnum, info As String)
                             SyncLock pending
                                 If Not pending.Remove(server) Then Return
                             End SyncLock
                             RaiseEvent ServerQueryExecutionResult(outcome, server.Settings, SearchParameters.SearchString, info)
                         End Sub
            Dim result As New DataTable
            Dim searchOne = Sub(server As SqlLib)
                                If cts.IsCancellationRequested Then Return
                                Try
                                    Dim t As DataTable = server.GetObjects(True, SearchParameters, IncludeSystemDatabases)
                                    t.Columns.Add(New DataColumn("server", GetType(String)) With {.DefaultValue = server.Settings.Server_Address & " (" & server.Settings.Server_Type.ToString & ")"})
                                    t.Columns("server").SetOrdinal(0)
                                    SyncLock result
                                        result.Merge(t)
                                    End SyncLock
                                    report(server, SqlLib.QueryExecutionResultEnum.QueryExecutionSuccess, t.Rows.Count & " object(s)")
                                Catch ex As Exception
                                    report(server, SqlLib.QueryExecutionResultEnum.QueryExecutionFailed, ex.Message)
                                End Try
                            End Sub
            Dim work As Task = If(RunAsync, Task.WhenAll(servers.Select(Function(s) Task.Run(Sub() searchOne(s)))), Task.Run(Sub() servers.ForEach(searchOne)))
            Try
                work.Wait(cts.Token)
            Catch ex As OperationCanceledException
                servers.ForEach(Sub(s) report(s, SqlLib.QueryExecutionResultEnum.QueryExecutionCancelled, ""))
                Return Nothing
            End Try
            Return result
        End Function

        ''' <summary>Stops the running search: ObjectSearch returns at once, and every server not yet answered reports QueryExecutionCancelled.</summary>
        Public Sub CancelAllThreads()
            cancelSource.Cancel()
        End Sub

    End Class

End Namespace
