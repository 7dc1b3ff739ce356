' Finds database servers on the network in the background, fills a Windows Forms list with them,
' and tests a connection built from the current settings. The constructor starts a
' BackgroundWorker whose DoWork rebuilds DT_Servers and then sets IsReady. The table comes from
' SMO's enumeration for MS SQL, or, for MySQL, from probing port 3306 on each machine of the
' master browse list with one thread per machine. fillDomainServersList pumps the message loop
' until IsReady and copies the rows into the list view, and ServerListRefresh resets the flag,
' restarts the worker and refills. ConnectionValidate gives the settings to the held connection
' object, checks it, and raises ConnectionTestStatusChanged.
Imports System.ComponentModel
Imports System.Threading

Imports Microsoft.SqlServer.Management.Smo

Imports GalteZa

Public Class DLSQLAuthDialogClass

	''' <summary>
	''' Raised by ConnectionValidate after each test, on the thread that called it.
	''' </summary>
	Public Event ConnectionTestStatusChanged(ConnectionStatus As GalteZa.SqlLib.Connection_Status_Enum)
	''' <summary>
	''' Assigned only by GetServersInNetwork and read by fillDomainServersList once IsReady is set;
	''' Nothing means no scan has produced a table.
	''' </summary>
	Friend DT_Servers As DataTable

	''' <summary>
	''' The list that ServerListRefresh refills; it must be set before a refresh, because
	''' fillDomainServersList reads its Items directly.
	''' </summary>
	Property ServerList_ListView As ListView
	Property ServerList_WPF As ListView

	''' <summary>
	''' Started by the constructor and by ServerListRefresh; its DoWork handler runs the network
	''' scan.
	''' </summary>
	Friend WithEvents Thread_ServerList As New BackgroundWorker
	Dim prp_ConnectionSettings As SQLLibConnectionSettings
	''' <summary>
	''' False until DoWork finishes, and set back to False before each restart, so a fill waits for
	''' the scan then in progress.
	''' </summary>
	Dim IsReady As Boolean = False
	Dim prp_ServerBrowserEnabled As Boolean = True
	Dim prp_DatabaseSelectionEnabled As Boolean
	Dim MyLogger As DLLogger

	ReadOnly Property SqllibConnection As GalteZa.SqlLib
		Get
			Return _SqllibConnection
		End Get
	End Property
	ReadOnly Property LastConnectionString As String
		Get
			Return _LastConnectionString
		End Get
	End Property
	ReadOnly Property ConnectionStatus As GalteZa.SqlLib.Connection_Status_Enum
		Get
			Return _ConnectionStatus
		End Get
	End Property

	ReadOnly Property LastException As System.Exception
		Get
			Return _LastException
		End Get
	End Property

	Property LoggerObject As GalteZa.DLLogger
		Get
			Return MyLogger
		End Get
		Set(ByVal value As DLLogger)
			MyLogger = value
		End Set
	End Property

	''' <summary>
	''' Its Server_Type picks the scan method, and ConnectionValidate assigns it to the connection
	''' object on each call.
	''' </summary>
	Property ConnectionSettings As SQLLibConnectionSettings
		Get
			Return prp_ConnectionSettings
		End Get
		Set(ByVal value As SQLLibConnectionSettings)
			prp_ConnectionSettings = value
		End Set
	End Property

	Property ServerBrowserEnabled As Boolean
		Get
			Return prp_ServerBrowserEnabled
		End Get
		Set(value As Boolean)
			prp_ServerBrowserEnabled = value
		End Set
	End Property

	''' <summary>
	''' Fills lvServers with the servers of the scan, once it has finished: an item a server with its version or
	''' greeting. Without bClearExisting, a list that already has items is left as is.
	''' </summary>
	Sub fillDomainServersList(lvServers As System.Windows.Forms.ListView, Optional bClearExisting As Boolean = False)
		' A list that already has items returns at once unless clearing is asked for, so repeated
		' calls keep the first results.
		If lvServers.Items.Count > 0 Then
			If Not bClearExisting Then Exit Sub
			lvServers.Items.Clear()
		End If
		' DoEvents keeps the form responsive while the worker scans; UI events can run
		' re-entrantly during this wait.
		While Not IsReady
			Application.DoEvents()
		End While
		' A scan that ended without a table leaves the list empty.
		If DT_Servers Is Nothing Then Exit Sub
		For Each server As DataRow In DT_Servers.Rows
			AddServerItem(lvServers, server)
		Next
	End Sub

	''' <summary>Adds a server's row to lvServers: its name, and its version, "Unknown" without one.</summary>
	Friend Shared Function AddServerItem(lvServers As System.Windows.Forms.ListView, server As DataRow) As ListViewItem
		' Column 0 is the name in both SMO's server table and the table GetMySQLServerList builds.
		AddServerItem = lvServers.Items.Add(server(0))
		' A DBNull version also gives "" from ToString, so it shows as "Unknown" too.
		AddServerItem.SubItems.Add(If(server("Version").ToString = "", "Unknown", server("Version").ToString))
	End Function


	''' <summary>
	''' Returns the 1-based position of the earliest character of TheString found in AllowedChars,
	''' or -1 if none is found; for "##Ab" with a and b allowed it returns 3.
	''' </summary>
	Private Function _GetFirstOccuranceOfChar(TheString As String, AllowedChars As String) As Integer

		_GetFirstOccuranceOfChar = -1
		Dim lstcharlist() As Char = AllowedChars.ToCharArray()
		Try
			Dim position As Integer = 0
			For charIndex = 0 To lstcharlist.GetLength(0) - 1
				' The text is lowercased because the allowed list holds only lowercase letters.
				position = InStr(LCase(TheString), lstcharlist(charIndex))
				If position > 0 And (position < _GetFirstOccuranceOfChar Or _GetFirstOccuranceOfChar = -1) Then _
				 _GetFirstOccuranceOfChar = position
			Next
		Catch ex As Exception
			ReportError(ex)
		End Try

	End Function

	''' <summary>
	''' Walks forward from StartPoint while the characters are allowed and returns the position just
	''' past that run, so the result minus StartPoint is the run's length.
	''' </summary>
	Private Function _GetLastOccuranceOfChar(TheString As String, StartPoint As Integer, AllowedChars As String) As Integer

		_GetLastOccuranceOfChar = -1
		Try
			For x = 0 To TheString.Length
				If Not InStr(AllowedChars, Mid(LCase(TheString), x + StartPoint, 1)) > 0 Then Exit For
				_GetLastOccuranceOfChar = x + StartPoint + 1
			Next
		Catch ex As Exception
			ReportError(ex)
		End Try

	End Function

	''' <summary>
	''' Returns the first run of allowed characters at or after StartPoint; for "##abc 1.0##x" the
	''' run starts at 3 and ends before 10, giving Mid(s, 3, 7) = "abc 1.0".
	''' </summary>
	Friend Function StripReadableString(stIn As String,
	   Optional StartPoint As Integer = 1) As String

		StripReadableString = stIn

		' A text shorter than the skipped part leaves nothing.
		If StartPoint > 1 Then
			StripReadableString = StripReadableString.Remove(0, Math.Min(StartPoint - 1, StripReadableString.Length))
		End If

		Try
			Dim CharList() As Char = "`'1234567890-=_+qwertyuiopasdfghjklzxcvbnm,. ".ToCharArray()

			Dim intStart As Integer = _GetFirstOccuranceOfChar(StripReadableString, CharList)
			Dim intEnd As Integer = _GetLastOccuranceOfChar(StripReadableString, intStart, CharList)

			' When no allowed character exists, intStart is -1, Mid rejects that start, and the
			' catch leaves the text as it was after the skip.
			StripReadableString = Mid(StripReadableString, intStart, intEnd - intStart)

		Catch ex As Exception
			ReportError(ex)
		End Try

	End Function

	''' <summary>
	''' Every probe thread runs this same loop over the shared Machines array. A pending machine is
	''' marked in progress before probing so the other threads skip it. After the probe it is marked
	''' a success if the port answered and a failure if it did not.
	''' </summary>
	Private Sub _TestMachinePort()
		' Each probe thread creates its own browser object, so none is shared between threads.
		Dim myBrowser As New MasterBrowseList(MyLogger)
		Dim x As Integer = 0
		Dim strResponse As String = ""

		Try
			' Every thread walks the whole array from index 0, but probes only the entries it
			' claims.
			While x < Machines.Length
				' The check and the claim are made under one lock, so only one thread takes each machine.
				Dim claimed As Boolean
				SyncLock Machines
					claimed = (Machines(x).Status = MasterBrowseList.SCANSTATUS.DetectionPending)
					If claimed Then Machines(x).Status = MasterBrowseList.SCANSTATUS.DetectionInProgress
				End SyncLock
				If claimed Then
					With Machines(x)
						If myBrowser.CheckServerPort(
					  .Name, .TestedPort, strResponse) Then

							Machines(x).Status = MasterBrowseList.SCANSTATUS.DetectionSuccess

							' Accepts the first readable run from the start, or else the one from
							' the eighth character on, only if it is longer than five characters;
							' otherwise the raw response is kept.
							If StripReadableString(strResponse).Length > 5 Then
								Machines(x).Comment = Trim(StripReadableString(strResponse))
							ElseIf StripReadableString(strResponse, 8).Length > 5 Then
								Machines(x).Comment = Trim(StripReadableString(strResponse, 8))
							Else
								Machines(x).Comment = strResponse
							End If

						Else
							Machines(x).Status = MasterBrowseList.SCANSTATUS.DetectionFailure
						End If
					End With
				End If
				x += 1
			End While
		Catch ex As Exception
			ReportError(ex)
		End Try

		myBrowser = Nothing

	End Sub

	''' <summary>
	''' Builds a table with the same columns as SMO's server list, so AddServerItem reads both
	''' sources alike; only Name, Server and Version are filled.
	''' </summary>
	Function GetMySQLServerList(Port As Integer) As DataTable

		GetMySQLServerList = New DataTable("Servers")
		Dim myBrowser As New MasterBrowseList(MyLogger)

		Try

			GetMySQLServerList.Columns.Add(New DataColumn("Name", Type.GetType("System.String")))
			GetMySQLServerList.Columns.Add(New DataColumn("Server", Type.GetType("System.String")))
			GetMySQLServerList.Columns.Add(New DataColumn("Instance", Type.GetType("System.String")))
			GetMySQLServerList.Columns.Add(New DataColumn("IsClustered", Type.GetType("System.String")))
			GetMySQLServerList.Columns.Add(New DataColumn("Version", Type.GetType("System.String")))
			GetMySQLServerList.Columns.Add(New DataColumn("IsLocal", Type.GetType("System.String")))

			GetMySQLServerList.Rows.Clear()
			Dim ServerRow As DataRow = Nothing

			' Probe threads read the machines through this shared field.
			Machines = myBrowser.GetMasterBrowseList()

			Dim x As Integer = 0

			' An empty browse list gives an empty array here, so no thread starts and an empty
			' table is returned after the wait.
			Dim Threads(Machines.Length - 1) As Thread
			For x = 0 To Machines.Length - 1
				Machines(x).TestedPort = Port
				Threads(x) = New Thread(AddressOf _TestMachinePort)
				Threads(x).Start()
			Next

			Dim t As New Stopwatch
			t.Start()
			' This waits a fixed 8 seconds whether or not the probe threads have finished.
			' Machines not yet marked a success by then are left out of the table.
			While t.Elapsed().Seconds < 8
			End While
			t.Stop()

			For x = 0 To Machines.Length - 1

				If Machines(x).Status = MasterBrowseList.SCANSTATUS.DetectionSuccess Then

					ServerRow = GetMySQLServerList.NewRow()

					ServerRow("Name") = Machines(x).Name
					ServerRow("Server") = Machines(x).Comment
					' Without a comment, the version is built from its parts, so major 5 and minor
					' 7 give "5.7".
					If Machines(x).Comment = "" Then
						ServerRow("Version") = CStr(Machines(x).VersionMajor) & "." & Machines(x).VersionMinor
					Else
						ServerRow("Version") = Machines(x).Comment
					End If

					GetMySQLServerList.Rows.Add(ServerRow)

				End If

				' Dropping the reference does not end a probe thread that is still running.
				Threads(x) = Nothing

			Next

		Catch ex As Exception
			ReportError(ex)
		End Try

		myBrowser = Nothing

	End Function

	''' <summary>
	''' An existing table is reused unless bClearExisting is set; DoWork always passes True.
	''' </summary>
	Sub GetServersInNetwork(Optional bClearExisting As Boolean = False)

		Try

			If bClearExisting Then DT_Servers = Nothing

			If DT_Servers Is Nothing Then
				' A Server_Type other than these two leaves DT_Servers as Nothing, so the list
				' stays empty.
				If prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.MS_SQL Then

					DT_Servers = SmoApplication.EnumAvailableSqlServers()

				ElseIf prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server Then

					DT_Servers = GetMySQLServerList(3306)

				End If
			End If

		Catch ex As Exception
			ReportError(ex, "GetServersInNetwork")
		End Try

	End Sub

	''' <summary>
	''' DT_Servers is assigned before IsReady is set, so a waiting fill sees the finished table.
	''' </summary>
	Private Sub Thread_ServerList_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles Thread_ServerList.DoWork

		_WriteToLog("Finding SQL Servers on the network", DLLogger.LogSeverity_Enum.Notice)

		GetServersInNetwork(True)

		_WriteToLog("Finding SQL Servers on the network - Done", DLLogger.LogSeverity_Enum.Notice)

		IsReady = True

	End Sub

	''' <summary>
	''' Shared by GetMySQLServerList and every probe thread; the claim of an entry locks on this
	''' array object.
	''' </summary>
	Private Machines As MasterBrowseList.MACHINE()

	Public Sub New()

		prp_ConnectionSettings = New SQLLibConnectionSettings
		MyLogger = New DLLogger()

		' The settings and logger are created first, so the first scan uses the default
		' Server_Type and logs through this logger.
		Thread_ServerList.RunWorkerAsync()

	End Sub

	''' <summary>
	''' Besides logging, keeps the exception so LastException can report it.
	''' </summary>
	Private Sub ReportError(ex As Exception,
							Optional MoreInfo As String = "",
						 Optional Severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.ERROR_)

		_WriteToLog(Now() + " - " + ex.Message + " [source:DLSQLAuthDialog] " + MoreInfo, Severity)
		_LastException = ex

	End Sub

	Enum DialogTypeEnum
		DialogType_SQLServer
		DialogType_MySQL
	End Enum

	Dim _LastException As System.Exception
	Private _ConnectionStatus As GalteZa.SqlLib.Connection_Status_Enum
	Dim _ShowTestConnection As Boolean
	Dim _LastConnectionString As String

	Dim _DialogType As DialogTypeEnum = Nothing
	Dim _ShowServerType As Boolean = True
	''' <summary>
	''' The same connection object is reused for every validation.
	''' </summary>
	Private ReadOnly _SqllibConnection As New SqlLib

	Function ConnectionValidate() As GalteZa.SqlLib.Connection_Status_Enum

		Try

			_SqllibConnection.Settings = ConnectionSettings

			Application.DoEvents()

			Dim stopWatchBusy As New Stopwatch

			stopWatchBusy.Start()

			' The status comes back directly from this call and is kept for the ConnectionStatus
			' property.
			_ConnectionStatus = _SqllibConnection.ValidateConnectionStatusAsync()

			' Only a failure that came within two seconds is retried, and only once.
			If _ConnectionStatus = GalteZa.SqlLib.Connection_Status_Enum.Failed _
			 And stopWatchBusy.Elapsed.Seconds < 2 Then
				MyLogger.WriteToLog("[SQLAuthDialog]: Retrying Server Connection",
				DLLogger.LogSeverity_Enum.Warning, "")
				_ConnectionStatus = _SqllibConnection.ValidateConnectionStatusAsync()
			End If

			' The connection string is recorded even when the test failed.
			_LastConnectionString = _SqllibConnection.ConnectionString

			Application.DoEvents()

			' The status and connection string are stored before the event, so handlers can read
			' them through the properties.
			RaiseEvent ConnectionTestStatusChanged(_ConnectionStatus)

		Catch ex As Exception
			ReportError(ex)
		End Try

		' After an exception, the status stored before the failure is returned.
		ConnectionValidate = _ConnectionStatus

	End Function

	''' <summary>
	''' Writes to the console when no logger is set.
	''' </summary>
	Private Sub _WriteToLog(msg As String, Optional severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.Info)

		If MyLogger IsNot Nothing Then

			MyLogger.WriteToLog(msg, severity, "")

		Else

			System.Console.WriteLine(msg)

		End If

	End Sub

	''' <summary>
	''' Text that matches none of the cases, including Nothing, maps to Default_.
	''' </summary>
	Shared Function _ProtocolTextToEnum(sProtocolText As String) As GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum

		_ProtocolTextToEnum = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.Default_

		Select Case sProtocolText

			Case "Default"
				_ProtocolTextToEnum = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.Default_

			Case "TCP/IP"
				_ProtocolTextToEnum = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.TCPIP

			Case "Named Pipes"
				_ProtocolTextToEnum = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.NamedPipes

			Case "Shared Memory"
				_ProtocolTextToEnum = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.SharedMemory

		End Select

	End Function

	Sub ServerListRefresh()

		' RunWorkerAsync throws while the worker is still busy, so a refresh is refused until it
		' finishes.
		If Not Me.Thread_ServerList.IsBusy Then

			IsReady = False
			Me.Thread_ServerList.RunWorkerAsync()
			' Clears the list and waits, pumping messages, until the new scan sets IsReady.
			Me.fillDomainServersList(ServerList_ListView, True)

		Else

			MsgBox("Cannot refresh at this time, please try again later.", MsgBoxStyle.Exclamation)

		End If

	End Sub

End Class
