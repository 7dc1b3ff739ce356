' Lets the user drag the popup by its gradient panel. A left-button press records the cursor point
' on the panel, and each move while the button is held shifts the control by the distance from
' that point. Releasing the button ends the drag, and setting Moveable to False stops the moving.
Imports System.ComponentModel

Public Class DLPopupModern

    Public Property Moveable As Boolean = True


    Dim _mouseDown As Boolean
    Dim _busy As Boolean
    Dim _downX As Integer
    Dim _downY As Integer

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub GradientPanelWrapper1_Load(sender As Object, e As EventArgs) Handles GradientPanelWrapper1.Load

    End Sub


    Private Sub GradientPanelWrapper1_MouseDown(sender As Object, e As MouseEventArgs) Handles GradientPanelWrapper1.MouseDown
        _mouseDown = e.Button = MouseButtons.Left
        _downX = e.X
        _downY = e.Y
    End Sub

    Private Sub GradientPanelWrapper1_MouseUp(sender As Object, e As MouseEventArgs) Handles GradientPanelWrapper1.MouseUp
        _mouseDown = False
    End Sub

    Private Sub GradientPanelWrapper1_MouseMove(sender As Object, e As MouseEventArgs) Handles GradientPanelWrapper1.MouseMove
        If Moveable Then
            _MoveWindow(e)
        End If
    End Sub

    Private Sub _MoveWindow(e As MouseEventArgs)
        If _mouseDown AndAlso Not _busy Then
            Dim xdiff As Integer, ydiff As Integer
            _busy = True
            Try
                ' Panel coordinates move with the control, so the offset from the press point is
                ' each step: a press at (10,20) and then a move to (15,18) gives Left +5 and Top
                ' -2.
                xdiff = e.X - _downX
                ydiff = e.Y - _downY
                If xdiff <> 0 Or ydiff <> 0 Then
                    Top += ydiff
                    Left += xdiff
                End If
            Catch ex As Exception
            Finally
                _busy = False
            End Try
        End If
    End Sub

End Class
