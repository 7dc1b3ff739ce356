<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLTableViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLTableViewer))
        Me.cDvMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyWithHeadersToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFilterByValue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilterRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.pModifySQL = New System.Windows.Forms.Panel()
        Me.DlWindowResizer1 = New DLWindowResizer()
        Me.btnModifySQL_Cancel = New DLAlphaButton()
        Me.btnModifySQL_OK = New DLAlphaButton()
        Me.txtModifySQL = New DLSQLEditor()
        Me.DlWindowTitle2 = New DLWindowTitle()
        Me.btnModifySQL = New DLAlphaButton()
        Me.DlWindowTitle1 = New DLWindowTitle()
        Me.DataGridView1 = New CymeLor.UserControls.DLDataGridViewExtender()
        Me.cDvMenu.SuspendLayout()
        Me.pModifySQL.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cDvMenu
        '
        Me.cDvMenu.Font = New System.Drawing.Font("Segoe UI Light", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cDvMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopyToClipboard, Me.mnuCopyWithHeadersToClipboard, Me.ToolStripMenuItem1, Me.mnuFilterByValue, Me.mnuFilterRemove})
        Me.cDvMenu.Name = "cDvMenu"
        Me.cDvMenu.Size = New System.Drawing.Size(222, 106)
        '
        'mnuCopyToClipboard
        '
        Me.mnuCopyToClipboard.Image = CType(resources.GetObject("mnuCopyToClipboard.Image"), System.Drawing.Image)
        Me.mnuCopyToClipboard.Name = "mnuCopyToClipboard"
        Me.mnuCopyToClipboard.Size = New System.Drawing.Size(221, 24)
        Me.mnuCopyToClipboard.Text = "&Copy"
        '
        'mnuCopyWithHeadersToClipboard
        '
        Me.mnuCopyWithHeadersToClipboard.Image = CType(resources.GetObject("mnuCopyWithHeadersToClipboard.Image"), System.Drawing.Image)
        Me.mnuCopyWithHeadersToClipboard.Name = "mnuCopyWithHeadersToClipboard"
        Me.mnuCopyWithHeadersToClipboard.Size = New System.Drawing.Size(221, 24)
        Me.mnuCopyWithHeadersToClipboard.Text = "Copy with &Headers"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(218, 6)
        '
        'mnuFilterByValue
        '
        Me.mnuFilterByValue.Image = CType(resources.GetObject("mnuFilterByValue.Image"), System.Drawing.Image)
        Me.mnuFilterByValue.Name = "mnuFilterByValue"
        Me.mnuFilterByValue.Size = New System.Drawing.Size(221, 24)
        Me.mnuFilterByValue.Text = "Filter by Selected Value"
        '
        'mnuFilterRemove
        '
        Me.mnuFilterRemove.Image = CType(resources.GetObject("mnuFilterRemove.Image"), System.Drawing.Image)
        Me.mnuFilterRemove.Name = "mnuFilterRemove"
        Me.mnuFilterRemove.Size = New System.Drawing.Size(221, 24)
        Me.mnuFilterRemove.Text = "Remove Filter"
        '
        'pModifySQL
        '
        Me.pModifySQL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pModifySQL.AutoSize = True
        Me.pModifySQL.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pModifySQL.BackColor = System.Drawing.Color.Silver
        Me.pModifySQL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pModifySQL.Controls.Add(Me.DlWindowResizer1)
        Me.pModifySQL.Controls.Add(Me.btnModifySQL_Cancel)
        Me.pModifySQL.Controls.Add(Me.btnModifySQL_OK)
        Me.pModifySQL.Controls.Add(Me.txtModifySQL)
        Me.pModifySQL.Controls.Add(Me.DlWindowTitle2)
        Me.pModifySQL.ForeColor = System.Drawing.Color.Navy
        Me.pModifySQL.Location = New System.Drawing.Point(21, 53)
        Me.pModifySQL.Name = "pModifySQL"
        Me.pModifySQL.Size = New System.Drawing.Size(416, 280)
        Me.pModifySQL.TabIndex = 3
        Me.pModifySQL.Visible = False
        '
        'DlWindowResizer1
        '
        Me.DlWindowResizer1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowResizer1.AnchorInParentWindow = True
        Me.DlWindowResizer1.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowResizer1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowResizer1.IconStyle = DLWindowResizer.IconStyleEnum.Style2
        Me.DlWindowResizer1.Location = New System.Drawing.Point(391, 255)
        Me.DlWindowResizer1.MoveDoEvents = False
        Me.DlWindowResizer1.MoveRefresh = True
        Me.DlWindowResizer1.Name = "DlWindowResizer1"
        Me.DlWindowResizer1.ResizeParentControl = True
        Me.DlWindowResizer1.Size = New System.Drawing.Size(19, 20)
        Me.DlWindowResizer1.TabIndex = 5
        '
        'btnModifySQL_Cancel
        '
        Me.btnModifySQL_Cancel.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnModifySQL_Cancel.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnModifySQL_Cancel.ActiveOnClick = False
        Me.btnModifySQL_Cancel.AlphaMax = 255
        Me.btnModifySQL_Cancel.AlphaMin = 200
        Me.btnModifySQL_Cancel.AlphaToolTip = Nothing
        Me.btnModifySQL_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnModifySQL_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.btnModifySQL_Cancel.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnModifySQL_Cancel.ButtonBorder = New Ascend.Border(1)
        Me.btnModifySQL_Cancel.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModifySQL_Cancel.ButtonForeColor = System.Drawing.Color.Black
        Me.btnModifySQL_Cancel.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnModifySQL_Cancel.Caption = "C&ancel"
        Me.btnModifySQL_Cancel.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnModifySQL_Cancel.debugReset = True
        Me.btnModifySQL_Cancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnModifySQL_Cancel.dynamicFontSize = False
        Me.btnModifySQL_Cancel.EnterActsLikeLeftClick = True
        Me.btnModifySQL_Cancel.FlashAlphaAnimationDelay = 1000
        Me.btnModifySQL_Cancel.FlashAlphaAnimationInterval = 1500
        Me.btnModifySQL_Cancel.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModifySQL_Cancel.GradientHighColor = System.Drawing.Color.White
        Me.btnModifySQL_Cancel.GradientLowColor = System.Drawing.Color.Silver
        Me.btnModifySQL_Cancel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnModifySQL_Cancel.HighColorLumiance = 1.4!
        Me.btnModifySQL_Cancel.HighlightBorder = False
        Me.btnModifySQL_Cancel.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnModifySQL_Cancel.HighlightGradientLowColor = System.Drawing.Color.WhiteSmoke
        Me.btnModifySQL_Cancel.Image = Nothing
        Me.btnModifySQL_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnModifySQL_Cancel.ImageHighlight = Nothing
        Me.btnModifySQL_Cancel.ImageIndex = -1
        Me.btnModifySQL_Cancel.ImageKey = ""
        Me.btnModifySQL_Cancel.ImageList = Nothing
        Me.btnModifySQL_Cancel.ImageMakeHighlightBlue = False
        Me.btnModifySQL_Cancel.ImageMakeHighlightBright = False
        Me.btnModifySQL_Cancel.ImageMakeHighlightGreen = False
        Me.btnModifySQL_Cancel.ImageMakeHighlightRed = False
        Me.btnModifySQL_Cancel.ImageMakeHighlightYellow = False
        Me.btnModifySQL_Cancel.IsDynamicAnimationStep = True
        Me.btnModifySQL_Cancel.Location = New System.Drawing.Point(88, 238)
        Me.btnModifySQL_Cancel.LowColorLuminance = 1.3!
        Me.btnModifySQL_Cancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnModifySQL_Cancel.Name = "btnModifySQL_Cancel"
        Me.btnModifySQL_Cancel.RenderMode = Ascend.Windows.Forms.RenderMode.HorzGradient_Plus_Ellipse
        Me.btnModifySQL_Cancel.ShowBorderOnHighlight = False
        Me.btnModifySQL_Cancel.Size = New System.Drawing.Size(71, 30)
        Me.btnModifySQL_Cancel.TabIndex = 2
        Me.btnModifySQL_Cancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnModifySQL_OK
        '
        Me.btnModifySQL_OK.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnModifySQL_OK.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnModifySQL_OK.ActiveOnClick = False
        Me.btnModifySQL_OK.AlphaMax = 255
        Me.btnModifySQL_OK.AlphaMin = 200
        Me.btnModifySQL_OK.AlphaToolTip = Nothing
        Me.btnModifySQL_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnModifySQL_OK.BackColor = System.Drawing.Color.Transparent
        Me.btnModifySQL_OK.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnModifySQL_OK.ButtonBorder = New Ascend.Border(1)
        Me.btnModifySQL_OK.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModifySQL_OK.ButtonForeColor = System.Drawing.Color.Black
        Me.btnModifySQL_OK.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnModifySQL_OK.Caption = "&OK"
        Me.btnModifySQL_OK.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnModifySQL_OK.debugReset = True
        Me.btnModifySQL_OK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnModifySQL_OK.dynamicFontSize = False
        Me.btnModifySQL_OK.EnterActsLikeLeftClick = True
        Me.btnModifySQL_OK.FlashAlphaAnimationDelay = 1000
        Me.btnModifySQL_OK.FlashAlphaAnimationInterval = 1500
        Me.btnModifySQL_OK.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModifySQL_OK.GradientHighColor = System.Drawing.Color.White
        Me.btnModifySQL_OK.GradientLowColor = System.Drawing.Color.Silver
        Me.btnModifySQL_OK.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnModifySQL_OK.HighColorLumiance = 1.4!
        Me.btnModifySQL_OK.HighlightBorder = False
        Me.btnModifySQL_OK.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnModifySQL_OK.HighlightGradientLowColor = System.Drawing.Color.WhiteSmoke
        Me.btnModifySQL_OK.Image = Nothing
        Me.btnModifySQL_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnModifySQL_OK.ImageHighlight = Nothing
        Me.btnModifySQL_OK.ImageIndex = -1
        Me.btnModifySQL_OK.ImageKey = ""
        Me.btnModifySQL_OK.ImageList = Nothing
        Me.btnModifySQL_OK.ImageMakeHighlightBlue = False
        Me.btnModifySQL_OK.ImageMakeHighlightBright = False
        Me.btnModifySQL_OK.ImageMakeHighlightGreen = False
        Me.btnModifySQL_OK.ImageMakeHighlightRed = False
        Me.btnModifySQL_OK.ImageMakeHighlightYellow = False
        Me.btnModifySQL_OK.IsDynamicAnimationStep = True
        Me.btnModifySQL_OK.Location = New System.Drawing.Point(11, 238)
        Me.btnModifySQL_OK.LowColorLuminance = 1.3!
        Me.btnModifySQL_OK.Margin = New System.Windows.Forms.Padding(0)
        Me.btnModifySQL_OK.Name = "btnModifySQL_OK"
        Me.btnModifySQL_OK.RenderMode = Ascend.Windows.Forms.RenderMode.HorzGradient_Plus_Ellipse
        Me.btnModifySQL_OK.ShowBorderOnHighlight = False
        Me.btnModifySQL_OK.Size = New System.Drawing.Size(71, 30)
        Me.btnModifySQL_OK.TabIndex = 1
        Me.btnModifySQL_OK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtModifySQL
        '
        Me.txtModifySQL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtModifySQL.AutoScroll = True
        Me.txtModifySQL.BackgroundColor = System.Drawing.Color.Silver
        Me.txtModifySQL.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtModifySQL.HighlightButtonVisible = True
        Me.txtModifySQL.IsReadOnly = False
        Me.txtModifySQL.Location = New System.Drawing.Point(8, 29)
        Me.txtModifySQL.Name = "txtModifySQL"
        Me.txtModifySQL.ShowContexMenu = True
        Me.txtModifySQL.Size = New System.Drawing.Size(403, 200)
        Me.txtModifySQL.TabIndex = 4
        Me.txtModifySQL.ToolbarHighColor = System.Drawing.Color.White
        Me.txtModifySQL.ToolbarLowColor = System.Drawing.Color.LightSkyBlue
        Me.txtModifySQL.ToolbarVisible = False
        '
        'DlWindowTitle2
        '
        Me.DlWindowTitle2.AlphaAnimation = False
        Me.DlWindowTitle2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowTitle2.AnchorInParentWindow = True
        Me.DlWindowTitle2.AntiAlias = False
        Me.DlWindowTitle2.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowTitle2.ButtonsHighlightGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle2.ButtonsHighlightGradientLowColor = System.Drawing.Color.LightSlateGray
        Me.DlWindowTitle2.CloseButtonColorOverride = False
        Me.DlWindowTitle2.CloseButtonColorOverrideGradientHighColor = System.Drawing.Color.DodgerBlue
        Me.DlWindowTitle2.CloseButtonColorOverrideGradientLowColor = System.Drawing.Color.Silver
        Me.DlWindowTitle2.CloseButtonColorOverrideHighlightGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle2.CloseButtonColorOverrideHighlightGradientLowColor = System.Drawing.Color.LightSlateGray
        Me.DlWindowTitle2.CloseButtonVisible = True
        Me.DlWindowTitle2.ControlButtonsWidth = 18
        Me.DlWindowTitle2.ControlsAlphaLevel = 255
        Me.DlWindowTitle2.Curve = 0
        Me.DlWindowTitle2.debugReset = True
        Me.DlWindowTitle2.DynamicIconSize = True
        Me.DlWindowTitle2.DynamicTitleSize = True
        Me.DlWindowTitle2.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle2.GradientHighColor = System.Drawing.Color.DodgerBlue
        Me.DlWindowTitle2.GradientLowColor = System.Drawing.Color.Silver
        Me.DlWindowTitle2.Icon = Nothing
        Me.DlWindowTitle2.IconMouseOver = Nothing
        Me.DlWindowTitle2.Icons3D = False
        Me.DlWindowTitle2.Image = Nothing
        Me.DlWindowTitle2.IsDockingWindow = True
        Me.DlWindowTitle2.Location = New System.Drawing.Point(0, 0)
        Me.DlWindowTitle2.Margin = New System.Windows.Forms.Padding(0)
        Me.DlWindowTitle2.MaxButtonEnabled = False
        Me.DlWindowTitle2.MaxButtonVisible = False
        Me.DlWindowTitle2.MinButtonVisible = False
        Me.DlWindowTitle2.Moveable = True
        Me.DlWindowTitle2.Name = "DlWindowTitle2"
        Me.DlWindowTitle2.OverrideAutoEvent_Close = False
        Me.DlWindowTitle2.PanelAlphaLevel = 255
        Me.DlWindowTitle2.RenderMode = Ascend.Windows.Forms.RenderMode.GradientAndGel_Vert2
        Me.DlWindowTitle2.ShadeButtonVisible = False
        Me.DlWindowTitle2.ShowBorder = False
        Me.DlWindowTitle2.Size = New System.Drawing.Size(414, 25)
        Me.DlWindowTitle2.TabIndex = 3
        Me.DlWindowTitle2.Title = "Modify SQL Statement"
        Me.DlWindowTitle2.TitleFont = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle2.TitleForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.DlWindowTitle2.TopMostPreview = False
        Me.DlWindowTitle2.WindowMenu = Nothing
        Me.DlWindowTitle2.WindowMenuButtonVisible = False
        Me.DlWindowTitle2.WindowState = System.Windows.Forms.FormWindowState.Normal
        '
        'btnModifySQL
        '
        Me.btnModifySQL.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnModifySQL.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnModifySQL.ActiveOnClick = False
        Me.btnModifySQL.AlphaMax = 255
        Me.btnModifySQL.AlphaMin = 200
        Me.btnModifySQL.AlphaToolTip = "Modify SQL Statement (free SQL input)"
        Me.btnModifySQL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnModifySQL.BackColor = System.Drawing.Color.Silver
        Me.btnModifySQL.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnModifySQL.ButtonBorder = New Ascend.Border(1)
        Me.btnModifySQL.ButtonFont = New System.Drawing.Font("Calibri", 9.0!)
        Me.btnModifySQL.ButtonForeColor = System.Drawing.Color.Black
        Me.btnModifySQL.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnModifySQL.Caption = "Modify SQL"
        Me.btnModifySQL.CornerRadius = New Ascend.CornerRadius(0)
        Me.btnModifySQL.debugReset = True
        Me.btnModifySQL.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnModifySQL.dynamicFontSize = False
        Me.btnModifySQL.EnterActsLikeLeftClick = True
        Me.btnModifySQL.FlashAlphaAnimationDelay = 1000
        Me.btnModifySQL.FlashAlphaAnimationInterval = 1500
        Me.btnModifySQL.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModifySQL.GradientHighColor = System.Drawing.Color.Transparent
        Me.btnModifySQL.GradientLowColor = System.Drawing.Color.Silver
        Me.btnModifySQL.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnModifySQL.HighColorLumiance = 1.4!
        Me.btnModifySQL.HighlightBorder = False
        Me.btnModifySQL.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnModifySQL.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnModifySQL.Image = CType(resources.GetObject("btnModifySQL.Image"), System.Drawing.Image)
        Me.btnModifySQL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModifySQL.ImageHighlight = Nothing
        Me.btnModifySQL.ImageIndex = -1
        Me.btnModifySQL.ImageKey = ""
        Me.btnModifySQL.ImageList = Nothing
        Me.btnModifySQL.ImageMakeHighlightBlue = False
        Me.btnModifySQL.ImageMakeHighlightBright = False
        Me.btnModifySQL.ImageMakeHighlightGreen = False
        Me.btnModifySQL.ImageMakeHighlightRed = False
        Me.btnModifySQL.ImageMakeHighlightYellow = False
        Me.btnModifySQL.IsDynamicAnimationStep = True
        Me.btnModifySQL.Location = New System.Drawing.Point(465, 3)
        Me.btnModifySQL.LowColorLuminance = 1.3!
        Me.btnModifySQL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnModifySQL.Name = "btnModifySQL"
        Me.btnModifySQL.RenderMode = Ascend.Windows.Forms.RenderMode.HorzGradient_Plus_Ellipse
        Me.btnModifySQL.ShowBorderOnHighlight = False
        Me.btnModifySQL.Size = New System.Drawing.Size(94, 37)
        Me.btnModifySQL.TabIndex = 2
        Me.btnModifySQL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.DlWindowTitle1.CloseButtonColorOverrideGradientLowColor = System.Drawing.Color.Silver
        Me.DlWindowTitle1.CloseButtonColorOverrideHighlightGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle1.CloseButtonColorOverrideHighlightGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.DlWindowTitle1.CloseButtonVisible = False
        Me.DlWindowTitle1.ControlButtonsWidth = 59
        Me.DlWindowTitle1.ControlsAlphaLevel = 255
        Me.DlWindowTitle1.Curve = 8
        Me.DlWindowTitle1.debugReset = True
        Me.DlWindowTitle1.DynamicIconSize = False
        Me.DlWindowTitle1.DynamicTitleSize = False
        Me.DlWindowTitle1.Font = New System.Drawing.Font("Segoe UI Light", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle1.GradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle1.GradientLowColor = System.Drawing.Color.Silver
        Me.DlWindowTitle1.Icon = CType(resources.GetObject("DlWindowTitle1.Icon"), System.Drawing.Icon)
        Me.DlWindowTitle1.IconMouseOver = Nothing
        Me.DlWindowTitle1.Icons3D = False
        Me.DlWindowTitle1.Image = CType(resources.GetObject("DlWindowTitle1.Image"), System.Drawing.Image)
        Me.DlWindowTitle1.InheritParentTitle = False
        Me.DlWindowTitle1.IsDockingWindow = False
        Me.DlWindowTitle1.Location = New System.Drawing.Point(3, 3)
        Me.DlWindowTitle1.Margin = New System.Windows.Forms.Padding(0)
        Me.DlWindowTitle1.MaxButtonEnabled = True
        Me.DlWindowTitle1.MaxButtonVisible = False
        Me.DlWindowTitle1.MinButtonVisible = False
        Me.DlWindowTitle1.Moveable = True
        Me.DlWindowTitle1.Name = "DlWindowTitle1"
        Me.DlWindowTitle1.OverrideAutoEvent_Close = True
        Me.DlWindowTitle1.PanelAlphaLevel = 200
        Me.DlWindowTitle1.RenderMode = Ascend.Windows.Forms.RenderMode.HorzGradient_Plus_Ellipse
        Me.DlWindowTitle1.ShadeButtonVisible = False
        Me.DlWindowTitle1.ShowBorder = False
        Me.DlWindowTitle1.Size = New System.Drawing.Size(561, 37)
        Me.DlWindowTitle1.TabIndex = 1
        Me.DlWindowTitle1.Title = "Table Viewer"
        Me.DlWindowTitle1.TitleFont = New System.Drawing.Font("Segoe UI Light", 12.75!)
        Me.DlWindowTitle1.TitleForeColor = System.Drawing.Color.Black
        Me.DlWindowTitle1.TopMostPreview = False
        Me.DlWindowTitle1.WindowMenu = Nothing
        Me.DlWindowTitle1.WindowMenuButtonVisible = False
        Me.DlWindowTitle1.WindowState = System.Windows.Forms.FormWindowState.Normal
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoExtendFieldSize = True
        Me.DataGridView1.ColumnColors = Nothing
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ColumnValueColors = Nothing
        Me.DataGridView1.Location = New System.Drawing.Point(3, 42)
        Me.DataGridView1.Mylogger = Nothing
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.ShowCellErrors = False
        Me.DataGridView1.ShowEditingIcon = False
        Me.DataGridView1.ShowRowErrors = False
        Me.DataGridView1.ShowRowNumber = True
        Me.DataGridView1.Size = New System.Drawing.Size(563, 402)
        Me.DataGridView1.TabIndex = 0
        Me.DataGridView1.WR = Nothing
        '
        'DLTableViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pModifySQL)
        Me.Controls.Add(Me.btnModifySQL)
        Me.Controls.Add(Me.DlWindowTitle1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Font = New System.Drawing.Font("Segoe UI Light", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DLTableViewer"
        Me.Size = New System.Drawing.Size(567, 445)
        Me.cDvMenu.ResumeLayout(False)
        Me.pModifySQL.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents DataGridView1 As CymeLor.UserControls.DLDataGridViewExtender
    Friend WithEvents DlWindowTitle1 As DLWindowTitle
    Friend WithEvents btnModifySQL As DLAlphaButton
    Friend WithEvents pModifySQL As Panel
    Friend WithEvents btnModifySQL_Cancel As DLAlphaButton
    Friend WithEvents btnModifySQL_OK As DLAlphaButton
    Friend WithEvents cDvMenu As ContextMenuStrip
    Friend WithEvents mnuFilterByValue As ToolStripMenuItem
    Friend WithEvents mnuFilterRemove As ToolStripMenuItem
    Friend WithEvents mnuCopyToClipboard As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents mnuCopyWithHeadersToClipboard As ToolStripMenuItem
    Friend WithEvents DlWindowTitle2 As DLWindowTitle
    Friend WithEvents txtModifySQL As DLSQLEditor
    Friend WithEvents DlWindowResizer1 As DLWindowResizer
End Class
