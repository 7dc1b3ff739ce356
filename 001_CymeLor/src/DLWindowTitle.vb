''' <summary>
''' Turns a user control into a custom window title bar: GradientAnimation1 draws the caption, icon
''' and gradient, and pWindowControls holds five alpha buttons for window menu, shade, minimize,
''' max/restore and close. Dragging the caption moves the parent form, or only the direct parent
''' container when IsDockingWindow is on, while ShakeTimer counts back-and-forth motion and raises
''' WindowIsShaking. Most appearance properties copy their value to the caption and to every button,
''' and _OrderButtons lays out the visible buttons again whenever their count, width or the control
''' size changes. Hovering the caption image runs AnimationTimer, which blends Icon toward
''' IconMouseOver in percentage steps. Load and many handlers use ParentForm or Parent directly, so
''' the control has to be hosted on a form before they run.
''' </summary>
Public Class DLWindowTitle
#Region "Events"
    ''' <summary>
    ''' Raised from ShakeTimer_Tick after three shaking timer intervals in a row during a drag.
    ''' </summary>
    Public Event WindowIsShaking()
    ''' <summary>
    ''' Carries the IsDocked value from before the click toggles it.
    ''' </summary>
    Public Event DockUnDockRequest(ByVal isDocked As Boolean)
    ''' <summary>
    ''' Raised for a max/restore click or a caption double-click in non-docking mode, before the
    ''' window state is switched.
    ''' </summary>
    Public Event MaximzedWindowDoubleClick()
    ''' <summary>
    ''' Supplies the icon blending used by the hover animation and the black-and-white conversion
    ''' used by _SetBWIcon.
    ''' </summary>
    Private ReadOnly fx As New GalteZa.Effects.DLEffects()
#End Region

#Region "Properties"

    <System.ComponentModel.DefaultValue(True)> _
    Public Property DynamicAnimationSpeed As Boolean = True
    Private _debugreset As Boolean = True 'Let us know when we are having to reset the forms
    Public Property debugReset() As Boolean
        Get
            Return _debugreset
        End Get
        Set(ByVal value As Boolean)
            ' ApplySettings runs only when the value actually changes, and it runs before the new
            ' value is stored.
            If _debugreset <> value Then ApplySettings()
            _debugreset = value
        End Set
    End Property

    'Buttons actually on the title class
    Public Property ControlButtonsWidth As Int32
        Get
            ' All five buttons share one width, so the close button's width stands for them all.
            Return btnClose.Width
        End Get
        Set(value As Int32)
            SetAllButtonWidth(value)
        End Set
    End Property
    ''' <summary>
    ''' _OrderButtons steps each visible button by btnClose.Width, so every width has to be updated
    ''' before the layout runs again.
    ''' </summary>
    Private Sub SetAllButtonWidth(ByVal newWidth As Int32)
        btnClose.Width = newWidth
        btnMinimize.Width = newWidth
        btnMaxRestore.Width = newWidth
        btnShade.Width = newWidth
        btnWindowMenu.Width = newWidth
        _OrderButtons()
    End Sub

    Public Property AntiAlias() As Boolean
        Get
            ' The getter reports only the caption's setting, while the setter copies the value to
            ' the caption and all five buttons.
            Return GradientAnimation1.AntiAlias
        End Get
        Set(ByVal value As Boolean)
            GradientAnimation1.AntiAlias = value
            btnClose.AntiAlias = value
            btnMaxRestore.AntiAlias = value
            btnMinimize.AntiAlias = value
            btnShade.AntiAlias = value
            btnWindowMenu.AntiAlias = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)> _
    Public Property ExportIconToParentForm() As Boolean
        Get
            ' Load is the only place that reads this flag, so changing it after Load does not
            ' reassign the form's icon.
            Return _ExportIconToParentForm
        End Get
        Set(ByVal value As Boolean)
            _ExportIconToParentForm = value
        End Set
    End Property
    <System.ComponentModel.DefaultValue(False)> _
    Public Property IconAutoBlackAndWhite() As Boolean
        Get
            Return _IconAutoBlackAndWhite
        End Get
        Set(ByVal value As Boolean)
            _IconAutoBlackAndWhite = value
            ' True replaces the caption image with a black-and-white copy of _Icon, and false puts
            ' back a plain copy when an icon exists.
            _SetBWIcon(value)
        End Set
    End Property
    Private _IconAutoBlackAndWhite As Boolean = False 'If _IconAutoBlackAndWhite , the icon automatically is made b&w for clarity on light buttons
    Private _Office2007IconStyle As Boolean = False
    Private _ExportIconToParentForm As Boolean = False

    <System.ComponentModel.DefaultValue(True)> _
    Public Property InheritParentTitle() As Boolean
        Get
            Return _InheritParentTitle
        End Get
        Set(ByVal value As Boolean)
            _InheritParentTitle = value
            ' Turning this on copies the form's text at once if a form is available; turning it
            ' off keeps the current Title.
            If value Then _UpdateTitleFromParent()
        End Set
    End Property
    Private _InheritParentTitle As Boolean = True


    ''' <summary>
    ''' Gates the four CloseButtonColorOverride* setters, and also keeps the shared colour setters
    ''' from writing to btnClose. Set it before those colours, because the setters drop their value
    ''' while it is false.
    ''' </summary>
    Public Property CloseButtonColorOverride() As Boolean = False
    Public Property CloseButtonColorOverrideGradientHighColor() As Color
        Get
            ' The getter returns the close button's current colour whatever the override flag is.
            Return btnClose.GradientHighColor
        End Get
        Set(ByVal value As Color)
            If CloseButtonColorOverride Then
                btnClose.GradientHighColor = value
            End If
        End Set
    End Property
    Public Property CloseButtonColorOverrideGradientLowColor() As Color
        Get
            Return btnClose.GradientLowColor
        End Get
        Set(ByVal value As Color)
            If CloseButtonColorOverride Then
                btnClose.GradientLowColor = value
            End If

        End Set
    End Property
    Public Property CloseButtonColorOverrideHighlightGradientHighColor() As Color
        Get
            Return Me.btnClose.HighlightGradientHighColor
        End Get
        Set(ByVal value As Color)
            If CloseButtonColorOverride Then
                Me.btnClose.HighlightGradientHighColor = value
            End If
        End Set
    End Property
    Public Property CloseButtonColorOverrideHighlightGradientLowColor() As Color
        Get
            Return Me.btnClose.HighlightGradientLowColor
        End Get
        Set(ByVal value As Color)
            If CloseButtonColorOverride Then
                Me.btnClose.HighlightGradientLowColor = value
            End If
        End Set
    End Property

    Public Property ButtonsHighlightGradientLowColor() As Color
        Get
            ' The getter reads the minimize button as the reference, while the setter writes to
            ' every button and skips the close button while its override is on.
            Return Me.btnMinimize.HighlightGradientLowColor
        End Get
        Set(ByVal value As Color)
            If Not CloseButtonColorOverride Then Me.btnClose.HighlightGradientLowColor = value
            Me.btnMaxRestore.HighlightGradientLowColor = value
            Me.btnMinimize.HighlightGradientLowColor = value
            Me.btnShade.HighlightGradientLowColor = value
            Me.btnWindowMenu.HighlightGradientLowColor = value
        End Set
    End Property
    Public Property ButtonsHighlightGradientHighColor() As Color
        Get
            Return Me.btnMinimize.HighlightGradientHighColor
        End Get
        Set(ByVal value As Color)
            If Not CloseButtonColorOverride Then Me.btnClose.HighlightGradientHighColor = value
            Me.btnMaxRestore.HighlightGradientHighColor = value
            Me.btnMinimize.HighlightGradientHighColor = value
            Me.btnShade.HighlightGradientHighColor = value
            Me.btnWindowMenu.HighlightGradientHighColor = value
        End Set
    End Property

    ''' <summary>
    ''' When on, hovering over the caption of an unfocused window fades it to half opacity and makes
    ''' it topmost; pressing the caption ends this preview.
    ''' </summary>
    Public Property TopMostPreview() As Boolean
        Get
            Return _TopMostPreview
        End Get
        Set(ByVal value As Boolean)
            _TopMostPreview = value
        End Set
    End Property
    Private _TopMostPreview As Boolean = False

    Public Property AnchorInParentWindow() As Boolean
        Get
            Return _AnchorInParentWindow
        End Get
        Set(ByVal value As Boolean)
            _AnchorInParentWindow = value
            ' _SetAnchor only adds anchors when the flag is true, so setting false leaves any
            ' anchoring already applied in place.
            _SetAnchor()
        End Set
    End Property
    Private _AnchorInParentWindow As Boolean = True

    Public Property MaxButtonEnabled() As Boolean
        Get
            Return _MaxButtonEnabled
        End Get
        Set(ByVal value As Boolean)
            _MaxButtonEnabled = value
            ' A disabled max button is dimmed to a fixed AlphaMin of 40 instead of the shared
            ' level; enabling it again restores _ControlsAlphaLevel.
            If value = False Then
                btnMaxRestore.AlphaMin = 40
            Else
                btnMaxRestore.AlphaMin = _ControlsAlphaLevel

            End If
            btnMaxRestore.Enabled = value
        End Set
    End Property
    Private _MaxButtonEnabled As Boolean = True

    Public Property ControlsAlphaLevel() As Integer
        Get
            Return _ControlsAlphaLevel
        End Get
        Set(ByVal value As Integer)
            ' This also overwrites the 40 given to a disabled max button, so when both change, set
            ' MaxButtonEnabled after this property.
            _ControlsAlphaLevel = value
            btnClose.AlphaMin = value
            btnMaxRestore.AlphaMin = value
            btnMinimize.AlphaMin = value
            btnShade.AlphaMin = value
            btnWindowMenu.AlphaMin = value
        End Set
    End Property
    Private _ControlsAlphaLevel As Integer = 255

    Public Property RenderMode() As Ascend.Windows.Forms.RenderMode
        Get
            Return _RenderMode
        End Get
        Set(ByVal value As Ascend.Windows.Forms.RenderMode)
            ' A failure is only reported to the console, and any buttons after the failing one
            ' keep their old mode.
            Try
                _RenderMode = value
                GradientAnimation1.RenderMode = value 'Title Draw
                Me.btnMinimize.RenderMode = value
                Me.btnMaxRestore.RenderMode = value
                Me.btnClose.RenderMode = value
                Me.btnShade.RenderMode = value
                Me.btnWindowMenu.RenderMode = value
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property
    Private _RenderMode As Ascend.Windows.Forms.RenderMode = Ascend.Windows.Forms.RenderMode.FastLite

    Public Property TitleForeColor() As Color
        Get
            Return GradientAnimation1.TextColor
        End Get
        Set(ByVal value As Color)
            Try
                GradientAnimation1.TextColor = value
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property

    Public Property TitleFont() As Font
        Get
            Return GradientAnimation1.Font
        End Get
        Set(ByVal value As Font)
            ' If DynamicTitleSize is on, the next _ResizeIconAndTitle replaces this font with one
            ' sized from the caption height.
            GradientAnimation1.Font = value
        End Set
    End Property

    Public Property MaxButtonVisible() As Boolean
        Get
            Return _MaxButtonVisible
        End Get
        Set(ByVal value As Boolean)
            _MaxButtonVisible = value
            ' Each visibility setter lays the buttons out again, so the panel shrinks or grows and
            ' stays aligned to the right.
            btnMaxRestore.Visible = value
            _OrderButtons()
        End Set
    End Property
    Private _MaxButtonVisible As Boolean = True
    Public Property MinButtonVisible() As Boolean
        Get
            Return _MinButtonVisible
        End Get
        Set(ByVal value As Boolean)
            _MinButtonVisible = value
            btnMinimize.Visible = value
            _OrderButtons()
        End Set
    End Property
    Private _MinButtonVisible As Boolean = True

    Public Property CloseButtonVisible() As Boolean
        Get
            Return _CloseButtonVisible
        End Get
        Set(ByVal value As Boolean)
            _CloseButtonVisible = value
            btnClose.Visible = value
            _OrderButtons()
        End Set
    End Property
    Private _CloseButtonVisible As Boolean = True

    Public Property ShadeButtonVisible() As Boolean
        Get
            Return _ShadeButtonVisible
        End Get
        Set(ByVal value As Boolean)
            _ShadeButtonVisible = value
            btnShade.Visible = value
            _OrderButtons()
        End Set
    End Property
    ''' <summary>
    ''' The shade and window-menu buttons start hidden, while the other three start visible.
    ''' </summary>
    Private _ShadeButtonVisible As Boolean = False

    Public Property WindowMenuButtonVisible() As Boolean
        Get
            Return _WindowMenuButtonVisible
        End Get
        Set(ByVal value As Boolean)
            _WindowMenuButtonVisible = value
            btnWindowMenu.Visible = value
            _OrderButtons()
        End Set
    End Property
    Private _WindowMenuButtonVisible As Boolean = False

    Public Property ShowBorder() As Boolean
        Get
            Return _ShowBorder
        End Get
        Set(ByVal value As Boolean)
            _ShowBorder = value
            ' The border belongs to this user control, not to the caption or the parent form.
            Try 'set border
                If value Then
                    BorderStyle = BorderStyle.FixedSingle
                Else
                    BorderStyle = BorderStyle.None
                End If
            Catch ex As Exception
                ReportError(ex)
            End Try

        End Set
    End Property
    Private _ShowBorder As Boolean = False

    ''' <summary>
    ''' Sets the corner radius of the title
    ''' </summary>
    Public Property Curve() As Integer
        Get
            Return _Curve
        End Get
        Set(ByVal value As Integer)
            ' All four corners of the caption get the same radius.
            Dim nc As Ascend.CornerRadius
            Try 'set curves...
                _Curve = value
                ' Exceptions raised while the radius is applied are swallowed here without being
                ' reported.
                Try 'set curves...(Value)
                    nc.TopLeft = value
                    nc.TopRight = value
                    nc.BottomLeft = value
                    nc.BottomRight = value
                    GradientAnimation1.CornerRadius = nc
                Catch ex As Exception

                End Try
            Catch ex As Exception
                ReportError(ex)
            End Try

        End Set
    End Property
    ''' <summary>
    ''' _OrderButtons also uses this value as the right margin of the button panel, but changing
    ''' Curve does not redo the layout until the next ApplySettings.
    ''' </summary>
    Private _Curve As Integer = 8

    Public Property DynamicTitleSize() As Boolean
        Get
            Return _DynamicTitleSize
        End Get
        Set(ByVal value As Boolean)
            _DynamicTitleSize = value
            ' _ResizeIconAndTitle reads only DynamicTitleSize.
            _ResizeIconAndTitle()
        End Set
    End Property
    Private _DynamicTitleSize As Boolean = True

    Public Property DynamicIconSize() As Boolean
        Get
            Return _DynamicIconSize
        End Get
        Set(ByVal value As Boolean)
            _DynamicIconSize = value
            _ResizeIconAndTitle()
        End Set
    End Property
    Private _DynamicIconSize As Boolean = True

    ''' <summary>
    ''' Gets/Sets whether the control can move the form
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Moveable() As Boolean
        Get
            Return _Moveable
        End Get
        Set(ByVal value As Boolean)
            ' MouseMove checks this flag on every event, so clearing it stops movement at once,
            ' even in the middle of a drag.
            _Moveable = value
        End Set
    End Property
    Private _Moveable As Boolean = True

    ''' <summary>
    ''' Gets/sets the WindowState
    ''' </summary>
    ''' <value>The Window Value to put in .WindowState</value>
    ''' <returns>The System.Windows.Forms.FormWindowState value</returns>
    ''' <remarks>When set to Maximized, the parent fills the parent form</remarks>
    Public Property WindowState() As FormWindowState
        Get
            Return _WindowState
        End Get
        Set(ByVal value As FormWindowState)
            ' Only Maximized has an effect here: it stretches Me.Parent to the parent form's size
            ' and moves it to 0,0. In docking mode _HandleMaxRestoreClick reaches this setter
            ' because it treats the control itself as the window.
            _WindowState = value
            If value = FormWindowState.Maximized Then
                Me.Parent.Width = Me.ParentForm.Width
                Me.Parent.Height = Me.ParentForm.Height
                Me.Parent.Top = 0
                Me.Parent.Left = 0
            End If
        End Set
    End Property
    Private _WindowState As FormWindowState = FormWindowState.Normal

    Public Property AlphaAnimation() As Boolean
        Get
            Return _AlphaAnimation
        End Get
        Set(ByVal value As Boolean)
            _AlphaAnimation = value
        End Set
    End Property
    Private _AlphaAnimation As Boolean = False

