''' <summary>
''' Lets the user resize a window by dragging the grip picture box pbResize on this control. A press
''' records the pointer offset in the grip, each move with the left button held adds the offset
''' change to the target's width and height, and release raises ResizeCompleted. Load picks the
''' target, the parent control when ResizeParentControl is set and the parent form otherwise, and
''' anchors this control bottom-right. While the parent form is maximized the grip is hidden.
''' </summary>
Public Class DLWindowResizer


    Public Event ResizeCompleted() 'Occurs when the resizing is completed

    ''' <summary>The grip images of ImageList1, by index, for IconStyle.</summary>
    Public Enum IconStyleEnum
        Style1 = 0
        Style2 = 1
        Style3 = 2
        Style4 = 3
        Style5 = 4
        Style6 = 5
    End Enum

    ''' <summary>
    ''' _busy keeps a move from re-entering the resize while one runs, which Application.DoEvents
    ''' could otherwise cause.
    ''' </summary>
    Private _mouseDown As Boolean, _busy As Boolean
    Private _downX As Integer, _downY As Integer
    Private _anchorInParentWindow As Boolean = True
    Public Property MoveRefresh As Boolean = True
    Public Property MoveDoEvents As Boolean = False
    ''' <summary>
    ''' The initial 1 only sets the field; the grip image changes only when IconStyle is assigned,
    ''' and the value indexes ImageList1.
    ''' </summary>
    Private _IconStyle As Integer = 1
    Public Property IconStyle() As Integer
        Get
            Return Me._IconStyle
        End Get
        Set(ByVal value As Integer)
            Me._IconStyle = value
            pbResize.Image = ImageList1.Images(value)
        End Set
    End Property
    Public Property AnchorInParentWindow() As Boolean
        Get
            Return _anchorInParentWindow
        End Get
        Set(value As Boolean)
            ' Only True applies an anchor; assigning False leaves Anchor as it is.
            Try
                Me._anchorInParentWindow = value
                _SetAnchor()
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Late-bound Object, so Width, Height, MinimumSize and Refresh resolve on a form or a plain
    ''' control alike; Load replaces this value.
    ''' </summary>
    Private _theParent As Object = Me.ParentForm
    Public Property ResizeParentControl As Boolean = False

    Private Sub pbResize_MouseDown(sender As Object, e As MouseEventArgs) Handles pbResize.MouseDown
        _mouseDown = True
        _downX = e.X
        _downY = e.Y
    End Sub

    Private Sub pbResize_MouseMove(sender As Object, e As MouseEventArgs) Handles pbResize.MouseMove
        Try
            If _mouseDown Then
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If Not _busy Then
                        _busy = True
                        Dim resized As Boolean = False
                        Try
                            If _theParent IsNot Nothing Then
                                With _theParent
                                    ' The delta is in grip coordinates; when the anchored grip
                                    ' follows the moved edge, each move adds only the pointer's
                                    ' movement since the last applied step.
                                    Dim dx As Integer = e.X - _downX
                                    Dim dy As Integer = e.Y - _downY
                                    If Not (dx = 0 And dy = 0) Then
                                        ' Each axis is checked on its own: with MinimumSize.Width
                                        ' 200, Width 210 and dx -15, the width stays 210 while the
                                        ' height may still change.
                                        If .MinimumSize.Width <= .Width + dx Then
                                            .Width += dx : resized = True
                                        End If
                                        If .MinimumSize.Height <= .Height + dy Then
                                            .Height += dy : resized = True
                                        End If
                                    End If
                                    If resized And MoveRefresh Then .Refresh()
                                    If resized And MoveDoEvents Then Application.DoEvents()
                                End With
                            End If
                        Catch ex As Exception

                        Finally
                            ' Cleared even when a resize throws, so later moves are not ignored.
                            _busy = False
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub pbResize_MouseUp(sender As Object, e As MouseEventArgs) Handles pbResize.MouseUp
        _mouseDown = False
        RaiseEvent ResizeCompleted()

    End Sub

    Private Sub DLWindowResizer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If ResizeParentControl Then
                _theParent = Me.Parent
            Else
                _theParent = Me.ParentForm
            End If

            If _theParent IsNot Nothing Then
                ' Only a form has a TransparencyKey.
                If TypeOf _theParent Is Form AndAlso _theParent.BackColor <> _theParent.TransparencyKey Then

                End If
                _SetAnchor()
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub DLWindowResizer_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        Try
            ' Maximizing moves this anchored control and so raises LocationChanged.
            ' ResizeParentControl skips the check because the target then is not the form.
            If _theParent IsNot Nothing And Not ResizeParentControl Then
                If Me.ParentForm.WindowState = FormWindowState.Maximized Then
                    Me.pbResize.Enabled = False
                    Me.pbResize.Visible = False
                Else
                    Me.pbResize.Enabled = True
                    Me.pbResize.Visible = True
                End If
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub _SetAnchor()
        Try
            If Me._anchorInParentWindow Then
                Me.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub ReportError(ex As Exception)
        Console.WriteLine(ex.Message)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
End Class

''' <summary>Grip images of DLWindowResizer by name, for IconStyle.</summary>
Public Enum WindowResizeGripIcon
    Icon_Star01 = 0
End Enum
