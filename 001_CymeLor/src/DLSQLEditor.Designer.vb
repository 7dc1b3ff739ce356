<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLSQLEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLSQLEditor))
        Me.SQLText = New ICSharpCode.TextEditor.TextEditorControl()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cSQLMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomOnMouseScroll = New System.Windows.Forms.ToolStripMenuItem()
        Me.gOptionsPanel = New Ascend.Windows.Forms.GradientPanel()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnFindHighlight = New DLAlphaButton()
        Me.cSQLMenu.SuspendLayout()
        Me.gOptionsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SQLText
        '
        Me.SQLText.AllowDrop = True
        Me.SQLText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SQLText.AutoScroll = True
        Me.SQLText.IsReadOnly = False
        Me.SQLText.Location = New System.Drawing.Point(3, 29)
        Me.SQLText.MinimumSize = New System.Drawing.Size(100, 10)
        Me.SQLText.Name = "SQLText"
        Me.SQLText.ShowSpaces = True
        Me.SQLText.ShowTabs = True
        Me.SQLText.Size = New System.Drawing.Size(567, 193)
        Me.SQLText.TabIndex = 1
        Me.SQLText.VRulerRow = 1000
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CutToolStripMenuItem.Text = "Cu&t"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.PasteToolStripMenuItem.Text = "Pa&ste"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(149, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'cSQLMenu
        '
        Me.cSQLMenu.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cSQLMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuDelete, Me.ToolStripMenuItem2, Me.mnuSelectAll, Me.ToolStripMenuItem3, Me.mnuZoomIn, Me.mnuZoomOut, Me.mnuZoomOnMouseScroll})
        Me.cSQLMenu.Name = "ContextMenuStrip1"
        Me.cSQLMenu.Size = New System.Drawing.Size(195, 192)
        '
        'mnuCut
        '
        Me.mnuCut.Image = CType(resources.GetObject("mnuCut.Image"), System.Drawing.Image)
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.ShortcutKeyDisplayString = "Ctrl-X"
        Me.mnuCut.Size = New System.Drawing.Size(194, 22)
        Me.mnuCut.Text = "Cut"
        '
        'mnuCopy
        '
        Me.mnuCopy.Image = CType(resources.GetObject("mnuCopy.Image"), System.Drawing.Image)
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.ShortcutKeyDisplayString = "Ctrl-C"
        Me.mnuCopy.Size = New System.Drawing.Size(194, 22)
        Me.mnuCopy.Text = "Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Image = CType(resources.GetObject("mnuPaste.Image"), System.Drawing.Image)
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeyDisplayString = "Ctrl-V"
        Me.mnuPaste.Size = New System.Drawing.Size(194, 22)
        Me.mnuPaste.Text = "Paste"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.ShortcutKeyDisplayString = "Del"
        Me.mnuDelete.Size = New System.Drawing.Size(194, 22)
        Me.mnuDelete.Text = "Delete"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(191, 6)
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.ShortcutKeyDisplayString = "Ctrl-A"
        Me.mnuSelectAll.Size = New System.Drawing.Size(194, 22)
        Me.mnuSelectAll.Text = "Select All"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(191, 6)
        '
        'mnuZoomIn
        '
        Me.mnuZoomIn.Image = CType(resources.GetObject("mnuZoomIn.Image"), System.Drawing.Image)
        Me.mnuZoomIn.Name = "mnuZoomIn"
        Me.mnuZoomIn.ShortcutKeyDisplayString = ""
        Me.mnuZoomIn.Size = New System.Drawing.Size(194, 22)
        Me.mnuZoomIn.Text = "Zoom in"
        '
        'mnuZoomOut
        '
        Me.mnuZoomOut.Image = CType(resources.GetObject("mnuZoomOut.Image"), System.Drawing.Image)
        Me.mnuZoomOut.Name = "mnuZoomOut"
        Me.mnuZoomOut.ShortcutKeyDisplayString = ""
        Me.mnuZoomOut.Size = New System.Drawing.Size(194, 22)
        Me.mnuZoomOut.Text = "Zoom out"
        '
        'mnuZoomOnMouseScroll
        '
        Me.mnuZoomOnMouseScroll.Name = "mnuZoomOnMouseScroll"
        Me.mnuZoomOnMouseScroll.Size = New System.Drawing.Size(194, 22)
        Me.mnuZoomOnMouseScroll.Text = "Zoom on Mouse Scroll"
        '
        'gOptionsPanel
        '
        Me.gOptionsPanel.AntiAlias = True
        Me.gOptionsPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gOptionsPanel.Controls.Add(Me.txtSearch)
        Me.gOptionsPanel.CornerRadius = New Ascend.CornerRadius(CType(4, Short))
        Me.gOptionsPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.gOptionsPanel.GradientLowColor = System.Drawing.Color.LightSkyBlue
        Me.gOptionsPanel.Location = New System.Drawing.Point(0, 0)
        Me.gOptionsPanel.Name = "gOptionsPanel"
        Me.gOptionsPanel.Size = New System.Drawing.Size(573, 27)
        Me.gOptionsPanel.TabIndex = 2
        '
        'txtSearch
        '
        Me.txtSearch.BackColor = System.Drawing.Color.White
        Me.txtSearch.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.Location = New System.Drawing.Point(24, 3)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(190, 23)
        Me.txtSearch.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Next")
        Me.ImageList1.Images.SetKeyName(1, "Prev")
        '
        'btnFindHighlight
        '
        Me.btnFindHighlight.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnFindHighlight.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnFindHighlight.ActiveOnClick = False
        Me.btnFindHighlight.AlphaMax = 255
        Me.btnFindHighlight.AlphaMin = 150
        Me.btnFindHighlight.AlphaToolTip = Nothing
        Me.btnFindHighlight.AntiAlias = False
        Me.btnFindHighlight.BackColor = System.Drawing.Color.Transparent
        Me.btnFindHighlight.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnFindHighlight.ButtonBorder = New Ascend.Border(CType(1, Short))
        Me.btnFindHighlight.ButtonFont = New System.Drawing.Font("Calibri Light", 9.0!)
        Me.btnFindHighlight.ButtonForeColor = System.Drawing.Color.Black
        Me.btnFindHighlight.ButtonForeColorHigh = System.Drawing.Color.Gold
        Me.btnFindHighlight.Caption = "Highlight"
        Me.btnFindHighlight.CornerRadius = New Ascend.CornerRadius(CType(0, Short))
        Me.btnFindHighlight.debugReset = True
        Me.btnFindHighlight.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnFindHighlight.dynamicFontSize = False
        Me.btnFindHighlight.EnterActsLikeLeftClick = True
        Me.btnFindHighlight.Font = New System.Drawing.Font("Calibri Light", 10.0!)
        Me.btnFindHighlight.GradientHighColor = System.Drawing.Color.White
        Me.btnFindHighlight.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnFindHighlight.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnFindHighlight.HighColorLumiance = 1.4!
        Me.btnFindHighlight.HighlightBorder = False
        Me.btnFindHighlight.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnFindHighlight.HighlightGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnFindHighlight.Image = CType(resources.GetObject("btnFindHighlight.Image"), System.Drawing.Image)
        Me.btnFindHighlight.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFindHighlight.ImageHighlight = Nothing
        Me.btnFindHighlight.ImageMakeHighlightBlue = False
        Me.btnFindHighlight.ImageMakeHighlightBright = False
        Me.btnFindHighlight.ImageMakeHighlightGreen = False
        Me.btnFindHighlight.ImageMakeHighlightRed = False
        Me.btnFindHighlight.ImageMakeHighlightYellow = False
        Me.btnFindHighlight.IsDynamicAnimationStep = True
        Me.btnFindHighlight.IsTextColorAnimationEnabled = True
        Me.btnFindHighlight.Location = New System.Drawing.Point(217, 3)
        Me.btnFindHighlight.LowColorLuminance = 1.3!
        Me.btnFindHighlight.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFindHighlight.Name = "btnFindHighlight"
        Me.btnFindHighlight.RenderMode = Ascend.Windows.Forms.RenderMode.[Default]
        Me.btnFindHighlight.ShowBorderOnHighlight = False
        Me.btnFindHighlight.Size = New System.Drawing.Size(84, 24)
        Me.btnFindHighlight.TabIndex = 3
        Me.btnFindHighlight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DLSQLEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.SQLText)
        Me.Controls.Add(Me.btnFindHighlight)
        Me.Controls.Add(Me.gOptionsPanel)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DLSQLEditor"
        Me.Size = New System.Drawing.Size(573, 222)
        Me.cSQLMenu.ResumeLayout(False)
        Me.gOptionsPanel.ResumeLayout(False)
        Me.gOptionsPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SQLText As ICSharpCode.TextEditor.TextEditorControl
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cSQLMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuZoomIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoomOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoomOnMouseScroll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Private WithEvents gOptionsPanel As Ascend.Windows.Forms.GradientPanel
    Friend WithEvents btnFindHighlight As DLAlphaButton

End Class
