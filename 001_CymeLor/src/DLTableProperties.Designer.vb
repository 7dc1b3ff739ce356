<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLTableProperties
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLTableProperties))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.DlWindowTitle2 = New DLWindowTitle()
        Me.DlTreeViewExtender1 = New CymeLor.UserControls.DLTreeViewExtender()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "square.ico")
        Me.ImageList1.Images.SetKeyName(1, "__table")
        Me.ImageList1.Images.SetKeyName(2, "index")
        Me.ImageList1.Images.SetKeyName(3, "__columns")
        Me.ImageList1.Images.SetKeyName(4, "dependency")
        Me.ImageList1.Images.SetKeyName(5, "access")
        Me.ImageList1.Images.SetKeyName(6, "columns_include")
        Me.ImageList1.Images.SetKeyName(7, "index_plus")
        Me.ImageList1.Images.SetKeyName(8, "partitioned")
        Me.ImageList1.Images.SetKeyName(9, "compressed")
        Me.ImageList1.Images.SetKeyName(10, "table")
        Me.ImageList1.Images.SetKeyName(11, "columns")
        Me.ImageList1.Images.SetKeyName(12, "columns_partitioned")
        '
        'DlWindowTitle2
        '
        Me.DlWindowTitle2.AlphaAnimation = True
        Me.DlWindowTitle2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowTitle2.AnchorInParentWindow = True
        Me.DlWindowTitle2.AntiAlias = False
        Me.DlWindowTitle2.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowTitle2.ButtonsHighlightGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle2.ButtonsHighlightGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.DlWindowTitle2.CloseButtonColorOverride = False
        Me.DlWindowTitle2.CloseButtonColorOverrideGradientHighColor = System.Drawing.Color.Silver
        Me.DlWindowTitle2.CloseButtonColorOverrideGradientLowColor = System.Drawing.Color.White
        Me.DlWindowTitle2.CloseButtonColorOverrideHighlightGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle2.CloseButtonColorOverrideHighlightGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.DlWindowTitle2.CloseButtonVisible = True
        Me.DlWindowTitle2.ControlButtonsWidth = 44
        Me.DlWindowTitle2.ControlsAlphaLevel = 222
        Me.DlWindowTitle2.Curve = 2
        Me.DlWindowTitle2.debugReset = True
        Me.DlWindowTitle2.DynamicIconSize = True
        Me.DlWindowTitle2.DynamicTitleSize = True
        Me.DlWindowTitle2.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle2.GradientHighColor = System.Drawing.Color.Silver
        Me.DlWindowTitle2.GradientLowColor = System.Drawing.Color.White
        Me.DlWindowTitle2.Icon = CType(resources.GetObject("DlWindowTitle2.Icon"), System.Drawing.Icon)
        Me.DlWindowTitle2.IconMouseOver = Nothing
        Me.DlWindowTitle2.Icons3D = False
        Me.DlWindowTitle2.Image = CType(resources.GetObject("DlWindowTitle2.Image"), System.Drawing.Image)
        Me.DlWindowTitle2.IsDockingWindow = False
        Me.DlWindowTitle2.Location = New System.Drawing.Point(3, 2)
        Me.DlWindowTitle2.Margin = New System.Windows.Forms.Padding(0)
        Me.DlWindowTitle2.MaxButtonEnabled = True
        Me.DlWindowTitle2.MaxButtonVisible = True
        Me.DlWindowTitle2.MinButtonVisible = True
        Me.DlWindowTitle2.Moveable = True
        Me.DlWindowTitle2.Name = "DlWindowTitle2"
        Me.DlWindowTitle2.OverrideAutoEvent_Close = False
        Me.DlWindowTitle2.PanelAlphaLevel = 255
        Me.DlWindowTitle2.RenderMode = Ascend.Windows.Forms.RenderMode.System
        Me.DlWindowTitle2.ShadeButtonVisible = False
        Me.DlWindowTitle2.ShowBorder = False
        Me.DlWindowTitle2.Size = New System.Drawing.Size(552, 27)
        Me.DlWindowTitle2.TabIndex = 1
        Me.DlWindowTitle2.Title = "Table Properties"
        Me.DlWindowTitle2.TitleFont = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle2.TitleForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.DlWindowTitle2.TopMostPreview = False
        Me.DlWindowTitle2.WindowMenu = Nothing
        Me.DlWindowTitle2.WindowMenuButtonVisible = False
        Me.DlWindowTitle2.WindowState = System.Windows.Forms.FormWindowState.Normal
        '
        'DlTreeViewExtender1
        '
        Me.DlTreeViewExtender1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlTreeViewExtender1.CheckAllChildren = False
        Me.DlTreeViewExtender1.CheckAllChildrenAutoExpand = False
        Me.DlTreeViewExtender1.ExMultipleSelection = False
        Me.DlTreeViewExtender1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlTreeViewExtender1.HighlightColor = System.Drawing.Color.Yellow
        Me.DlTreeViewExtender1.HighlightedNodes = CType(resources.GetObject("DlTreeViewExtender1.HighlightedNodes"), System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
        Me.DlTreeViewExtender1.HighlightUseTag = True
        Me.DlTreeViewExtender1.HighlightWrappedText = False
        Me.DlTreeViewExtender1.HighlightWrappedTextColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DlTreeViewExtender1.HighlightWrappedTextLeftString = "["
        Me.DlTreeViewExtender1.HighlightWrappedTextRightString = "]"
        Me.DlTreeViewExtender1.ImageIndex = 0
        Me.DlTreeViewExtender1.ImageList = Me.ImageList1
        Me.DlTreeViewExtender1.IsAnimating = False
        Me.DlTreeViewExtender1.Location = New System.Drawing.Point(3, 31)
        Me.DlTreeViewExtender1.LoggerObject = Nothing
        Me.DlTreeViewExtender1.Name = "DlTreeViewExtender1"
        Me.DlTreeViewExtender1.SelectedImageIndex = 0
        Me.DlTreeViewExtender1.Size = New System.Drawing.Size(552, 483)
        Me.DlTreeViewExtender1.TabIndex = 0
        Me.DlTreeViewExtender1.WR = Nothing
        '
        'DLTableProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DlWindowTitle2)
        Me.Controls.Add(Me.DlTreeViewExtender1)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DLTableProperties"
        Me.Size = New System.Drawing.Size(556, 514)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DlTreeViewExtender1 As CymeLor.UserControls.DLTreeViewExtender
    Friend WithEvents DlWindowTitle2 As DLWindowTitle
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

End Class
