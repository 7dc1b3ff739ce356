Public Class DLLabelText


    ''' <summary>
    ''' Raised for edits in the inner text box. The sender passed on is txtValue, not this control.
    ''' </summary>
    Public Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Private _LabelTextSpaceBuffer As Integer
    Private _TextEnforcedAllowedChars As Boolean
    Private _TextAllowedChars As String
    Private _TextPosition As TextPositionEnum


    ''' <summary>
    ''' Only PositionRight is laid out by calculateTextLocation. Any other value leaves the text box
    ''' where it is.
    ''' </summary>
    Public Enum TextPositionEnum As Integer
        PositionRight = 0
        PositionLeft = 1
        PositionBelow = 2
        PositionAbove = 3

    End Enum


#Region "Public Property Scrollbars"
    'Simple allow for Scrollbars to be shown. Just Height would need to be adjusted skeptically


    Public Property ScrollBars() As System.Windows.Forms.ScrollBars
        Get
            Return txtValue.ScrollBars
        End Get
        Set(ByVal value As System.Windows.Forms.ScrollBars)
            txtValue.ScrollBars = value
        End Set
    End Property

    Public Property TextPosition() As TextPositionEnum
        Get
            Return _TextPosition
        End Get
        Set(ByVal value As TextPositionEnum)
            ' No relayout happens here. The new position takes effect on the next Paint or
            ' SizeChanged.
            If _TextPosition <> value Then
                _TextPosition = value
            End If
        End Set
    End Property

    Public Property LabelTextSpaceBuffer() As Integer
        Get
            Return _LabelTextSpaceBuffer
        End Get
        Set(ByVal value As Integer)
            ' This is the pixel gap between the caption and the box, and also the right margin.
            ' Example: label Left 4, Width 78, buffer 6 gives box Left 88 and width 305 - 88 - 4 -
            ' 6 = 207.
            _LabelTextSpaceBuffer = value
            calculateTextLocation()
        End Set
    End Property

    Public Property LabelValue() As String
        Get
            Return lblName.Text
        End Get
        Set(ByVal value As String)
            ' The label auto-sizes, so the box is moved on the next Paint to follow the new
            ' caption width.
            lblName.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the inner text box, not the control's own text.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always)>
    Public Overrides Property Text() As String
        Get
            Return txtValue.Text
        End Get
        Set(ByVal value As String)
            txtValue.Text = value
        End Set
    End Property

    Public Property TextEnforcedAllowedChars() As Boolean
        Get
            Return _TextEnforcedAllowedChars
        End Get
        Set(ByVal value As Boolean)
            _TextEnforcedAllowedChars = value
        End Set
    End Property

    Public Property TextAllowedChars() As String
        Get
            Return _TextAllowedChars
        End Get
        Set(ByVal value As String)
            _TextAllowedChars = value
        End Set
    End Property

    Public Property MultiLine() As Boolean
        Get
            Return txtValue.Multiline
        End Get
        Set(ByVal value As Boolean)
            txtValue.Multiline = value
        End Set
    End Property

    Dim OverrideAllowed As Boolean
    Private Sub txtValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtValue.KeyDown
        If TextEnforcedAllowedChars = True Then
            If e.Alt = True Or e.Control = True Or e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Or e.KeyCode = Keys.Clear Then  'allow backspace's, deletes etc
                OverrideAllowed = True
            Else
                OverrideAllowed = False
            End If
        End If
    End Sub

    Private Sub txtValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtValue.KeyPress
        If TextEnforcedAllowedChars = True And OverrideAllowed = False Then
            If TextAllowedChars.IndexOf(e.KeyChar) <> -1 Then  'if within the allowed chars allow it...
            Else
                e.Handled = True 'message handled... i.e it will not go any further cause we dont want it
            End If
        End If
    End Sub

#End Region

    Private Sub calculateTextLocation()
        Try
            ' While hidden no layout is done. Paint recalculates once the control is shown.
            If Me.Visible = True Then
                If _TextPosition = TextPositionEnum.PositionRight Then
                    txtValue.Left = lblName.Left + lblName.Width + _LabelTextSpaceBuffer
                    ' The right margin mirrors the label's left offset plus the buffer, so the box
                    ' ends the same distance from the edge.
                    txtValue.Width = Me.Width - txtValue.Left - lblName.Left - _LabelTextSpaceBuffer
                    If Me.MultiLine = True Then
                        ' A multiline box stretches to the bottom of the control. A single-line
                        ' box keeps its own height.
                        txtValue.Height = Me.Height - txtValue.Top
                    End If

                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub lblName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        calculateTextLocation()
    End Sub

    Private Sub DLLabelText_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub DLLabelText_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Running on every paint picks up changes to the caption width and TextPosition that have
        ' no handler of their own.
        calculateTextLocation()
    End Sub

    Private Sub DLLabelText_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub
    Private Sub txtValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'if Something (i.e the parent) is listening to anything going on with this control... 
        'here we raise the TextChangedEvent event.
        RaiseEvent TextChanged(sender, e)

    End Sub


    Public Sub DebugReset()
        calculateTextLocation()
    End Sub
    ''' <summary>
    ''' Defaults are set before InitializeComponent. Values the host form's designer assigns
    ''' afterwards override them.
    ''' </summary>
    Public Sub New()
        TextEnforcedAllowedChars = False
        TextAllowedChars = "0123456789."
        _TextPosition = TextPositionEnum.PositionRight
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        'if the properties have been assigned already from the form designer... then same current positioning is not lost on control generation
        calculateTextLocation()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Keeps the box width tracking the control width as it is resized.
    ''' </summary>
    Private Sub DLLabelText_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        calculateTextLocation()

    End Sub

    Private Sub txtValue_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.SizeChanged

    End Sub

    Private Sub txtValue_TextChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
        'if Something (i.e the parent) is listening to anything going on with this control... 
        'here we raise the TextChangedEvent event.
        RaiseEvent TextChanged(sender, e)

    End Sub
End Class
