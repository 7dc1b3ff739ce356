''' <summary>The connection dialog: server type, credentials, test connection, database list, server browser, recent servers and the connection token.</summary>
Partial Public Class ExampleForm

    Private Sub AddConnectionPage()
        Dim page As TabPage = AddPage("Connection")
        Dim result As New Label With {.Dock = DockStyle.Bottom}
        Dim dialog As New DLSQLAuthDialog With {.Location = New Point(10, 10), .Size = New Size(740, 380), .ShowTestConnection = True, .showTestConnectionResultLabel = True,
            .DatabaseSelectionEnabled = True, .EnableAdvancedNetworkScanner = True}
        AddHandler dialog.ConnectionTestStatusChanged, Sub(status) result.Text = "ConnectionTestStatusChanged: " & status.ToString
        page.Controls.AddRange({dialog, result})
    End Sub

End Class
