Imports Ascend
Imports Ascend.Windows.Forms
Partial Class DLDockingPanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLDockingPanel))
        Me.GradientPanel1 = New Ascend.Windows.Forms.GradientPanel()
        Me.DlWindowTitle1 = New DLWindowTitle()
        Me.SuspendLayout()
        '
        'GradientPanel1
        '
        Me.GradientPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GradientPanel1.AntiAlias = True
        Me.GradientPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.GradientPanel1.CornerRadius = New Ascend.CornerRadius(9)
        Me.GradientPanel1.GradientLowColor = System.Drawing.Color.Silver
        Me.GradientPanel1.Location = New System.Drawing.Point(0, 6)
        Me.GradientPanel1.Name = "GradientPanel1"
        Me.GradientPanel1.Size = New System.Drawing.Size(254, 371)
        Me.GradientPanel1.TabIndex = 1
        '
        'DlWindowTitle1
        '
        Me.DlWindowTitle1.AlphaAnimation = True
        Me.DlWindowTitle1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowTitle1.AnchorInParentWindow = True
        Me.DlWindowTitle1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DlWindowTitle1.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowTitle1.ButtonsHighlightGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle1.ButtonsHighlightGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.DlWindowTitle1.CloseButtonVisible = False
        Me.DlWindowTitle1.ControlsAlphaLevel = 222
        Me.DlWindowTitle1.Curve = CType(8, Byte)
        Me.DlWindowTitle1.DynamicIconSize = True
        Me.DlWindowTitle1.DynamicTitleSize = False
        Me.DlWindowTitle1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle1.GradientHighColor = System.Drawing.Color.Honeydew
        Me.DlWindowTitle1.GradientLowColor = System.Drawing.Color.LightSlateGray
        Me.DlWindowTitle1.Icon = CType(resources.GetObject("DlWindowTitle1.Icon"), System.Drawing.Icon)
        Me.DlWindowTitle1.IconMouseOver = Nothing
        Me.DlWindowTitle1.Icons3D = False
        Me.DlWindowTitle1.Image = CType(resources.GetObject("DlWindowTitle1.Image"), System.Drawing.Image)
        Me.DlWindowTitle1.IsDockingWindow = True
        Me.DlWindowTitle1.Location = New System.Drawing.Point(0, 0)
        Me.DlWindowTitle1.Margin = New System.Windows.Forms.Padding(0)
        Me.DlWindowTitle1.MaxButtonEnabled = True
        Me.DlWindowTitle1.MaxButtonVisible = True
        Me.DlWindowTitle1.MinButtonVisible = False
        Me.DlWindowTitle1.Moveable = False
        Me.DlWindowTitle1.Name = "DlWindowTitle1"
        Me.DlWindowTitle1.OverrideAutoEvent_Close = True
        Me.DlWindowTitle1.PanelAlphaLevel = 222
        Me.DlWindowTitle1.RenderMode = Ascend.Windows.Forms.RenderMode.Windows8
        Me.DlWindowTitle1.ShadeButtonVisible = False
        Me.DlWindowTitle1.ShowBorder = False
        Me.DlWindowTitle1.Size = New System.Drawing.Size(255, 30)
        Me.DlWindowTitle1.TabIndex = 0
        Me.DlWindowTitle1.Title = "A Panel"
        Me.DlWindowTitle1.TitleFont = New System.Drawing.Font("Segoe UI Light", 11.0!)
        Me.DlWindowTitle1.TitleForeColor = System.Drawing.Color.White
        Me.DlWindowTitle1.TopMostPreview = False
        Me.DlWindowTitle1.WindowMenu = Nothing
        Me.DlWindowTitle1.WindowMenuButtonVisible = True
        Me.DlWindowTitle1.WindowState = System.Windows.Forms.FormWindowState.Normal
        '
        'DLDockingPanel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.Controls.Add(Me.DlWindowTitle1)
        Me.Controls.Add(Me.GradientPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DLDockingPanel"
        Me.Size = New System.Drawing.Size(255, 380)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DlWindowTitle1 As DLWindowTitle
    Private WithEvents GradientPanel1 As Ascend.Windows.Forms.GradientPanel

End Class
