Imports GalteZa

''' <summary>
''' Tests for DLSQLAuthDialogClass, the dialog logic that works without a form: connection checks,
''' the port scan for servers, greeting parsing and protocol names.
''' </summary>
Public Class DLSQLAuthDialogClassTests

    <Fact>
    Public Sub ConnectionValidate_ReportsTheResultAndRetriesAFastFailureOnce()
        Dim settings As SQLLibConnectionSettings = SqlLibConnectionTests.TestLib(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server).Settings
        settings.Database = ""
        Dim dialog As New DLSQLAuthDialogClass With {.ConnectionSettings = settings}
        Dim attempts As Integer, reported As New List(Of SqlLib.Connection_Status_Enum)
        ' Each move to Status_Connecting counts as one connection attempt.
        AddHandler dialog.SqllibConnection.ConnectionStatusChanged, Sub(s) If s = SqlLib.Connection_Status_Enum.Status_Connecting Then attempts += 1
        AddHandler dialog.ConnectionTestStatusChanged, Sub(s) reported.Add(s)
        ' Nothing listens on port 1 here, so that connection is refused at once.
        For Each c In {(Port:=0, Expected:=SqlLib.Connection_Status_Enum.Status_Success, Attempts:=1),
                       (Port:=1, Expected:=SqlLib.Connection_Status_Enum.Failed, Attempts:=2)}
            ' Port 0 is expected to connect to the test server; port 1 is expected to be refused.
            dialog.ConnectionSettings.Server_Port = c.Port
            attempts = 0
            reported.Clear()
            Assert.Equal(c.Expected, dialog.ConnectionValidate())
            ' Only the final status is reported, even when a failed first attempt was retried.
            Assert.Equal(c.Expected.ToString, String.Join(" ", reported))
            ' A refused connection is retried exactly once, making two attempts; a success takes
            ' one.
            Assert.Equal(c.Attempts, attempts)
        Next
    End Sub

    <Fact>
    Public Sub GetMySQLServerList_ListsThisMachinesMariaDBWithItsGreeting()
        ' Scanning port 3306 finds only the local MariaDB, listed as localhost, with its greeting
        ' in the Version column.
        Dim row As DataRow = Assert.Single(New DLSQLAuthDialogClass().GetMySQLServerList(3306).Rows.Cast(Of DataRow))
        Assert.Equal("localhost", row("Name"))
        Assert.Contains("-MariaDB", row("Version").ToString)
    End Sub

    <Fact>
    Public Sub ServerListRefresh_FillsTheHostsListViewWithThisMachinesMariaDB()
        ReceiveWorkerCompletionsOnThisThread()
        Dim dialog As New DLSQLAuthDialogClass With {.ConnectionSettings = SqlLibConnectionTests.TestLib(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server).Settings, .ServerList_ListView = New ListView}
        ' The scan that the constructor starts has to end before a refresh is taken.
        Dim scan As ComponentModel.BackgroundWorker = GetType(DLSQLAuthDialogClass).GetProperty("Thread_ServerList", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
        ' Messages are pumped while waiting so the scan's completion can run on this thread.
        While scan.IsBusy
            Application.DoEvents()
        End While
        dialog.ServerListRefresh()
        Dim item As ListViewItem = Assert.Single(dialog.ServerList_ListView.Items.Cast(Of ListViewItem))
        Assert.Equal("localhost", item.Text)
        Assert.Contains("-MariaDB", item.SubItems(1).Text)
    End Sub

    ''' <summary>The scan's rule for a server's greeting: its first run of readable characters, optionally after StartPoint - 1 skipped ones; the text itself when none.</summary>
    <Theory>
    <InlineData(vbLf & "##Ab1?x", 1, "Ab1")>
    <InlineData("n" & vbNullChar & vbNullChar & vbNullChar & vbLf & "5.5.5-10.11-MariaDB" & vbNullChar, 8, "5.5-10.11-MariaDB")>
    <InlineData("###", 1, "###")>
    Public Sub StripReadableString_KeepsTheFirstReadableRun(text As String, startPoint As Integer, expected As String)
        Dim strip = GetType(DLSQLAuthDialogClass).GetMethod("StripReadableString", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' In the second case, StartPoint 8 skips 7 characters ("n", three nulls, the line feed,
        ' "5" and "."). The run then stops at the trailing null, which leaves "5.5-10.11-MariaDB".
        Assert.Equal(expected, strip.Invoke(New DLSQLAuthDialogClass(), New Object() {text, startPoint}))
    End Sub

    <Theory>
    <InlineData("TCP/IP", SQLLibConnectionSettings.Server_Protocol_Enum.TCPIP)>
    <InlineData("Named Pipes", SQLLibConnectionSettings.Server_Protocol_Enum.NamedPipes)>
    <InlineData("tcp/ip", SQLLibConnectionSettings.Server_Protocol_Enum.Default_)>
    Public Sub ProtocolTextToEnum_MapsTheComboTexts(text As String, expected As SQLLibConnectionSettings.Server_Protocol_Enum)
        ' The mapping is case-sensitive, so "tcp/ip" falls back to Default_.
        Assert.Equal(expected, DLSQLAuthDialogClass._ProtocolTextToEnum(text))
    End Sub

End Class

''' <summary>
''' Tests for the DLSQLAuthDialog control on a real form: the recent-servers list kept in the
''' registry, default databases per server type, the network scan and the connection token.
''' </summary>
Public Class DLSQLAuthDialogTests

    ''' <summary>The test server's settings with no database, so that the dialog picks the server type's default.</summary>
    Private Shared Function Settings(serverType As SQLLibConnectionSettings.Server_Type_Enum) As SQLLibConnectionSettings
        ' Database is emptied on the settings object the library returned.
        Dim s As SQLLibConnectionSettings = SqlLibConnectionTests.TestLib(serverType).Settings
        s.Database = ""
        Return s
    End Function

    ''' <summary>Shows the dialog on a form, which runs its Load, and hands it to Test.</summary>
    Private Shared Sub OnForm(dialog As DLSQLAuthDialog, Test As Action)
        Using form As New Form
            form.Controls.Add(dialog)
            form.Show()
            ' Pending messages from Show and Load are processed before Test runs.
            Application.DoEvents()
            Test()
        End Using
    End Sub

    <Fact>
    Public Sub ConnectionValidate_SavesTheServerToTheRecentListThatTheNextDialogLoads()
        ' The stored recent list is cleared first, so the server found later can only come from
        ' this test's successful check.
        Call New DLRegistry With {.AppName = "RecentServers"}.SetValue("RecentList", "")
        Dim dialog As New DLSQLAuthDialog With {.ConnectionSettings = Settings(SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type), .ServerBrowserEnabled = False}
        Dim reported As New List(Of SqlLib.Connection_Status_Enum)
        AddHandler dialog.ConnectionTestStatusChanged, Sub(s) reported.Add(s)
        OnForm(dialog, Sub()
                           Assert.Equal(SqlLib.Connection_Status_Enum.Status_Success, dialog.ConnectionValidate())
                           Assert.Equal("Status_Success", String.Join(" ", reported))
                       End Sub)
        Dim nextDialog As New DLSQLAuthDialog With {.ServerBrowserEnabled = False}
        ' The next dialog loads the recent list and offers the address saved by the successful
        ' check.
        OnForm(nextDialog, Sub() Assert.Contains("127.0.0.1", nextDialog.cboServerName.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList()))
    End Sub

    <Fact>
    Public Sub RemovingTheOnlyRecentServerLeavesItOutOfTheNextDialog()
        ' autoCreatePath lets the value be written even if the registry key doesn't exist, and the
        ' list is seeded with one entry.
        Call New DLRegistry With {.AppName = "RecentServers", .autoCreatePath = True}.SetValue("RecentList", "t6-only-server")
        Dim dialog As New DLSQLAuthDialog With {.ServerBrowserEnabled = False}
        OnForm(dialog, Sub()
                           dialog.cboServerName.Text = "t6-only-server"
                           ' The first context-menu item removes the server named in the box from
                           ' the recent list.
                           dialog.cboServerName.ContextMenuStrip.Items(0).PerformClick()
                       End Sub)
        Dim nextDialog As New DLSQLAuthDialog With {.ServerBrowserEnabled = False}
        OnForm(nextDialog, Sub() Assert.DoesNotContain("t6-only-server", nextDialog.cboServerName.Items.Cast(Of Object).Select(Function(o) o.ToString)))
    End Sub

    <Fact>
    Public Sub ServerType_ReplacesOnlyADefaultOrEmptyDatabase()
        Dim dialog As New DLSQLAuthDialog With {.ConnectionSettings = Settings(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server), .ServerBrowserEnabled = False}
        OnForm(dialog, Sub()
                           ' With no database set, the dialog fills in MySQL's default database.
                           Assert.Equal("mysql", dialog.cboDatabase.Text)
                           dialog.ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                           dialog.ApplySettingsToUI()
                           ' Because the database was still the old type's default, switching
                           ' types replaced it with PostgreSQL's default.
                           Assert.Equal("postgres", dialog.cboDatabase.Text)
                           Assert.Equal(SqlLib.Connection_Status_Enum.Status_Success, dialog.ConnectionValidate())
                           dialog.cboDatabase.Text = "cymelor_test"
                           ' A login that only contains a default login's name is the user's own too.
                           dialog.Controls.Find("txtUsername", True)(0).Text = "sarah"
                           dialog.ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server
                           dialog.ApplySettingsToUI()
                           ' A database the user typed survives a change of server type.
                           Assert.Equal("cymelor_test", dialog.cboDatabase.Text)
                           Assert.Equal("sarah", dialog.ConnectionSettings.Username)
                       End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedNetworkScanner_ListsThisMachinesMariaDB()
        Dim dialog As New DLSQLAuthDialog With {.ConnectionSettings = Settings(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server), .EnableAdvancedNetworkScanner = True}
        Dim found As DataTable = Nothing, scanned As New Threading.ManualResetEventSlim
        ' The event may arrive from another thread, so the handler signals a wait handle instead
        ' of asserting.
        AddHandler dialog.DomainServerListAvailable, Sub(t)
                                                         found = t
                                                         scanned.Set()
                                                     End Sub
        ' The form stays shown for up to 30 seconds while the scan runs.
        OnForm(dialog, Sub() Assert.True(scanned.Wait(30000)))
        Dim row As DataRow = Assert.Single(found.Rows.Cast(Of DataRow))
        Assert.Equal("localhost", row("Name"))
        Assert.Contains("-MariaDB", row("Version").ToString)
    End Sub

    <Fact>
    Public Sub TokenButton_PutsTheSettingsOnTheClipboard()
        Dim dialog As New DLSQLAuthDialog With {.ConnectionSettings = Settings(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server), .ServerBrowserEnabled = False}
        OnForm(dialog, Sub()
                           ' The button sits on the second tab, so that tab is selected first;
                           ' otherwise PerformClick would not raise its Click.
                           CType(dialog.Controls.Find("tMain", True)(0), TabControl).SelectedIndex = 1
                           CType(dialog.Controls.Find("btnGenerateConnectionToken", True)(0), Button).PerformClick()
                           Dim token As SQLLibConnectionSettings = New SqlLib().DeSerializeSettingsFromBase64(Clipboard.GetText())
                           ' The token round-trips the address, login and the database the dialog
                           ' filled in.
                           Assert.Equal("127.0.0.1 cymelor mysql", token.Server_Address & " " & token.Username & " " & token.Database)
                       End Sub)
    End Sub

End Class
