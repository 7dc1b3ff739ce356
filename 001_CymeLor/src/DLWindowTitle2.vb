''' <summary>
''' Acts as a custom title bar that drags, minimizes, maximizes and closes the window it sits in. A
''' left-button press on the control or on DlGradientLabel1 records the grab point. Mouse moves then
''' shift the host by the cursor's offset from that point, and release ends the drag. With
''' IsDockingWindow set, the immediate Parent is moved and hidden instead of ParentForm, and
''' minimize and maximize do nothing. Moveable gates dragging, and any resize keeps the minimize
''' button as tall as FlowLayoutPanel1.
''' </summary>
Public Class DLWindowTitle2


    Private _mouseDown As Boolean
    Private _busy As Boolean
    Private _downX As Integer
    Private _downY As Integer
    Public Property IsDockingWindow As Boolean = False
    Private _shakePlus As Integer = 0
    Private _shakeMinus As Integer = 0
    Private _shakeCounter As Integer = 0

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub


    Private Sub DLWindowTitle2_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        SetButtonSize()

    End Sub

    Private Sub DLWindowTitle2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        SetButtonSize()
    End Sub

    Private Sub SetButtonSize()
        DlAlphaButtonMin.Height = FlowLayoutPanel1.Height

    End Sub


    Public Property Moveable As Boolean = True
    Private Sub _MoveWindow(e As MouseEventArgs)

        ' Skips the event when no left-button drag is active or a previous move is still being
        ' applied.
        If _mouseDown = False OrElse _busy = True Then
            Return
        End If

        _busy = True

        Try

            ' Because the host moves with the cursor, the grab point stays fixed in control
            ' coordinates, so the offset from it is the step to apply: grabbed at (10,5), an event
            ' at (14,3) shifts the host 4 right and 2 up.
            Dim moveX As Integer = e.X - _downX
            Dim moveY As Integer = e.Y - _downY
            If moveX > 0 Then
                _shakePlus += 1
            End If
            If moveX < 0 Then
                _shakeMinus += 1
            End If

            If moveY > 5 Or moveY < -5 Then

                _shakePlus -= 1
                _shakeMinus -= 1

            End If

            If moveX <> 0 Or moveY <> 0 Then
                If Not IsDockingWindow Then
                    ParentForm.Top = ParentForm.Top + moveY
                    ParentForm.Left = ParentForm.Left + moveX

                Else
                    Parent.Top = Parent.Top + moveY
                    Parent.Left = Parent.Left + moveX

                End If
                Refresh()


            End If
        Catch ex As Exception

        Finally
            ' Cleared in Finally so a move whose exception was discarded does not block later
            ' drags.
            _busy = False

        End Try

    End Sub

    Private Sub DlGradientLabel1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DlGradientLabel1.MouseDown, Me.MouseDown
        ' Any other button clears the flag, so only left-button drags move the window.
        _mouseDown = e.Button = MouseButtons.Left
        _downX = e.X
        _downY = e.Y
    End Sub

    Private Sub DlGradientLabel1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DlGradientLabel1.MouseUp, Me.MouseUp
        _mouseDown = False
    End Sub

    Private Sub DlAlphaButtonMin_ButtonClick(sender As Object, e As MouseEventArgs) Handles DlAlphaButtonMin.ButtonClick
        If Not IsDockingWindow Then ParentForm.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub DlAlphaButtonMax_ButtonClick(sender As Object, e As MouseEventArgs) Handles DlAlphaButtonMax.ButtonClick
        If Not IsDockingWindow Then ParentForm.WindowState = If(ParentForm.WindowState = FormWindowState.Maximized, FormWindowState.Normal, FormWindowState.Maximized)
    End Sub

    Private Sub DlAlphaButtonClose_ButtonClick(sender As Object, e As MouseEventArgs) Handles DlAlphaButtonClose.ButtonClick
        If Not IsDockingWindow Then
            ParentForm.Close()
        Else
            ' A docking window is hidden rather than closed.
            Parent.Visible = False
        End If
    End Sub

    Private Sub DlGradientLabel1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DlGradientLabel1.MouseMove, Me.MouseMove
        If Moveable Then
            _MoveWindow(e)
        End If

    End Sub
End Class
