<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLWindowTitle2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLWindowTitle2))
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.DlAlphaButtonMin = New DLAlphaButton()
        Me.DlAlphaButtonMax = New DLAlphaButton()
        Me.DlAlphaButtonClose = New DLAlphaButton()
        Me.DlGradientLabel1 = New DLGradientLabel()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.BackColor = System.Drawing.Color.DarkRed
        Me.FlowLayoutPanel1.Controls.Add(Me.DlAlphaButtonMin)
        Me.FlowLayoutPanel1.Controls.Add(Me.DlAlphaButtonMax)
        Me.FlowLayoutPanel1.Controls.Add(Me.DlAlphaButtonClose)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(465, 0)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(150, 53)
        Me.FlowLayoutPanel1.TabIndex = 1
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'DlAlphaButtonMin
        '
        Me.DlAlphaButtonMin.ActiveGradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButtonMin.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.DlAlphaButtonMin.ActiveOnClick = False
        Me.DlAlphaButtonMin.AlphaMax = 255
        Me.DlAlphaButtonMin.AlphaMin = 255
        Me.DlAlphaButtonMin.AlphaToolTip = Nothing
        Me.DlAlphaButtonMin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DlAlphaButtonMin.AntiAlias = False
        Me.DlAlphaButtonMin.AutoSize = True
        Me.DlAlphaButtonMin.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DlAlphaButtonMin.BackColor = System.Drawing.Color.Transparent
        Me.DlAlphaButtonMin.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.DlAlphaButtonMin.ButtonBorder = New Ascend.Border(0)
        Me.DlAlphaButtonMin.ButtonFont = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlAlphaButtonMin.ButtonForeColor = System.Drawing.Color.Black
        Me.DlAlphaButtonMin.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.DlAlphaButtonMin.Caption = ""
        Me.DlAlphaButtonMin.CornerRadius = New Ascend.CornerRadius(0)
        Me.DlAlphaButtonMin.debugReset = True
        Me.DlAlphaButtonMin.DialogResult = System.Windows.Forms.DialogResult.None
        Me.DlAlphaButtonMin.dynamicFontSize = False
        Me.DlAlphaButtonMin.EnterActsLikeLeftClick = True
        Me.DlAlphaButtonMin.FlashAlphaAnimationDelay = 1000
        Me.DlAlphaButtonMin.FlashAlphaAnimationInterval = 1500
        Me.DlAlphaButtonMin.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlAlphaButtonMin.GradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButtonMin.GradientLowColor = System.Drawing.Color.Silver
        Me.DlAlphaButtonMin.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.DlAlphaButtonMin.HighColorLumiance = 1.4!
        Me.DlAlphaButtonMin.HighlightBorder = False
        Me.DlAlphaButtonMin.HighlightGradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButtonMin.HighlightGradientLowColor = System.Drawing.Color.DarkGray
        Me.DlAlphaButtonMin.Image = CType(resources.GetObject("DlAlphaButtonMin.Image"), System.Drawing.Image)
        Me.DlAlphaButtonMin.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.DlAlphaButtonMin.ImageHighlight = Nothing
        Me.DlAlphaButtonMin.ImageMakeHighlightBlue = False
        Me.DlAlphaButtonMin.ImageMakeHighlightBright = False
        Me.DlAlphaButtonMin.ImageMakeHighlightGreen = False
        Me.DlAlphaButtonMin.ImageMakeHighlightRed = False
        Me.DlAlphaButtonMin.ImageMakeHighlightYellow = False
        Me.DlAlphaButtonMin.IsDynamicAnimationStep = True
        Me.DlAlphaButtonMin.Location = New System.Drawing.Point(0, 0)
        Me.DlAlphaButtonMin.LowColorLuminance = 1.3!
        Me.DlAlphaButtonMin.Margin = New System.Windows.Forms.Padding(0)
        Me.DlAlphaButtonMin.Name = "DlAlphaButtonMin"
        Me.DlAlphaButtonMin.RenderMode = Ascend.Windows.Forms.RenderMode.Additive
        Me.DlAlphaButtonMin.ShowBorderOnHighlight = False
        Me.DlAlphaButtonMin.Size = New System.Drawing.Size(50, 53)
        Me.DlAlphaButtonMin.TabIndex = 0
        Me.DlAlphaButtonMin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DlAlphaButtonMax
        '
        Me.DlAlphaButtonMax.ActiveGradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButtonMax.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.DlAlphaButtonMax.ActiveOnClick = False
        Me.DlAlphaButtonMax.AlphaMax = 255
        Me.DlAlphaButtonMax.AlphaMin = 255
        Me.DlAlphaButtonMax.AlphaToolTip = Nothing
        Me.DlAlphaButtonMax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DlAlphaButtonMax.AntiAlias = False
        Me.DlAlphaButtonMax.AutoSize = True
        Me.DlAlphaButtonMax.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DlAlphaButtonMax.BackColor = System.Drawing.Color.Transparent
        Me.DlAlphaButtonMax.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.DlAlphaButtonMax.ButtonBorder = New Ascend.Border(0)
        Me.DlAlphaButtonMax.ButtonFont = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlAlphaButtonMax.ButtonForeColor = System.Drawing.Color.Black
        Me.DlAlphaButtonMax.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.DlAlphaButtonMax.Caption = ""
        Me.DlAlphaButtonMax.CornerRadius = New Ascend.CornerRadius(0)
        Me.DlAlphaButtonMax.debugReset = True
        Me.DlAlphaButtonMax.DialogResult = System.Windows.Forms.DialogResult.None
        Me.DlAlphaButtonMax.dynamicFontSize = False
        Me.DlAlphaButtonMax.EnterActsLikeLeftClick = True
        Me.DlAlphaButtonMax.FlashAlphaAnimationDelay = 1000
        Me.DlAlphaButtonMax.FlashAlphaAnimationInterval = 1500
        Me.DlAlphaButtonMax.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlAlphaButtonMax.GradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButtonMax.GradientLowColor = System.Drawing.Color.Silver
        Me.DlAlphaButtonMax.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.DlAlphaButtonMax.HighColorLumiance = 1.4!
        Me.DlAlphaButtonMax.HighlightBorder = False
        Me.DlAlphaButtonMax.HighlightGradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButtonMax.HighlightGradientLowColor = System.Drawing.Color.DarkGray
        Me.DlAlphaButtonMax.Image = CType(resources.GetObject("DlAlphaButtonMax.Image"), System.Drawing.Image)
        Me.DlAlphaButtonMax.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.DlAlphaButtonMax.ImageHighlight = Nothing
        Me.DlAlphaButtonMax.ImageMakeHighlightBlue = False
        Me.DlAlphaButtonMax.ImageMakeHighlightBright = False
        Me.DlAlphaButtonMax.ImageMakeHighlightGreen = False
        Me.DlAlphaButtonMax.ImageMakeHighlightRed = False
        Me.DlAlphaButtonMax.ImageMakeHighlightYellow = False
        Me.DlAlphaButtonMax.IsDynamicAnimationStep = True
        Me.DlAlphaButtonMax.Location = New System.Drawing.Point(50, 0)
        Me.DlAlphaButtonMax.LowColorLuminance = 1.3!
        Me.DlAlphaButtonMax.Margin = New System.Windows.Forms.Padding(0)
        Me.DlAlphaButtonMax.Name = "DlAlphaButtonMax"
        Me.DlAlphaButtonMax.RenderMode = Ascend.Windows.Forms.RenderMode.Additive
        Me.DlAlphaButtonMax.ShowBorderOnHighlight = False
        Me.DlAlphaButtonMax.Size = New System.Drawing.Size(50, 53)
        Me.DlAlphaButtonMax.TabIndex = 1
        Me.DlAlphaButtonMax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DlAlphaButtonClose
        '
        Me.DlAlphaButtonClose.ActiveGradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButtonClose.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.DlAlphaButtonClose.ActiveOnClick = False
        Me.DlAlphaButtonClose.AlphaMax = 255
        Me.DlAlphaButtonClose.AlphaMin = 255
        Me.DlAlphaButtonClose.AlphaToolTip = Nothing
        Me.DlAlphaButtonClose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DlAlphaButtonClose.AntiAlias = False
        Me.DlAlphaButtonClose.AutoSize = True
        Me.DlAlphaButtonClose.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DlAlphaButtonClose.BackColor = System.Drawing.Color.Transparent
        Me.DlAlphaButtonClose.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.DlAlphaButtonClose.ButtonBorder = New Ascend.Border(0)
        Me.DlAlphaButtonClose.ButtonFont = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlAlphaButtonClose.ButtonForeColor = System.Drawing.Color.Black
        Me.DlAlphaButtonClose.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.DlAlphaButtonClose.Caption = ""
        Me.DlAlphaButtonClose.CornerRadius = New Ascend.CornerRadius(0)
        Me.DlAlphaButtonClose.debugReset = True
        Me.DlAlphaButtonClose.DialogResult = System.Windows.Forms.DialogResult.None
        Me.DlAlphaButtonClose.dynamicFontSize = False
        Me.DlAlphaButtonClose.EnterActsLikeLeftClick = True
        Me.DlAlphaButtonClose.FlashAlphaAnimationDelay = 1000
        Me.DlAlphaButtonClose.FlashAlphaAnimationInterval = 1500
        Me.DlAlphaButtonClose.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlAlphaButtonClose.GradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButtonClose.GradientLowColor = System.Drawing.Color.Silver
        Me.DlAlphaButtonClose.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.DlAlphaButtonClose.HighColorLumiance = 1.4!
        Me.DlAlphaButtonClose.HighlightBorder = False
        Me.DlAlphaButtonClose.HighlightGradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButtonClose.HighlightGradientLowColor = System.Drawing.Color.Salmon
        Me.DlAlphaButtonClose.Image = CType(resources.GetObject("DlAlphaButtonClose.Image"), System.Drawing.Image)
        Me.DlAlphaButtonClose.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.DlAlphaButtonClose.ImageHighlight = Nothing
        Me.DlAlphaButtonClose.ImageMakeHighlightBlue = False
        Me.DlAlphaButtonClose.ImageMakeHighlightBright = False
        Me.DlAlphaButtonClose.ImageMakeHighlightGreen = False
        Me.DlAlphaButtonClose.ImageMakeHighlightRed = False
        Me.DlAlphaButtonClose.ImageMakeHighlightYellow = False
        Me.DlAlphaButtonClose.IsDynamicAnimationStep = True
        Me.DlAlphaButtonClose.Location = New System.Drawing.Point(100, 0)
        Me.DlAlphaButtonClose.LowColorLuminance = 1.3!
        Me.DlAlphaButtonClose.Margin = New System.Windows.Forms.Padding(0)
        Me.DlAlphaButtonClose.Name = "DlAlphaButtonClose"
        Me.DlAlphaButtonClose.RenderMode = Ascend.Windows.Forms.RenderMode.Additive
        Me.DlAlphaButtonClose.ShowBorderOnHighlight = False
        Me.DlAlphaButtonClose.Size = New System.Drawing.Size(50, 53)
        Me.DlAlphaButtonClose.TabIndex = 2
        Me.DlAlphaButtonClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DlGradientLabel1
        '
        Me.DlGradientLabel1.AntiAlias = False
        Me.DlGradientLabel1.Caption = "Title"
        Me.DlGradientLabel1.CornerRadius = New Ascend.CornerRadius(4)
        Me.DlGradientLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DlGradientLabel1.Font = New System.Drawing.Font("Segoe UI Light", 9.75!)
        Me.DlGradientLabel1.GradientHighColor = System.Drawing.Color.White
        Me.DlGradientLabel1.GradientLowColor = System.Drawing.Color.Silver
        Me.DlGradientLabel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.DlGradientLabel1.Icon = CType(resources.GetObject("DlGradientLabel1.Icon"), System.Drawing.Image)
        Me.DlGradientLabel1.IconAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DlGradientLabel1.Location = New System.Drawing.Point(0, 0)
        Me.DlGradientLabel1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.DlGradientLabel1.Name = "DlGradientLabel1"
        Me.DlGradientLabel1.RenderMode = Ascend.Windows.Forms.RenderMode.Additive
        Me.DlGradientLabel1.Size = New System.Drawing.Size(615, 53)
        Me.DlGradientLabel1.TabIndex = 0
        Me.DlGradientLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DlGradientLabel1.TextColor = System.Drawing.Color.Black
        Me.DlGradientLabel1.TextFont = New System.Drawing.Font("Segoe UI Light", 9.75!)
        '
        'DLWindowTitle2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.DlGradientLabel1)
        Me.Font = New System.Drawing.Font("Segoe UI Light", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "DLWindowTitle2"
        Me.Size = New System.Drawing.Size(615, 53)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DlGradientLabel1 As DLGradientLabel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents DlAlphaButtonMin As DLAlphaButton
    Friend WithEvents DlAlphaButtonMax As DLAlphaButton
    Friend WithEvents DlAlphaButtonClose As DLAlphaButton

End Class