#End Region

#Region "Variables"
    ''' <summary>
    ''' True from a left-button press on the caption until mouse up or mouse leave; it gates
    ''' _MoveWindow.
    ''' </summary>
    Private _mouseDown As Boolean
    ''' <summary>
    ''' Stops MouseDown handling and move handling from overlapping.
    ''' </summary>
    Private _busy As Boolean
    ''' <summary>
    ''' The press point in caption coordinates; _MoveWindow measures each move from it.
    ''' </summary>
    Private _downX As Integer
    Private _downY As Integer

#End Region

#Region "Window Move And Resize Tools"

    ''' <summary>
    ''' Starting or stopping the timer resets ShakeCounter to 0, but it leaves ShakePlus and
    ''' ShakeMinus unchanged.
    ''' </summary>
    Private Sub _ShakeTimerEnableDisable(ByVal bEnable As Boolean)
        ShakeTimer.Enabled = bEnable
        _SetShakeCounter(0)
    End Sub

    Private Sub GradientAnimation1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GradientAnimation1.MouseClick
        Console.Write("clk")
    End Sub
    Private Sub WindowMover_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GradientAnimation1.MouseDown
        ' Only the left button starts a drag.
        If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso Not _busy Then
            _busy = True
            Try
                _mouseDown = True
                _ShakeTimerEnableDisable(True)
                _downX = e.X
                _downY = e.Y

                ' Pressing the caption ends a TopMostPreview: the form drops topmost and returns
                ' to full opacity.
                If _TopMostPreview Then
                    Me.ParentForm.TopMost = False
                    Me.ParentForm.Opacity = 1.0
                End If

            Catch ex As Exception
                Throw
            Finally
                _busy = False
            End Try
        End If
    End Sub
    Private Sub _MoveWindow(ByVal e As System.Windows.Forms.MouseEventArgs)
        If _mouseDown AndAlso Not _busy Then
            _busy = True
            Try

                ' The offset is taken from the press point, not from the last move. The caption
                ' moves with the window, so the pointer comes back to about the press point.
                ' Example: press at (10,5), pointer to (14,5), window moves 4 to the right, and
                ' the pointer is again at (10,5) in caption terms.
                Dim dx As Integer = e.X - _downX
                Dim dy As Integer = e.Y - _downY

                ' Each rightward or leftward step counts toward shaking. A vertical jump of more
                ' than 5 pixels takes one off each count, so diagonal drags do not look like
                ' shaking.
                If dx > 0 Then
                    ShakePlus += 1
                End If
                If dx < 0 Then
                    ShakeMinus += 1
                End If
                If dy > 5 Or dy < -5 Then
                    ShakePlus -= 1
                    ShakeMinus -= 1
                End If

                If dx <> 0 Or dy <> 0 Then

                    ' A normal title moves the whole form; a docking title moves only its direct
                    ' parent container inside the form.
                    If Not IsDockingWindow Then
                        With Me.ParentForm
                            .Top = .Top + dy
                            .Left = .Left + dx
                        End With
                    Else 'I am a docking window
                        With Me.Parent
                            .Top = .Top + dy
                            .Left = .Left + dx
                        End With
                    End If
                    Refresh()
                End If
            Catch ex As Exception
                ReportError(ex)
            Finally
                _busy = False
            End Try
        End If
    End Sub
    Private Sub WindowMover_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GradientAnimation1.MouseMove
        If _Moveable Then
            _MoveWindow(e)
        End If
    End Sub
    Private Sub WindowMover_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GradientAnimation1.MouseUp
        ' Releasing the mouse ends the drag and stops shake detection.
        _mouseDown = False
        _ShakeTimerEnableDisable(False)
        ReAntiAlias()
    End Sub

