Imports GalteZa

Public Class MasterBrowseListTests

    <Fact>
    Public Sub GetMasterBrowseList_ListsThisMachine()
        Dim list = New MasterBrowseList().GetMasterBrowseList()
        Dim machine = Assert.Single(list)
        Assert.Equal("localhost", machine.Name)
        Assert.Equal(Net.Dns.GetHostName(), machine.Comment)
    End Sub

    <Fact>
    Public Sub CheckServerPort_ReadsTheGreetingOrFailsOnAClosedPort()
        Dim browser As New MasterBrowseList
        Dim response As String = Nothing
        Assert.True(browser.CheckServerPort("127.0.0.1", 3306, response))
        Assert.Contains("MariaDB", response)
        Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        closed.Start()
        Dim port As Integer = CType(closed.LocalEndpoint, Net.IPEndPoint).Port
        closed.Stop()
        Assert.False(browser.CheckServerPort("127.0.0.1", port, response))
        Assert.Equal("", response)
    End Sub

End Class
