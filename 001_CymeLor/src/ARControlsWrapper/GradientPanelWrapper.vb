Imports System.Drawing.Drawing2D

Namespace ARControlsWrapper

    ''' <summary>
    ''' A UserControl filled by a gradient panel: its colours, corners, opacity and render mode pass
    ''' through, a caption is written on it, and the panel's mouse events are raised as this control's
    ''' own (a double-click once, as MouseDoubleClick).
    ''' </summary>
    Public Class GradientPanelWrapper
        Inherits UserControl

        ''' <summary>
        ''' The surface fills the control and does all the drawing. WithEvents lets the Handles
        ''' clauses below forward its paint and mouse events.
        ''' </summary>
        Protected WithEvents Surface As New Ascend.Windows.Forms.GradientPanel With {.Dock = DockStyle.Fill, .BackColor = Color.Transparent}
        ''' <summary>
        ''' The caption is never Nothing, because the setter stores Nothing as "", so PaintContent
        ''' can read its Length directly.
        ''' </summary>
        Private _Caption As String = ""
        Private _TextAlign As ContentAlignment = ContentAlignment.MiddleLeft

        Public Sub New()
            ' The style must be set before BackColor becomes Transparent, because WinForms refuses
            ' a transparent back colour without it.
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
            ' Adding the surface runs OnControlAdded, which does not bring the surface to the
            ' front, so children added later stay in front of it.
            Controls.Add(Surface)
        End Sub

        Public Property Caption As String
            Get
                Return _Caption
            End Get
            Set(value As String)
                _Caption = If(value, "")
                Surface.Invalidate()
            End Set
        End Property

        Public Property TextAlign As ContentAlignment
            Get
                Return _TextAlign
            End Get
            Set(value As ContentAlignment)
                _TextAlign = value
                Surface.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' These pass-through properties keep no copy of their own. The panel is the only place the
        ''' values are stored.
        ''' </summary>
        Public Property Alpha As Integer
            Get
                Return Surface.Alpha
            End Get
            Set(value As Integer)
                Surface.Alpha = value
            End Set
        End Property

        Public Property AntiAlias As Boolean
            Get
                Return Surface.AntiAlias
            End Get
            Set(value As Boolean)
                Surface.AntiAlias = value
            End Set
        End Property

        Public Property CornerRadius As Ascend.CornerRadius
            Get
                Return Surface.CornerRadius
            End Get
            Set(value As Ascend.CornerRadius)
                Surface.CornerRadius = value
            End Set
        End Property

        Public Property GradientHighColor As Color
            Get
                Return Surface.GradientHighColor
            End Get
            Set(value As Color)
                Surface.GradientHighColor = value
            End Set
        End Property

        Public Property GradientLowColor As Color
            Get
                Return Surface.GradientLowColor
            End Get
            Set(value As Color)
                Surface.GradientLowColor = value
            End Set
        End Property

        Public Property GradientMode As LinearGradientMode
            Get
                Return Surface.GradientMode
            End Get
            Set(value As LinearGradientMode)
                Surface.GradientMode = value
            End Set
        End Property

        Public Property RenderMode As Ascend.Windows.Forms.RenderMode
            Get
                Return Surface.RenderMode
            End Get
            Set(value As Ascend.Windows.Forms.RenderMode)
                Surface.RenderMode = value
            End Set
        End Property

        ''' <summary>Writes the caption in ForeColor and Font, faded with Alpha, inside TextArea.</summary>
        Protected Overridable Sub PaintContent(g As Graphics)
            If _Caption.Length = 0 Then Return
            Dim area As Rectangle = TextArea()
            Dim size As Size = Size.Ceiling(g.MeasureString(_Caption, Font))
            ' The measured width is capped to the text area, so an overlong caption is cut off
            ' with an ellipsis by the format below.
            size.Width = Math.Min(size.Width, area.Width)
            Dim at As Rectangle = AlignIn(area, size, _TextAlign)
            ' The text alpha is the clamped Alpha times ForeColor.A divided by 255. For example,
            ' an Alpha of 128 with an opaque ForeColor gives 128.
            Using brush As New SolidBrush(Color.FromArgb(Math.Max(0, Math.Min(255, Alpha)) * ForeColor.A \ 255, ForeColor)),
                  format As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                g.DrawString(_Caption, Font, brush, at, format)
            End Using
        End Sub

        ''' <summary>The part of the panel the caption is written in.</summary>
        Protected Overridable Function TextArea() As Rectangle
            ' The text area keeps a 4 px margin on the left and right and uses the full height.
            Return Rectangle.Inflate(Surface.ClientRectangle, -4, 0)
        End Function

        ''' <summary>Where an item of the given size sits inside Bounds for a ContentAlignment.</summary>
        Protected Shared Function AlignIn(Bounds As Rectangle, ItemSize As Size, Align As ContentAlignment) As Rectangle
            Dim x As Integer = Bounds.X, y As Integer = Bounds.Y
            ' The masks group ContentAlignment's bits: &H222 is the centre column, &H444 the right
            ' column, &H70 the middle row and &H700 the bottom row. Left and top add no offset.
            ' For example, MiddleRight puts a 30x10 item in a 100x20 box at (70, 5). An item
            ' larger than the box gets a negative offset.
            If (Align And &H222) <> 0 Then x += (Bounds.Width - ItemSize.Width) \ 2
            If (Align And &H444) <> 0 Then x += Bounds.Width - ItemSize.Width
            If (Align And &H70) <> 0 Then y += (Bounds.Height - ItemSize.Height) \ 2
            If (Align And &H700) <> 0 Then y += Bounds.Height - ItemSize.Height
            Return New Rectangle(New Point(x, y), ItemSize)
        End Function

        ''' <summary>
        ''' The caption is drawn only through the surface's Paint event, so the setters invalidate
        ''' the surface rather than the wrapper.
        ''' </summary>
        Private Sub Panel_Paint(sender As Object, e As PaintEventArgs) Handles Surface.Paint
            PaintContent(e.Graphics)
        End Sub

        Protected Overrides Sub OnForeColorChanged(e As EventArgs)
            ' The surface draws the caption with ForeColor and Font, so the surface is the control
            ' that has to be repainted.
            Surface.Invalidate()
            MyBase.OnForeColorChanged(e)
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            Surface.Invalidate()
            MyBase.OnFontChanged(e)
        End Sub

        ''' <summary>Controls put on the wrapper show in front of the panel.</summary>
        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            ' A later child brought to the front would otherwise sit hidden behind the surface,
            ' which fills the control.
            If e.Control IsNot Surface Then e.Control.BringToFront()
        End Sub

        Private Sub Panel_MouseDown(sender As Object, e As MouseEventArgs) Handles Surface.MouseDown
            ' The surface covers the whole wrapper, so the wrapper receives mouse input only
            ' through these forwards. The surface is docked to fill, so its positions are passed
            ' on unchanged.
            OnMouseDown(e)
        End Sub

        Private Sub Panel_MouseMove(sender As Object, e As MouseEventArgs) Handles Surface.MouseMove
            OnMouseMove(e)
        End Sub

        Private Sub Panel_MouseUp(sender As Object, e As MouseEventArgs) Handles Surface.MouseUp
            OnMouseUp(e)
        End Sub

        Private Sub Panel_MouseClick(sender As Object, e As MouseEventArgs) Handles Surface.MouseClick
            OnMouseClick(e)
        End Sub

        Private Sub Panel_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Surface.MouseDoubleClick
            OnMouseDoubleClick(e)
        End Sub

        Private Sub Panel_MouseEnter(sender As Object, e As EventArgs) Handles Surface.MouseEnter
            OnMouseEnter(e)
        End Sub

        Private Sub Panel_MouseLeave(sender As Object, e As EventArgs) Handles Surface.MouseLeave
            OnMouseLeave(e)
        End Sub

    End Class

End Namespace
