''' <summary>
''' Shows the parent form's X and Y position, width and height in four labels. When the control
''' loads inside a form, it subscribes to that form's SizeChanged and Move events so the labels
''' refresh on every resize or move.
''' </summary>
Public Class DLLocationIndicator
    Public Sub New()

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub SetValues()
        If ParentForm IsNot Nothing Then
            With ParentForm
                lblX.Text = .Location.X
                lblY.Text = .Location.Y
                lblWidth.Text = .Width
                lblHeight.Text = .Height
            End With
        End If
    End Sub

    Private Sub ParentSizeChanged(sender As Object, e As EventArgs)
        SetValues()
    End Sub

    Private Sub ParentMoved(sender As Object, e As EventArgs)
        SetValues()
    End Sub

    Private Sub DLLocationIndicator_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If ParentForm IsNot Nothing Then
            AddHandler ParentForm.SizeChanged, AddressOf ParentSizeChanged
            AddHandler ParentForm.Move, AddressOf ParentMoved
        End If
    End Sub

End Class
