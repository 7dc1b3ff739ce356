Imports GalteZa

Public Class MasterBrowseListTests

    <Fact>
    Public Sub CheckServerPort_ReadsTheGreetingOrFailsOnAClosedPort()
        Dim browser As New MasterBrowseList(Nothing)
        Dim response As String = Nothing
        Assert.True(browser.CheckServerPort("127.0.0.1", 3306, response))
        Assert.Contains("MariaDB", response)
        ' Binding to port 0 lets the system pick a free port; stopping the listener right after
        ' leaves a port that is known to be closed.
        Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        closed.Start()
        Dim port As Integer = CType(closed.LocalEndpoint, Net.IPEndPoint).Port
        closed.Stop()
        ' A closed port gives False and an empty response.
        Assert.False(browser.CheckServerPort("127.0.0.1", port, response))
        Assert.Equal("", response)
    End Sub

End Class
