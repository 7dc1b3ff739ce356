Imports System.Reflection

''' <summary>
''' Drives the visual controls on shown forms, raising on their inner parts the events that their
''' handlers listen to, as a user's mouse and keyboard would. Each control's form sits inside a
''' desktop form, so that maximising does not wait on a window manager.
''' </summary>
Public Class VisualControlsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test and then calls Dispose, so every test gets a fresh
    ''' desktop. Each hosted form is added to it as a child, so disposing the desk also disposes
    ''' them.
    ''' </summary>
    Private ReadOnly Desk As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0), .Size = New Size(1000, 700)}

    Public Sub Dispose() Implements IDisposable.Dispose
        Desk.Dispose()
    End Sub

    Private Shared ReadOnly Left As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)

    ''' <summary>A designer field of the control; WithEvents fields are stored with a leading underscore.</summary>
    Private Shared Function Part(Of T)(owner As Object, name As String) As T
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim f As FieldInfo = If(owner.GetType.GetField("_" & name, flags), owner.GetType.GetField(name, flags))
        Return CType(f.GetValue(owner), T)
    End Function

    ''' <summary>
    ''' Calls the protected On… method declared on Control. It runs the control's override and
    ''' raises the event, so handlers fire as they would for real input, with no window messages
    ''' involved.
    ''' </summary>
    Private Shared Sub Raise(target As Control, onEvent As String, e As EventArgs)
        GetType(Control).GetMethod(onEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {e})
    End Sub

    Private Shared Function Mouse(x As Integer, y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    ''' <summary>
    ''' A DLAlphaButton's own click comes only from a left click on its inner btnButton, as the
    ''' hover test shows.
    ''' </summary>
    Private Shared Sub Click(button As DLAlphaButton)
        Raise(Part(Of Control)(button, "btnButton"), "OnMouseClick", Left)
    End Sub

    ''' <summary>
    ''' DoEvents lets timer ticks run between polls, about every millisecond, until the condition
    ''' holds or ms runs out. The final check means a condition that turns true at the deadline
    ''' still passes.
    ''' </summary>
    Private Shared Function PumpUntil(done As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew
        While Not done() AndAlso watch.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        End While
        Return done()
    End Function

    ''' <summary>
    ''' Each control sits on a borderless 500×300 child form at (100,100) inside the desk. Tests
    ''' measure moves and sizes against these numbers.
    ''' </summary>
    Private Function Host(c As Control) As Form
        Dim f As New Form With {.TopLevel = False, .FormBorderStyle = FormBorderStyle.None, .Location = New Point(100, 100), .Size = New Size(500, 300)}
        f.Controls.Add(c)
        Desk.Controls.Add(f)
        ' The pointer is parked off the hosted form, so no real mouse-over starts a control's animation.
        Cursor.Position = New Point(999, 699)
        ' The desk must be shown before the child form, and DoEvents lets both finish showing
        ' before the test raises events.
        Desk.Show()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub AlphaButton_HoverFadesInAndOut_LeftClickRaisesButtonClick()
        ' Not a tab stop, so showing its form gives it no keyboard focus, which would start the same fade as a hover.
        Dim b As New DLAlphaButton With {.Caption = "Go", .TabStop = False}
        Using Host(b)
            Dim inner As Ascend.Windows.Forms.GradientNavigationButton = Part(Of Ascend.Windows.Forms.GradientNavigationButton)(b, "btnButton")
            ' At rest the inner button's alpha is 100.
            Assert.Equal(100, inner.Alpha)
            Raise(inner, "OnMouseEnter", EventArgs.Empty)
            ' Colours are compared with ToArgb because Color equality also compares how a colour
            ' was named, not only its channels.
            Assert.True(PumpUntil(Function() inner.Alpha = 255 AndAlso inner.GradientLowColor.ToArgb = b.HighlightGradientLowColor.ToArgb))
            Raise(inner, "OnMouseLeave", EventArgs.Empty)
            Assert.True(PumpUntil(Function() inner.Alpha = 100 AndAlso inner.GradientLowColor.ToArgb = b.GradientLowColor.ToArgb))

            Dim clicks As Integer = 0
            AddHandler b.ButtonClick, Sub(s, e) clicks += 1
            ' A right click must not raise ButtonClick; only the left click that follows counts.
            Raise(inner, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
            Assert.Equal(0, clicks)
            Raise(inner, "OnMouseClick", Left)
            Assert.Equal(1, clicks)
        End Using
        ' With the colour fade off, the fade still ends: its timer stops.
        Dim plain As New DLAlphaButton With {.Caption = "Plain", .IsColorAnimationEnabled = False}
        Using Host(plain)
            Raise(Part(Of Control)(plain, "btnButton"), "OnMouseEnter", EventArgs.Empty)
            ' The timer turning itself off shows that the fade ended without a colour change.
            Assert.True(PumpUntil(Function() Not Part(Of Timer)(plain, "TimerAnimation").Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub WindowTitle_MovesMaximisesShadesAndClosesItsForm()
        Dim t As New DLWindowTitle With {.Width = 400}
        Dim f As Form = Host(t)
        Dim caption As Control = Part(Of Control)(t, "GradientAnimation1")
        ' A press at (40,10) and a move to (46,8) give an offset of (+6,-2), which takes the form
        ' from (100,100) to (106,98).
        Raise(caption, "OnMouseDown", Mouse(40, 10))
        Raise(caption, "OnMouseMove", Mouse(46, 8))
        Raise(caption, "OnMouseUp", Mouse(46, 8))
        Assert.Equal(New Point(106, 98), f.Location)

        ' The same button toggles between maximised and normal.
        Click(Part(Of DLAlphaButton)(t, "btnMaxRestore"))
        Assert.Equal(FormWindowState.Maximized, f.WindowState)
        Click(Part(Of DLAlphaButton)(t, "btnMaxRestore"))
        Assert.Equal(FormWindowState.Normal, f.WindowState)
        ' A double-click raises DoubleClick and MouseDoubleClick, and maximises once.
        Raise(caption, "OnDoubleClick", EventArgs.Empty)
        Raise(caption, "OnMouseDoubleClick", Mouse(40, 10))
        Assert.Equal(FormWindowState.Maximized, f.WindowState)
        ' The form is restored first so the shade test starts from the host height of 300.
        Click(Part(Of DLAlphaButton)(t, "btnMaxRestore"))

        Dim shade As DLAlphaButton = Part(Of DLAlphaButton)(t, "btnShade")
        ' Shading shrinks the form to the title's height, and the second click brings back 300.
        Click(shade)
        Assert.Equal(t.Height, f.Height)
        Click(shade)
        Assert.Equal(300, f.Height)

        Dim closed As Boolean = False
        AddHandler f.FormClosed, Sub() closed = True
        Click(Part(Of DLAlphaButton)(t, "btnClose"))
        Assert.True(closed)
    End Sub

    <Fact>
    Public Sub WindowTitle2_CaptionDragMovesItsForm()
        Dim t As New DLWindowTitle2 With {.Width = 400}
        Dim f As Form = Host(t)
        ' In this title the caption sits one level deeper, inside the gradient label.
        Dim caption As Control = Part(Of Control)(Part(Of DLGradientLabel)(t, "DlGradientLabel1"), "GradientAnimation1")
        Raise(caption, "OnMouseDown", Mouse(40, 10))
        Raise(caption, "OnMouseMove", Mouse(46, 8))
        Raise(caption, "OnMouseUp", Mouse(46, 8))
        ' After MouseUp, a further move must leave the form at (106,98).
        Raise(caption, "OnMouseMove", Mouse(90, 90))
        Assert.Equal(New Point(106, 98), f.Location)
    End Sub

    <Fact>
    Public Sub WindowTitle2_ButtonsMinimiseMaximiseRestoreAndCloseItsForm()
        Dim t As New DLWindowTitle2 With {.Width = 400}
        Dim f As Form = Host(t)
        Click(Part(Of DLAlphaButton)(t, "DlAlphaButtonMax"))
        Assert.Equal(FormWindowState.Maximized, f.WindowState)
        Click(Part(Of DLAlphaButton)(t, "DlAlphaButtonMax"))
        Assert.Equal(FormWindowState.Normal, f.WindowState)
        Click(Part(Of DLAlphaButton)(t, "DlAlphaButtonMin"))
        Assert.Equal(FormWindowState.Minimized, f.WindowState)
        Dim closed As Boolean = False
        AddHandler f.FormClosed, Sub() closed = True
        Click(Part(Of DLAlphaButton)(t, "DlAlphaButtonClose"))
        Assert.True(closed)
    End Sub

    <Fact>
    Public Sub WindowTitle_CaptionImageClickOpensTheWindowMenu()
        Dim menu As New ContextMenuStrip
        menu.Items.Add("Item")
        Dim t As New DLWindowTitle With {.Width = 400, .Icon = SystemIcons.Application, .WindowMenu = menu, .ExportIconToParentForm = True}
        Using f As Form = Host(t)
            Assert.Same(t.Icon, f.Icon)
            Dim caption As Control = Part(Of Control)(t, "GradientAnimation1")
            ' A click at x=200 falls outside the image on the left of the caption and opens
            ' nothing. A click at x=10 lands on it and shows the menu.
            Raise(caption, "OnMouseClick", Mouse(200, 12))
            Assert.False(menu.Visible)
            Raise(caption, "OnMouseClick", Mouse(10, 12))
            Assert.True(menu.Visible)
            ' The menu is closed so it does not stay open after the test.
            menu.Close()
        End Using
    End Sub

    <Fact>
    Public Sub WindowResizer_DragResizesTheFormEachAxisWithinItsMinimumSize()
        ' At (480,280) the grip sits at the bottom-right corner of the 500×300 host. The minimum
        ' height of 299 is just below the current height.
        Dim r As New DLWindowResizer With {.Location = New Point(480, 280)}
        Using f As Form = Host(r)
            f.MinimumSize = New Size(100, 299)
            Dim completed As Boolean = False
            AddHandler r.ResizeCompleted, Sub() completed = True
            Dim grip As Control = Part(Of Control)(r, "pbResize")
            Raise(grip, "OnMouseDown", Mouse(5, 5))
            ' The expected sizes show that each move adds the pointer's offset from the press
            ' point to the current size, one axis at a time. (12,3) gives +7 and -2, so the width
            ' becomes 507, but 298 is below 299 and the height stays at 300. Then (5,9) gives 0
            ' and +4, giving 507×304.
            Raise(grip, "OnMouseMove", Mouse(12, 3))
            Assert.Equal(New Size(507, 300), f.Size)
            Raise(grip, "OnMouseMove", Mouse(5, 9))
            Assert.Equal(New Size(507, 304), f.Size)
            Raise(grip, "OnMouseUp", Mouse(5, 9))
            Assert.True(completed)
            ' Once the button is up and ResizeCompleted has fired, moves no longer resize.
            Raise(grip, "OnMouseMove", Mouse(40, 40))
            Assert.Equal(New Size(507, 304), f.Size)
        End Using
        ' In a panel it resizes the panel and keeps to its corner.
        Dim panel As New Panel With {.Size = New Size(200, 100)}
        ' With ResizeParentControl set, the grip resizes its panel. It also moves by the same 10
        ' pixels, so it stays in the corner.
        Dim inPanel As New DLWindowResizer With {.ResizeParentControl = True, .Location = New Point(170, 70)}
        panel.Controls.Add(inPanel)
        Using Host(panel)
            Dim grip As Control = Part(Of Control)(inPanel, "pbResize")
            Raise(grip, "OnMouseDown", Mouse(5, 5))
            Raise(grip, "OnMouseMove", Mouse(15, 5))
            Assert.Equal(New Size(210, 100), panel.Size)
            Assert.Equal(180, inPanel.Left)
        End Using
    End Sub

    <Fact>
    Public Sub DockingPanel_TitleButtonCollapsesAndExpands()
        Dim p As New DLDockingPanel
        Using Host(p)
            Dim width As Integer = p.Width
            Dim changes As New List(Of Boolean)
            ' The handler records False when the panel collapses and True when it expands.
            AddHandler p.DockUnDockChanged, Sub(docked) changes.Add(docked)
            Dim dock As DLAlphaButton = Part(Of DLAlphaButton)(Part(Of DLWindowTitle)(p, "DlWindowTitle1"), "btnMaxRestore")
            Click(dock)
            ' Collapsed, the panel is 30 pixels wide; expanding it restores the width read before
            ' the click.
            Assert.Equal(30, p.Width)
            Click(dock)
            Assert.Equal(width, p.Width)
            Assert.Equal({False, True}, changes)
        End Using
    End Sub

    <Fact>
    Public Sub SmartTextbox_FocusFadesTheBackColourBothWays()
        ' Not a tab stop, so showing its form starts no fade of its own before the raised focus events.
        Dim s As New DLSmartTextbox With {.BackcolorFocus = Color.Yellow, .BackcolorLostFocus = Color.White, .TabStop = False}
        Using Host(s)
            Dim box As TextBox = Part(Of TextBox)(s, "txtValue")
            Dim seen As New HashSet(Of Integer)
            ' Every distinct colour is recorded. More than ten shows the colour stepped through a
            ' fade rather than jumping.
            AddHandler box.BackColorChanged, Sub() seen.Add(box.BackColor.ToArgb)
            Raise(box, "OnGotFocus", EventArgs.Empty)
            Assert.True(PumpUntil(Function() box.BackColor.ToArgb = Color.Yellow.ToArgb))
            Assert.True(seen.Count > 10)
            Raise(box, "OnLostFocus", EventArgs.Empty)
            Assert.True(PumpUntil(Function() box.BackColor.ToArgb = Color.White.ToArgb))
            ' Its window keeps the base styles of a control that holds others.
            Dim style As CreateParams = GetType(Control).GetProperty("CreateParams", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(s)
            ' The And keeps only that bit, so the check holds whatever other extended styles are
            ' set.
            Assert.Equal(&H10000, style.ExStyle And &H10000)
        End Using
    End Sub

    ''' <summary>
    ''' Raises KeyDown and then KeyPress, as a real keystroke does. It returns True when the control
    ''' marked the character handled, that is, rejected it.
    ''' </summary>
    Private Shared Function Typed(box As TextBox, key As Keys, ch As Char) As Boolean
        Raise(box, "OnKeyDown", New KeyEventArgs(key))
        Dim e As New KeyPressEventArgs(ch)
        Raise(box, "OnKeyPress", e)
        Return e.Handled
    End Function

    <Fact>
    Public Sub LabelText_KeepsOnlyAllowedTypedCharacters()
        ' No host form is needed, because the key handlers act on raised events alone.
        Dim l As New DLLabelText With {.TextEnforcedAllowedChars = True}
        Dim box As TextBox = Part(Of TextBox)(l, "txtValue")
        ' With enforcement on, the digit and backspace pass and the letter is rejected. Once
        ' enforcement is off, the letter passes too.
        Assert.False(Typed(box, Keys.D5, "5"c))
        Assert.True(Typed(box, Keys.A, "a"c))
        Assert.False(Typed(box, Keys.Back, ChrW(8)))
        l.TextEnforcedAllowedChars = False
        Assert.False(Typed(box, Keys.A, "a"c))
    End Sub

    <Fact>
    Public Sub LocationIndicator_ShowsWhereItsFormIs()
        Dim i As New DLLocationIndicator
        Using f As Form = Host(i)
            f.Location = New Point(120, 60)
            f.Size = New Size(480, 320)
            ' The labels are read straight after the form moves and resizes, with no message
            ' pumping, so they must update as the form changes.
            Dim shown As String = String.Join(" ", {"lblX", "lblY", "lblWidth", "lblHeight"}.Select(Function(n) Part(Of Label)(i, n).Text))
            Assert.Equal("120 60 480 320", shown)
        End Using
    End Sub

    <Fact>
    Public Sub ContactLinks_EmailButtonOpensTheContactMenu()
        Dim c As New DLContactLinks
        Using Host(c)
            ' The email button opens the control's context menu, which is closed again so it does
            ' not stay open.
            Click(Part(Of DLAlphaButton)(c, "btnEmail"))
            Dim menu As ContextMenuStrip = Part(Of ContextMenuStrip)(c, "ContextMenuStrip1")
            Assert.True(menu.Visible)
            menu.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PopupModern_DragMovesIt()
        Dim p As New DLPopupModern
        Using Host(p)
            ' The popup is placed after hosting so the drag starts from a known point.
            p.Location = New Point(10, 10)
            Dim body As Control = Part(Of Control)(p, "GradientPanelWrapper1")
            Raise(body, "OnMouseDown", Mouse(50, 50))
            ' Pressing at (50,50) and moving to (60,45) shifts it by (+10,-5) to (20,5). The move
            ' after MouseUp must not shift it again.
            Raise(body, "OnMouseMove", Mouse(60, 45))
            Raise(body, "OnMouseUp", Mouse(60, 45))
            Raise(body, "OnMouseMove", Mouse(90, 90))
            Assert.Equal(New Point(20, 5), p.Location)
        End Using
    End Sub

End Class
