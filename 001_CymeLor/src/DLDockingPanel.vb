''' <summary>
''' A user control that collapses to a 30-pixel-wide strip, or expands back to its recorded width,
''' when its title bar child raises DockUnDockRequest. Collapsing stores the title text and image
''' and blanks them, expanding puts them back, and either way the width change is animated before
''' DockUnDockChanged passes the requested state on. Appearance properties forward to the title bar
''' or the body gradient panel, with the colors also cached locally. Expanding relies on Load having
''' recorded the starting width. The designer attribute lets child controls be placed on the panel
''' at design time.
''' </summary>
<System.ComponentModel.Designer("System.Windows.Forms.Design.ParentControlDesigner,System.Design", GetType(System.ComponentModel.Design.IDesigner))>
Public Class DLDockingPanel


    Public Event DockUnDockChanged(ByVal isDocked As Boolean)
    Private Sub DlWindowTitle1_DockUnDockRequest(ByVal isDocked As Boolean) Handles DlWindowTitle1.DockUnDockRequest
        If isDocked = False Then
            _Text = DlWindowTitle1.Title
            _Image = DlWindowTitle1.Image
            DlWindowTitle1.Title = ""
            DlWindowTitle1.Image = Nothing
            ' Collapse animates from the current width down to a fixed 30 pixels, leaving only the
            ' icon area.
            AnimateDockUndock(Me.Width, 30)

        Else
            DlWindowTitle1.Title = _Text
            DlWindowTitle1.Image = _Image
            ' Expand animates back to the width captured in Load.
            AnimateDockUndock(Me.Width, OriginalUndockSize)

        End If
        RaiseEvent DockUnDockChanged(isDocked)
    End Sub

    Public Property TitleFont As Font
        Get
            Return DlWindowTitle1.TitleFont
        End Get
        Set(ByVal value As Font)
            DlWindowTitle1.TitleFont = value
        End Set
    End Property

    Public Property debugSyncSize As Boolean
        Get
            ' The getter returns True whatever was set, while any assignment makes the title bar
            ' and body panel match the control's size.
            debugSyncSize = True
        End Get
        Set(ByVal value As Boolean)
            DlWindowTitle1.Width = Me.Width
            GradientPanel1.Width = Me.Width
            GradientPanel1.Height = Me.Height
        End Set
    End Property

    Public Property DynamicTitleSize As Boolean
        Get
            Return DlWindowTitle1.DynamicTitleSize
        End Get
        Set(ByVal value As Boolean)
            DlWindowTitle1.DynamicTitleSize = value
        End Set
    End Property

    Public Property Icon As Icon
        Get
            Return DlWindowTitle1.Icon
        End Get
        Set(ByVal value As Icon)
            DlWindowTitle1.Icon = value
        End Set
    End Property

    Dim _HeaderHighColor As Color = Color.Gainsboro
    Public Property HeaderHighColor As Color
        Get
            Return _HeaderHighColor
        End Get
        Set(ByVal value As Color)
            _HeaderHighColor = value
            DlWindowTitle1.GradientHighColor = value
        End Set
    End Property

    Dim _HeaderLowColor As Color = Color.Silver
    Public Property HeaderLowColor As Color
        Get
            Return _HeaderLowColor
        End Get
        Set(ByVal value As Color)
            _HeaderLowColor = value
            DlWindowTitle1.GradientLowColor = value
        End Set
    End Property

    Dim _BodyHighColor As Color = Color.Gainsboro
    Public Property HighColor As Color
        Get
            Return _BodyHighColor
        End Get
        Set(ByVal value As Color)
            _BodyHighColor = value
            GradientPanel1.GradientHighColor = value
        End Set
    End Property

    Dim _BodyLowColor As Color = Color.Silver
    Public Property LowColor As Color
        Get
            Return _BodyLowColor
        End Get
        Set(ByVal value As Color)
            _BodyLowColor = value
            GradientPanel1.GradientLowColor = value
        End Set
    End Property

    Dim _TitleColor As Color = Color.DarkBlue
    Public Property TitleColor As Color
        Get
            Return _TitleColor
        End Get
        Set(ByVal value As Color)
            _TitleColor = value
            DlWindowTitle1.TitleForeColor = value
        End Set
    End Property


    Dim _Title As String = "Panel"
    Public Property Title As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
            ' Also the text that expanding a collapsed panel restores.
            _Text = value
            DlWindowTitle1.Title = value
        End Set
    End Property
    Dim _Text As String
    Dim _Image As Image
    ''' <summary>
    ''' Zero until Load runs, so it is the target width for every later expand.
    ''' </summary>
    Dim OriginalUndockSize As Integer
    'Simple Easing animation for the Docking/Undocking
    Private Sub AnimateDockUndock(ByVal StartValue As Integer, ByVal EndValue As Integer)
        ' Worked example from 200 to 30: the step starts at -17, giving 183, then about -15.45,
        ' giving 168 after rounding to Integer, and each frame the step shrinks by a factor of
        ' 1.1.
        Dim range As Double = ((EndValue - StartValue) / 10)
        Dim j As Integer = 1
        Dim i As Integer
        Dim increase As Boolean
        If EndValue > StartValue Then
            increase = True
        Else
            increase = False
        End If
        If StartValue <> EndValue Then
            Do While i <> EndValue
                ' Increase and round the number 
                i = Me.Width + range

                ' Clamping on overshoot guarantees i eventually equals EndValue exactly, which is
                ' what ends the loop.
                If i > EndValue And increase = True Then i = EndValue 'limit the number
                If i < EndValue And increase = False Then i = EndValue
                Me.Width = i
                ' The loop runs on the UI thread, so each frame must be painted explicitly to be
                ' seen.
                Refresh()
                range = range / 1.1
                ' The step never drops below magnitude 1, so the width keeps moving even after the
                ' easing has shrunk it.
                If range < 1 And range >= 0 Then range = 1
                If range > (-1) And range <= 0 Then range = (-1)
                j += 1
            Loop
        End If

    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub DLDockingPanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Captured once, so later resizes don't change the expanded width.
        OriginalUndockSize = Me.Width
    End Sub
End Class
