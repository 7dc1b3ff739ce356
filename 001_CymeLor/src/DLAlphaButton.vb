''' <summary>
''' Wraps an inner button (btnButton) in a user control that animates its alpha, gradient colors,
''' text color and image on hover, on focus, or by a repeating flash. Mouse, focus and flash-timer
''' events choose a direction (InFocus or OutFocus) and mark the enabled effects as pending.
''' TimerAnimation then calls _DoAutoFlashAnimation once per tick until every Done flag is True. The
''' tick steps btnButton.Alpha toward _AlphaMax or _AlphaMin and moves a shared percent between
''' resting and highlight colors. Most properties pass straight through to btnButton, while the
''' color, alignment and tooltip setters store a value and call ApplySettings. TimerClick turns a
''' held mouse button into ButtonLongPress.
''' </summary>
<System.ComponentModel.DefaultEvent("ButtonClick")> _
Public Class DLAlphaButton


    ''' <summary>
    ''' _AlphaMin is the resting alpha that btnButton returns to; _AlphaMax is the ceiling the
    ''' InFocus animation climbs to.
    ''' </summary>
    Private _AlphaMin As Byte = 100
    Private _AlphaMax As Byte = 255
    Public Event ButtonClick(sender As Object, e As MouseEventArgs)
    Public Event ButtonLongPress(sender As Object)
    Private _GradientHighColor As Color = Color.White
    Private _GradientLowColor As Color = Color.FromArgb(255, 224, 224, 224)
    Private _Image As Image
    Private _ImageHighlight As Image
    Private _ImageAlign As ContentAlignment = ContentAlignment.MiddleRight
    Private _TextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Private _AlphaToolTip As String
    Private _dynamicFontSize As Boolean = False
    Private _FlashAlphaAnimation As Boolean = False
    ''' <summary>
    ''' Direction of the running animation; None means idle, which the flash timer reads as the
    ''' signal to start the next half-cycle.
    ''' </summary>
    Private Enum AnimationStyleEnum
        None = 0
        InFocus = 1
        OutFocus = 2
    End Enum
    ''' <summary>
    ''' Remembers which way the last flash half-cycle went so TimerAutoFlashAnimation_Tick can
    ''' alternate; it is never set back to None after the first flash.
    ''' </summary>
    Private LastFlashAnimationDirection As AnimationStyleEnum = AnimationStyleEnum.None
    ''' <summary>
    ''' Progress of the color, text-color and image effects, which all share this one value. It is
    ''' not reset between animations, so reversing mid-way carries on from the current value.
    ''' </summary>
    Private CurrentColorAnimationPercent As Integer = 0


    ''' <summary>
    ''' Per-effect completion flags; _InitAnimationBits clears the ones that are enabled, and the
    ''' tick sets them back to True.
    ''' </summary>
    Private DoneAlphaAnimation As Boolean = True
    Private DoneColorAnimation As Boolean = True
    Private DoneTextColorAnimation As Boolean = True
    Private DoneImageAnimation As Boolean = True

    Private _ButtonForeColor As Color = Color.Black
    Private _ImageMakeHighlightBlue As Boolean
    Private _ImageMakeHighlightRed As Boolean
    Private _ImageMakeHighlightGreen As Boolean
    Private _ImageMakeHighlightYellow As Boolean
    ''' <summary>
    ''' Created lazily on the first color tick and then reused for every blend.
    ''' </summary>
    Private fx As GalteZa.Effects.DLEffects
    Private AnimationStyle As AnimationStyleEnum = AnimationStyleEnum.None

    <ComponentModel.DefaultValue(True)> Public Property IsAlphaAnimationEnabled As Boolean = True
    <ComponentModel.DefaultValue(True)> Public Property IsColorAnimationEnabled As Boolean = True
    <ComponentModel.DefaultValue(False)> Public Property IsTextColorAnimationEnabled As Boolean = False
    <ComponentModel.DefaultValue(False)> Public Property IsImageAnimationEnabled As Boolean = False
    ''' <summary>
    ''' Stored only as TimerClick.Interval in milliseconds, so 3 becomes 3000. Reading it back
    ''' divides by 1000.0 and rounds to Integer, so a 2500 ms interval that was set elsewhere reads
    ''' as 2.
    ''' </summary>
    <ComponentModel.DefaultValue(3)> Public Property LongPressDelaySeconds() As Integer
        Get
            LongPressDelaySeconds = TimerClick.Interval / 1000.0
        End Get
        Set(value As Integer)
            TimerClick.Interval = value * 1000
        End Set
    End Property


    Public Property HighlightGradientHighColor As Color = Color.White
    Public Property HighlightGradientLowColor As Color = Color.DodgerBlue
    Public Property ButtonForeColorHigh As Color = Color.Black
    Public Property IsDynamicAnimationStep As Boolean = True
    <ComponentModel.DefaultValue(True)>
    Public Property ImageMakeBlackAndWhite() As Boolean
        Get
            ImageMakeBlackAndWhite = True
        End Get
        Set(value As Boolean)
        End Set
    End Property
    <ComponentModel.DefaultValue(True)> Public Property ImageMakeHighlightBright As Boolean
    ''' <summary>
    ''' The value lives on btnButton, not in this control.
    ''' </summary>
    <ComponentModel.DefaultValue(True)> Public Property ShowDisabledBackgroundColor() As Boolean
        Get
            ShowDisabledBackgroundColor = btnButton.ShowDisabledBackgroundColor
        End Get
        Set(value As Boolean)
            btnButton.ShowDisabledBackgroundColor = value
        End Set
    End Property


    Public Property ImageMakeHighlightBlue() As Boolean
        Get
            ImageMakeHighlightBlue = _ImageMakeHighlightBlue
        End Get
        Set(value As Boolean)
            If value <> _ImageMakeHighlightBlue Then
                _ImageMakeHighlightBlue = value
            End If
        End Set
    End Property
    Public Property ImageMakeHighlightRed() As Boolean
        Get
            ImageMakeHighlightRed = _ImageMakeHighlightRed
        End Get
        Set(value As Boolean)
            If value <> _ImageMakeHighlightRed Then
                _ImageMakeHighlightRed = value
            End If
        End Set
    End Property
    Public Property ImageMakeHighlightGreen() As Boolean
        Get
            ImageMakeHighlightGreen = _ImageMakeHighlightGreen
        End Get
        Set(value As Boolean)
            If value <> _ImageMakeHighlightGreen Then
                _ImageMakeHighlightGreen = value
            End If
        End Set
    End Property
    Public Property ImageMakeHighlightYellow() As Boolean
        Get
            ImageMakeHighlightYellow = _ImageMakeHighlightYellow
        End Get
        Set(value As Boolean)
            If value <> _ImageMakeHighlightYellow Then
                _ImageMakeHighlightYellow = value
            End If
        End Set
    End Property
    Public Property ActiveOnClick() As Boolean
        Get
            ActiveOnClick = btnButton.ActiveOnClick
        End Get
        Set(value As Boolean)
            btnButton.ActiveOnClick = value
        End Set
    End Property

    <ComponentModel.DefaultValue(True)>
    Public Property AntiAlias() As Boolean
        Get
            AntiAlias = btnButton.AntiAlias
        End Get
        Set(value As Boolean)
            btnButton.AntiAlias = value
        End Set
    End Property


    ''' <summary>
    ''' First wait, in milliseconds, after flashing is switched on; the tick handler then changes
    ''' the interval to FlashAlphaAnimationInterval for every later half-cycle.
    ''' </summary>
    Public Property FlashAlphaAnimationDelay As Integer = 1000
    'when flash animation is on, how long to wait before showing the next
    'Default Value:1500 (in milliseconds)
    Private _FlashAlphaAnimationInterval As Integer = 1500
    Public Property FlashAlphaAnimationInterval() As Integer
        Get
            FlashAlphaAnimationInterval = _FlashAlphaAnimationInterval
        End Get
        Set(value As Integer)
            _FlashAlphaAnimationInterval = value
        End Set
    End Property

    Public Property EnterActsLikeLeftClick As Boolean = True
    <ComponentModel.DefaultValue(False)>
    Public Property FlashAlphaAnimation() As Boolean
        Get
            FlashAlphaAnimation = _FlashAlphaAnimation
        End Get
        Set(value As Boolean)
            ' Captured before the assignment so the reset below only runs on a real True-to-False
            ' change.
            Dim wasFlashing As Boolean = _FlashAlphaAnimation
            _FlashAlphaAnimation = value

            ' Only reloads the start delay when the flash timer is not already running, so setting
            ' True again while flashing keeps the current cadence.
            If value = True And value <> TimerAutoFlashAnimation.Enabled Then
                TimerAutoFlashAnimation.Interval = FlashAlphaAnimationDelay
            End If
            TimerAutoFlashAnimation.Enabled = value

            ' The reset branch stops TimerAnimation, sets AnimationStyle to None and snaps alpha
            ' to AlphaMin; colors and percent stay where they were.
            If value = False And value <> wasFlashing Then
                'turning off, try to set button back to default
                _DoAutoFlashAnimation(True)
            End If
        End Set
    End Property

    <ComponentModel.DefaultValue(1.3)>
    Public Property LowColorLuminance() As Single
        Get
            LowColorLuminance = btnButton.LowColorLuminance
        End Get
        Set(value As Single)
            btnButton.LowColorLuminance = value
        End Set
    End Property

    <ComponentModel.DefaultValue(1.4)>
    Public Property HighColorLumiance() As Single
        Get
            HighColorLumiance = btnButton.HighColorLuminance
        End Get
        Set(value As Single)
            btnButton.HighColorLuminance = value
        End Set
    End Property
    Public Property ActiveGradientHighColor() As Color
        Get
            ActiveGradientHighColor = btnButton.ActiveGradientHighColor
        End Get
        Set(value As Color)
            btnButton.ActiveGradientHighColor = value
        End Set
    End Property
    Public Property ActiveGradientLowColor() As Color
        Get
            ActiveGradientLowColor = btnButton.ActiveGradientLowColor
        End Get
        Set(value As Color)
            btnButton.ActiveGradientLowColor = value
        End Set
    End Property
    Public Property TextColor() As Color
        Get
            TextColor = btnButton.TextColor
        End Get
        Set(value As Color)
            btnButton.TextColor = value
        End Set
    End Property
    Public Property BorderColor() As Ascend.BorderColor
        Get
            BorderColor = btnButton.BorderColor
        End Get
        Set(value As Ascend.BorderColor)
            btnButton.BorderColor = value
        End Set
    End Property

    Public Overridable Property DialogResult() As System.Windows.Forms.DialogResult
    Public Property HighlightBorder() As Boolean
        Get
            HighlightBorder = btnButton.HighlightBorder
        End Get
        Set(value As Boolean)
            btnButton.HighlightBorder = value
        End Set
    End Property
    Public Property ButtonBorder() As Ascend.Border
        Get
            ButtonBorder = btnButton.Border
        End Get
        Set(value As Ascend.Border)
            btnButton.Border = value
        End Set
    End Property
    Public Property ShowBorderOnHighlight() As Boolean
        Get
            ShowBorderOnHighlight = btnButton.ShowBorderOnHighlight
        End Get
        Set(value As Boolean)
            btnButton.ShowBorderOnHighlight = value
        End Set
    End Property
    ''' <summary>
    ''' Exceptions from btnButton are swallowed here, so a failed get returns the default (Nothing)
    ''' value for CornerRadius.
    ''' </summary>
    Public Property CornerRadius() As Ascend.CornerRadius
        Get
            Try
                CornerRadius = btnButton.CornerRadius
            Catch ex As Exception

            End Try
        End Get
        Set(value As Ascend.CornerRadius)
            Try
                btnButton.CornerRadius = value
            Catch ex As Exception

            End Try
        End Set
    End Property

    Public Property dynamicFontSize() As Boolean
        Get
            dynamicFontSize = _dynamicFontSize
        End Get
        Set(value As Boolean)
            _dynamicFontSize = value
            ApplySettings()
        End Set
    End Property
    ''' <summary>
    ''' Always reads True; any assignment just reruns ApplySettings, which also snaps alpha back to
    ''' AlphaMin.
    ''' </summary>
    Public Property debugReset() As Boolean
        Get
            debugReset = True
        End Get
        Set(value As Boolean)
            ApplySettings()
        End Set
    End Property

    Public Property ImageKey() As String
        Get
            ImageKey = btnButton.ImageKey
        End Get
        Set(value As String)
            btnButton.ImageKey = value
        End Set
    End Property

    Public Property ImageList() As System.Windows.Forms.ImageList
        Get
            ImageList = btnButton.ImageList
        End Get
        Set(value As System.Windows.Forms.ImageList)
            btnButton.ImageList = value
        End Set
    End Property


    Public Property ImageIndex() As Integer
        Get
            ImageIndex = btnButton.ImageIndex
        End Get
        Set(value As Integer)
            btnButton.ImageIndex = value
        End Set
    End Property

    Public Property ImageAlign() As ContentAlignment
        Get
            ImageAlign = _ImageAlign
        End Get
        Set(value As ContentAlignment)
            _ImageAlign = value
            ApplySettings()
        End Set
    End Property

    ''' <summary>
    ''' _Image is kept as the start image for the blend, because btnButton.Image is overwritten with
    ''' blended frames during image animation.
    ''' </summary>
    Public Property Image() As Image
        Get
            Image = _Image
        End Get
        Set(value As Image)
            _Image = value
            btnButton.Image = value
        End Set
    End Property
    ''' <summary>
    ''' Only stored as the blend target; image animation is skipped while this is Nothing.
    ''' </summary>
    Public Property ImageHighlight() As Image
        Get
            ImageHighlight = _ImageHighlight
        End Get
        Set(value As Image)
            _ImageHighlight = value
        End Set
    End Property
    Public Property TextAlign() As ContentAlignment
        Get
            TextAlign = _TextAlign
        End Get
        Set(value As ContentAlignment)
            _TextAlign = value
            btnButton.TextAlign = value
        End Set
    End Property
    Public Property AlphaToolTip() As String
        Get
            AlphaToolTip = _AlphaToolTip
        End Get
        Set(value As String)
            _AlphaToolTip = value
            ApplySettings()
        End Set
    End Property
    ''' <summary>
    ''' _ButtonForeColor is the start color for the text-color animation, so it must be set through
    ''' here rather than on btnButton directly.
    ''' </summary>
    Public Property ButtonForeColor() As Color
        Get
            ButtonForeColor = btnButton.ForeColor
        End Get
        Set(value As Color)
            btnButton.ForeColor = value
            _ButtonForeColor = value
        End Set
    End Property
    Public Property ButtonFont() As Font
        Get
            ButtonFont = btnButton.Font
        End Get
        Set(value As Font)
            btnButton.Font = value
        End Set
    End Property

    Public Property RenderMode() As Ascend.Windows.Forms.RenderMode
        Get
            RenderMode = btnButton.RenderMode
        End Get
        Set(value As Ascend.Windows.Forms.RenderMode)
            btnButton.RenderMode = value
        End Set
    End Property
    Public Property GradientMode() As Drawing2D.LinearGradientMode
        Get
            GradientMode = btnButton.GradientMode
        End Get
        Set(value As Drawing2D.LinearGradientMode)
            btnButton.GradientMode = value
        End Set
    End Property
    ''' <summary>
    ''' Resting top color and the start point of the color animation; ApplySettings pushes it to
    ''' btnButton at once.
    ''' </summary>
    Public Property GradientHighColor() As Color
        Get
            GradientHighColor = _GradientHighColor
        End Get
        Set(value As Color)
            _GradientHighColor = value
            ApplySettings()
        End Set
    End Property
    Public Property GradientLowColor() As Color
        Get
            GradientLowColor = _GradientLowColor
        End Get
        Set(value As Color)
            _GradientLowColor = value
            ApplySettings()
        End Set
    End Property

    <ComponentModel.DefaultValue("Set Text")>
    Public Property Caption() As String
        Get
            Caption = btnButton.Caption
        End Get
        Set(value As String)
            btnButton.Caption = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this moves btnButton to the new resting alpha immediately; AlphaMax is only read by
    ''' the animation.
    ''' </summary>
    <ComponentModel.DefaultValue(150)>
    Public Property AlphaMin() As Byte
        Get
            AlphaMin = _AlphaMin
        End Get
        Set(value As Byte)
            _AlphaMin = value
            btnButton.Alpha = value
        End Set
    End Property
    <ComponentModel.DefaultValue(255)>
    Public Property AlphaMax() As Byte
        Get
            AlphaMax = _AlphaMax
        End Get
        Set(value As Byte)
            _AlphaMax = value
        End Set
    End Property

    ''' <summary>
    ''' Scales the font so that its line spacing matches the given height. Example: a height of 30
    ''' with a line spacing of 15 at size 9 gives 30 / 15 * 9 = 18.
    ''' </summary>
    Private Function CalcFontSizeByLabelHeight(ByVal LabelHeight As Integer, ByVal TheFont As Font) As Double
        Return LabelHeight / TheFont.GetHeight * TheFont.Size
    End Function

    Private Sub _setDynamicFontSize()
        If (_dynamicFontSize) Then
            ' Builds a new Font from the current name and size only, so the style of the old font
            ' is not carried over.
            btnButton.Font = New System.Drawing.Font(btnButton.Font.Name, CalcFontSizeByLabelHeight(btnButton.Height, btnButton.Font))

        End If
    End Sub
    <Obsolete("Using timer async animation instead of sync loop based (this one)")>
    Public Sub AnimateAlpha(ByVal StartPoint As Integer, ByVal EndPoint As Integer, ByVal Control As Object)
        Try

            Dim Direction As Integer = 1
            If StartPoint > EndPoint Then Direction = -1

            For i As Integer = StartPoint To EndPoint Step Direction
                Control.Alpha = i
                If i Mod 2 = 0 Then Application.DoEvents()
            Next
            Control.refresh()

        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    <Obsolete("Using timer async animation instead of sync loop based (this one)")>
    Private Sub AnimateAlpha(ByVal StartPoint As Integer, ByVal EndPoint As Integer, ByVal Controls() As Object)
        Try

            Dim Direction As Integer = 1
            Dim MaxControl As Integer = Controls.Count - 1

            If StartPoint > EndPoint Then Direction = -1

            For i As Integer = StartPoint To EndPoint Step Direction
                For ictrl As Integer = 0 To MaxControl
                    Controls(ictrl).Alpha = i
                    Controls(ictrl).refresh()
                Next
            Next
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Resyncs btnButton to the stored settings and this control's size. Because it ends by setting
    ''' Alpha to _AlphaMin, any setter that calls it drops a running highlight back to the resting
    ''' alpha.
    ''' </summary>
    Private Sub ApplySettings()
        btnButton.TextAlign = _TextAlign
        btnButton.Width = Me.Width
        btnButton.Height = Me.Height
        btnButton.GradientLowColor = _GradientLowColor
        btnButton.GradientHighColor = _GradientHighColor
        ToolTip1.SetToolTip(btnButton, _AlphaToolTip)
        _setDynamicFontSize()
        btnButton.ImageAlign = _ImageAlign
        btnButton.Alpha = _AlphaMin

    End Sub
    ''' <summary>
    ''' InitializeComponent must run first because it creates btnButton, the timers and ToolTip1
    ''' that ApplySettings uses.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        btnButton.Width = Me.Width
        ApplySettings()

    End Sub

    ''' <summary>
    ''' Only enabled effects are marked pending; the image effect also needs ImageHighlight, or its
    ''' flag would never be set back to True. CurrentColorAnimationPercent is left unchanged.
    ''' </summary>
    Private Sub _InitAnimationBits()
        If IsAlphaAnimationEnabled = True Then DoneAlphaAnimation = False
        If IsColorAnimationEnabled = True Then DoneColorAnimation = False
        If IsImageAnimationEnabled = True And ImageHighlight IsNot Nothing Then DoneImageAnimation = False
        If IsTextColorAnimationEnabled = True Then DoneTextColorAnimation = False


    End Sub
    ''' <summary>
    ''' Disabling and then re-enabling restarts the long-press countdown from zero on every press.
    ''' </summary>
    Private Sub btnButton_MouseDown(sender As Object, e As MouseEventArgs) Handles btnButton.MouseDown
        TimerClick.Enabled = False
        TimerClick.Enabled = True
    End Sub


    ''' <summary>
    ''' Flashing must be turned off before the direction is set, because its reset sets
    ''' AnimationStyle to None and disables TimerAnimation, which would cancel this hover animation
    ''' if done afterward.
    ''' </summary>
    Private Sub btnButton_MouseEnter(sender As Object, e As EventArgs) Handles btnButton.MouseEnter, btnButton.GotFocus

        FlashAlphaAnimation = False


        AnimationStyle = AnimationStyleEnum.InFocus
        _InitAnimationBits()
        TimerAnimation.Enabled = True
    End Sub


    ''' <summary>
    ''' Also stops the long-press countdown, so moving off the button while holding it never raises
    ''' ButtonLongPress.
    ''' </summary>
    Private Sub btnButton_MouseLeave(sender As Object, e As EventArgs) Handles btnButton.MouseLeave, btnButton.LostFocus

        'reset the flash
        TimerClick.Enabled = False
        FlashAlphaAnimation = False
        AnimationStyle = AnimationStyleEnum.OutFocus
        _InitAnimationBits()
        TimerAnimation.Enabled = True

    End Sub

    ''' <summary>
    ''' Runs one animation frame per TimerAnimation tick; reset=True instead stops the animation and
    ''' restores the resting alpha.
    ''' </summary>
    Private Sub _DoAutoFlashAnimation(Optional reset As Boolean = False)
        Try
            If reset Then
                AnimationStyle = AnimationStyleEnum.None
                Me.TimerAnimation.Enabled = False
                btnButton.Alpha = AlphaMin
                Exit Sub
            End If

            If IsAlphaAnimationEnabled = True And DoneAlphaAnimation = False Then
                Dim alpha As Integer
                If AnimationStyle = AnimationStyleEnum.InFocus Then
                    ' Alpha rises by 5 per tick and is clamped. With 100 to 255 it takes 31 ticks,
                    ' and one more tick is needed to see the ceiling and set the Done flag.
                    If btnButton.Alpha < _AlphaMax Then
                        alpha = btnButton.Alpha + 5
                        If alpha > AlphaMax Then alpha = AlphaMax
                        If IsAlphaAnimationEnabled = True Then
                            ' Yields to the message loop only when the new alpha is a multiple of
                            ' 10.
                            If alpha Mod 10 = 0 Then Application.DoEvents()
                            btnButton.Alpha = alpha
                        End If
                    Else ' need to end alpha anim
                        DoneAlphaAnimation = True
                    End If

                ElseIf AnimationStyle = AnimationStyleEnum.OutFocus Then
                    ' Alpha falls by 3 per tick: 155 / 3 needs 52 steps from 255 to 100, with the
                    ' last step clamped to AlphaMin.
                    If btnButton.Alpha > _AlphaMin Then
                        alpha = btnButton.Alpha - 3
                        If alpha < AlphaMin Then alpha = AlphaMin

                        If IsAlphaAnimationEnabled = True Then
                            If alpha Mod 10 = 0 Then Application.DoEvents()
                            btnButton.Alpha = alpha
                        End If
                    Else ' need to end alpha anim
                        DoneAlphaAnimation = True

                    End If

                End If

            End If
            ' And binds tighter than Or, so this runs when any of the three enabled effects is
            ' still pending.
            If IsColorAnimationEnabled = True And DoneColorAnimation = False Or IsImageAnimationEnabled = True And DoneImageAnimation = False Or IsTextColorAnimationEnabled = True And DoneTextColorAnimation = False Then
                Dim percent As Integer = 4
                If AnimationStyle = AnimationStyleEnum.InFocus Then
                    ' Dynamic steps slow down near the target. From 0 the steps are 4 up to 24,
                    ' then 3 up to 63, 2 up to 91, and 1 until it reaches 100 exactly.
                    If IsDynamicAnimationStep = True Then
                        If CurrentColorAnimationPercent > 20 Then
                            percent = percent - 1
                        End If
                        If CurrentColorAnimationPercent > 60 Then
                            percent = percent - 1
                        End If
                        If CurrentColorAnimationPercent > 90 Then
                            percent = percent - 1
                        End If
                    Else
                        percent = 1
                    End If

                    CurrentColorAnimationPercent += percent
                    ' Any one of the shared-percent effects finishing marks all three as done,
                    ' since they move together.
                    If CurrentColorAnimationPercent >= 100 Then
                        DoneColorAnimation = True
                        DoneTextColorAnimation = True
                        DoneImageAnimation = True

                    End If

                ElseIf AnimationStyle = AnimationStyleEnum.OutFocus Then
                    ' Going down, the steps shrink as the value nears 0: from 100 they are 4 down
                    ' to 76, then 3 down to 37, 2 down to 9, and 1 down to 0.
                    If IsDynamicAnimationStep = True Then
                        If CurrentColorAnimationPercent < 80 Then
                            percent = percent - 1
                        End If
                        If CurrentColorAnimationPercent < 40 Then
                            percent = percent - 1
                        End If
                        If CurrentColorAnimationPercent < 10 Then
                            percent = percent - 1
                        End If
                    Else
                        percent = 1
                    End If

                    CurrentColorAnimationPercent -= percent
                    If CurrentColorAnimationPercent <= 0 Then
                        DoneColorAnimation = True
                        DoneTextColorAnimation = True
                        DoneImageAnimation = True

                    End If
                End If
                If fx Is Nothing Then fx = New GalteZa.Effects.DLEffects()
                If IsColorAnimationEnabled = True Then
                    ' Each frame is computed fresh from the stored resting color, the highlight
                    ' color and the current percent, so no drift builds up between frames.
                    btnButton.GradientLowColor = fx.CalcColorDiffFull(_GradientLowColor, HighlightGradientLowColor, CurrentColorAnimationPercent)
                    btnButton.GradientHighColor = fx.CalcColorDiffFull(_GradientHighColor, HighlightGradientHighColor, CurrentColorAnimationPercent)
                End If
                If IsTextColorAnimationEnabled = True Then
                    btnButton.ForeColor = fx.CalcColorDiffFull(_ButtonForeColor, ButtonForeColorHigh, CurrentColorAnimationPercent)
                End If
                If IsImageAnimationEnabled = True And ImageHighlight IsNot Nothing Then

                    ' Blends from the stored _Image rather than from the current btnButton.Image,
                    ' which holds the previous frame.
                    btnButton.Image = fx.BlendImageFast(_Image, _ImageHighlight, CurrentColorAnimationPercent)

                End If
            End If
            ' The animation timer stops only when all four flags are True. _InitAnimationBits
            ' never clears the flags of disabled effects, so they keep their last value; all four
            ' start True, so a disabled effect never holds the timer.
            If DoneAlphaAnimation = True And DoneColorAnimation = True And DoneTextColorAnimation = True And DoneImageAnimation = True Then
                AnimationStyle = AnimationStyleEnum.None
                TimerAnimation.Enabled = False

            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' TimerAnimation only drives frames; the enter, leave and flash handlers start it, and the
    ''' frame routine stops it.
    ''' </summary>
    Private Sub TimerAnimation_Tick(sender As Object, e As EventArgs) Handles TimerAnimation.Tick
        _DoAutoFlashAnimation(False)

    End Sub
    Private Sub ReportError(ByVal ex As System.Exception, Optional sExtra As String = "")
        Console.WriteLine(ex.Message)

    End Sub

    ''' <summary>
    ''' Keyboard clicks pass Nothing as the MouseEventArgs, so ButtonClick handlers must allow for a
    ''' Nothing argument.
    ''' </summary>
    Private Sub btnButton_KeyDown(sender As Object, e As KeyEventArgs) Handles btnButton.KeyDown
        If e.KeyCode() = Keys.Enter And EnterActsLikeLeftClick = True And btnButton.Enabled = True Then
            RaiseEvent ButtonClick(sender, Nothing)


        ElseIf e.KeyCode() = Keys.Escape And DialogResult = Windows.Forms.DialogResult.Cancel Then
            RaiseEvent ButtonClick(sender, Nothing)
        End If

    End Sub
    ''' <summary>
    ''' Recomputes the font from btnButton's current height; this handler does not resize btnButton
    ''' itself.
    ''' </summary>
    Private Sub DLAlphaButton_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If _dynamicFontSize = True Then
            _setDynamicFontSize()

        End If
    End Sub

    ''' <summary>
    ''' A completed click cancels the long-press countdown, and only the left button raises
    ''' ButtonClick, with btnButton as the sender.
    ''' </summary>
    Private Sub btnButton_MouseClick(sender As Object, e As MouseEventArgs) Handles btnButton.MouseClick
        TimerClick.Enabled = False
        If e.Button = Windows.Forms.MouseButtons.Left Then RaiseEvent ButtonClick(sender, e)
    End Sub

    ''' <summary>
    ''' The first tick switches from the start delay to the repeat interval and starts an InFocus
    ''' half-cycle.
    ''' </summary>
    Private Sub TimerAutoFlashAnimation_Tick(sender As Object, e As EventArgs) Handles TimerAutoFlashAnimation.Tick
        TimerAutoFlashAnimation.Interval = FlashAlphaAnimationInterval
        If LastFlashAnimationDirection = AnimationStyleEnum.None Then
            LastFlashAnimationDirection = AnimationStyleEnum.InFocus
            AnimationStyle = LastFlashAnimationDirection
            _InitAnimationBits()

            TimerAnimation.Enabled = True
            Exit Sub
        End If
        ' Later ticks start the opposite direction only once the previous half-cycle has finished,
        ' because a finished animation sets AnimationStyle back to None; otherwise this tick is
        ' skipped.
        If AnimationStyle = AnimationStyleEnum.None Then
            If LastFlashAnimationDirection = AnimationStyleEnum.InFocus Then
                LastFlashAnimationDirection = AnimationStyleEnum.OutFocus
            Else
                LastFlashAnimationDirection = AnimationStyleEnum.InFocus

            End If
            AnimationStyle = LastFlashAnimationDirection
            _InitAnimationBits()
            TimerAnimation.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the menu below and to the left of an anchor point. By default the anchor is the form
    ''' location shifted by this control's Left and Top + Height plus padding. With
    ''' UseMousePosition, it is the cursor shifted only in X.
    ''' </summary>
    Public Sub ShowContextMenu(ByVal cMenu As ContextMenuStrip, Optional ByVal OtherParentForm As Form = Nothing, Optional ByVal UseMousePosition As Boolean = False)
        Dim rform As Form
        If OtherParentForm Is Nothing Then
            rform = Me.ParentForm
        Else
            rform = OtherParentForm
        End If


        Dim rPoint As Point
        If UseMousePosition = False Then
            rPoint = New Point(rform.Location)
        Else
            rPoint = New Point(Cursor.Position)
        End If
        ' need to account for the location of the controls position within the form and add it to the menu
        rPoint.X += Me.Left + Me.DefaultPadding.All
        If UseMousePosition = False Then
            rPoint.Y += Me.Top + Me.Height + Me.DefaultPadding.All
        End If
        cMenu.Show(rPoint, ToolStripDropDownDirection.BelowLeft)


    End Sub

    ''' <summary>
    ''' Releasing the mouse before the interval elapses stops the countdown, so ButtonLongPress is
    ''' not raised.
    ''' </summary>
    Private Sub btnButton_MouseUp(sender As Object, e As MouseEventArgs) Handles btnButton.MouseUp
        TimerClick.Enabled = False
    End Sub

    ''' <summary>
    ''' The timer fires once per press; the sender passed on is the timer, not the button.
    ''' </summary>
    Private Sub TimerClick_Tick(sender As Object, e As EventArgs) Handles TimerClick.Tick
        TimerClick.Enabled = False
        RaiseEvent ButtonLongPress(sender)
    End Sub
End Class
