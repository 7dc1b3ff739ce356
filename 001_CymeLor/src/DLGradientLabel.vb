' Wraps a single inner control, GradientAnimation1, as a reusable gradient label. Every public
' property reads and writes the matching property of that control, so this class holds no display
' state of its own. Setting Caption is the only path that raises the shadowed TextChanged event.
' Mouse presses, moves and releases on the inner control are raised again through this control's
' own handlers, so code using this label can respond to them.
Imports System.ComponentModel
Imports Ascend
Imports Ascend.Windows.Forms
Imports ARControlsWrapper

Public Class DLGradientLabel

    ''' <summary>
    ''' Shadows hides the inherited TextChanged, so handlers attached through this type fire only
    ''' when Caption is set, not when the base Text changes.
    ''' </summary>
    Public Shadows Event TextChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' EditorBrowsableState.Always keeps this property, like TextColor, listed in the code editor's
    ''' member lists.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Always)>
    Public Property Caption As String
        Get
            Return GradientAnimation1.Caption
        End Get
        Set(value As String)
            GradientAnimation1.Caption = value
            ' Raised after the inner control holds the new text, so a handler reading Caption sees
            ' the new value; it fires even when the value is unchanged.
            RaiseEvent TextChanged(Me, EventArgs.Empty)
        End Set
    End Property

    <EditorBrowsable(EditorBrowsableState.Always)>
    Public Property TextColor As Color
        Get
            Return GradientAnimation1.TextColor
        End Get
        Set(value As Color)
            GradientAnimation1.TextColor = value
        End Set
    End Property

    ''' <summary>
    ''' Icon and IconAlign map to the inner control's Image and ImageAlign under different names.
    ''' </summary>
    Public Property Icon As Image
        Get
            Return GradientAnimation1.Image
        End Get
        Set(value As Image)
            GradientAnimation1.Image = value
        End Set
    End Property

    Public Property IconAlign As ContentAlignment
        Get
            Return GradientAnimation1.ImageAlign
        End Get
        Set(value As ContentAlignment)
            GradientAnimation1.ImageAlign = value
        End Set
    End Property

    Public Property TextFont As Font
        Get
            Return GradientAnimation1.TextFont
        End Get
        Set(value As Font)
            GradientAnimation1.TextFont = value
        End Set
    End Property

    Public Property GradientMode As Drawing2D.LinearGradientMode
        Get
            Return GradientAnimation1.GradientMode
        End Get
        Set(value As Drawing2D.LinearGradientMode)
            GradientAnimation1.GradientMode = value
        End Set
    End Property

    Public Property GradientLowColor As Color
        Get
            Return GradientAnimation1.GradientLowColor
        End Get
        Set(value As Color)
            GradientAnimation1.GradientLowColor = value
        End Set
    End Property

    Public Property GradientHighColor As Color
        Get
            Return GradientAnimation1.GradientHighColor
        End Get
        Set(value As Color)
            GradientAnimation1.GradientHighColor = value
        End Set
    End Property

    Public Property TextAlign As ContentAlignment
        Get
            Return GradientAnimation1.TextAlign
        End Get
        Set(value As ContentAlignment)
            GradientAnimation1.TextAlign = value
        End Set
    End Property

    Public Property RenderMode As RenderMode
        Get
            Return GradientAnimation1.RenderMode
        End Get
        Set(value As RenderMode)
            GradientAnimation1.RenderMode = value
        End Set
    End Property

    Public Property CornerRadius As CornerRadius
        Get
            Return GradientAnimation1.CornerRadius
        End Get
        Set(value As CornerRadius)
            GradientAnimation1.CornerRadius = value
        End Set
    End Property

    Public Property AntiAlias As Boolean
        Get
            Return GradientAnimation1.AntiAlias
        End Get
        Set(value As Boolean)
            GradientAnimation1.AntiAlias = value
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent creates GradientAnimation1, so none of the properties above can be used
    ''' before the constructor has run it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ' The docked inner control covers this one, so its mouse events are raised as this control's own.
    Private Sub GradientAnimation1_MouseDown(sender As Object, e As MouseEventArgs) Handles GradientAnimation1.MouseDown
        OnMouseDown(e)
    End Sub

    Private Sub GradientAnimation1_MouseMove(sender As Object, e As MouseEventArgs) Handles GradientAnimation1.MouseMove
        OnMouseMove(e)
    End Sub

    Private Sub GradientAnimation1_MouseUp(sender As Object, e As MouseEventArgs) Handles GradientAnimation1.MouseUp
        OnMouseUp(e)
    End Sub
End Class
