<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLPopupModern
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GradientPanelWrapper1 = New ARControlsWrapper.GradientPanelWrapper()
        Me.DlWindowResizer1 = New DLWindowResizer()
        Me.DlWindowTitle1 = New DLWindowTitle()
        Me.lblMessageTitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'GradientPanelWrapper1
        '
        Me.GradientPanelWrapper1.Alpha = 255
        Me.GradientPanelWrapper1.Caption = ""
        Me.GradientPanelWrapper1.CornerRadius = New Ascend.CornerRadius(16)
        Me.GradientPanelWrapper1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GradientPanelWrapper1.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GradientPanelWrapper1.GradientHighColor = System.Drawing.SystemColors.Window
        Me.GradientPanelWrapper1.GradientLowColor = System.Drawing.Color.DarkGray
        Me.GradientPanelWrapper1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.GradientPanelWrapper1.Location = New System.Drawing.Point(0, 0)
        Me.GradientPanelWrapper1.Margin = New System.Windows.Forms.Padding(0)
        Me.GradientPanelWrapper1.Name = "GradientPanelWrapper1"
        Me.GradientPanelWrapper1.RenderMode = Ascend.Windows.Forms.RenderMode.Vista
        Me.GradientPanelWrapper1.Size = New System.Drawing.Size(527, 243)
        Me.GradientPanelWrapper1.TabIndex = 1
        '
        'DlWindowResizer1
        '
        Me.DlWindowResizer1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowResizer1.AnchorInParentWindow = True
        Me.DlWindowResizer1.BackColor = System.Drawing.Color.LightGray
        Me.DlWindowResizer1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowResizer1.IconStyle = WindowResizeGripIcon.Icon_Star01
        Me.DlWindowResizer1.Location = New System.Drawing.Point(501, 216)
        Me.DlWindowResizer1.MoveDoEvents = False
        Me.DlWindowResizer1.MoveRefresh = True
        Me.DlWindowResizer1.Name = "DlWindowResizer1"
        Me.DlWindowResizer1.Size = New System.Drawing.Size(19, 20)
        Me.DlWindowResizer1.TabIndex = 0
        '
        'DlWindowTitle1
        '
        Me.DlWindowTitle1.AlphaAnimation = True
        Me.DlWindowTitle1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowTitle1.AnchorInParentWindow = True
        Me.DlWindowTitle1.AntiAlias = False
        Me.DlWindowTitle1.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowTitle1.ButtonsHighlightGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle1.ButtonsHighlightGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.DlWindowTitle1.CloseButtonColorOverride = False
        Me.DlWindowTitle1.CloseButtonColorOverrideGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle1.CloseButtonColorOverrideGradientLowColor = System.Drawing.Color.LightBlue
        Me.DlWindowTitle1.CloseButtonColorOverrideHighlightGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle1.CloseButtonColorOverrideHighlightGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.DlWindowTitle1.CloseButtonVisible = True
        Me.DlWindowTitle1.ControlButtonsWidth = 28
        Me.DlWindowTitle1.ControlsAlphaLevel = 255
        Me.DlWindowTitle1.Curve = 12
        Me.DlWindowTitle1.debugReset = True
        Me.DlWindowTitle1.DynamicIconSize = True
        Me.DlWindowTitle1.DynamicTitleSize = True
        Me.DlWindowTitle1.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle1.GradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle1.GradientLowColor = System.Drawing.Color.LightBlue
        Me.DlWindowTitle1.Icon = Nothing
        Me.DlWindowTitle1.IconMouseOver = Nothing
        Me.DlWindowTitle1.Icons3D = False
        Me.DlWindowTitle1.Image = Nothing
        Me.DlWindowTitle1.IsDockingWindow = False
        Me.DlWindowTitle1.Location = New System.Drawing.Point(0, 0)
        Me.DlWindowTitle1.Margin = New System.Windows.Forms.Padding(0)
        Me.DlWindowTitle1.MaxButtonEnabled = True
        Me.DlWindowTitle1.MaxButtonVisible = True
        Me.DlWindowTitle1.MinButtonVisible = True
        Me.DlWindowTitle1.Moveable = True
        Me.DlWindowTitle1.Name = "DlWindowTitle1"
        Me.DlWindowTitle1.OverrideAutoEvent_Close = False
        Me.DlWindowTitle1.PanelAlphaLevel = 255
        Me.DlWindowTitle1.RenderMode = Ascend.Windows.Forms.RenderMode.Vista
        Me.DlWindowTitle1.ShadeButtonVisible = False
        Me.DlWindowTitle1.ShowBorder = False
        Me.DlWindowTitle1.Size = New System.Drawing.Size(525, 41)
        Me.DlWindowTitle1.TabIndex = 2
        Me.DlWindowTitle1.Title = "Message"
        Me.DlWindowTitle1.TitleFont = New System.Drawing.Font("Calibri Light", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle1.TitleForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.DlWindowTitle1.TopMostPreview = False
        Me.DlWindowTitle1.WindowMenu = Nothing
        Me.DlWindowTitle1.WindowMenuButtonVisible = False
        Me.DlWindowTitle1.WindowState = System.Windows.Forms.FormWindowState.Normal
        '
        'lblMessageTitle
        '
        Me.lblMessageTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.lblMessageTitle.Font = New System.Drawing.Font("Calibri Light", 16.25!)
        Me.lblMessageTitle.Location = New System.Drawing.Point(28, 51)
        Me.lblMessageTitle.Name = "lblMessageTitle"
        Me.lblMessageTitle.Size = New System.Drawing.Size(471, 83)
        Me.lblMessageTitle.TabIndex = 3
        Me.lblMessageTitle.Text = "Message Title"
        Me.lblMessageTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Calibri Light", 11.25!)
        Me.Label1.Location = New System.Drawing.Point(28, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(471, 83)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Message Content"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DLPopupModern
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lime
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblMessageTitle)
        Me.Controls.Add(Me.DlWindowTitle1)
        Me.Controls.Add(Me.DlWindowResizer1)
        Me.Controls.Add(Me.GradientPanelWrapper1)
        Me.Font = New System.Drawing.Font("Calibri Light", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(64, 32)
        Me.Name = "DLPopupModern"
        Me.Size = New System.Drawing.Size(527, 243)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DlWindowResizer1 As DLWindowResizer
    Friend WithEvents GradientPanelWrapper1 As ARControlsWrapper.GradientPanelWrapper
    Friend WithEvents DlWindowTitle1 As DLWindowTitle
    Friend WithEvents lblMessageTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
