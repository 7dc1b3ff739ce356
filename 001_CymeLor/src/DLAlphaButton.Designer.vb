<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DLAlphaButton
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnButton = New ARControlsWrapper.GradientNavigationButtonWrapper()
        Me.TimerAnimation = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TimerAutoFlashAnimation = New System.Windows.Forms.Timer(Me.components)
        Me.TimerClick = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'btnButton
        '
        Me.btnButton.Active = False
        Me.btnButton.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnButton.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnButton.ActiveOnClick = False
        Me.btnButton.Alpha = 255
        Me.btnButton.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnButton.AntiAlias = True
        Me.btnButton.BackColor = System.Drawing.Color.Transparent
        Me.btnButton.Border = New Ascend.Border(1)
        Me.btnButton.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnButton.Caption = "Button"
        Me.btnButton.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnButton.ForeColor = System.Drawing.Color.Black
        Me.btnButton.GradientHighColor = System.Drawing.Color.Transparent
        Me.btnButton.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnButton.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnButton.HighColorLuminance = 1.4!
        Me.btnButton.HighlightBorder = False
        Me.btnButton.HighlightGradientLowColor = System.Drawing.Color.Gainsboro
        Me.btnButton.Image = Nothing
        Me.btnButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnButton.ImageIndex = -1
        Me.btnButton.ImageKey = ""
        Me.btnButton.ImageList = Nothing
        Me.btnButton.Location = New System.Drawing.Point(0, 0)
        Me.btnButton.LowColorLuminance = 1.3!
        Me.btnButton.Margin = New System.Windows.Forms.Padding(0)
        Me.btnButton.MouseOverHighlight = False
        Me.btnButton.Name = "btnButton"
        Me.btnButton.RenderMode = CType(2, Ascend.Windows.Forms.RenderMode)
        Me.btnButton.ShowBorderOnHighlight = False
        Me.btnButton.ShowDisabledBackgroundColor = True
        Me.btnButton.Size = New System.Drawing.Size(95, 34)
        Me.btnButton.StayActiveAfterClick = False
        Me.btnButton.TabIndex = 0
        Me.btnButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnButton.TextColor = System.Drawing.SystemColors.MenuText
        Me.btnButton.TextFont = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'TimerAnimation
        '
        Me.TimerAnimation.Interval = 1
        '
        'TimerAutoFlashAnimation
        '
        Me.TimerAutoFlashAnimation.Interval = 1500
        '
        'TimerClick
        '
        Me.TimerClick.Interval = 3000
        '
        'DLAlphaButton
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnButton)
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "DLAlphaButton"
        Me.Size = New System.Drawing.Size(95, 34)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TimerAnimation As System.Windows.Forms.Timer
    Private WithEvents btnButton As ARControlsWrapper.GradientNavigationButtonWrapper
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TimerAutoFlashAnimation As System.Windows.Forms.Timer
    Friend WithEvents TimerClick As Timer
End Class
