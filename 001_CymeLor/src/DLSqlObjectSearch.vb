Imports GalteZa
Imports GalteZa.Common
Imports GalteZa.SqlLib

''' <summary>
''' Search box that runs an object search on a background worker and hands the result table to the
''' host through SearchResults.
''' </summary>
Public Class DLSqlObjectSearch

    Public Event SearchStarting(searchParams As GalteZa.SqlLib.StructObjectSearchParameters)
    Public Event SearchResults(dt As DataTable)
    Public Event SearchSendMtp()

    ''' <summary>
    ''' Allows hosting application ability to specify whether or not to show the advanced options, i.e. maybe not as much control need on tool bar
    ''' </summary>
    Public Property AllowAdvancedOptions As Boolean = True
    ''' <summary>
    ''' Allows hosting application the decision to show the advanced options or not, i.e. maybe not as much control need on tool bar
    ''' </summary>
    Public Property ShowAdvancedOptions As Boolean = True

    Public Property RepositorySqlMultiplierObject As SQLLibMultiplier
        Get
            Return mtp
        End Get
        Set(ByVal value As SQLLibMultiplier)
            mtp = value
        End Set
    End Property

    Public Property LoggerWrapper As DLProjectWrapper


    Private Sub DlIntellisenseBox1_intellisenseItemSelected(itemKey As String) Handles DlIntellisenseBox1.intellisenseItemSelected
        Me.txtSearch.Text = itemKey
    End Sub


    ''' <summary>
    ''' local variable set on consumption of GoSearch, used to prevent user tab spazzing....
    ''' </summary>
    Public ReadOnly Property IsRunning As Boolean
        Get
            Return _IsRunning
        End Get
    End Property
    Dim _IsRunning As Boolean = False
    Dim _bw_Dt_Return As DataTable

    Private WithEvents mtp As SQLLibMultiplier

    Private IsSearchCancel As Boolean = False

    Public Function GoSearch() As String

        GoSearch = True

        If _IsRunning = False Then
            _IsRunning = True


            If Not mtp Is Nothing Then
                Dim args As New StructObjectSearchParameters
                Dim searchAsync As Boolean
                ' The search box and options are read on the UI thread, also when GoSearch runs
                ' inside DoWork.
                Dim readOptions As Action = Sub()
                                                args.SearchString = Me.txtSearch.Text

                                                If Me.chkWildCard.Checked = True Then
                                                    args.SearchWildCardSwitch = EnumSearchWildCardSwitch.Wildcards
                                                Else
                                                    args.SearchWildCardSwitch = EnumSearchWildCardSwitch.Exact
                                                End If

                                                ' With All Databases checked, no name is added to ListOfDatabases.
                                                If Me.RadioButtonDatabasesSpecific.Checked = True Then
                                                    args.ListOfDatabases.Add(txtSpecificDatabase.Text)
                                                End If
                                                searchAsync = Me.chkAsync.Checked
                                            End Sub
                If Me.InvokeRequired Then Me.Invoke(readOptions) Else readOptions()

                Dim dtReturn As DataTable

                ' GoSearch runs inside DoWork, so handlers of this event run on the worker thread
                ' and need Invoke to touch UI.
                RaiseEvent SearchStarting(args)

                ' Blocks the worker thread until the multiplier returns. Cancel reaches it only
                ' through CancelAllThreads.
                dtReturn = mtp.ObjectSearch(args, searchAsync, False)
                _bw_Dt_Return = dtReturn

            Else
                GoSearch = False
            End If

        End If

    End Function

    ''' <summary>
    ''' Logging is skipped silently when there is no wrapper or no logger.
    ''' </summary>
    Private Sub WriteToLog(sText As String, Optional Severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.Informational_4, Optional MessageSource As String = "")
        If Not LoggerWrapper Is Nothing Then
            If Not LoggerWrapper.myLogger Is Nothing Then
                LoggerWrapper.myLogger.WriteToLog(sText, Severity, MessageSource)
            End If
        End If
    End Sub

    Private Sub goObjectSearch()
        ' Empty search text never starts a search, nor does a search whose worker is still busy.
        ' The table of the last search is dropped, so a search that fails or cannot run raises
        ' no results.
        If Me.txtSearch.Text <> "" And Me._IsRunning = False And Not Me.BackgroundWorker1.IsBusy Then
            IsSearchCancel = False
            _bw_Dt_Return = Nothing

            Dim ValueList As List(Of String) = New List(Of String)
            ValueList.Add(txtSearch.Text)
            Me.DlIntellisenseBox1.PopulateValuesBySimpleList(ValueList)
            ValueList = Nothing

            Me.PanelBarAndCancel.Visible = True
            Me.BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub btnSearch_ButtonClick(sender As Object, e As Windows.Forms.MouseEventArgs) Handles btnSearch.ButtonClick
        ' Raised before the search starts, so a host handler can set RepositorySqlMultiplierObject
        ' first. The Enter key path does not raise it.
        RaiseEvent SearchSendMtp()
        goObjectSearch()
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        GoSearch()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Runs on the UI thread. The flag is cleared before SearchResults is raised, so a handler
        ' may start another search. A search that threw is logged.
        Me._IsRunning = False
        If e.Error IsNot Nothing Then WriteToLog("Object search failed: " & e.Error.Message, DLLogger.LogSeverity_Enum.ERROR_, "DLSqlObjectSearch")
        ' A Nothing table raises no event, but the progress panel is still hidden.
        If Not Me._bw_Dt_Return Is Nothing Then
            RaiseEvent SearchResults(_bw_Dt_Return)
        End If
        Me.PanelBarAndCancel.Visible = False
    End Sub

    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            goObjectSearch()
        End If

    End Sub

    Private Sub btnSearchCancel_ButtonClick(sender As Object, e As Windows.Forms.MouseEventArgs) Handles btnSearchCancel.ButtonClick
        Me.IsSearchCancel = True
        If Me.mtp IsNot Nothing Then
            Me.mtp.CancelAllThreads()
        End If
    End Sub

    Private Sub RadioButtonDatabasesSpecific_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonDatabasesSpecific.CheckedChanged
        txtSpecificDatabase.Enabled = RadioButtonDatabasesSpecific.Checked
    End Sub

    Private Sub mtp_ServerQueryExecutionResult(QueryExecutionResult As SqlLib.QueryExecutionResultEnum, ServerDetails As SQLLibConnectionSettings, QueryText As String, ExtraInfo As String) Handles mtp.ServerQueryExecutionResult

    End Sub
End Class
