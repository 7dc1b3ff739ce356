Namespace ARControlsWrapper

    ''' <summary>
    ''' The gradient button as the controls use it: Caption, TextColor and TextFont name its text,
    ''' colour and font, and it adds a click toggle, a lighter hover, a hover border and a disabled look.
    ''' </summary>
    Public Class GradientNavigationButtonWrapper
        Inherits Ascend.Windows.Forms.GradientNavigationButton

        Private _HighlightBorder As Boolean
        Private _ShowBorderOnHighlight As Boolean
        Private _ShowDisabledBackgroundColor As Boolean = True

        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
                Invalidate()
            End Set
        End Property

        Public Property TextColor As Color
            Get
                Return ForeColor
            End Get
            Set(value As Color)
                ForeColor = value
            End Set
        End Property

        Public Property TextFont As Font
            Get
                Return Font
            End Get
            Set(value As Font)
                Font = value
            End Set
        End Property

        ''' <summary>A click switches Active on or off.</summary>
        Public Property ActiveOnClick As Boolean

        ''' <summary>While hovered, MouseOverHighlight colours are lightened by these factors (1 leaves them).</summary>
        Public Property HighColorLuminance As Single = 1
        Public Property LowColorLuminance As Single = 1

        ''' <summary>While hovered, the border is drawn in HighlightGradientLowColor.</summary>
        Public Property HighlightBorder As Boolean
            Get
                Return _HighlightBorder
            End Get
            Set(value As Boolean)
                _HighlightBorder = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The border is drawn only while hovered.</summary>
        Public Property ShowBorderOnHighlight As Boolean
            Get
                Return _ShowBorderOnHighlight
            End Get
            Set(value As Boolean)
                _ShowBorderOnHighlight = value
                Invalidate()
            End Set
        End Property

        ''' <summary>A disabled button is painted in the system's control colour.</summary>
        Public Property ShowDisabledBackgroundColor As Boolean
            Get
                Return _ShowDisabledBackgroundColor
            End Get
            Set(value As Boolean)
                _ShowDisabledBackgroundColor = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub GetColors(ByRef highColor As Color, ByRef lowColor As Color)
            If Not Enabled AndAlso _ShowDisabledBackgroundColor Then
                highColor = SystemColors.Control
                lowColor = SystemColors.ControlDark
                Return
            End If
            MyBase.GetColors(highColor, lowColor)
            If Hovered AndAlso MouseOverHighlight AndAlso Not (Active Or Pressed) Then
                highColor = Lighten(highColor, HighColorLuminance)
                lowColor = Lighten(lowColor, LowColorLuminance)
            End If
        End Sub

        Private Shared Function Lighten(c As Color, factor As Single) As Color
            Dim f = Function(v As Integer) CInt(Math.Min(255, v * factor))
            Return Color.FromArgb(c.A, f(c.R), f(c.G), f(c.B))
        End Function

        Protected Overrides ReadOnly Property CurrentBorderColor As Ascend.BorderColor
            Get
                If Hovered AndAlso _HighlightBorder Then Return New Ascend.BorderColor(HighlightGradientLowColor)
                If _ShowBorderOnHighlight AndAlso Not Hovered Then Return Nothing
                Return MyBase.CurrentBorderColor
            End Get
        End Property

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            If ActiveOnClick AndAlso e.Button = MouseButtons.Left Then Active = Not Active
            MyBase.OnMouseClick(e)
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            Invalidate()
            MyBase.OnEnabledChanged(e)
        End Sub

    End Class

End Namespace
