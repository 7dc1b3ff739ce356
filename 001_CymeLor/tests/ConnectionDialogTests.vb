Imports GalteZa

Public Class DLSQLAuthDialogClassTests

    Private Shared Function TestClass(password As String) As DLSQLAuthDialogClass
        Return New DLSQLAuthDialogClass With {.ConnectionSettings = New SQLLibConnectionSettings With {
            .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server, .Server_Address = "127.0.0.1",
            .Username = "cymelor", .Password = password, .Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.SQL_Authentication}}
    End Function

    <Fact>
    Public Sub ConnectionValidate_ReportsTheResultAndRetriesAFastFailureOnce()
        For Each c In {(Password:="cymelor", Expected:=SqlLib.Connection_Status_Enum.Status_Success, Attempts:=1),
                       (Password:="wrong", Expected:=SqlLib.Connection_Status_Enum.Failed, Attempts:=2)}
            Dim dialog As DLSQLAuthDialogClass = TestClass(c.Password)
            Dim attempts As Integer = 0, reported As New List(Of SqlLib.Connection_Status_Enum)
            AddHandler dialog.SqllibConnection.ConnectionStatusChanged, Sub(s) If s = SqlLib.Connection_Status_Enum.Status_Connecting Then attempts += 1
            AddHandler dialog.ConnectionTestStatusChanged, Sub(s) reported.Add(s)
            Assert.Equal(c.Expected, dialog.ConnectionValidate())
            Assert.Equal(c.Expected.ToString, String.Join(" ", reported))
            Assert.Equal(c.Attempts, attempts)
        Next
    End Sub

    <Fact>
    Public Sub GetMySQLServerList_ListsThisMachinesMariaDBWithItsGreeting()
        Dim row As DataRow = Assert.Single(New DLSQLAuthDialogClass().GetMySQLServerList(3306).Rows.Cast(Of DataRow))
        Assert.Equal("localhost", row("Name"))
        Assert.Contains("-MariaDB", row("Version").ToString)
    End Sub

    <Theory>
    <InlineData("TCP/IP", SQLLibConnectionSettings.Server_Protocol_Enum.TCPIP)>
    <InlineData("Named Pipes", SQLLibConnectionSettings.Server_Protocol_Enum.NamedPipes)>
    <InlineData("tcp/ip", SQLLibConnectionSettings.Server_Protocol_Enum.Default_)>
    Public Sub ProtocolTextToEnum_MapsTheComboTexts(text As String, expected As SQLLibConnectionSettings.Server_Protocol_Enum)
        Assert.Equal(expected, DLSQLAuthDialogClass._ProtocolTextToEnum(text))
    End Sub

End Class
