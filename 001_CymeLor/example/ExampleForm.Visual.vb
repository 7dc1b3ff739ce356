Partial Public Class ExampleForm

    ''' <summary>
    ''' The visual controls on one tab. The small window inside the tab is a borderless form holding a
    ''' DLPopupModern, whose DLWindowTitle moves, maximises, restores and closes it and whose
    ''' DLWindowResizer resizes it; DLLocationIndicator shows where it is.
    ''' </summary>
    Private Sub AddVisualPage()
        Dim page As TabPage = AddPage("Visual")
        Dim clicks As Integer = 0
        Dim heading As New DLGradientLabel With {.Caption = "DLGradientLabel", .TextColor = Color.Black, .Location = New Point(10, 10), .Size = New Size(420, 30)}
        Dim button As New DLAlphaButton With {.Caption = "DLAlphaButton", .Location = New Point(10, 50), .Size = New Size(140, 34)}
        Dim counter As New Label With {.Text = "ButtonClick: 0", .Location = New Point(160, 60), .AutoSize = True}
        AddHandler button.ButtonClick, Sub()
                                           clicks += 1
                                           counter.Text = "ButtonClick: " & clicks
                                       End Sub
        Dim links As New DLContactLinks With {.Location = New Point(10, 95)}
        Dim digits As New DLLabelText With {.LabelValue = "DLLabelText (digits):", .TextEnforcedAllowedChars = True, .Location = New Point(10, 155), .Width = 420}
        Dim smart As New DLSmartTextbox With {.Text = "DLSmartTextbox", .BackcolorFocus = Color.LightYellow, .BackcolorLostFocus = Color.WhiteSmoke, .Location = New Point(14, 190), .Size = New Size(300, 24)}
        Dim title2 As New DLWindowTitle2 With {.Location = New Point(10, 225), .Size = New Size(420, 40)}
        Dim docking As New DLDockingPanel With {.Title = "DLDockingPanel", .Dock = DockStyle.Right}
        Dim window As New Form With {.TopLevel = False, .FormBorderStyle = FormBorderStyle.None, .Text = "DLPopupModern",
                                     .Location = New Point(10, 280), .Size = New Size(560, 260)}
        Dim popup As New DLPopupModern With {.Dock = DockStyle.Fill, .BackColor = SystemColors.Control}
        window.Controls.Add(popup)
        ' Without the designer's fonts, scaling leaves the title narrower than the popup.
        For Each title As DLWindowTitle In popup.Controls.OfType(Of DLWindowTitle)()
            title.Width = popup.ClientSize.Width
        Next
        Dim where As New DLLocationIndicator With {.Location = New Point(20, 190), .Width = 200, .BackColor = Color.Transparent}
        window.Controls.Add(where)
        where.BringToFront()
        page.Controls.AddRange(New Control() {window, heading, button, counter, links, digits, smart, title2, docking})
        window.Show()
        where.SetValues()
    End Sub

End Class