#End Region


    ''' <summary>
    ''' Only a docking title reacts here, and only Left docking, which makes the caption dock left
    ''' as well.
    ''' </summary>
    Private Sub DLWindowTitle_DockChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DockChanged
        If IsDockingWindow Then
            Select Case Me.Dock
                Case DockStyle.Left
                    GradientAnimation1.Dock = DockStyle.Left
                    Me.Dock = DockStyle.Left
            End Select
        End If
    End Sub

    Private Sub DLWindowTitle_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        ' Keeps the caption font the same as the control's Font.
        GradientAnimation1.Font = Me.Font
    End Sub

    Private Sub DLWindowTitle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' A form with no minimum height gets the title height as its minimum, so it cannot
            ' shrink below the bar. Example: MinimumSize (200,0) with a 28-pixel title becomes
            ' (200,28), while a non-zero minimum stays.
            Dim v As Size = Me.ParentForm.MinimumSize
            If v.Height = 0 Then v.Height = Me.Height
            Me.ParentForm.MinimumSize = v
            _SetAnchor()
            ' The title and the black-and-white icon are applied here because ParentForm is
            ' available only once the control is loaded.
            _UpdateTitleFromParent()
            _SetBWIcon(_IconAutoBlackAndWhite)
            ' The designer or caller sets ExportIconToParentForm after the constructor, so the
            ' icon is handed to the form here, once it has a parent form.
            If _ExportIconToParentForm Then
                Me.ParentForm.Icon = _Icon
            End If
            ' Stretches the caption to the control and lays out the buttons now that the final
            ' size is known.
            ApplySettings()

        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses button image keys for the 3D or flat style; in docking mode the max/restore button
    ''' keeps the dock image in both styles.
    ''' </summary>
    Private Sub _SetIcons(ByVal Is3D As Boolean)
        If Is3D Then 'Set 3d icons
            Me.btnMinimize.ImageKey = "Minimize_3D.ico"
            If Not _IsDockingWindow Then
                Me.btnMaxRestore.ImageKey = "Maximize_3D.ico"
            Else
                Me.btnMaxRestore.ImageKey = "Dock_dock.ico"
            End If
            Me.btnClose.ImageKey = "Close_3D.ico"
            Me.btnShade.ImageKey = "WindowShade_3D.ico"
            Me.btnWindowMenu.ImageKey = "WindowMenu_3D.ico"
        Else 'set flat icons
            Me.btnMinimize.ImageKey = "Minimize.ico"
            If Not _IsDockingWindow Then
                Me.btnMaxRestore.ImageKey = "Maximize.ico"
            Else
                Me.btnMaxRestore.ImageKey = "Dock_dock.ico"
            End If
            Me.btnClose.ImageKey = "Close.ico"
            Me.btnShade.ImageKey = "WindowShade.ico"
            Me.btnWindowMenu.ImageKey = "WindowMenu.ico"
        End If
    End Sub

    Private _IsDockingWindow As Boolean = False
    Public Property IsDockingWindow() As Boolean
        Get
            Return _IsDockingWindow
        End Get
        Set(ByVal value As Boolean)
            ' Docking mode turns the max button into the dock toggle and forces it visible and
            ' enabled; leaving docking mode applies the icon set from Icons3D again. IsDocked is
            ' not reset.
            _IsDockingWindow = value
            If (value) Then
                btnMaxRestore.ImageKey = "Dock_dock.ico"
                MaxButtonVisible = True
                MaxButtonEnabled = True
            Else
                _SetIcons(_Icons3D)
            End If
        End Set
    End Property

    Private _Icons3D As Boolean = False
    Public Property Icons3D() As Boolean
        Get
            Return _Icons3D
        End Get
        Set(ByVal value As Boolean)
            _Icons3D = value
            _SetIcons(value)
        End Set
    End Property


    Private _Title As String = ""
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            Try
                ' The value is stored and shown on the caption only; the form's own Text is not
                ' changed.
                _Title = value
                GradientAnimation1.Caption = value
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property

    Private _GradientHighColor As Color = Color.White
    Public Property GradientHighColor() As Color
        Get
            Return _GradientHighColor
        End Get
        Set(ByVal value As Color)
            Try
                ' The close button keeps its own colour while CloseButtonColorOverride is on; the
                ' caption and the other buttons always follow.
                _GradientHighColor = value
                GradientAnimation1.GradientHighColor = value
                If Not CloseButtonColorOverride Then
                    btnClose.GradientHighColor = value
                End If
                btnMinimize.GradientHighColor = value
                btnMaxRestore.GradientHighColor = value
                btnShade.GradientHighColor = value
                btnWindowMenu.GradientHighColor = value
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property

    Private _GradientLowColor As Color = Color.LightGray
    Public Property GradientLowColor() As Color
        Get
            Return _GradientLowColor
        End Get
        Set(ByVal value As Color)
            Try
                _GradientLowColor = value
                GradientAnimation1.GradientLowColor = value
                btnMinimize.GradientLowColor = value
                btnMaxRestore.GradientLowColor = value
                If Not CloseButtonColorOverride Then
                    btnClose.GradientLowColor = value
                End If
                btnShade.GradientLowColor = value
                btnWindowMenu.GradientLowColor = value
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The source image for the caption icon, for the black-and-white version, for the hover blend
    ''' and for export to the form.
    ''' </summary>
    Private _Icon As Icon = Nothing

    'Sets the icon in the title
    Public Property Icon() As Icon
        Get
            Return _Icon
        End Get
        Set(ByVal value As Icon)
            Try
                _Icon = value
                If value Is Nothing Then
                    GradientAnimation1.Image = Nothing
                Else
                    ' The caption shows a bitmap copy; _SetBWIcon and AnimateIcon later rebuild
                    ' the caption image from _Icon.
                    GradientAnimation1.Image = value.ToBitmap
                End If
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property

    Public Property Image() As Image
        Get
            Return GradientAnimation1.Image
        End Get
        Set(ByVal value As Image)
            ' This sets only the caption image and leaves _Icon alone, so the next hover animation
            ' or _SetBWIcon call replaces it with an image built from _Icon.
            GradientAnimation1.Image = value
        End Set
    End Property

    Private _IconMouseOver As Icon = Nothing
    Public Property IconMouseOver() As Icon
        Get
            Return _IconMouseOver
        End Get
        Set(ByVal value As Icon)
            Try
                ' The value is only stored; the hover blend runs only when Icon and IconMouseOver
                ' are both set.
                _IconMouseOver = value 'Logic gating happens in the mouse image enter/leave events
            Catch ex As Exception
                ReportError(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Raised on every close click, after the default action unless OverrideAutoEvent_Close is on.
    ''' </summary>
    Public Event Close_MouseClick As EventHandler


    Public Property OverrideAutoEvent_Close() As Boolean
        Get
            Return _OverrideAutoEvent_Close
        End Get
        Set(ByVal value As Boolean)
            _OverrideAutoEvent_Close = value
        End Set
    End Property
    Private _OverrideAutoEvent_Close As Boolean = False

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click,
        btnClose.ButtonClick
        Try
            ' By default a normal title closes the form and a docking title hides its parent
            ' container; with the override on, nothing is closed, so handlers of Close_MouseClick
            ' decide what happens.
            If Not _OverrideAutoEvent_Close Then
                If Not _IsDockingWindow Then
                    Me.ParentForm.Close()
                Else
                    Me.Parent.Visible = False
                End If
            End If
            RaiseEvent Close_MouseClick(sender, e)

        Catch ex As Exception
            ReportError(ex, "Title - Click on Close")
        End Try
    End Sub

    ''' <summary>
    ''' A normal title raises MaximzedWindowDoubleClick and then toggles maximize. A docking title
    ''' raises DockUnDockRequest with the old state, flips IsDocked and swaps the icon. Example: the
    ''' first click raises False, IsDocked becomes True and the icon shows Dock_Undock.
    ''' </summary>
    Private Sub _HandleMaxClickOrDoubleClick()
        If (Not _IsDockingWindow) Then
            RaiseEvent MaximzedWindowDoubleClick()
            _HandleMaxRestoreClick()
        Else
            RaiseEvent DockUnDockRequest(IsDocked)
            IsDocked = Not IsDocked
            _SetDockIcon()
        End If
    End Sub
    ''' <summary>
    ''' A double-click on the caption follows the same path as the max/restore button.
    ''' </summary>
    Private Sub btnMaxRestore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMaxRestore.Click, btnMaxRestore.ButtonClick, GradientAnimation1.MouseDoubleClick
        _HandleMaxClickOrDoubleClick()
    End Sub
    ''' <summary>
    ''' Changed only by dock clicks, so it tracks clicks, not the real Dock value.
    ''' </summary>
    Private IsDocked As Boolean = False
    Private Sub _SetDockIcon()
        If (Not IsDocked) Then
            btnMaxRestore.ImageKey = "Dock_dock.ico"
        Else
            btnMaxRestore.ImageKey = "Dock_Undock.ico"
        End If

    End Sub
    ''' <summary>
    ''' Handles the max/restore icon and event calls
    ''' </summary>
    ''' <remarks>Handles the max/restore icon and event calls</remarks>
    Private Sub _HandleMaxRestoreClick()
        Try
            ' Both flags have to be true, so hiding or disabling the max button also turns off
            ' maximizing by double-clicking the caption.
            If _MaxButtonEnabled And _MaxButtonVisible Then
                ' The target is late-bound: the parent form normally, or this control in docking
                ' mode, where the WindowState property above stretches Parent.
                Dim myform As Object = Nothing
                If Not _IsDockingWindow Then
                    myform = Me.ParentForm
                Else : myform = Me
                End If
                With myform
                    ' Restoring brings back the maximize image and re-enables the shade button at
                    ' the shared alpha level.
                    If .WindowState = FormWindowState.Maximized Then
                        .WindowState = FormWindowState.Normal
                        If _Icons3D Then
                            Me.btnMaxRestore.ImageKey = "Maximize_3D.ico"
                        Else
                            Me.btnMaxRestore.ImageKey = "Maximize.ico"
                        End If
                        If Me.btnShade.Visible Then
                            Me.btnShade.Enabled = True
                            Me.btnShade.AlphaMin = Me._ControlsAlphaLevel
                        End If
                    Else
                        ' Before maximizing, the maximum size is capped at the primary screen's
                        ' working area, which leaves out the taskbar, even when the window is on
                        ' another screen.
                        myform.MaximumSize = Screen.PrimaryScreen.WorkingArea.Size
                        .WindowState = FormWindowState.Maximized
                        If _Icons3D Then
                            Me.btnMaxRestore.ImageKey = "Restore_3D.ico"
                        Else
                            Me.btnMaxRestore.ImageKey = "Restore.ico"
                        End If
                        If Me.btnShade.Visible Then
                            ' Shading is not allowed while maximized, so the shade button is
                            ' disabled and drawn at a third of the alpha level, for example 255
                            ' becomes 85.
                            Me.btnShade.AlphaMin = _ControlsAlphaLevel / 3
                            Me.btnShade.Enabled = False
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub
    Private Sub btnMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinimize.Click, btnMinimize.ButtonClick
        ' Minimizing is ignored in docking mode.
        If Not _IsDockingWindow Then Me.ParentForm.WindowState = FormWindowState.Minimized
    End Sub

    Private _b_IsShade As Boolean = False
    ''' <summary>
    ''' With no arguments this toggles the shade state; with BOverrideExistingValue it forces
    ''' bOverrideValue and returns at once if that state is already set. Shading saves the height
    ''' and minimum height, then shrinks the window to the title; unshading restores them.
    ''' </summary>
    Public Sub ShadeUnShade(Optional ByVal BOverrideExistingValue As Boolean = False, Optional bOverrideValue As Boolean = True)
        If (BOverrideExistingValue) Then
            If _b_IsShade = bOverrideValue Then Return
            _b_IsShade = bOverrideValue
        Else
            _b_IsShade = Not (_b_IsShade)
        End If

        Dim NewMinimumSize As Size
        Dim p As Object = Nothing
        If Not _IsDockingWindow Then
            p = Me.ParentForm
        Else : p = Me.Parent
        End If
        With p
            If Me._b_IsShade Then
                _LastParentHeight = .Height
                _LastParentMinSize = .MinimumSize.Height
                ' The minimum height is lowered to the title's bottom edge before the height
                ' shrinks, because otherwise a larger old minimum would clamp the new height.
                ' Example: height 400 and minimum 300 become minimum 28 and then height 28.
                NewMinimumSize = .MinimumSize
                NewMinimumSize.Height = (Me.Height + Me.Top)
                .MinimumSize = NewMinimumSize
                .Height = Me.Height
            Else
                ' Unshading restores the saved height first and then the saved minimum.
                .Height = _LastParentHeight
                NewMinimumSize = .MinimumSize
                NewMinimumSize.Height = _LastParentMinSize
                .MinimumSize = NewMinimumSize
            End If
        End With

    End Sub
    ''' <summary>
    ''' Both values stay 0 until the first shade. The early return means a forced unshade cannot run
    ''' from the unshaded state, so these zeros are never applied.
    ''' </summary>
    Private _LastParentHeight As Integer = 0
    Private _LastParentMinSize As Integer = 0
    Private Sub btnShade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShade.Click, btnShade.ButtonClick
        ShadeUnShade()

    End Sub

    Private _WindowMenu As ContextMenuStrip = Nothing
    Public Property WindowMenu() As ContextMenuStrip
        Get
            Return _WindowMenu
        End Get
        Set(ByVal value As ContextMenuStrip)
            ' Attached to the window-menu button; the click handler below opens it on a left click
            ' as well.
            _WindowMenu = value
            Me.btnWindowMenu.ContextMenuStrip = value
        End Set
    End Property

    ''' <summary>
    ''' Places the visible buttons left to right in a fixed order (window menu, shade, minimize,
    ''' max/restore, close), each w wide, using btnClose's width even when close is hidden. The
    ''' panel is then aligned right, inset by _Curve. Example: a 300-wide control, three 20-wide
    ''' buttons and curve 8 give buttons at 0, 20 and 40, panel width 60 and left 232.
    ''' </summary>
    Private Sub _OrderButtons()
        Dim w As Integer = btnClose.Width
        Dim p As Integer = 0
        Dim v As Integer = 0
        With btnWindowMenu
            If .Visible Then
                .Left = p : p += w : v += 1
            End If
        End With
        With btnShade
            If .Visible Then
                .Left = p : p += w : v += 1
            End If
        End With
        With btnMinimize
            If .Visible Then
                .Left = p : p += w : v += 1
            End If
        End With
        With btnMaxRestore
            If .Visible Then
                .Left = p : p += w : v += 1
            End If
        End With
        With btnClose
            If .Visible Then
                .Left = p : p += w : v += 1
            End If
        End With
        pWindowControls.Width = (v * w)
        pWindowControls.Left = Me.Width - pWindowControls.Width - _Curve
        pWindowControls.Height = Me.Height
    End Sub

    ''' <summary>
    ''' Handles the window-menu button and clicks on the caption image; the menu opens from
    ''' whichever control raised the click, using that control's Location as the offset.
    ''' </summary>
    Private Sub btnWindowMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWindowMenu.Click, btnWindowMenu.ButtonClick, GradientAnimation1.MouseImageClick
        Try 'Windows Menu (Under move button)
            If Not btnWindowMenu.ContextMenuStrip Is Nothing Then
                Dim v As Point = sender.Location
                btnWindowMenu.ContextMenuStrip.Show(sender, v, ToolStripDropDownDirection.BelowLeft)
            End If

        Catch ex As Exception
            ReportError(ex)
        End Try

    End Sub

    Private ParentFormLastOpacity As Double = 1 '100%

    ''' <summary>
    ''' Takes percentages from 0 to 100. It sets the start opacity, steps it by 0.01 in a loop that
    ''' runs StepsNeeded plus one times, and then sets the exact end value. Example: 100 to 50 makes
    ''' 51 steps of -0.01 and then sets 0.5.
    ''' </summary>
    Private Sub AnimateParentAlpha(StartPoint As Integer, EndPoint As Integer)
        Dim AlphaCycling As Double = 0.01 'for a 100 count animation
        If StartPoint > EndPoint Then AlphaCycling = -0.01
        Dim StepsNeeded As Integer = Math.Abs(EndPoint - StartPoint) '- And + logic ahead
        Dim Counter As Integer = 0
        If Me.ParentForm.Opacity <> StartPoint / 100 Then
            Me.ParentForm.Opacity = StartPoint / 100
        End If
        While Counter <= StepsNeeded
            Me.ParentForm.Opacity = Me.ParentForm.Opacity + AlphaCycling
            Counter += 1
        End While
        Me.ParentForm.Opacity = EndPoint / 100
    End Sub

    Private bIsAnimating As Boolean = False
    ''' <summary>
    ''' Steps the alpha of the caption and of the optional buttons from StartPoint to EndPoint,
    ''' applying only values from 0 to 255. It calls DoEvents on every multiple of 12 so the UI
    ''' keeps painting, and it stops early if bIsAnimating is cleared.
    ''' </summary>
    Private Sub AnimateControlAlpha(WhichControl As ARControlsWrapper.GradientCaptionWrapper, StartPoint As Integer, EndPoint As Integer, Optional WhichButtons() As Ascend.Windows.Forms.GradientNavigationButton = Nothing)
        Dim Direction As Integer = 0 '+1
        Dim Counter As Integer = 0
        Dim j As Integer = 0
        bIsAnimating = True
        If StartPoint > EndPoint Then Direction = -1 Else Direction = 1
        For Counter = StartPoint To EndPoint Step Direction
            If Not bIsAnimating Then Exit For
            If Counter >= 0 And Counter <= 255 Then
                WhichControl.Alpha = Counter
                'Change all the button alphas on the control
                If Not WhichButtons Is Nothing Then
                    For j = 0 To WhichButtons.Count - 1
                        If Not WhichButtons(j) Is Nothing Then WhichButtons(j).Alpha = Counter
                    Next
                End If


                If (Counter Mod 12 = 0) Then Application.DoEvents()
            End If
        Next
        bIsAnimating = False

    End Sub

    ''' <summary>
    ''' With AlphaAnimation on, this collects the visible buttons. With TopMostPreview on, it fades
    ''' an unfocused window to half opacity and raises it on enter, and drops and restores it on
    ''' leave. _IAMInFocus keeps the focused window from being faded.
    ''' </summary>
    Private Sub TitleFadeInOut(ByVal bIsMouseEnter As Boolean)
        If _AlphaAnimation Then
            ' The array starts with one slot, so ReDim Preserve with Counter 0 keeps that size,
            ' and each further visible button adds one slot.
            Dim AnimateButtons(0) As DLAlphaButton
            Dim Counter As Integer = 0

            Counter = 0
            If btnClose.Visible Then
                ReDim Preserve AnimateButtons(Counter)
                AnimateButtons(Counter) = btnClose
                Counter += 1
            End If
            If btnMaxRestore.Visible Then
                ReDim Preserve AnimateButtons(Counter)
                AnimateButtons(Counter) = btnMaxRestore
                Counter += 1
            End If
            If btnMinimize.Visible Then
                ReDim Preserve AnimateButtons(Counter)
                AnimateButtons(Counter) = btnMinimize
                Counter += 1
            End If
            If btnShade.Visible Then
                ReDim Preserve AnimateButtons(Counter)
                AnimateButtons(Counter) = btnShade
                Counter += 1
            End If
            If btnWindowMenu.Visible Then
                ReDim Preserve AnimateButtons(Counter)
                AnimateButtons(Counter) = btnWindowMenu
                Counter += 1
            End If
        End If

        If (_TopMostPreview And Not (Me.ParentForm Is Nothing)) Then
            If (bIsMouseEnter And Not (Me.ParentForm.TopMost) And Not _IAMInFocus()) Then
                ParentFormLastOpacity = 1.0 '100%
                AnimateParentAlpha(100, 50)
                Me.ParentForm.TopMost = True
                Me.ParentForm.BringToFront()
            ElseIf (Not bIsMouseEnter And Me.ParentForm.TopMost And Not _IAMInFocus()) Then
                Me.ParentForm.TopMost = False
                AnimateParentAlpha(50, 100)
                Me.ParentForm.SendToBack()
            End If
        End If

    End Sub


    Private Sub GradientAnimation1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GradientAnimation1.MouseEnter
        TitleFadeInOut(True)
    End Sub


    ''' <summary>
    ''' Leaving the caption ends any drag and runs the preview fade-out. It also starts blending the
    ''' icon back if it is partly highlighted and no animation is running, so a blend already in
    ''' progress is not redirected.
    ''' </summary>
    Private Sub WindowMover_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GradientAnimation1.MouseLeave
        _mouseDown = False
        _ShakeTimerEnableDisable(False)
        TitleFadeInOut(False)
        If AnimationBlendPR > 0 And Not AnimationTimer.Enabled Then
            IconAnimationDirection = IconAnimationDirectionEnum.HighlightToRegular
            AnimationTimer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only the caption's Alpha is set; the buttons keep their own.
    ''' </summary>
    Private Sub SetAllAlpha(ByVal value As Integer)
        GradientAnimation1.Alpha = value
    End Sub

    Private _PanelAlphaLevel As Integer = 255
    Public Property PanelAlphaLevel() As Integer
        Get
            Return _PanelAlphaLevel
        End Get
        Set(ByVal value As Integer)
            _PanelAlphaLevel = value
            SetAllAlpha(value)
        End Set
    End Property

    ''' <summary>
    ''' Scales the font size by the ratio of the target height to the font's line height. Example:
    ''' size 10 with a line height of 16 in a 24-pixel caption gives 15.
    ''' </summary>
    Private Function CalcFontSizeByLabelHeight(ByVal LabelHeight As Integer, ByVal TheFont As Drawing.Font) As Double
        Return ((LabelHeight / TheFont.GetHeight) * TheFont.Size)
    End Function

    Private Sub _ResizeIconAndTitle()
        If _DynamicTitleSize Then
            Dim p As Font = GradientAnimation1.Font
            ' The result is cut to 90%, so 15 becomes 13.5. Only the family name is kept, so the
            ' new font has regular style.
            GradientAnimation1.Font = New Font(p.Name, CalcFontSizeByLabelHeight(GradientAnimation1.Height, GradientAnimation1.Font) * 0.9)
        End If
    End Sub

    Private Sub lblTitle_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        _ResizeIconAndTitle()
    End Sub


    ''' <summary>
    ''' Rightward and leftward move steps counted within the current shake-timer interval.
    ''' </summary>
    Private ShakePlus As Integer = 0
    Private ShakeMinus As Integer = 0
    ''' <summary>
    ''' The number of intervals in a row that counted as shaking; it never drops below 0.
    ''' </summary>
    Private ShakeCounter As Integer = 0

    ''' <summary>
    ''' Negative values are ignored, so a non-shaking tick at 0 leaves the counter at 0.
    ''' </summary>
    Private Sub _SetShakeCounter(ByVal Val As Integer)
        If ShakeCounter <> Val And Val >= 0 Then
            ShakeCounter = Val
        End If
    End Sub

    ''' <summary>
    ''' The timer is stopped while the tick runs and restarted at the end, so the DoEvents call
    ''' cannot start an overlapping tick. An interval with at least 3 moves each way adds one, and
    ''' the third in a row raises WindowIsShaking and resets the count. Any other interval takes one
    ''' away.
    ''' </summary>
    Private Sub ShakeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShakeTimer.Tick
        ShakeTimer.Enabled = False

        If ShakeMinus >= 3 And ShakePlus >= 3 Then

            _SetShakeCounter(ShakeCounter + 1)
            If ShakeCounter >= 3 Then
                _SetShakeCounter(0)
                'LOOKS LIKE IM IN TROUBLE!!!
                RaiseEvent WindowIsShaking()
                Application.DoEvents()
            End If

        Else
            _SetShakeCounter(ShakeCounter - 1)
        End If

        ' The step counts start again from zero for each interval.
        ShakePlus = 0
        ShakeMinus = 0
        ShakeTimer.Enabled = True
    End Sub

    Private Sub _SetAnchor()
        If (_AnchorInParentWindow) Then
            ' Keeps the title stretched across the parent's width as the parent resizes.
            Me.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        End If
    End Sub



    Private Function _IAMInFocus() As Boolean
        ' Focused is true only for the control that has input focus itself, so a focused child
        ' elsewhere on the form does not count.
        Return (Me.ParentForm.Focused Or Me.Focused Or GradientAnimation1.Focused Or pbAnimated.Focused)
    End Function

    Private Sub _UpdateTitleFromParent()
        If _InheritParentTitle And Not (Me.ParentForm) Is Nothing And Not _IsDockingWindow Then
            ' An empty form caption leaves the current Title as it is.
            If Me.ParentForm.Text <> "" Then
                Title = Me.ParentForm.Text
            End If
        End If
    End Sub


#Region "MouseImage Hover Effects"

    ''' <summary>
    ''' The field initializers have already set the property defaults; InitializeComponent creates
    ''' the caption, the buttons and the timers.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' The percentage of the hover icon in the caption blend, normally from 0 to 100; the last step
    ''' can go slightly past either end.
    ''' </summary>
    Private AnimationBlendPR As Integer = 0 'AnimationBlendPercentageReached

    Private Enum IconAnimationDirectionEnum
        None = 0
        RegularToHighlight = 1
        HighlightToRegular = 2
    End Enum

    Private IconAnimationDirection As IconAnimationDirectionEnum = IconAnimationDirectionEnum.None

    ''' <summary>
    ''' Each tick moves the blend by Speed. Rising: at 10 Speed is 4, at 30 it is 3, at 50 it is 2
    ''' and at 85 it is 1. Falling: at 90 it is 4, at 70 it is 3, at 30 it is 2 and at 10 it is 1.
    ''' The timer stops at 100 or at 0.
    ''' </summary>
    Private Sub AnimateIcon()
        ' Returns without drawing when there is no hover icon or no caption image.
        If (_IconMouseOver Is Nothing Or GradientAnimation1.Image Is Nothing) Then Return
        Dim Speed As Integer = 1
        Select Case IconAnimationDirection
            Case IconAnimationDirectionEnum.RegularToHighlight

                If DynamicAnimationSpeed Then
                    If (AnimationBlendPR < 80) Then
                        Speed += 1
                    End If
                    If (AnimationBlendPR < 40) Then
                        Speed += 1
                    End If
                    If (AnimationBlendPR < 20) Then
                        Speed += 1
                    End If
                End If

                AnimationBlendPR += Speed
                If AnimationBlendPR >= 100 Then
                    IconAnimationDirection = IconAnimationDirectionEnum.None
                    AnimationTimer.Enabled = False
                End If
            Case IconAnimationDirectionEnum.HighlightToRegular

                If DynamicAnimationSpeed Then
                    If (AnimationBlendPR > 80) Then
                        Speed += 1
                    End If
                    If (AnimationBlendPR > 60) Then
                        Speed += 1
                    End If
                    If (AnimationBlendPR > 20) Then
                        Speed += 1
                    End If
                End If


                AnimationBlendPR -= Speed
                If AnimationBlendPR <= 0 Then
                    IconAnimationDirection = IconAnimationDirectionEnum.None
                    AnimationTimer.Enabled = False
                End If

            ' With no direction set, only the timer is stopped; the frame below is still drawn.
            Case IconAnimationDirectionEnum.None
                AnimationTimer.Enabled = False
        End Select
        ' Rebuilt from _Icon on every tick, including the tick that stops the timer, so the last
        ' frame shows the exact end blend; back at the start, the black-and-white icon returns
        ' where IconAutoBlackAndWhite asks for it.
        Using regular As Bitmap = _Icon.ToBitmap(), highlight As Bitmap = _IconMouseOver.ToBitmap()
            GradientAnimation1.Image = fx.BlendImageFast(regular, highlight, AnimationBlendPR, Me.ParentForm.TransparencyKey)
        End Using
        ' Once the blend is back at or below 0, the black-and-white icon replaces the plain frame
        ' when IconAutoBlackAndWhite asks for it.
        If AnimationBlendPR <= 0 And _IconAutoBlackAndWhite Then _SetBWIcon(True)
    End Sub
    Private Sub _SetBWIcon(ByVal bValue As Boolean)
        Try
            If (bValue) Then
                ' Without a parent form, Transparent is passed as the key for the conversion.
                Dim TransparencyKey As Color = Color.Transparent
                If Not (Me.ParentForm Is Nothing) Then
                    TransparencyKey = Me.ParentForm.TransparencyKey
                End If
                GradientAnimation1.Image = fx.MakeImageBlackAndWhite(_Icon.ToBitmap(), TransparencyKey, 255)
            Else
                If Not _Icon Is Nothing Then
                    GradientAnimation1.Image = _Icon.ToBitmap
                End If
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try

    End Sub
    Public Sub ReAntiAlias()

    End Sub

    ''' <summary>
    ''' Runs on Load, on Resize and when debugReset changes: it stretches the caption over the whole
    ''' control, makes the button panel transparent and lays the buttons out again.
    ''' </summary>
    Private Sub ApplySettings()
        Me.GradientAnimation1.Width = Me.Width
        Me.GradientAnimation1.Height = Me.Height
        pWindowControls.BackColor = Color.Transparent
        _OrderButtons()
    End Sub

#End Region

    Private Sub GradientAnimation1_MouseImageEnter() Handles GradientAnimation1.MouseImageEnter
        ' Entering the image starts blending toward the hover icon, and leaving reverses it; both
        ' continue from the current AnimationBlendPR, so a reversal in mid-blend carries on
        ' smoothly.
        If (_Icon IsNot Nothing And _IconMouseOver IsNot Nothing) Then
            IconAnimationDirection = IconAnimationDirectionEnum.RegularToHighlight
            AnimationTimer.Enabled = True
        End If
    End Sub

    Private Sub GradientAnimation1_MouseImageLeave() Handles GradientAnimation1.MouseImageLeave
        If (_Icon IsNot Nothing And _IconMouseOver IsNot Nothing) Then
            IconAnimationDirection = IconAnimationDirectionEnum.HighlightToRegular
            AnimationTimer.Enabled = True
        End If
    End Sub
    Private Sub DLWindowTitle_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        ' Same rule as leaving the caption: the blend back starts only if the icon is partly
        ' highlighted and no animation is running.
        If AnimationBlendPR > 0 And Not AnimationTimer.Enabled Then
            IconAnimationDirection = IconAnimationDirectionEnum.HighlightToRegular
            AnimationTimer.Enabled = True
        End If
    End Sub
    Private Sub AnimationTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnimationTimer.Tick
        AnimateIcon()
    End Sub

    Private Sub ReportError(ByVal ex As Exception, Optional sExtra As String = "")
        ' Writes only the exception message to the console, and the caller continues after its
        ' Catch.
        Console.WriteLine(ex.Message)
    End Sub

    Private Sub DLWindowTitle_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Each resize stretches the caption again and moves the button panel to the new right
        ' edge.
        ApplySettings()
    End Sub

    Private Sub GradientAnimation1_Load(sender As Object, e As EventArgs) Handles GradientAnimation1.Load
    End Sub

    Private Sub btnMaxRestore_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnMaxRestore.ButtonClick

    End Sub
End Class
