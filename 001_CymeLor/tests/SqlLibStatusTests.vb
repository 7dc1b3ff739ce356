Imports GalteZa

Public Class SqlLibStatusTests

    ''' <summary>
    ''' Subscribes to status changes and returns the list they are added to, so a test can read the
    ''' events after a call.
    ''' </summary>
    Private Shared Function Watch(lib1 As SqlLib) As List(Of SqlLib.Connection_Status_Enum)
        Dim seen As New List(Of SqlLib.Connection_Status_Enum)
        AddHandler lib1.ConnectionStatusChanged, Sub(s) seen.Add(s)
        Return seen
    End Function

    <Theory>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server)>
    <InlineData(SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type)>
    Public Sub ValidateConnectionStatusAsync_ReportsConnectingThenSuccess(serverType As SQLLibConnectionSettings.Server_Type_Enum)
        Dim lib1 As SqlLib = SqlLibConnectionTests.TestLib(serverType)
        Dim seen = Watch(lib1)
        Assert.Equal(SqlLib.Connection_Status_Enum.Status_Success, lib1.ValidateConnectionStatusAsync())
        ' Enum values join by their names, so this line checks exactly two events, Connecting then
        ' Success, in that order.
        Assert.Equal("Status_Connecting Status_Success", String.Join(" ", seen))
    End Sub

    <Fact>
    Public Sub ValidateConnectionStatusAsync_FailsWithTheReason()
        Dim lib1 As SqlLib = SqlLibConnectionTests.TestLib(SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server)
        ' A wrong password gives Failed and a reason string that contains the server's refusal.
        lib1.Settings.Password = "wrong"
        Assert.Equal(SqlLib.Connection_Status_Enum.Failed, lib1.ValidateConnectionStatusAsync())
        Assert.Contains("Access denied", lib1.LastConnectionStatusString)
        ' After changing only the server type, the failure reason names Oracle.
        lib1.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type
        Assert.Equal(SqlLib.Connection_Status_Enum.Failed, lib1.ValidateConnectionStatusAsync())
        Assert.Contains("Oracle", lib1.LastConnectionStatusString)
    End Sub

End Class
