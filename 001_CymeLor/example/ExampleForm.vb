''' <summary>Shows the library's controls, one tab a group; each ExampleForm.*.vb file adds its tab.</summary>
Partial Public Class ExampleForm
    Inherits Form

    Private ReadOnly Tabs As New TabControl With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "CymeLor controls"
        ClientSize = New Size(1000, 700)
        Controls.Add(Tabs)
        AddVisualPage()
        AddDataPage()
        AddConnectionPage()
    End Sub

    Private Function AddPage(Title As String) As TabPage
        Dim page As New TabPage(Title)
        Tabs.TabPages.Add(page)
        Return page
    End Function

    <STAThread>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New ExampleForm)
    End Sub

End Class
