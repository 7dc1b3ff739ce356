''' <summary>
''' A composite text box that wraps an inner TextBox (txtValue) and passes its text, length,
''' multiline and scrollbar settings straight through to it. When focus changes, Timer1 moves
''' focusBalance in steps of 4 between 0 and 100. Each tick repaints the background from the
''' lost-focus color, the focus color and that balance. An optional filter pairs KeyDown with
''' KeyPress: KeyDown decides whether the pressed key may bypass the allowed-character list, and
''' KeyPress then drops any other character not in the list. The inner box's TextChanged is
''' re-raised through this control's own event.
''' </summary>
Public Class DLSmartTextbox

    Dim FX As GalteZa.Effects.DLEffects

    Private _AnimateBackgroundFocus As Boolean = True

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get

            ' Avoids flicker while resizing: WS_EX_COMPOSITED is added to the base styles.
            Dim param As CreateParams = MyBase.CreateParams
            param.ExStyle = param.ExStyle Or &H2000000
            Return param
        End Get
    End Property
    ''' <summary>
    ''' Raised from txtValue_TextChanged, so the sender is the inner text box, not this control.
    ''' </summary>
    Public Event TextChanged(sender As Object, e As System.EventArgs)
    Public Property AnimateBackgroundFocus() As Boolean
        Set(ByVal Value As Boolean)
            Me._AnimateBackgroundFocus = Value

        End Set
        Get
            Return Me._AnimateBackgroundFocus
        End Get
    End Property
    Public Property ScrollBars() As ScrollBars
        Set(ByVal Value As ScrollBars)
            txtValue.ScrollBars = Value
        End Set
        Get
            Return txtValue.ScrollBars
        End Get
    End Property
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always),
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Property Caption() As String
        Set(ByVal Value As String)
            txtValue.Text = Value
        End Set
        Get
            Return txtValue.Text
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)>
    Public Overrides Property Text() As String
        Set(ByVal Value As String)
            txtValue.Text = Value
        End Set
        Get
            Return txtValue.Text
        End Get
    End Property
    ''' <summary>
    ''' Not applied when set; it is read only when focus arrives or when a timer tick repaints.
    ''' </summary>
    Public Property BackcolorFocus() As System.Drawing.Color = SystemColors.Window
    Public Property BackcolorLostFocus() As System.Drawing.Color
        Set(ByVal value As System.Drawing.Color)
            ' Paints immediately, because the lost-focus color is the resting background.
            txtValue.BackColor = value
            _backcolorLostFocus = value
        End Set
        Get
            Return _backcolorLostFocus
        End Get
    End Property
    Public Property MaxLength() As Integer
        Set(ByVal Value As Integer)
            txtValue.MaxLength = Value
        End Set
        Get
            Return txtValue.MaxLength
        End Get
    End Property
    Private _TextEnforcedAllowedChars As Boolean = False
    Public Property TextEnforcedAllowedChars() As Boolean
        Set(ByVal Value As Boolean)
            _TextEnforcedAllowedChars = Value
        End Set
        Get
            Return _TextEnforcedAllowedChars
        End Get
    End Property
    ''' <summary>
    ''' Characters are matched one at a time with IndexOf, so their order does not matter, and an
    ''' empty string rejects every typed character.
    ''' </summary>
    Private _TextAllowedChars As String = "0123456789."
    Public Property TextAllowedChars() As String
        Set(ByVal Value As String)
            _TextAllowedChars = Value
        End Set
        Get
            Return _TextAllowedChars
        End Get
    End Property
    Public Property MultiLine() As Boolean
        Set(ByVal Value As Boolean)
            txtValue.Multiline = Value
        End Set
        Get
            Return txtValue.Multiline
        End Get
    End Property
    ''' <summary>
    ''' FX is created on demand because Timer1_Tick dereferences it. Re-enabling the timer does not
    ''' reset focusBalance, so a reversal mid-fade continues from the current position.
    ''' </summary>
    Private Sub animateFocusColorChange()
        If FX Is Nothing Then
            FX = New GalteZa.Effects.DLEffects
        End If
        Timer1.Enabled = True
    End Sub

    Private Sub txtValue_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.GotFocus
        ' The color is set directly and focusBalance is left unchanged, so a later animation
        ' starts from whatever balance remains.
        If AnimateBackgroundFocus = False Then
            txtValue.BackColor = BackcolorFocus
            Return
        End If
        Me.focusDirection = True
        animateFocusColorChange()

    End Sub
    Private _backcolorLostFocus As Drawing.Color = SystemColors.Window
    Private Sub txtValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.LostFocus
        If AnimateBackgroundFocus = False Then
            txtValue.BackColor = _backcolorLostFocus
            Return
        End If
        Me.focusDirection = False
        animateFocusColorChange()

    End Sub

    ''' <summary>
    ''' Set by KeyDown and read by the KeyPress that follows for the same key. It is only updated
    ''' while the filter is on.
    ''' </summary>
    Dim overrideAllowed As Boolean
    Private Sub txtValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtValue.KeyDown
        If TextEnforcedAllowedChars = True Then
            ' These keys bypass the list so that shortcuts and deletion still work. Backspace, for
            ' instance, produces a KeyPress character that is not in "0123456789.".
            If e.Alt = True Or e.Control = True Or e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Or e.KeyCode = Keys.Clear Then
                overrideAllowed = True
            Else
                overrideAllowed = False
            End If

        End If
    End Sub

    Private Sub txtValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtValue.KeyPress
        If TextEnforcedAllowedChars = True And overrideAllowed = False Then
            ' A return of -1 means the character is absent from the list; Handled = True then
            ' keeps it out of the box.
            If TextAllowedChars.IndexOf(e.KeyChar) = -1 Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub txtValue_TextChanged(sender As Object, e As System.EventArgs) Handles txtValue.TextChanged
        RaiseEvent TextChanged(sender, e)
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The backing field defaults to True, so FX normally exists from construction. If the
        ' property is enabled later, FX is created on first focus change instead.
        If Me.AnimateBackgroundFocus = True Then
            FX = New GalteZa.Effects.DLEffects
        End If
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' The direction flag means True moves toward the focus color. The balance is the position
    ''' between the two colors, from 0 to 100.
    ''' </summary>
    Dim focusDirection As Boolean = True
    Dim focusBalance As Integer = 0
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        If focusDirection = True Then
            ' Starting from 0, the 25th tick reaches 100. Because 4 divides 100 this lands
            ' exactly. If focus is lost at 48, the value steps down through 44, 40 and so on to 0.
            focusBalance += 4
            If focusBalance >= 100 Then
                Timer1.Enabled = False
            End If
        Else
            focusBalance -= 4
            If focusBalance <= 0 Then
                Timer1.Enabled = False

            End If
        End If
        ' The color is computed after the step, even on the tick that stops the timer, so the
        ' endpoint color is the last one painted.
        txtValue.BackColor = FX.CalcColorDiffFull(_backcolorLostFocus, BackcolorFocus, focusBalance)
    End Sub


End Class
