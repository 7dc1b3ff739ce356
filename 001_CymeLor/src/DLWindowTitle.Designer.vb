<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLWindowTitle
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLWindowTitle))
        Me.imgIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.GradientAnimation1 = New ARControlsWrapper.GradientCaptionWrapper()
        Me.pbAnimated = New System.Windows.Forms.PictureBox()
        Me.pWindowControls = New System.Windows.Forms.Panel()
        Me.btnShade = New DLAlphaButton()
        Me.btnWindowMenu = New DLAlphaButton()
        Me.btnMinimize = New DLAlphaButton()
        Me.btnMaxRestore = New DLAlphaButton()
        Me.btnClose = New DLAlphaButton()
        Me.ShakeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.AnimationTimer = New System.Windows.Forms.Timer(Me.components)
        Me.GradientAnimation1.SuspendLayout()
        CType(Me.pbAnimated, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pWindowControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgIcons
        '
        Me.imgIcons.ImageStream = CType(resources.GetObject("imgIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imgIcons.Images.SetKeyName(0, "Restore.ico")
        Me.imgIcons.Images.SetKeyName(1, "Close.ico")
        Me.imgIcons.Images.SetKeyName(2, "Maximize.ico")
        Me.imgIcons.Images.SetKeyName(3, "Minimize.ico")
        Me.imgIcons.Images.SetKeyName(4, "WindowShade.ico")
        Me.imgIcons.Images.SetKeyName(5, "WindowShade_3D.ico")
        Me.imgIcons.Images.SetKeyName(6, "Close_3D.ico")
        Me.imgIcons.Images.SetKeyName(7, "Maximize_3D.ico")
        Me.imgIcons.Images.SetKeyName(8, "Minimize_3D.ico")
        Me.imgIcons.Images.SetKeyName(9, "Restore_3D.ico")
        Me.imgIcons.Images.SetKeyName(10, "WindowMenu.ico")
        Me.imgIcons.Images.SetKeyName(11, "WindowMenu_3D.ico")
        Me.imgIcons.Images.SetKeyName(12, "Animated_Hourglass.gif")
        Me.imgIcons.Images.SetKeyName(13, "Dock_dock.ico")
        Me.imgIcons.Images.SetKeyName(14, "Dock_Undock.ico")
        Me.imgIcons.Images.SetKeyName(15, "Close_new.ico")
        Me.imgIcons.Images.SetKeyName(16, "max_new.ico")
        Me.imgIcons.Images.SetKeyName(17, "min_new.ico")
        '
        'GradientAnimation1
        '
        Me.GradientAnimation1.Alpha = 222
        Me.GradientAnimation1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GradientAnimation1.AntiAlias = False
        Me.GradientAnimation1.BackColor = System.Drawing.Color.Transparent
        Me.GradientAnimation1.Caption = "Set Text"
        Me.GradientAnimation1.Controls.Add(Me.pbAnimated)
        Me.GradientAnimation1.CornerRadius = New Ascend.CornerRadius(4)
        Me.GradientAnimation1.GradientHighColor = System.Drawing.Color.White
        Me.GradientAnimation1.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GradientAnimation1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.GradientAnimation1.Image = Nothing
        Me.GradientAnimation1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GradientAnimation1.ImageIndex = -1
        Me.GradientAnimation1.ImageKey = ""
        Me.GradientAnimation1.ImageList = Nothing
        Me.GradientAnimation1.Location = New System.Drawing.Point(0, 0)
        Me.GradientAnimation1.Margin = New System.Windows.Forms.Padding(0)
        Me.GradientAnimation1.MinimumSize = New System.Drawing.Size(20, 5)
        Me.GradientAnimation1.Name = "GradientAnimation1"
        Me.GradientAnimation1.RenderMode = Ascend.Windows.Forms.RenderMode.FastLite
        Me.GradientAnimation1.Size = New System.Drawing.Size(445, 25)
        Me.GradientAnimation1.TabIndex = 0
        Me.GradientAnimation1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GradientAnimation1.TextColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GradientAnimation1.TextFont = New System.Drawing.Font("Calibri Light", 11.75!)
        '
        'pbAnimated
        '
        Me.pbAnimated.Image = CType(resources.GetObject("pbAnimated.Image"), System.Drawing.Image)
        Me.pbAnimated.Location = New System.Drawing.Point(6, 3)
        Me.pbAnimated.Name = "pbAnimated"
        Me.pbAnimated.Size = New System.Drawing.Size(16, 16)
        Me.pbAnimated.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbAnimated.TabIndex = 12
        Me.pbAnimated.TabStop = False
        Me.pbAnimated.Visible = False
        '
        'pWindowControls
        '
        Me.pWindowControls.AutoSize = True
        Me.pWindowControls.BackColor = System.Drawing.Color.Transparent
        Me.pWindowControls.Controls.Add(Me.btnShade)
        Me.pWindowControls.Controls.Add(Me.btnWindowMenu)
        Me.pWindowControls.Controls.Add(Me.btnMinimize)
        Me.pWindowControls.Controls.Add(Me.btnMaxRestore)
        Me.pWindowControls.Controls.Add(Me.btnClose)
        Me.pWindowControls.Location = New System.Drawing.Point(351, 0)
        Me.pWindowControls.Margin = New System.Windows.Forms.Padding(0)
        Me.pWindowControls.Name = "pWindowControls"
        Me.pWindowControls.Size = New System.Drawing.Size(90, 25)
        Me.pWindowControls.TabIndex = 9
        '
        'btnShade
        '
        Me.btnShade.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnShade.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnShade.ActiveOnClick = False
        Me.btnShade.AlphaMax = 255
        Me.btnShade.AlphaMin = 222
        Me.btnShade.AlphaToolTip = Nothing
        Me.btnShade.AntiAlias = False
        Me.btnShade.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnShade.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnShade.ButtonBorder = New Ascend.Border(0)
        Me.btnShade.ButtonFont = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShade.ButtonForeColor = System.Drawing.Color.Black
        Me.btnShade.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnShade.Caption = ""
        Me.btnShade.CornerRadius = New Ascend.CornerRadius(0)
        Me.btnShade.debugReset = True
        Me.btnShade.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnShade.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnShade.dynamicFontSize = False
        Me.btnShade.EnterActsLikeLeftClick = True
        Me.btnShade.FlashAlphaAnimationDelay = 1000
        Me.btnShade.FlashAlphaAnimationInterval = 1500
        Me.btnShade.Font = New System.Drawing.Font("Calibri", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShade.ForeColor = System.Drawing.Color.Navy
        Me.btnShade.GradientHighColor = System.Drawing.Color.White
        Me.btnShade.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnShade.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnShade.HighColorLumiance = 1.4!
        Me.btnShade.HighlightBorder = False
        Me.btnShade.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnShade.HighlightGradientLowColor = System.Drawing.Color.LightSlateGray
        Me.btnShade.Image = CType(resources.GetObject("btnShade.Image"), System.Drawing.Image)
        Me.btnShade.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnShade.ImageHighlight = Nothing
        Me.btnShade.ImageIndex = -1
        Me.btnShade.ImageKey = "WindowShade.ico"
        Me.btnShade.ImageList = Me.imgIcons
        Me.btnShade.ImageMakeHighlightBlue = False
        Me.btnShade.ImageMakeHighlightBright = False
        Me.btnShade.ImageMakeHighlightGreen = False
        Me.btnShade.ImageMakeHighlightRed = False
        Me.btnShade.ImageMakeHighlightYellow = False
        Me.btnShade.IsDynamicAnimationStep = True
        Me.btnShade.Location = New System.Drawing.Point(0, 0)
        Me.btnShade.LowColorLuminance = 1.3!
        Me.btnShade.Margin = New System.Windows.Forms.Padding(0)
        Me.btnShade.Name = "btnShade"
        Me.btnShade.RenderMode = Ascend.Windows.Forms.RenderMode.FastLite
        Me.btnShade.ShowBorderOnHighlight = False
        Me.btnShade.Size = New System.Drawing.Size(18, 25)
        Me.btnShade.TabIndex = 1
        Me.btnShade.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnShade.TextColor = System.Drawing.SystemColors.MenuText
        Me.btnShade.Visible = False
        '
        'btnWindowMenu
        '
        Me.btnWindowMenu.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnWindowMenu.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnWindowMenu.ActiveOnClick = False
        Me.btnWindowMenu.AlphaMax = 255
        Me.btnWindowMenu.AlphaMin = 222
        Me.btnWindowMenu.AlphaToolTip = Nothing
        Me.btnWindowMenu.AntiAlias = False
        Me.btnWindowMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnWindowMenu.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnWindowMenu.ButtonBorder = New Ascend.Border(0)
        Me.btnWindowMenu.ButtonFont = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWindowMenu.ButtonForeColor = System.Drawing.Color.Black
        Me.btnWindowMenu.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnWindowMenu.Caption = ""
        Me.btnWindowMenu.CornerRadius = New Ascend.CornerRadius(0)
        Me.btnWindowMenu.debugReset = True
        Me.btnWindowMenu.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnWindowMenu.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnWindowMenu.dynamicFontSize = False
        Me.btnWindowMenu.EnterActsLikeLeftClick = True
        Me.btnWindowMenu.FlashAlphaAnimationDelay = 1000
        Me.btnWindowMenu.FlashAlphaAnimationInterval = 1500
        Me.btnWindowMenu.Font = New System.Drawing.Font("Calibri", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWindowMenu.ForeColor = System.Drawing.Color.Navy
        Me.btnWindowMenu.GradientHighColor = System.Drawing.Color.White
        Me.btnWindowMenu.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnWindowMenu.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnWindowMenu.HighColorLumiance = 1.4!
        Me.btnWindowMenu.HighlightBorder = False
        Me.btnWindowMenu.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnWindowMenu.HighlightGradientLowColor = System.Drawing.Color.LightSlateGray
        Me.btnWindowMenu.Image = CType(resources.GetObject("btnWindowMenu.Image"), System.Drawing.Image)
        Me.btnWindowMenu.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnWindowMenu.ImageHighlight = Nothing
        Me.btnWindowMenu.ImageIndex = -1
        Me.btnWindowMenu.ImageKey = "WindowMenu.ico"
        Me.btnWindowMenu.ImageList = Me.imgIcons
        Me.btnWindowMenu.ImageMakeHighlightBlue = False
        Me.btnWindowMenu.ImageMakeHighlightBright = False
        Me.btnWindowMenu.ImageMakeHighlightGreen = False
        Me.btnWindowMenu.ImageMakeHighlightRed = False
        Me.btnWindowMenu.ImageMakeHighlightYellow = False
        Me.btnWindowMenu.IsDynamicAnimationStep = True
        Me.btnWindowMenu.Location = New System.Drawing.Point(18, 0)
        Me.btnWindowMenu.LowColorLuminance = 1.3!
        Me.btnWindowMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.btnWindowMenu.Name = "btnWindowMenu"
        Me.btnWindowMenu.RenderMode = Ascend.Windows.Forms.RenderMode.FastLite
        Me.btnWindowMenu.ShowBorderOnHighlight = False
        Me.btnWindowMenu.Size = New System.Drawing.Size(18, 25)
        Me.btnWindowMenu.TabIndex = 2
        Me.btnWindowMenu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnWindowMenu.TextColor = System.Drawing.SystemColors.MenuText
        Me.btnWindowMenu.Visible = False
        '
        'btnMinimize
        '
        Me.btnMinimize.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnMinimize.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnMinimize.ActiveOnClick = False
        Me.btnMinimize.AlphaMax = 255
        Me.btnMinimize.AlphaMin = 222
        Me.btnMinimize.AlphaToolTip = Nothing
        Me.btnMinimize.AntiAlias = False
        Me.btnMinimize.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMinimize.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnMinimize.ButtonBorder = New Ascend.Border(0)
        Me.btnMinimize.ButtonFont = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMinimize.ButtonForeColor = System.Drawing.Color.Black
        Me.btnMinimize.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnMinimize.Caption = ""
        Me.btnMinimize.CornerRadius = New Ascend.CornerRadius(0)
        Me.btnMinimize.debugReset = True
        Me.btnMinimize.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnMinimize.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnMinimize.dynamicFontSize = False
        Me.btnMinimize.EnterActsLikeLeftClick = True
        Me.btnMinimize.FlashAlphaAnimationDelay = 1000
        Me.btnMinimize.FlashAlphaAnimationInterval = 1500
        Me.btnMinimize.Font = New System.Drawing.Font("Calibri", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMinimize.ForeColor = System.Drawing.Color.Navy
        Me.btnMinimize.GradientHighColor = System.Drawing.Color.White
        Me.btnMinimize.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnMinimize.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnMinimize.HighColorLumiance = 1.4!
        Me.btnMinimize.HighlightBorder = False
        Me.btnMinimize.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnMinimize.HighlightGradientLowColor = System.Drawing.Color.LightSlateGray
        Me.btnMinimize.Image = CType(resources.GetObject("btnMinimize.Image"), System.Drawing.Image)
        Me.btnMinimize.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnMinimize.ImageHighlight = Nothing
        Me.btnMinimize.ImageIndex = -1
        Me.btnMinimize.ImageKey = "Minimize.ico"
        Me.btnMinimize.ImageList = Me.imgIcons
        Me.btnMinimize.ImageMakeHighlightBlue = False
        Me.btnMinimize.ImageMakeHighlightBright = False
        Me.btnMinimize.ImageMakeHighlightGreen = False
        Me.btnMinimize.ImageMakeHighlightRed = False
        Me.btnMinimize.ImageMakeHighlightYellow = False
        Me.btnMinimize.IsDynamicAnimationStep = True
        Me.btnMinimize.Location = New System.Drawing.Point(36, 0)
        Me.btnMinimize.LowColorLuminance = 1.3!
        Me.btnMinimize.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.RenderMode = Ascend.Windows.Forms.RenderMode.FastLite
        Me.btnMinimize.ShowBorderOnHighlight = False
        Me.btnMinimize.Size = New System.Drawing.Size(18, 25)
        Me.btnMinimize.TabIndex = 3
        Me.btnMinimize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnMinimize.TextColor = System.Drawing.SystemColors.MenuText
        '
        'btnMaxRestore
        '
        Me.btnMaxRestore.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnMaxRestore.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnMaxRestore.ActiveOnClick = False
        Me.btnMaxRestore.AlphaMax = 255
        Me.btnMaxRestore.AlphaMin = 222
        Me.btnMaxRestore.AlphaToolTip = Nothing
        Me.btnMaxRestore.AntiAlias = False
        Me.btnMaxRestore.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMaxRestore.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnMaxRestore.ButtonBorder = New Ascend.Border(0)
        Me.btnMaxRestore.ButtonFont = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMaxRestore.ButtonForeColor = System.Drawing.Color.Black
        Me.btnMaxRestore.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnMaxRestore.Caption = ""
        Me.btnMaxRestore.CornerRadius = New Ascend.CornerRadius(0)
        Me.btnMaxRestore.debugReset = True
        Me.btnMaxRestore.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnMaxRestore.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnMaxRestore.dynamicFontSize = False
        Me.btnMaxRestore.EnterActsLikeLeftClick = True
        Me.btnMaxRestore.FlashAlphaAnimationDelay = 1000
        Me.btnMaxRestore.FlashAlphaAnimationInterval = 1500
        Me.btnMaxRestore.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMaxRestore.ForeColor = System.Drawing.Color.Navy
        Me.btnMaxRestore.GradientHighColor = System.Drawing.Color.White
        Me.btnMaxRestore.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnMaxRestore.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnMaxRestore.HighColorLumiance = 1.4!
        Me.btnMaxRestore.HighlightBorder = False
        Me.btnMaxRestore.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnMaxRestore.HighlightGradientLowColor = System.Drawing.Color.LightSlateGray
        Me.btnMaxRestore.Image = CType(resources.GetObject("btnMaxRestore.Image"), System.Drawing.Image)
        Me.btnMaxRestore.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnMaxRestore.ImageHighlight = Nothing
        Me.btnMaxRestore.ImageIndex = -1
        Me.btnMaxRestore.ImageKey = "Maximize.ico"
        Me.btnMaxRestore.ImageList = Me.imgIcons
        Me.btnMaxRestore.ImageMakeHighlightBlue = False
        Me.btnMaxRestore.ImageMakeHighlightBright = False
        Me.btnMaxRestore.ImageMakeHighlightGreen = False
        Me.btnMaxRestore.ImageMakeHighlightRed = False
        Me.btnMaxRestore.ImageMakeHighlightYellow = False
        Me.btnMaxRestore.IsDynamicAnimationStep = True
        Me.btnMaxRestore.Location = New System.Drawing.Point(54, 0)
        Me.btnMaxRestore.LowColorLuminance = 1.3!
        Me.btnMaxRestore.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMaxRestore.Name = "btnMaxRestore"
        Me.btnMaxRestore.RenderMode = Ascend.Windows.Forms.RenderMode.FastLite
        Me.btnMaxRestore.ShowBorderOnHighlight = False
        Me.btnMaxRestore.Size = New System.Drawing.Size(18, 25)
        Me.btnMaxRestore.TabIndex = 4
        Me.btnMaxRestore.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnMaxRestore.TextColor = System.Drawing.SystemColors.MenuText
        '
        'btnClose
        '
        Me.btnClose.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnClose.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnClose.ActiveOnClick = False
        Me.btnClose.AlphaMax = 255
        Me.btnClose.AlphaMin = 222
        Me.btnClose.AlphaToolTip = Nothing
        Me.btnClose.AntiAlias = False
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnClose.BorderColor = New Ascend.BorderColor(System.Drawing.Color.Transparent)
        Me.btnClose.ButtonBorder = New Ascend.Border(0)
        Me.btnClose.ButtonFont = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ButtonForeColor = System.Drawing.Color.Black
        Me.btnClose.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnClose.Caption = ""
        Me.btnClose.CornerRadius = New Ascend.CornerRadius(0)
        Me.btnClose.debugReset = True
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnClose.dynamicFontSize = False
        Me.btnClose.EnterActsLikeLeftClick = True
        Me.btnClose.FlashAlphaAnimationDelay = 1000
        Me.btnClose.FlashAlphaAnimationInterval = 1500
        Me.btnClose.Font = New System.Drawing.Font("Calibri", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.Navy
        Me.btnClose.GradientHighColor = System.Drawing.Color.White
        Me.btnClose.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnClose.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnClose.HighColorLumiance = 1.4!
        Me.btnClose.HighlightBorder = False
        Me.btnClose.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnClose.HighlightGradientLowColor = System.Drawing.Color.LightCoral
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClose.ImageHighlight = Nothing
        Me.btnClose.ImageIndex = -1
        Me.btnClose.ImageKey = "Close.ico"
        Me.btnClose.ImageList = Me.imgIcons
        Me.btnClose.ImageMakeHighlightBlue = False
        Me.btnClose.ImageMakeHighlightBright = False
        Me.btnClose.ImageMakeHighlightGreen = False
        Me.btnClose.ImageMakeHighlightRed = False
        Me.btnClose.ImageMakeHighlightYellow = False
        Me.btnClose.IsDynamicAnimationStep = True
        Me.btnClose.Location = New System.Drawing.Point(72, 0)
        Me.btnClose.LowColorLuminance = 1.3!
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.RenderMode = Ascend.Windows.Forms.RenderMode.FastLite
        Me.btnClose.ShowBorderOnHighlight = False
        Me.btnClose.Size = New System.Drawing.Size(18, 25)
        Me.btnClose.TabIndex = 5
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnClose.TextColor = System.Drawing.SystemColors.MenuText
        '
        'ShakeTimer
        '
        Me.ShakeTimer.Interval = 250
        '
        'AnimationTimer
        '
        Me.AnimationTimer.Interval = 1
        '
        'DLWindowTitle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pWindowControls)
        Me.Controls.Add(Me.GradientAnimation1)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "DLWindowTitle"
        Me.Size = New System.Drawing.Size(445, 25)
        Me.GradientAnimation1.ResumeLayout(False)
        CType(Me.pbAnimated, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pWindowControls.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents imgIcons As System.Windows.Forms.ImageList
    Friend WithEvents pWindowControls As System.Windows.Forms.Panel
    Friend WithEvents pbAnimated As System.Windows.Forms.PictureBox
    Private WithEvents GradientAnimation1 As ARControlsWrapper.GradientCaptionWrapper
    Private WithEvents btnMinimize As DLAlphaButton
    Private WithEvents btnMaxRestore As DLAlphaButton
    Private WithEvents btnClose As DLAlphaButton
    Private WithEvents btnShade As DLAlphaButton
    Private WithEvents btnWindowMenu As DLAlphaButton
    Friend WithEvents ShakeTimer As System.Windows.Forms.Timer
    Friend WithEvents AnimationTimer As System.Windows.Forms.Timer

End Class
